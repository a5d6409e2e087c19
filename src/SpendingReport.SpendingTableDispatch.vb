' Picks which stage passes of WriteSpendingTable2 to run for one spending table, based on the
' GSDesign value of the first look. Designs 1, 2, 4, 5, 7 and 8 get a single pass with stage 0.
' Designs 3, 6 and 9 get a stage 1 pass, followed by a stage 2 pass only when stageFlag is 0.
' Every other argument is passed straight through, so both passes receive the same variables. Any
' GSDesign value outside 1 to 9 writes nothing.
Partial Module SpendingReport
    ''' <summary>
    ''' looks must hold at least one element, because looks(0) is read before anything else and an
    ''' empty array raises IndexOutOfRangeException. The remaining parameters are not inspected
    ''' here; they are only handed to WriteSpendingTable2.
    ''' </summary>
    Private Sub DispatchStages(ByRef index As Integer, ByRef row As Integer, ByRef looks() As DesignModel.LookType, ByRef lookCount As Integer, ByRef stageFlag As Integer, ByRef value As Double, ByRef spentFormat As String, ByRef valueFormat As String, ByRef infoFormat As String, ByRef levelFormat As String, ByRef percentFormat As String, ByRef values() As Object, ByRef rulers() As PanelObjects.RulerType, ByRef heType As PanelObjects.HeType)
        ' Only the first look's GSDesign chooses the branch, even when lookCount is greater than
        ' one.
        Select Case looks(0).GSDesign
            Case 1
                ' Stage 0 marks the single-pass layout, used by the designs that do not split into
                ' stages.
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 2
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 3
                ' stageFlag 0 requests both stages. For example, design 3 with stageFlag 0 calls
                ' WriteSpendingTable2 with stage 1 and then with stage 2. Any nonzero stageFlag
                ' gives only the stage 1 call.
                If stageFlag = 0 Then
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

                    ' The stage 2 pass reuses the same index, row and value variables, so it gets
                    ' whatever the first call left in them.
                    stage = 2

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                Else
                    ' With a nonzero stageFlag, stage 2 is skipped entirely and only stage 1 is
                    ' written.
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                End If

            Case 4
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 5
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 6
                ' Design 6 follows the same two-stage rule as design 3.
                If stageFlag = 0 Then
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

                    stage = 2

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                Else
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                End If

            Case 7
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 8
                Dim stage As Integer = 0

                WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

            Case 9
                ' Design 9 also follows the two-stage rule, so 3, 6 and 9 are the only designs
                ' that can produce a stage 2 pass.
                If stageFlag = 0 Then
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)

                    stage = 2

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                Else
                    Dim stage As Integer = 1

                    WriteSpendingTable2(stage, index, row, looks, lookCount, stageFlag, value, spentFormat, valueFormat, infoFormat, levelFormat, percentFormat, values, rulers, heType)
                End If

        End Select
    End Sub
End Module
