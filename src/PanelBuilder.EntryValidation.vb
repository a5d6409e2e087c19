' Checks and classifies what users type into panel fields, and sets how panel rows look.
' TryClassifyParameter parses an entry according to the field's numeric Type code. It reports
' whether the entry parsed and what kind it is: list, series, spreadsheet reference, text or text
' list. IsValidEntry and ClassifyParameterEntry wrap it, and the latter turns parsed numbers into
' a sorted 1-based string list. MarkFieldValidity colours a control by IsValidEntry's verdict, and
' ValidateSectionFields runs a panel's fields through it.
Imports Pass2023

Partial Module PanelBuilder

    ''' <summary>
    ''' Enables or disables the row at SysIndex from its TrialDisable flag, loads the row's stored
    ''' value into its control and picks matching colours. ControlType(1) decides which control is
    ''' touched; the label is updated for every type.
    ''' </summary>
    Public Sub ApplyRowEnabledState(ByVal SysIndex As Integer, ByRef Line As PanelObjects.PanelObjType, ByRef Panel As Pass2023.PanelFrm)

        Dim VisEn As Integer
        Dim DisEn As Integer
        Dim TxtEn As Integer
        Dim BkgClr() As Integer, TxtClr() As Integer

        Panel.TrialDisabled = Line.TrialDisable

        ' VisEn is -1 for an active row and 0 for a trial-disabled one.
        If Line.TrialDisable = False Then
            VisEn = -1
        Else
            VisEn = 0
        End If

        ReDim BkgClr(1)
        ReDim TxtClr(1)

        ' DisEn is assigned to Enabled, where 1 becomes True and 0 becomes False, and TxtEn
        ' indexes the colour arrays. For example, TrialDisable False gives VisEn -1 and DisEn =
        ' TxtEn = 1, so the control is enabled and uses slot 1 of each array; True selects slot 0
        ' and disables it.
        DisEn = Math.Abs(VisEn)
        TxtEn = Math.Abs(VisEn)

        BkgClr(0) = &H8000000F 'button face
        TxtClr(0) = &H80000011 'gray text

        BkgClr(1) = &H80000005 'window background
        TxtClr(1) = &H80000012 'button text

        Select Case Line.ControlType(1)

            ' Type 0 treats the stored value as a list position, while type 1 below sets the combo
            ' text instead. A Nothing value keeps the current contents.
            Case Is = 0

                If Not (Line.Values2(0) Is Nothing) Then
                    Panel.Combobox1(SysIndex).SelectedIndex = CInt(Line.Values2(0))
                End If
                Panel.Combobox1(SysIndex).Enabled = DisEn
                Panel.Combobox1(SysIndex).BackColor = ColorTranslator.FromOle(BkgClr(TxtEn))

            Case Is = 1

                If Not (Line.Values2(0) Is Nothing) Then
                    Panel.Combobox1(SysIndex).Text = CStr(Line.Values2(0))
                End If
                Panel.Combobox1(SysIndex).Enabled = DisEn
                Panel.Combobox1(SysIndex).BackColor = ColorTranslator.FromOle(BkgClr(TxtEn))

            ' Type 19 is a text box with two companion buttons that follow its enabled state. Any
            ' other type changes only the label.
            Case Is = 19

                If Not (Line.Values2(0) Is Nothing) Then
                    Panel.Textbox1(SysIndex).Text = CStr(Line.Values2(0))
                End If
                Panel.Textbox1(SysIndex).Enabled = DisEn
                Panel.Textbox1(SysIndex).BackColor = ColorTranslator.FromOle(BkgClr(TxtEn))
                Panel.ButtonMV1(SysIndex).Enabled = DisEn
                Panel.ButtonMV2(SysIndex).Enabled = DisEn

        End Select
        Panel.Label1(SysIndex).Enabled = DisEn
        Panel.Label1(SysIndex).ForeColor = ColorTranslator.FromOle(TxtClr(TxtEn))

    End Sub

    ''' <summary>
    ''' Returns the column number alone when SpanCols is 0, and otherwise the number, a separator
    ''' from the string table and the span. For example, (3, 0) gives "3".
    ''' </summary>
    Public Function FormatNumberWithSeparator(ByVal ColNumber As Integer, ByVal SpanCols As Integer) As String

        Select Case SpanCols
            Case Is = 0
                FormatNumberWithSeparator = ColNumber.ToString()
            Case Else
                FormatNumberWithSeparator = ColNumber.ToString() & StringTable.GetResourceString(71756) & SpanCols.ToString()
        End Select

    End Function

    ''' <summary>
    ''' Classifies DataStr for field ln and, for numeric list or series entries, returns the values
    ''' as sorted strings in Lst(1..count), leaving slot 0 unused. When nothing is listed, count is
    ''' 0. The first TryClassifyParameter call puts the value count in i.
    ''' </summary>
    Friend Function ClassifyParameterEntry(ByVal DataStr As String, ByVal ln As PanelObjects.PanelObjType, ByRef count As Integer, ByRef Lst() As String, ByRef ErrMsg As String, ByVal Spsht As Integer) As Enums._ParmEntryType

        Dim i As Integer
        Dim j As Integer

        Dim vals() As Double
        Dim dummy() As Double
        Dim lddy As PanelObjects.PanelObjType
        Dim entryType As Enums._ParmEntryType
        Dim success As Boolean

        entryType = Enums._ParmEntryType.Unknown

        ReDim vals(0)
        ReDim dummy(0)

        count = 0
        ReDim Lst(count)

        success = TryClassifyParameter(DataStr, i, j, vals, dummy, entryType, ln, ErrMsg, Spsht)

        Select Case ln.Type
            Case Is = 83
                Try
                    ' For type 83 the list comes from the text parser alone, and a parse exception
                    ' leaves it empty. The result is TextList either way.
                    SeriesSpecParser.ParseTextList(count, DataStr, Lst)
                Catch ex As Exception
                    count = 0
                    ReDim Lst(count)
                End Try
                entryType = Enums._ParmEntryType.TextList
            Case Is = 43, 44
                Select Case entryType
                    Case Is = Enums._ParmEntryType.List, Enums._ParmEntryType.Series
                        ' A failed parse is retried on a deep clone whose range spans all Doubles.
                        ' Out-of-range numbers still yield a list, and ln's own limits stay
                        ' unchanged.
                        If success = False Then
                            lddy = DataFileUtils.DeepClone(ln) 'copy the type to a temp object
                            'set the min and max range values - turn off the range check
                            lddy.RangeMin = Double.MinValue
                            lddy.RangeMax = Double.MaxValue
                            success = TryClassifyParameter(DataStr, i, j, vals, dummy, entryType, lddy, ErrMsg, Spsht)

                        End If
                        'this is probably unnecessary but it won't hurt anything
                        If success = True Then
                            ' The values sit in vals(1..i) and are sorted before being copied as
                            ' text. For example, an entry parsed to 5, 1, 3 gives count 3 and
                            ' Lst(1..3) = "1", "3", "5".
                            count = i
                            ArrayHelpers.SortValues(count, vals)

                            ReDim Lst(count)
                            For j = 1 To count
                                Lst(j) = CStr(vals(j))
                            Next j
                        Else
                            count = 0
                            ReDim Lst(count)
                        End If
                    ' A blank entry leaves the type Unknown, so it is reported as List with an
                    ' empty Lst.
                    Case Is = Enums._ParmEntryType.Unknown
                        entryType = Enums._ParmEntryType.List
                    Case Is = Enums._ParmEntryType.Single
                End Select


            ' These types are handled as 43 and 44, except that a Text entry, which matched an
            ' allowed word, becomes a one-item list holding the raw entry.
            Case Is = 45, 80
                Select Case entryType
                    Case Is = Enums._ParmEntryType.List, Enums._ParmEntryType.Series
                        If success = False Then
                            lddy = DataFileUtils.DeepClone(ln) 'copy the type to a temp object
                            'set the min and max range values - turn off the range check
                            lddy.RangeMin = Double.MinValue
                            lddy.RangeMax = Double.MaxValue
                            success = TryClassifyParameter(DataStr, i, j, vals, dummy, entryType, lddy, ErrMsg, Spsht)
                        End If
                        'this is probably unnecessary but it won't hurt anything
                        If success = True Then
                            count = i
                            ArrayHelpers.SortValues(count, vals)

                            ReDim Lst(count)
                            For j = 1 To count
                                Lst(j) = CStr(vals(j))
                            Next j
                        Else
                            count = 0
                            ReDim Lst(count)
                        End If

                    Case Is = Enums._ParmEntryType.Text
                        count = 1
                        ReDim Lst(count)
                        Lst(count) = DataStr

                    Case Is = Enums._ParmEntryType.Unknown
                        entryType = Enums._ParmEntryType.List
                End Select
            Case Else
        End Select

        Return entryType

    End Function

    ''' <summary>
    ''' Tells whether DataStr, trimmed and compared without case, equals one of the field's allowed
    ''' values. The values come from QuickListVals when it is set, and otherwise from the shared
    ''' combo list named by ln.ComboList, split on a delimiter from the string table. An empty
    ''' source gives False.
    ''' </summary>
    Public Function IsValueInComboList(ByVal DataStr As String, ByVal ln As PanelObjects.PanelObjType) As Boolean

        Dim qlVals() As String
        Dim NumVals As Integer
        Dim j As Integer
        Dim success As Boolean = False

        ReDim qlVals(0)

        If ln.QuickListVals IsNot Nothing Then
            NumVals = ln.QuickListVals.Length
            ' The values are copied into slots 1..NumVals so that both sources are scanned by the
            ' same 1-based loop.
            ReDim qlVals(NumVals)
            For j = 1 To NumVals
                qlVals(j) = CStr(ln.QuickListVals(j - 1))
            Next j
        Else
            NumVals = SeriesSpecParser.SplitList(Globals.ComboLists(ln.ComboList), StringTable.GetResourceString(86663), qlVals)
        End If

        ' Only the entry is trimmed; the list values are upper-cased but otherwise compared as
        ' stored.
        DataStr = Trim(UCase(DataStr))
        For j = 1 To NumVals
            If DataStr = UCase(qlVals(j)) Then
                success = True
                Exit For
            End If
        Next j

        Return success

    End Function

    ''' <summary>
    ''' Runs TryClassifyParameter and keeps only its success flag and error message; the parsed
    ''' values and entry type are discarded.
    ''' </summary>
    Public Function IsValidEntry(ByVal DataString As String, ByRef dataline As PanelObjects.PanelObjType, ByRef Errmsg As String, ByVal Spsht As Integer) As Boolean

        Dim jj As Integer
        Dim Count As Integer

        Dim vals() As Double
        Dim dummy() As Double

        Dim ParmEntryType As Enums._ParmEntryType
        ReDim vals(0)
        ReDim dummy(0)
        ' TryClassifyParameter judges parsing by Errmsg being empty afterwards, so starting with
        ' it empty keeps that test about this entry alone.
        Errmsg = ""

        IsValidEntry = TryClassifyParameter(DataString, jj, Count, vals, dummy, ParmEntryType, dataline, Errmsg, Spsht)

    End Function

    ''' <summary>
    ''' Parses DataStr by the field's Type code, fills vals and puts their count in startcnt, sets
    ''' PromptType and returns whether the entry is accepted. The Do loop only serves as a block to
    ''' leave early. Blank input or an unhandled Type returns False with PromptType Unknown.
    ''' </summary>
    Public Function TryClassifyParameter(ByVal DataStr As String, ByRef startcnt As Integer, ByRef Count As Integer, ByRef vals() As Double, ByRef dvals() As Double, ByRef PromptType As Enums._ParmEntryType, ByRef LineObj As PanelObjects.PanelObjType, ByRef Errmsg As String, ByVal Spsht As Integer) As Boolean

        Dim success As Boolean = False
        Dim UCaseStr As String

        UCaseStr = UCase(DataStr)
        PromptType = Enums._ParmEntryType.Unknown
        Do
            If Trim(DataStr) = "" Then
                success = False
                Exit Do
            End If
            'Determine if DataStr is a Kmacro variable

            Select Case LineObj.Type
                Case Is = 83
                    ' Type 83 passes half the range width as text, so a range of 0 to 10 gives
                    ' "5". Its Exit Do skips the Series/List labelling at the end.
                    PowerCalculator24.ParseTestSpec(LineObj.KMtype, LineObj.KMBaseLetter, CStr((LineObj.RangeMax - LineObj.RangeMin) / 2), Trim(DataStr), 1, 2, startcnt, Count, vals, dvals, Errmsg)
                    If Errmsg = "" Then
                        PromptType = Enums._ParmEntryType.TextList
                        success = True
                    End If
                    Exit Do
                Case Is = 44, 43, 82, 81
                    Try
                        ' On a clean parse, a marker found in the original-case text makes the
                        ' entry Spreadsheet. Either of two markers in the upper-cased text makes
                        ' it Series, and anything else is List.
                        startcnt = FormLauncher.ParseSequence(Trim(DataStr), LineObj.RangeMax, LineObj.RangeMin, vals, 1, 2, Errmsg, "", False, 0)
                        If Errmsg = "" Then
                            If InStr(DataStr, StringTable.GetResourceString(114738)) > 0 Then
                                PromptType = Enums._ParmEntryType.Spreadsheet
                            ElseIf InStr(UCaseStr, StringTable.GetResourceString(172963)) > 0 Or InStr(UCaseStr, StringTable.GetResourceString(172968)) > 0 Then
                                PromptType = Enums._ParmEntryType.Series
                            Else
                                PromptType = Enums._ParmEntryType.List
                            End If
                            success = True
                            Exit Do
                        End If
                        'If there is a text cell reference then allow for text and data
                        If InStr(DataStr, StringTable.GetResourceString(114738)) > 0 Then
                            PromptType = Enums._ParmEntryType.Spreadsheet
                            success = True
                        ElseIf IsValueInComboList(DataStr, LineObj) = True Then
                            PromptType = Enums._ParmEntryType.Text
                            success = True
                        ElseIf InStr(UCaseStr, StringTable.GetResourceString(172963)) > 0 Or InStr(UCaseStr, StringTable.GetResourceString(172968)) > 0 Then
                            PromptType = Enums._ParmEntryType.Series
                        Else
                            PromptType = Enums._ParmEntryType.List
                        End If
                    Catch ex As Exception
                        Errmsg = StringTable.GetResourceString(312034)
                        PromptType = Enums._ParmEntryType.Spreadsheet
                        success = False
                    End Try
                    Exit Do
                Case Is = 45, 80

                    Try
                        ' A thrown error becomes an Errmsg here, so the check below treats it like
                        ' any other parse failure and can still accept an allowed word.
                        startcnt = FormLauncher.ParseSequence(Trim(DataStr), LineObj.RangeMax, LineObj.RangeMin, vals, 1, 2, Errmsg, "", False, 0)
                    Catch ex As Exception
                        Errmsg = StringTable.GetResourceString(312059)
                    End Try

                    If Errmsg = "" Then
                        success = True
                    ElseIf (IsValueInComboList(DataStr, LineObj) = True) Then
                        PromptType = Enums._ParmEntryType.Text
                        success = True
                    End If

                Case Else
                    Exit Do
            End Select
            ' Only types 45 and 80 reach this point. Any non-Text result, accepted or not, is
            ' labelled Series or List by the same markers.
            If PromptType <> Enums._ParmEntryType.Text Then
                If InStr(UCaseStr, StringTable.GetResourceString(172963)) > 0 Or InStr(UCaseStr, StringTable.GetResourceString(172968)) > 0 Then
                    PromptType = Enums._ParmEntryType.Series
                Else
                    PromptType = Enums._ParmEntryType.List
                End If
            End If
            Exit Do
        Loop

        Return success

    End Function

    ''' <summary>
    ''' Re-checks and colours each field of the panel, numbered from 1. The Disabled scope covers
    ''' text fields of types 43, 44, 45, 80 and 83, while the Enabled scope covers only 43 and 44;
    ''' both also check combo fields 81 and 82. The panel's ProcIdNum is passed as Spsht.
    ''' </summary>
    Public Sub ValidateSectionFields(ByVal msghndlr As FieldScope, ByVal panindex As Integer)

        Dim j As Integer
        Dim cnt As Integer

        With Globals.PanelForms(panindex)

            Select Case msghndlr

                Case Is = FieldScope.Disabled
                    For j = 1 To .NumFields
                        Select Case .FieldLines(j).Type
                            Case 44, 43, 45, 80, 83
                                MarkFieldValidity(.Textbox1(j), .FieldLines(j), .ProcIdNum)
                            Case 82, 81
                                MarkFieldValidity(.Combobox1(j), .FieldLines(j), .ProcIdNum)


                        End Select
                    Next j

                Case Is = FieldScope.Enabled
                    For cnt = 1 To .NumFields
                        Select Case .FieldLines(cnt).Type
                            Case 44, 43
                                MarkFieldValidity(.Textbox1(cnt), .FieldLines(cnt), .ProcIdNum)
                            Case 82, 81
                                MarkFieldValidity(.Combobox1(cnt), .FieldLines(cnt), .ProcIdNum)
                        End Select
                    Next cnt

            End Select

        End With

    End Sub
    Public Sub ValidateInputFields(ByVal ssdt As Pass2023.SpreadsheetDataType, ByVal paneltoupdate As Integer)

        ' Only Input data triggers a re-check, and it uses the narrower Enabled scope.
        If ssdt = Pass2023.SpreadsheetDataType.Input Then
            ValidateSectionFields(FieldScope.Enabled, paneltoupdate)
        End If

    End Sub

    ''' <summary>
    ''' Shows IsValidEntry's verdict as text colour: red when the entry is rejected and the window
    ''' text colour when it is accepted. The ComboBox overload below does the same.
    ''' </summary>
    Public Sub MarkFieldValidity(ByRef box As System.Windows.Forms.TextBox, ByRef pnl As PanelObjects.PanelObjType, ByVal Spsht As Integer, Optional ByRef ErrMsg As String = "")

        If (IsValidEntry(box.Text, pnl, ErrMsg, Spsht)) Then
            box.ForeColor = SystemColors.WindowText
        Else
            box.ForeColor = Color.Red
        End If

    End Sub

    Public Sub MarkFieldValidity(ByRef box As System.Windows.Forms.ComboBox, ByRef pnl As PanelObjects.PanelObjType, ByVal Spsht As Integer, Optional ByRef ErrMsg As String = "")

        If (IsValidEntry(box.Text, pnl, ErrMsg, Spsht)) Then
            box.ForeColor = SystemColors.WindowText
        Else
            box.ForeColor = Color.Red
        End If

    End Sub
    Public Sub ParseFieldValues(ByVal block As DropoutTables.ProcedureType, ByVal msghndlr As PassFieldIndexes, ByRef handlerformparameters() As String, ByRef handlerreturn As PanelContext)

        FillPassPage(block, msghndlr, handlerformparameters, handlerreturn)

    End Sub
    ''' <summary>
    ''' Works like the overload above, but msghndlr is never assigned, so FillPassPage receives the
    ''' enum's default value.
    ''' </summary>
    Public Sub ParseFieldValues(ByVal block As DropoutTables.ProcedureType, ByRef handlerformparameters() As String, ByRef handlerreturn As PanelContext)

        Dim msghndlr As PassFieldIndexes
        FillPassPage(block, msghndlr, handlerformparameters, handlerreturn)

    End Sub

End Module
