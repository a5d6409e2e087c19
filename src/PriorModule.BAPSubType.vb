' Formats a prior's settings into report subheadings and pulls numeric data for it from a
' spreadsheet. The Write methods append labelled entries to a caller-supplied header through
' ArgumentBridge. Their labels come from StringTable, and their names and values come from the
' structure's ColName and PriorParmListofValues arrays. ReadVariable and ReadVariableValues follow
' one path: expand a range text into column indices with PanelRangeParser, take the first column,
' find its last non-empty row, then read rows from 1 upward, stopping at the first cell equal to
' -1.7E+308. LoadBoundaries fills the Boundary array from panel points, guided by a mode number it
' stores in slot 1.
Partial Module PriorModule
    Partial Public Structure BAPSubType
#Region "Errors"
#End Region
        Public Sub WriteLabel(ByVal text As String, ByRef header As PanelObjects.HeType)
            ' Writes the text alone as one subheading entry, with no value, passing the same
            ' trailing argument 3 that every ArgumentBridge call in this structure passes.
            ArgumentBridge.AddFourthSubheading2(text, header, 3)
        End Sub
        Public Sub WritePriors(ByRef header As PanelObjects.HeType)
            Dim I As Integer
            ' The first entry pairs Symbol plus the suffix string 117101 with the full
            ' distribution name built by BuildFullDistName.
            ArgumentBridge.AddFourthSubheading(Me.Symbol & StringTable.GetResourceString(117101), Me.BuildFullDistName(), header, 3)
            ' Only distribution type 12 lists its parameters, and any other type writes just the
            ' entry above. Parameters run from index 1 to NPriorParms, so a count of zero or less
            ' adds nothing more.
            If Me.PriorDistType = 12 Then
                For I = 1 To Me.NPriorParms
                    ArgumentBridge.AddFourthSubheading(StringTable.GetResourceString(86675) & Me.ColName(I) & StringTable.GetResourceString(117101), Me.PriorParmListofValues(I), header, 3)
                Next I
            End If
        End Sub
        ''' <summary>
        ''' Each WriteColumns overload writes a heading from string 1431810, then one entry per key,
        ''' pairing the key and a column name with that column's value. VarKey2 onward map to
        ''' indices 1, 2 and so on, while VarKey1 maps to index 0 and is written last. With three
        ''' keys the order is index 1, 2, then 0.
        ''' </summary>
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        ''' <summary>
        ''' ColName and PriorParmListofValues must reach index 2 here, and in general one less than
        ''' the number of keys.
        ''' </summary>
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByVal VarKey3 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey3 & StringTable.GetResourceString(117101), Me.ColName((2)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((2)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByVal VarKey3 As String, ByVal VarKey4 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey3 & StringTable.GetResourceString(117101), Me.ColName((2)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((2)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey4 & StringTable.GetResourceString(117101), Me.ColName((3)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((3)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByVal VarKey3 As String, ByVal VarKey4 As String, ByVal VarKey5 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey3 & StringTable.GetResourceString(117101), Me.ColName((2)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((2)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey4 & StringTable.GetResourceString(117101), Me.ColName((3)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((3)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey5 & StringTable.GetResourceString(117101), Me.ColName((4)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((4)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByVal VarKey3 As String, ByVal VarKey4 As String, ByVal VarKey5 As String, ByVal VarKey6 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey3 & StringTable.GetResourceString(117101), Me.ColName((2)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((2)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey4 & StringTable.GetResourceString(117101), Me.ColName((3)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((3)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey5 & StringTable.GetResourceString(117101), Me.ColName((4)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((4)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey6 & StringTable.GetResourceString(117101), Me.ColName((5)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((5)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        ''' <summary>
        ''' The largest overload reads indices 0 to 6, still writing index 0 after the others.
        ''' </summary>
        Public Sub WriteColumns(ByVal VarKey1 As String, ByVal VarKey2 As String, ByVal VarKey3 As String, ByVal VarKey4 As String, ByVal VarKey5 As String, ByVal VarKey6 As String, ByVal VarKey7 As String, ByRef header As PanelObjects.HeType)
            ArgumentBridge.AddFourthSubheading2(StringTable.GetResourceString(1431810), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey2 & StringTable.GetResourceString(117101), Me.ColName((1)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((1)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey3 & StringTable.GetResourceString(117101), Me.ColName((2)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((2)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey4 & StringTable.GetResourceString(117101), Me.ColName((3)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((3)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey5 & StringTable.GetResourceString(117101), Me.ColName((4)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((4)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey6 & StringTable.GetResourceString(117101), Me.ColName((5)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((5)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey7 & StringTable.GetResourceString(117101), Me.ColName((6)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((6)), header, 3)
            ArgumentBridge.AddFourthSubheading(VarKey1 & StringTable.GetResourceString(117101), Me.ColName((0)) & StringTable.GetResourceString(117101), Me.PriorParmListofValues((0)), header, 3)
        End Sub
        ''' <summary>
        ''' Reads the first column named by VName into VarData and builds a separator-joined text
        ''' copy in VarDS. ErrFlag becomes 1 when the range names no column, 2 when that column has
        ''' no filled rows, and 3 when a cell holds -1.7E+308. ErrFlag is assigned only on these
        ''' paths, so on success it keeps whatever value the caller passed in.
        ''' </summary>
        Public Sub ReadVariable(ByRef VName As String, ByRef VarsMax As Integer, ByRef VarData() As Double, ByRef VarDS As String, ByRef ErrFlag As Integer, ByRef ErrMsg As String, ByRef xpform As Pass2023.PanelFrm)
            Dim VRows As Integer
            Dim VarsNumber As Integer = 0
            ErrMsg = ""
            Dim Sum As Double
            Dim VString As String
            Dim VarArray() As Integer
            Dim VDT As ConfigValues.ValueType
            Dim I As Integer
            Dim cellValue As Double
            Dim NVar As Integer = 1
            Dim VarString As String = UCase(Trim(VName))
            ' Only VarArray(1) is used below, so a range naming several columns reads just its
            ' first column.
            PanelRangeParser.ExpandCellIndices(NVar, VarString, VarsNumber, VarArray, xpform.Spreadsheet)
            If VarsNumber < 1 Then
                ErrFlag = 1
                ErrMsg = StringTable.GetResourceString(1431833)
                Exit Sub
            End If
            VDT.VarNo = VarArray((1))
            VRows = FormatSettings.FindLastNonEmptyRow(xpform.Spreadsheet, VDT.VarNo)
            If VRows < 1 Then
                ErrFlag = 2
                ErrMsg = StringTable.GetResourceString(1431977)
                Exit Sub
            End If
            VarsMax = VRows
            ' ReDim sizes the array 0 to VarsMax, and data start at index 1. For 4 filled rows,
            ' VarData has 5 slots and slot 0 stays 0.
            ReDim VarData(VarsMax)
            VString = xpform.Spreadsheet.VarList.VName(VarArray((1)))
            Sum = 0.0#
            VarDS = ""
            For I = 1 To VRows
                VDT.Row = I
                cellValue = CDbl(FormatSettings.ReadVariableValue(VDT, xpform.Spreadsheet))
                ' Exiting here leaves earlier rows already stored, so VarData and VarDS hold a
                ' partial read.
                If cellValue = -1.7E+308 Then
                    ErrFlag = 3
                    ErrMsg = StringTable.GetResourceString(1432121)
                    Exit Sub
                End If
                VarData(I) = cellValue
                ' String 71756 goes between values but not after the last one. Rows 1.5, 2 and 3
                ' give 1.5, separator, 2, separator, 3.
                If I < VRows Then
                    VarDS = VarDS & cellValue.ToString & StringTable.GetResourceString(71756)
                Else
                    VarDS = VarDS & cellValue.ToString
                End If
            Next I
        End Sub
        ''' <summary>
        ''' Follows ReadVariable's path but stores results in vx: row count in SetCount, values in
        ''' ValueArray, the column name in Label, and any error text in Description. VarDS is the
        ''' range text here and is only read. VCode chooses which three error messages apply and
        ''' whether the values are normalised.
        ''' </summary>
        Public Sub ReadVariableValues(ByVal VCode As Integer, ByRef vx As DesignCalculations.DeltaXInfo, ByRef VarDS As String, ByRef xpform As Pass2023.PanelFrm)
            Dim VRows As Integer
            Dim ErrMsg(10) As String
            Dim VarsNumber As Integer = 0
            Dim Sum As Double
            Dim VarArray() As Integer
            Dim VDT As ConfigValues.ValueType
            Dim I As Integer
            Dim cellValue As Double
            Dim J As Integer
            Dim NVar As Integer = 1
            Dim VarString As String = UCase(Trim(VarDS))
            PanelRangeParser.ExpandCellIndices(NVar, VarString, VarsNumber, VarArray, xpform.Spreadsheet)
            ' For a VCode other than 0 or 1, the messages stay Nothing and no row value is stored,
            ' because the inner Select below has no matching case either.
            Select Case VCode
                Case 0
                    ErrMsg((1)) = StringTable.GetResourceString(1431833)
                    ErrMsg((2)) = StringTable.GetResourceString(1431977)
                    ErrMsg((3)) = StringTable.GetResourceString(1432121)
                Case 1
                    ErrMsg((1)) = StringTable.GetResourceString(1432230)
                    ErrMsg((2)) = StringTable.GetResourceString(1432386)
                    ErrMsg((3)) = StringTable.GetResourceString(1432542)
            End Select
            If VarsNumber < 1 Then
                vx.Description = ErrMsg((1))
                Exit Sub
            End If
            VDT.VarNo = VarArray((1))
            VRows = FormatSettings.FindLastNonEmptyRow(xpform.Spreadsheet, VDT.VarNo)
            If VRows < 1 Then
                vx.Description = ErrMsg((2))
                Exit Sub
            End If
            vx.SetCount = VRows
            ' Slot 0 is unused, and rows fill ValueArray(1) through ValueArray(SetCount).
            ReDim vx.ValueArray(vx.SetCount)
            vx.Label = xpform.Spreadsheet.VarList.VName(VarArray((1)))
            Sum = 0.0#
            For I = 1 To VRows
                VDT.Row = I
                cellValue = CDbl(FormatSettings.ReadVariableValue(VDT, xpform.Spreadsheet))
                ' Both codes stop at the same sentinel cell and leave earlier rows in place. Only
                ' code 1 adds each value to Sum.
                Select Case VCode
                    Case 0
                        If cellValue = -1.7E+308 Then
                            vx.Description = ErrMsg((3))
                            Exit Sub
                        Else
                            vx.ValueArray(I) = cellValue
                        End If
                    Case 1
                        If cellValue = -1.7E+308 Then
                            vx.Description = ErrMsg((3))
                            Exit Sub
                        Else
                            vx.ValueArray(I) = cellValue
                            Sum = Sum + cellValue
                        End If
                End Select
            Next I
            ' Code 1 divides each value by the total, so rows 2, 3 and 5 (Sum 10) become 0.2, 0.3
            ' and 0.5. A total of zero or less leaves the raw values, which also avoids dividing
            ' by zero.
            If VCode = 1 AndAlso Sum > 0.0# Then
                For J = 1 To VRows
                    vx.ValueArray(J) = vx.ValueArray(J) / Sum
                Next J
            End If
        End Sub
        ''' <summary>
        ''' Rebuilds Boundary with slots 0 to 3 and discards its earlier contents. Slot 1 holds the
        ''' mode taken from the first boundary point. Slots 2 and 3 hold values parsed from the
        ''' second and third points, or -1.7E+308 where the mode leaves them unset.
        ''' </summary>
        Public Sub LoadBoundaries(ByVal xP() As PanelObjects.PanelObjType)
            Dim x As Integer
            NumBoundary = 3
            ReDim Boundary(NumBoundary)
            ' CInt rounds to the nearest integer, with halves going to the even one, so a stored
            ' 2.5 becomes mode 2. A mode outside 0 to 3 matches no case, and slots 2 and 3 keep
            ' the 0 set by ReDim.
            x = CInt(xP(XBoundaries.Points(1)).Values2(0))
            Boundary((1)) = x

            Dim parseErr As Integer
            parseErr = 0
            Select Case x
                Case 0
                    Boundary((2)) = -1.7E+308
                    Boundary((3)) = -1.7E+308

                Case 1
                    ' ErrFlag and ErrMsg are not parameters of this method but members in scope. A
                    ' parse failure sets flag 16 and carries on rather than exiting.
                    MathHelper.TryParseNumber(xP(XBoundaries.Points(2)).Values2(0), Boundary((2)), parseErr)
                    Boundary((3)) = -1.7E+308
                    If parseErr <> 0 Then
                        ErrFlag = 16
                        ErrMsg = StringTable.GetResourceString(1432663)
                    End If

                Case 2
                    ' Mode 2 mirrors mode 1: only slot 3 is parsed, from the third point, and slot
                    ' 2 gets the sentinel.
                    MathHelper.TryParseNumber(xP(XBoundaries.Points(3)).Values2(0), Boundary((3)), parseErr)
                    Boundary((2)) = -1.7E+308
                    If parseErr <> 0 Then
                        ErrFlag = 16
                        ErrMsg = StringTable.GetResourceString(1432740)
                    End If

                Case 3
                    ' Mode 3 parses both points. When both fail, ErrMsg is left holding the
                    ' message from the third point's failure, because it is assigned second.
                    MathHelper.TryParseNumber(xP(XBoundaries.Points(2)).Values2(0), Boundary((2)), parseErr)
                    If parseErr <> 0 Then
                        ErrFlag = 16
                        ErrMsg = StringTable.GetResourceString(1432663)
                    End If
                    MathHelper.TryParseNumber(xP(XBoundaries.Points(3)).Values2(0), Boundary((3)), parseErr)
                    If parseErr <> 0 Then
                        ErrFlag = 16
                        ErrMsg = StringTable.GetResourceString(1432740)
                    End If

            End Select
        End Sub
    End Structure
End Module
