Partial Module PowerSearchHelper
  Private Enum StepLevel As Integer
    Step0
    Step1
    Step2
    Step3
    Step4
    Step5
    Step6
    Step7
    Step8
    Step9
    Step10
    Step11
    Step12
    Step13
    Step14
    Step15
    Step16
    Step17
    Step18
    Step19
    Step20
    Step21
    Step22
    Step23
    Step24
    Step25
    Step26
    Step27
    Step28
    Step29
    Step30
  End Enum
'========================================================================
'Calculates the next trial value of the search
'========================================================================
'Inputs:
'  Count: Incremented each time this routine is called.
'  MinDate: The lower bound of the search.
'  MaxDate: The upper bound of the search.
'  Result: The trial value being calculated.
'Results:
'  Count contains one unit more than when this routine was called.
'  Result contains 1000 on the first call, otherwise a value between
'    MinDate and MaxDate.
'  MinDate is set to MaxDate when the range is nearly zero.
'========================================================================
Private Sub ComputeNextStep(ByRef Count As Integer, ByRef MinDate As Double, ByRef MaxDate As Double, ByRef Result As Double)
	Dim Range As Double
  
	' Incremented before the test, so the first call sees 1 and returns 1000 without reading the
	' bounds.
	Count += 1
	Select Case Count
  Case 1
    Result = 1000
  Case Else
  	Range = MaxDate - MinDate
	
	  'If the range is nearly zero, set it to zero
	  
  	If Range <= 1 Then
  	  ' Collapsing the bounds sends the search to the midpoint branch, which then returns
  	  ' Fix(MaxDate).
  	  MinDate = MaxDate
  	  Range = 0
  	End If
	
  	If Range > 9000 Then
  		' Wide ranges take a tiny step above the lower bound: MinDate 0 and MaxDate 20000 give
  		' Result 10. Fix truncates toward zero.
  		Result = Fix(MinDate + Range * 0.0005)
    ElseIf Range > 1010 Then
  		Result = Fix(MinDate + Range * 0.01)
  	ElseIf Range > 110 Then
  		Result = Fix(MinDate + Range * 0.1)
  	Else
  		Result = Fix((MinDate + MaxDate) / 2)
  	End If
	End Select
End Sub
End Module
