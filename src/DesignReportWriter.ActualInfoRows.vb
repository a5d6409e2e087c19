Partial Module DesignReportWriter

    ''' <summary>
    ''' Writes the heading rows once, then one row for each look from 1 to NumRows. RowCount is
    ''' reset here and comes back as the number of rows written. RowVals comes back holding the
    ''' last row's values.
    ''' </summary>
    Private Sub WriteRows(ByRef LookIdx As Integer, ByRef RowCount As Integer, ByRef NumRows As Integer, ByRef Looks() As DesignModel.LookType, ByRef Rulers() As PanelObjects.RulerType, ByRef MaxNumSizes As Double, ByRef GroupProcName As String, ByRef IncExcStr As String, ByRef FldDispStr As String, ByRef WorkSheetNameStr As String, ByRef RowVals() As Object, ByRef ActOrderVal As Double, ByRef ActOrderStr As String, ByRef MeanStr As String, ByRef CompTypeStr As String, ByRef HardnessStr As String, ByRef m_alt As PanelObjects.HeType)

        Dim WfStr As String
        Dim ActVal As Double
        Dim HeaderDone As Integer
        Dim Idx As Integer

        HeaderDone = 0
        RowCount = 0
        WfStr = ""
        For Idx = 1 To NumRows
            ' HeaderDone is set on the first pass and RowCount grows on every pass, so the
            ' heading is written only once. If NumRows is below 1, neither the heading nor any
            ' rows are written.
            If RowCount = 0 Or HeaderDone = 0 Then
                HeaderDone = 1
                'Column Headers
                ArgumentBridge.SetReportTitle(StringTable.GetResourceString(1109662), 0, m_alt)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(1941573), 0, NumberFormatter.FormatValue(Looks(LookIdx).InfoMaxVal(LookIdx), GroupProcName), 0, m_alt, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(878214), 0, Looks(0).AltHypoStr, 0, m_alt, 3)
                ArgumentBridge.AddFirstSubheading(StringTable.GetResourceString(841731), 0, NumberFormatter.FormatValue(ActOrderVal, ActOrderStr), 0, m_alt, 3)

                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(247266), 0, "", 0, StringTable.GetResourceString(1970058), 0, m_alt)
                ArgumentBridge.InvokeLateCall("", 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247266), 0, StringTable.GetResourceString(1970105), 0, m_alt)

                ArgumentBridge.InvokeLateCall(StringTable.GetResourceString(74400), 0, StringTable.GetResourceString(1012407), 0, StringTable.GetResourceString(74411), 0, StringTable.GetResourceString(247324), 0, StringTable.GetResourceString(247329), 0, StringTable.GetResourceString(317404), 0, StringTable.GetResourceString(322692), 0, StringTable.GetResourceString(1956199), 0, m_alt)
            End If

            ' This is a new array for each row, with slots 0 to 10. Slot 0 is never filled.
            RowVals = New Object(10) {}
            With Looks(LookIdx)
                RowVals(1) = Idx.ToString
                RowVals(2) = NumberFormatter.FormatValue(Looks(0).InfoPropsAct(Idx), WorkSheetNameStr)
                RowVals(3) = NumberFormatter.FormatValue(Looks(0).InfoPropsAct(Idx), WorkSheetNameStr)

                ' This sentinel is reported when no information value can be derived for this
                ' look.
                ActVal = -1.7E+308
                ' A value is derived only from a positive maximum and a non-negative
                ' proportion. For example, a proportion of 0.5 and a maximum of 200 give 100.
                If Looks(0).InfoMaxVal(Idx) > 0.0# And Looks(0).InfoPropsAct(Idx) >= 0.0# Then
                    ActVal = Looks(0).InfoPropsAct(Idx) * Looks(0).InfoMaxVal(LookIdx)
                End If
                RowVals(4) = NumberFormatter.FormatValue(ActVal, GroupProcName)
                RowVals(5) = NumberFormatter.FormatValue(.InfoVal(Idx), GroupProcName)
                RowVals(6) = NumberFormatter.FormatValue(.N1(Idx), MeanStr)
                RowVals(7) = NumberFormatter.FormatValue(.N2(Idx), MeanStr)
                ' Both spending columns take element 0 of look 0, so every row shows the same
                ' pair of values.
                RowVals(8) = NumberFormatter.FormatValue(Looks(0).Sig1K(0), CompTypeStr)
                RowVals(9) = NumberFormatter.FormatValue(Looks(0).Sig2K(0), CompTypeStr)
                RowVals(10) = NumberFormatter.FormatValue(.df(Idx), HardnessStr)
            End With
            RowCount = RowCount + 1
            ' The values are passed in column order. Each one is followed by a 0 argument.
            ArgumentBridge.AppendNumberedValues(RowVals(1), 0, RowVals(2), 0, RowVals(4), 0, RowVals(6), 0, RowVals(7), 0, RowVals(8), 0, RowVals(9), 0, RowVals(10), 0, m_alt, "", 0)
        Next

        ' Layout settings are applied once, after the loop. This happens even when no rows
        ' were written.
        Call ArgumentBridge.ApplyReportSettings(m_alt, MatrixPrinter.ReportLayout.Center, ArgumentBridge.DecimalFormatKind.Minus1, "", "", ArgumentBridge.ReportTitleKind.Kind0, Pass2023.Enums._Precision.[Double], 1.0!, 0.25!, 0.5!, 1, 0.5!, 0.5!, 0.5!, 0.5!, 0.25!, 0.25!, 0.25!, 0.5!, 0.5!)

    End Sub

    ''' <summary>
    ''' Chooses which levels to report from Looks(0).GSDesign and hands each one to
    ''' FillSpentLevelRows. LookIdx, RowCount and RowVals pass through by reference, so later
    ''' calls see what earlier calls left in them. A design value outside 1 to 9 writes nothing.
    ''' </summary>
    Private Sub DispatchDesign(ByRef LookIdx As Integer, ByRef RowCount As Integer, ByRef Looks() As DesignModel.LookType, ByRef NumLooks As Integer, ByRef LevelMode As Integer, ByRef MaxNumSizes As Double, ByRef GroupProcName As String, ByRef IncExcStr As String, ByRef FldDispStr As String, ByRef WorkSheetNameStr As String, ByRef CompTypeStr As String, ByRef RowVals() As Object, ByRef Rulers() As PanelObjects.RulerType, ByRef m_alt As PanelObjects.HeType)

        Dim Level As Integer

        ' Designs 1, 2, 4, 5, 7 and 8 report level 0 only. Designs 3, 6 and 9 report levels 1
        ' to 3 when LevelMode is 0, and level 1 alone otherwise.
        Select Case Looks(0).GSDesign
            Case 1
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 2
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 3
                If LevelMode = 0 Then
                    ' Level is passed by reference, so it is set again before each call.
                    ' Levels are written in ascending order: 1, then 2, then 3.
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 2
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 3
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                Else
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
                End If
            Case 4
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 5
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 6
                If LevelMode = 0 Then
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 2
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 3
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
                Else
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
                End If
            Case 7
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 8
                Level = 0
                FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
            Case 9
                If LevelMode = 0 Then
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 2
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)

                    Level = 3
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
                Else
                    Level = 1
                    FillSpentLevelRows(Level, LookIdx, RowCount, Looks, NumLooks, LevelMode, MaxNumSizes, GroupProcName, IncExcStr, FldDispStr, WorkSheetNameStr, CompTypeStr, RowVals, Rulers, m_alt)
                End If
        End Select

    End Sub

End Module
