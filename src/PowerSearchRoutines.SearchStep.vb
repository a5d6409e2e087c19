Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module PowerSearchRoutines

	Private Enum StepIndex
		Step0 = 0
		Step1 = 1
		Step2 = 2
		Step3 = 3
		Step4 = 4
		Step5 = 5
		Step6 = 6
		Step7 = 7
		Step8 = 8
		Step9 = 9
		Step10 = 10
		Step11 = 11
		Step12 = 12
		Step13 = 13
		Step14 = 14
		Step15 = 15
		Step16 = 16
		Step17 = 17
		Step18 = 18
		Step19 = 19
		Step20 = 20
		Step21 = 21
		Step22 = 22
		Step23 = 23
		Step24 = 24
		Step25 = 25
		Step26 = 26
		Step27 = 27
		Step28 = 28
	End Enum

	''' <summary>
	''' Writes the next target into endSample; baseValue may also be overwritten through ByRef.
	''' </summary>
	Private Sub AdvanceStep(ByRef sampleCount As Integer, ByRef baseValue As Double, ByRef nowGo As Double, ByRef endSample As Double)
		Dim difference As Double
		' %%% LOGS SAMPLES WHEN FIRED. %%%
		' FUNCTION : Increment the sample count by one.  The number of samples to be
		' collected are in the locals file.  On the first time around, there
		' are no previous samples, or the previous sample is zero.  Therefore
		' instruct the routine to start with a nominal amount (1000).
		' sampleCount is the number of samples that have been collected.
		' baseValue is the last value collected (zero if first time).
		' nowGo is the current acoustic level.
		' endSample is the next target for a sample.
		sampleCount = sampleCount + 1
		' The count is raised before this test, so a caller starting at zero gets the fixed 1000
		' target on the first call.
		Select Case sampleCount
			Case 1
				'{Start with a nominal amount on the first time through:}
				endSample = 1000#
			Case Else
				' {If less than one, then force it to zero to take a sample:}
				difference = nowGo - baseValue
				' Any gap of one or less, negative included, resets baseValue to nowGo, so the
				' midpoint branch then returns nowGo.
				If difference <= 1# Then
					baseValue = nowGo
					difference = 0#
				End If
				' Example: baseValue 100, nowGo 2100 gives difference 2000 and endSample 120.
				If difference > 9000# Then
					'    *  Every tenth of a second add  0.05%
					endSample = baseValue + difference * 0.0005
				ElseIf difference > 1010.0# Then
					'    *  Every tenth of a second add   1%
					endSample = baseValue + difference * 0.01
				ElseIf difference > 110 Then
					'    *  Every tenth of a second add   10%
					endSample = baseValue + difference * 0.1
				Else
					'    *  Every tenth of a second set   ~ DUE
					endSample = (baseValue + nowGo) / 2
				End If
		End Select
		' Fix truncates toward zero: 120.9 becomes 120, -3.7 becomes -3.
		endSample = VB.Fix(endSample)
	End Sub

End Module
