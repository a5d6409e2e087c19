' Repacks long, fixed lists of cell values and their companion settings into arrays, and spreads
' arrays back out into fixed-length argument lists. ForwardValues and both ForwardArguments
' overloads copy their value and companion pairs into arrays indexed from 1, then hand them, with
' the HeType, to WriteFooterLine or WriteFieldLine. ForwardTitleColumn and ApplyFieldValues go the
' other way. They read a variable-length index list Subs and choose a branch by its upper bound.
' Each branch passes the selected titles or values to Dispatch (4 to 8 pairs) or InvokeLateMember
' (9 to 13 pairs), with 0 as every companion integer. SaveEmfImage only delegates to the editor
' form.
Imports System.Math
Imports System.Drawing.Imaging
Imports TXTextControl
Imports TXTextControl.DocumentServer
Imports System.Drawing.Printing
Imports System.IO.File
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32
Imports FarPoint
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.Model


Partial Module ArgumentBridge


    ''' <summary>
    ''' Takes exactly 14 value and integer pairs, none of them Optional, so a caller with fewer
    ''' columns still has to pass an argument for every slot. cValk and iValk belong together and
    ''' end up at the same index k in the two arrays.
    ''' </summary>
    Public Sub ForwardValues(ByVal cVal1 As Object, ByVal iVal1 As Integer, _
     ByVal cVal2 As Object, ByVal iVal2 As Integer, _
     ByVal cVal3 As Object, ByVal iVal3 As Integer, _
     ByVal cVal4 As Object, ByVal iVal4 As Integer, _
     ByVal cVal5 As Object, ByVal iVal5 As Integer, _
     ByVal cVal6 As Object, ByVal iVal6 As Integer, _
     ByVal cVal7 As Object, ByVal iVal7 As Integer, _
     ByVal cVal8 As Object, ByVal iVal8 As Integer, _
     ByVal cVal9 As Object, ByVal iVal9 As Integer, _
     ByVal cVal10 As Object, ByVal iVal10 As Integer, _
     ByVal cVal11 As Object, ByVal iVal11 As Integer, _
     ByVal cVal12 As Object, ByVal iVal12 As Integer, _
     ByVal cVal13 As Object, ByVal iVal13 As Integer, _
     ByVal cVal14 As Object, ByVal iVal14 As Integer, _
     ByVal Typ As PanelObjects.HeType)

        ' Dim oo(14) allocates indexes 0 to 14. Filling from 1 keeps oo(k) equal to cValk, so the
        ' receiver sees 15 slots for 14 values, and element 0 stays Nothing.
        Dim oo(14) As Object
        oo(1) = cVal1
        oo(2) = cVal2
        oo(3) = cVal3
        oo(4) = cVal4
        oo(5) = cVal5
        oo(6) = cVal6
        oo(7) = cVal7
        oo(8) = cVal8
        oo(9) = cVal9
        oo(10) = cVal10
        oo(11) = cVal11
        oo(12) = cVal12
        oo(13) = cVal13
        oo(14) = cVal14

        ' Mirrors oo index for index, so ii(k) is the integer that goes with oo(k); ii(0) keeps
        ' the Integer default 0.
        Dim ii(14) As Integer
        ii(1) = iVal1
        ii(2) = iVal2
        ii(3) = iVal3
        ii(4) = iVal4
        ii(5) = iVal5
        ii(6) = iVal6
        ii(7) = iVal7
        ii(8) = iVal8
        ii(9) = iVal9
        ii(10) = iVal10
        ii(11) = iVal11
        ii(12) = iVal12
        ii(13) = iVal13
        ii(14) = iVal14

        ' Both arrays reach WriteFooterLine with their shared 1-based alignment. Reordering either
        ' block above would pair values with the wrong integers.
        WriteFooterLine(oo, ii, Typ)

    End Sub

    ''' <summary>
    ''' Overload that carries a FontEntry per value. The compiler picks it over the Integer overload
    ''' below from the static types of the even-numbered arguments. Fifteen pairs are required here,
    ''' one more than ForwardValues.
    ''' </summary>
    Public Sub ForwardArguments( _
     ByVal cVal1 As Object, ByVal fVal1 As PanelObjects.FontEntry, _
     ByVal cVal2 As Object, ByVal fVal2 As PanelObjects.FontEntry, _
     ByVal cVal3 As Object, ByVal fVal3 As PanelObjects.FontEntry, _
     ByVal cVal4 As Object, ByVal fVal4 As PanelObjects.FontEntry, _
     ByVal cVal5 As Object, ByVal fVal5 As PanelObjects.FontEntry, _
     ByVal cVal6 As Object, ByVal fVal6 As PanelObjects.FontEntry, _
     ByVal cVal7 As Object, ByVal fVal7 As PanelObjects.FontEntry, _
     ByVal cVal8 As Object, ByVal fVal8 As PanelObjects.FontEntry, _
     ByVal cVal9 As Object, ByVal fVal9 As PanelObjects.FontEntry, _
     ByVal cVal10 As Object, ByVal fVal10 As PanelObjects.FontEntry, _
     ByVal cVal11 As Object, ByVal fVal11 As PanelObjects.FontEntry, _
     ByVal cVal12 As Object, ByVal fVal12 As PanelObjects.FontEntry, _
     ByVal cVal13 As Object, ByVal fVal13 As PanelObjects.FontEntry, _
     ByVal cVal14 As Object, ByVal fVal14 As PanelObjects.FontEntry, _
     ByVal cVal15 As Object, ByVal fVal15 As PanelObjects.FontEntry, _
     ByVal Typ As PanelObjects.HeType)

        ' Indexes 1 to 15 hold the values; oo(0) stays Nothing, matching the layout of ff.
        Dim oo(15) As Object
        oo(1) = cVal1
        oo(2) = cVal2
        oo(3) = cVal3
        oo(4) = cVal4
        oo(5) = cVal5
        oo(6) = cVal6
        oo(7) = cVal7
        oo(8) = cVal8
        oo(9) = cVal9
        oo(10) = cVal10
        oo(11) = cVal11
        oo(12) = cVal12
        oo(13) = cVal13
        oo(14) = cVal14
        oo(15) = cVal15

        ' ff(k) is the font for oo(k); ff(0) keeps the FontEntry type's default value.
        Dim ff(15) As PanelObjects.FontEntry
        ff(1) = fVal1
        ff(2) = fVal2
        ff(3) = fVal3
        ff(4) = fVal4
        ff(5) = fVal5
        ff(6) = fVal6
        ff(7) = fVal7
        ff(8) = fVal8
        ff(9) = fVal9
        ff(10) = fVal10
        ff(11) = fVal11
        ff(12) = fVal12
        ff(13) = fVal13
        ff(14) = fVal14
        ff(15) = fVal15

        ' WriteFieldLine receives the same 1-based value array as the Integer overload, but here
        ' with fonts as the companion array.
        WriteFieldLine(oo, ff, Typ)

    End Sub

    ''' <summary>
    ''' Same shape as the FontEntry overload, but with an integer per value. It goes to
    ''' WriteFieldLine, not WriteFooterLine, which is what separates it from the 14-pair
    ''' ForwardValues.
    ''' </summary>
    Public Sub ForwardArguments( _
     ByVal cVal1 As Object, ByVal iVal1 As Integer, _
     ByVal cVal2 As Object, ByVal iVal2 As Integer, _
     ByVal cVal3 As Object, ByVal iVal3 As Integer, _
     ByVal cVal4 As Object, ByVal iVal4 As Integer, _
     ByVal cVal5 As Object, ByVal iVal5 As Integer, _
     ByVal cVal6 As Object, ByVal iVal6 As Integer, _
     ByVal cVal7 As Object, ByVal iVal7 As Integer, _
     ByVal cVal8 As Object, ByVal iVal8 As Integer, _
     ByVal cVal9 As Object, ByVal iVal9 As Integer, _
     ByVal cVal10 As Object, ByVal iVal10 As Integer, _
     ByVal cVal11 As Object, ByVal iVal11 As Integer, _
     ByVal cVal12 As Object, ByVal iVal12 As Integer, _
     ByVal cVal13 As Object, ByVal iVal13 As Integer, _
     ByVal cVal14 As Object, ByVal iVal14 As Integer, _
     ByVal cVal15 As Object, ByVal iVal15 As Integer, _
     ByVal Typ As PanelObjects.HeType)

        ' oo(0) stays Nothing; values sit at 1 to 15 so oo(k) lines up with ii(k).
        Dim oo(15) As Object
        oo(1) = cVal1
        oo(2) = cVal2
        oo(3) = cVal3
        oo(4) = cVal4
        oo(5) = cVal5
        oo(6) = cVal6
        oo(7) = cVal7
        oo(8) = cVal8
        oo(9) = cVal9
        oo(10) = cVal10
        oo(11) = cVal11
        oo(12) = cVal12
        oo(13) = cVal13
        oo(14) = cVal14
        oo(15) = cVal15

        Dim ii(15) As Integer
        ii(1) = iVal1
        ii(2) = iVal2
        ii(3) = iVal3
        ii(4) = iVal4
        ii(5) = iVal5
        ii(6) = iVal6
        ii(7) = iVal7
        ii(8) = iVal8
        ii(9) = iVal9
        ii(10) = iVal10
        ii(11) = iVal11
        ii(12) = iVal12
        ii(13) = iVal13
        ii(14) = iVal14
        ii(15) = iVal15

        ' The Integer array selects the WriteFieldLine overload that takes integers, not the
        ' FontEntry one.
        WriteFieldLine(oo, ii, Typ)

    End Sub

    ''' <summary>
    ''' nr picks one title slot T(nr) in each selected entry of Titles.A. Subs lists which entries
    ''' to use and in what order they appear in the call. Nothing is emitted when all the selected
    ''' titles for nr are empty.
    ''' </summary>
    Public Sub ForwardTitleColumn(ByVal nr As Integer, ByVal Subs() As Integer, ByVal Titles As StatisticsModule.TitleArrayType, ByRef Typ As PanelObjects.HeType)

        ' Starts as True and is cleared by the first non-empty title found; it decides whether the
        ' column is emitted at all.
        Dim emp As Boolean = True
        Dim i As Integer

        ' Stops at the first non-empty title. If Subs is empty (upper bound -1), the loop body
        ' never runs, emp stays True and the sub returns.
        For i = 0 To Subs.GetUpperBound(0)
            If Titles.A(Subs(i)).T(nr) <> "" Then
                emp = False
                Exit For
            End If
        Next i

        ' A title column that is blank at every selected level produces no call, so no empty row
        ' is sent on.
        If emp Then Exit Sub


        ' Branches on the upper bound, so Case 3 means four entries. Example: Subs = {2, 0, 5, 1}
        ' has upper bound 3 and gives Dispatch(A(2).T(nr), 0, A(0).T(nr), 0, A(5).T(nr), 0,
        ' A(1).T(nr), 0, Typ). Upper bounds below 3 or above 12 match no Case, and the sub returns
        ' without a call or an error.
        Select Case Subs.GetUpperBound(0)
            Case 3 ' für 4 Level
                Dispatch(Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, Typ)
            Case 4 ' für 5 Level
                Dispatch( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, Typ)
            Case 5 ' für 6 Level
                Dispatch( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, Typ)

            Case 6 ' für 7 Level
                Dispatch( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, Typ)

            Case 7 ' für 8 Level
                Dispatch( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, Typ)

            Case 8 ' für 9 Level
                ' From nine entries on, the titles go to InvokeLateMember instead of Dispatch.
                ' Every title is still followed by the literal 0 as its integer companion.
                InvokeLateMember( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, _
                    Titles.A(Subs(8)).T(nr), 0, Typ)

            Case 9 ' für 10 Level
                InvokeLateMember( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, _
                    Titles.A(Subs(8)).T(nr), 0, _
                    Titles.A(Subs(9)).T(nr), 0, Typ)
            ' Subs(10) and later entries are read the same way as the earlier ones. Every Subs(i)
            ' must be a valid index into Titles.A, otherwise the array access throws.
            Case 10 ' für 11 Level
                InvokeLateMember( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, _
                    Titles.A(Subs(8)).T(nr), 0, _
                    Titles.A(Subs(9)).T(nr), 0, _
                     Titles.A(Subs(10)).T(nr), 0, Typ)

            Case 11 ' für 12 Level
                InvokeLateMember( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, _
                    Titles.A(Subs(8)).T(nr), 0, _
                    Titles.A(Subs(9)).T(nr), 0, _
                     Titles.A(Subs(10)).T(nr), 0, _
                     Titles.A(Subs(11)).T(nr), 0, Typ)

            Case 12 ' für 13 Level
                InvokeLateMember( _
                    Titles.A(Subs(0)).T(nr), 0, _
                    Titles.A(Subs(1)).T(nr), 0, _
                    Titles.A(Subs(2)).T(nr), 0, _
                    Titles.A(Subs(3)).T(nr), 0, _
                    Titles.A(Subs(4)).T(nr), 0, _
                    Titles.A(Subs(5)).T(nr), 0, _
                    Titles.A(Subs(6)).T(nr), 0, _
                    Titles.A(Subs(7)).T(nr), 0, _
                    Titles.A(Subs(8)).T(nr), 0, _
                    Titles.A(Subs(9)).T(nr), 0, _
                     Titles.A(Subs(10)).T(nr), 0, _
                     Titles.A(Subs(11)).T(nr), 0, _
                     Titles.A(Subs(12)).T(nr), 0, Typ)

        End Select
    End Sub

    ''' <summary>
    ''' Uses the same upper-bound dispatch as ForwardTitleColumn, but fetches Values(Subs(i))
    ''' instead of title text. Unlike ForwardTitleColumn, it has no emptiness check, so a row whose
    ''' selected values are all empty is still passed on. Each Subs entry must be a valid index into
    ''' Values, or an IndexOutOfRangeException is thrown.
    ''' </summary>
    Public Sub ApplyFieldValues(ByVal Subs() As Integer, ByVal Values() As Object, ByRef Typ As PanelObjects.HeType)

        ' Case n handles n+1 selected values. Example: Subs = {4, 1, 0, 3, 2} has upper bound 4
        ' and gives Dispatch(Values(4), 0, Values(1), 0, Values(0), 0, Values(3), 0, Values(2), 0,
        ' Typ). An upper bound outside 3 to 12 results in no call.
        Select Case Subs.GetUpperBound(0)
            Case 3 ' für 4 Level
                Dispatch(Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, Typ)
            Case 4 ' für 5 Level
                Dispatch( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, Typ)
            Case 5 ' für 6 Level
                Dispatch( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, Typ)

            Case 6 ' für 7 Level
                Dispatch( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, Typ)

            Case 7 ' für 8 Level
                Dispatch( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, Typ)

            ' As in ForwardTitleColumn, from nine values on, InvokeLateMember takes over from
            ' Dispatch, and 0 is passed as each value's integer companion.
            Case 8 ' für 9 Level
                InvokeLateMember( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, _
                    Values(Subs(8)), 0, Typ)

            Case 9 ' für 10 Level
                InvokeLateMember( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, _
                    Values(Subs(8)), 0, _
                    Values(Subs(9)), 0, Typ)
            Case 10 ' für 11 Level
                InvokeLateMember( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, _
                    Values(Subs(8)), 0, _
                    Values(Subs(9)), 0, _
                    Values(Subs(10)), 0, Typ)

            Case 11 ' für 12 Level
                InvokeLateMember( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, _
                    Values(Subs(8)), 0, _
                    Values(Subs(9)), 0, _
                    Values(Subs(10)), 0, _
                    Values(Subs(11)), 0, Typ)

            ' Twelve is the highest upper bound handled; a Subs with 14 or more entries falls
            ' through the Select and nothing is sent.
            Case 12 ' für 13 Level
                InvokeLateMember( _
                    Values(Subs(0)), 0, _
                    Values(Subs(1)), 0, _
                    Values(Subs(2)), 0, _
                    Values(Subs(3)), 0, _
                    Values(Subs(4)), 0, _
                    Values(Subs(5)), 0, _
                    Values(Subs(6)), 0, _
                    Values(Subs(7)), 0, _
                    Values(Subs(8)), 0, _
                    Values(Subs(9)), 0, _
                    Values(Subs(10)), 0, _
                    Values(Subs(11)), 0, _
                    Values(Subs(12)), 0, Typ)

        End Select
    End Sub


    ''' <summary>
    ''' Passes file name, Lang and Windo unchanged to the editor form's WriteNewEMFImage.
    ''' Globals.EditorForm must be assigned first, since a Nothing reference here throws
    ''' NullReferenceException.
    ''' </summary>
    Public Sub SaveEmfImage(ByVal DateiNam As String, ByVal Lang As Integer, ByVal Windo As Double)
        Globals.EditorForm.WriteNewEMFImage(DateiNam, Lang, Windo)
    End Sub

End Module
