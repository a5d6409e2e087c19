' Chooses which WriteSpendingTable calls to make, based on the design code of the first entry in
' looks and on runMode. Design codes 3, 6 and 9 can produce two tables, with selector 1 and then
' selector 2. Every other handled code produces a single call with selector 0. All arguments are
' passed by reference, so each call sees the page, row and column state left by the call before
' it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports FarPoint.Win.Spread
Imports FarPoint.Win.Spread.CellType

Partial Module GroupSequentialReport2

    ''' <summary>
    ''' Only looks(0).GSDesign is read to pick the case. A GSDesign outside 1 to 9 matches no case,
    ''' so nothing is written and the ByRef arguments stay unchanged.
    ''' </summary>
    Private Sub ApplyDesignRules(ByRef pageNumber As Integer, ByRef row As Integer, ByRef looks() As DesignModel.LookType, ByRef column As Integer, ByRef runMode As Integer, ByRef alpha As Double, ByRef title As String, ByRef heading1 As String, ByRef heading2 As String, ByRef heading3 As String, ByRef footnote As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef header As PanelObjects.HeType)

        ' Example: GSDesign 6 with runMode 0 makes two calls (selector 1, then 2). GSDesign 6 with
        ' runMode 1 makes one call (selector 1). GSDesign 7 always makes one call (selector 0),
        ' whatever runMode is.
        Select Case looks(0).GSDesign
            Case 1
                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
            Case 2
                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
            Case 3
                ' The selector 1 table must be written before the selector 2 table. Because
                ' pageNumber and row are ByRef, the second call continues from where the first one
                ' stopped.
                If runMode = 0 Then
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                    WriteSpendingTable(2, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                Else
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)

                End If


            Case 4
                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)


            Case 5
                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)


            Case 6
                If runMode = 0 Then
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                    WriteSpendingTable(2, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                Else
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)


                End If

            Case 7

                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
            Case 8
                WriteSpendingTable(0, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)


            ' Handled the same way as cases 3 and 6.
            Case 9
                If runMode = 0 Then
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                    WriteSpendingTable(2, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)
                Else
                    WriteSpendingTable(1, pageNumber, row, looks, column, runMode, alpha, title, heading1, heading2, heading3, footnote, values, rulers, header)


                End If


        End Select

    End Sub


End Module
