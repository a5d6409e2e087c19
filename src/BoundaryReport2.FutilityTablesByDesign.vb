' Picks which spending tables to write for a sheet from the design code held in the first look,
' then hands every argument on to WriteSpendingTable along with a table type of 0, 1 or 2. Designs
' 3, 6 and 9 write two tables at stage 0 and one at any other stage. Designs 1, 2, 4, 5, 7 and 8
' get one table of type 0 at every stage. The routine changes none of the other arguments itself;
' it only chooses the table type and how many calls to make.
Imports System.Math

Partial Module BoundaryReport2

    ''' <summary>
    ''' Reads only looks(0), so looks must hold at least one element. A GSDesign outside 1 to 9
    ''' matches no Case, and nothing is written.
    ''' </summary>
    Private Sub ProcessSheetDesign(ByRef reportIndex As Integer, ByRef row As Integer, ByRef looks() As DesignModel.LookType,
                                   ByRef lookIndex As Integer, ByRef stage As Integer, ByRef value As Double, ByRef title As String, ByRef subtitle As String, ByRef heading As String, ByRef label As String,
                                   ByRef note As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType,
                                   ByRef headingStyle As PanelObjects.HeType)

        ' Set just before each call: 0 for the single-table designs, and 1 and 2 for the two
        ' tables of designs 3, 6 and 9.
        Dim tableType As Integer

        Select Case looks(0).GSDesign
            Case 1
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 2
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 3
                ' At stage 0, type 1 is written first and then type 2. At any nonzero stage, only
                ' type 1 is written. For example, design 3 at stage 0 makes two calls, and at
                ' stage 2 it makes one.
                If stage = 0 Then
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                    ' Runs after the type 1 call with the same row, values and other variables. If
                    ' WriteSpendingTable takes them ByRef, the second table starts from whatever
                    ' the first call left in them.
                    tableType = 2
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                Else
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                End If
            Case 4
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 5
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 6
                ' Uses the same stage split as design 3.
                If stage = 0 Then
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                    tableType = 2
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                Else
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                End If
            Case 7
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 8
                tableType = 0
                WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
            Case 9
                ' Uses the same stage split as designs 3 and 6.
                If stage = 0 Then
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                    tableType = 2
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                Else
                    tableType = 1
                    WriteSpendingTable(tableType, reportIndex, row, looks, lookIndex, stage, value, title, subtitle, heading, label, note, values, rulers, headingStyle)
                End If
        End Select

    End Sub

End Module
