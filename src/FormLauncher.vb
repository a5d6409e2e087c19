' Opens procedure windows and parses the value lists typed into their panels.
' Globals.Procs(n).IsEnabled is a 0/1 flag per procedure: OpenWindow sets it, tool windows clear
' it through a FormClosed handler, and SumPanelFlags adds the flags up to enforce the
' open-procedure limit. ParseSequence turns a list or a "start # end TO step" range into a numeric
' array indexed from 1, then checks it against the YMin..YMax bounds. ParseRangeValues wraps
' ParseSequence for non-integer values. The remaining helpers read caption colour codes, "n, m"
' pairs and child-option state into the panel structures they are given.
Imports Pass2023

Partial Module FormLauncher
    ''' <summary>
    ''' Counts the procedures currently flagged open by adding the 0/1 flags of slots 1 to NumProc,
    ''' so slot 0 is never counted; OpenWindow compares the result against its limit.
    ''' </summary>
    Public Function SumPanelFlags() As Integer
        Dim procNum As Integer
        SumPanelFlags = 0
        For procNum = 1 To Globals.NumProc
            SumPanelFlags = SumPanelFlags + Globals.Procs(procNum).IsEnabled
        Next procNum
    End Function

    ''' <summary>
    ''' Brings up the window for ProcNum, creating a procedure panel the first time it is needed.
    ''' Values of zero or below are ignored.
    ''' </summary>
    Public Sub OpenWindow(ByRef ProcNum As Integer)
        '******************************************************************
        'This subroutine loads the ProcNum specified
        '******************************************************************
        If ProcNum <= 0 Then Exit Sub
        ShowWaitCursor()
        ' Once six or more procedures are flagged open, a procedure whose flag is still 0 is
        ' refused, but one that is already open can still be brought forward.
        If SumPanelFlags() >= 6 And Globals.Procs(ProcNum).IsEnabled = 0 Then
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
            Dim response As MsgBoxResult = MsgBox(Prompt:="Error limit has been exceeded; no new procedures allowed.", Buttons:=MsgBoxStyle.Exclamation, Title:="Add Procedure Error 1")
        Else
            If Globals.Procs(ProcNum).IsEnabled = 0 Then
                ' The workflow stepper is told about a procedure only while its flag is 0, which
                ' is the first opening or a reopening after a tool window has cleared the flag.
                Globals.Workflow.Stepper.AddProcedure(Messages.MessageIds.AddProcedure, ProcNum)
            End If
            Select Case ProcNum
                ' Tool windows use the My.Forms default instances. They are flagged open while
                ' shown, and ReleaseOnClose clears the flag when the form closes, so they stop
                ' counting toward the limit of six.
                Case 72 'Discrete Probability
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.ProbCalcFrm)
                    ReleaseOnClose(My.Forms.ProbCalcFrm, ProcNum)
                Case 137 'Normal Distribution
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.SigmaFrm)
                    ReleaseOnClose(My.Forms.SigmaFrm, ProcNum)
                Case 138
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.ChiSquareFrm)
                    ReleaseOnClose(My.Forms.ChiSquareFrm, ProcNum)
                Case 80 'Cohen's Kappa
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.KappaFrm)
                    ReleaseOnClose(My.Forms.KappaFrm, ProcNum)
                Case 144 'Odds Ratio for 2 groups
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.OddsRatioFrm)
                    ReleaseOnClose(My.Forms.OddsRatioFrm, ProcNum)
                Case 305  'Cox regression
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.SurviveFrm)
                    ReleaseOnClose(My.Forms.SurviveFrm, ProcNum)
                Case 75 'Random Sample of t-Tests for Means
                    Globals.Procs(ProcNum).IsEnabled = 1
                    DataFileUtils.ActivateForm(My.Forms.Means2SmFrm)
                    ReleaseOnClose(My.Forms.Means2SmFrm, ProcNum)
                ' Cases 70, 71 and 1 never set the flag, so they never count toward the limit.
                Case 70 'Add New Parameter
                    ScreenActions.AddParameter()
                Case 71 'Insert a New Parameter
                    ScreenActions.InsertParameter()
                Case 1 'assign macro
                    DataFileUtils.ActivateForm(My.Forms.MacroFrm)
                ' Every other number is a procedure panel held in Globals.PanelForms, indexed by
                ' the procedure number.
                Case Else 'time to load a procedure
                    ' A PanelFrm is built and initialised only while the flag is 0; later calls
                    ' reuse the existing form and skip straight to activation.
                    If Globals.Procs(ProcNum).IsEnabled = 0 Then
                        Globals.Procs(ProcNum).IsEnabled = 1
                        Globals.PanelForms(ProcNum) = New PanelFrm
                        ' Pumping messages can restore the normal cursor, so the wait cursor is
                        ' set again after each DoEvents while the panel is being built.
                        System.Windows.Forms.Application.DoEvents()
                        ShowWaitCursor()
                        With Globals.PanelForms(ProcNum)
                            ' ProcIdNum is assigned before Panel_Init runs, so the panel knows
                            ' which procedure it is initialising.
                            .ProcIdNum = ProcNum
                            System.Windows.Forms.Application.DoEvents()
                            ShowWaitCursor()
                            .Panel_Init()
                            System.Windows.Forms.Application.DoEvents()
                            ShowWaitCursor()
                        End With
                    End If
                    ' While Globals.Flags.IsEnabled is true the panel is created but not
                    ' activated.
                    If Not Globals.Flags.IsEnabled Then
                        DataFileUtils.ActivateForm(Globals.PanelForms(ProcNum))
                    End If
            End Select
            System.Windows.Forms.Application.DoEvents()
        End If
    End Sub

    ''' <summary>
    ''' A tool window counts among the open procedures until it is closed: then its flag is cleared,
    ''' as for a procedure that was never opened.
    ''' </summary>
    Private Sub ReleaseOnClose(ByVal frm As Form, ByVal procNum As Integer)
        ' The lambda captures procNum, so closing the form resets the flag of the procedure it was
        ' opened for.
        AddHandler frm.FormClosed, Sub() Globals.Procs(procNum).IsEnabled = 0
    End Sub

    Public Sub ShowWaitCursor()
        '***********************************************************************
        'This subroutine sets the cursor to the hourglass
        '***********************************************************************
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
    End Sub
    Public Sub ShowDefaultCursor()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Bounds z to the range MinimumBound to MaximumBound; for example 5 with bounds 0 and 3 gives
    ''' 3. If the minimum exceeds the maximum, the maximum wins because it is tested last.
    ''' </summary>
    Function ClampValue(ByRef z As Double, ByRef MinimumBound As Double, ByRef MaximumBound As Double) As Double

        ClampValue = z
        If ClampValue < MinimumBound Then ClampValue = MinimumBound
        If ClampValue > MaximumBound Then ClampValue = MaximumBound
    End Function


    ''' <summary>
    ''' Returns the number of parsed values, with YList_val filled at indexes 1 to that count. Every
    ''' error exit leaves the result at 0 and puts the message in errmsg.
    ''' </summary>
    Public Function ParseSequence(ByRef Ylist As String, ByRef YMax As Double, ByRef YMin As Double, ByRef YList_val() As Double, _
    ByRef YCount As Integer, ByRef K As Integer, ByRef errmsg As String, Optional ByVal NumberLabel As String = "", Optional ByVal IsNumber As Boolean = True, Optional ByVal ZeroOneArray As Integer = 0) As Integer
        'This function returns the number of values in YList, which is indexed 1 to
        'ParseSequence.  If the number of values input
        'by the user is invalid, an errmsg string is returned that can be
        'printed by the calling subroutine.
        Dim index1, listcount, index As Integer
        Dim ListElement, CaseStr, rangeEndText As String
        Dim Loc As Integer
        Dim CurrentDelta As String
        Dim delta As Double
        Dim rangeStartText As String  'For processing range entries
        Dim LeftValue, RightValue As Double 'For processing range entries
        Dim count, Error_Code, stepCount As Integer
        Dim ShortElement As String
        If NumberLabel.Length > 0 Then NumberLabel = NumberLabel & vbCrLf

        ' When |YCount| equals K, the text is ignored and a single value is returned: the midpoint
        ' of YMin and YMax, for example 5 for bounds 0 and 10. If that midpoint exceeds 1E+50,
        ' YMin + 10 is used instead.
        If Math.Abs(YCount) = K Then
            listcount = 1
            ReDim YList_val(listcount)
            YList_val(1) = (YMin + YMax) / 2.0#
            If YList_val(1) > 1.0E+50 Then YList_val(1) = YMin + 10.0#
            ParseSequence = listcount
        Else
            ListElement = Ylist
            CaseStr = UCase(Ylist)
            ParseSequence = 0
            errmsg = ""
            ' A range needs both "#" and "TO". The text before "#" is the start, the text between
            ' "#" and "TO" is the end, and the text after "TO" is the step.
            index1 = InStr(CaseStr, "TO", CompareMethod.Binary)
            Dim hashPos As Integer = InStr(CaseStr, "#", CompareMethod.Binary)
            If index1 + hashPos > 0 Then  'we have a possible step range # to #
                If index1 = 0 Or hashPos = 0 Then  'error trap if either one is not present
                    'either # or 'TO' or both must be present
                    errmsg = NumberLabel & ValueFormatter.Left_trim(ListElement, False) & "Value list has a range but no incrementing step size in: "
                    Exit Function
                End If
                ' we have both portions of the range entry and the step value
                Dim totalLen As Integer = Len(CaseStr)  'The total number of characters
                If hashPos > 1 Then  'the characters prior to the "#"
                    rangeStartText = Left(CaseStr, hashPos - 1)
                Else
                    rangeStartText = ""
                End If
                ' The end text starts two characters after the "#", so one separating character
                ' such as a space is expected there. For "1 # 5 TO 1", hashPos is 3 and index1 is
                ' 7, so Mid(5, 2) gives "5 ".
                If index1 > hashPos + 2 Then  'Characters between the "#" and the "TO"
                    rangeEndText = Mid(CaseStr, hashPos + 2, index1 - hashPos - 2)
                Else
                    rangeEndText = ""
                End If

                If totalLen > index1 + 1 Then   'Characters beyond the "TO" should be numeric
                    ' Skips the "O" of "TO"; in the example above, Right(10 - 7 - 1) gives " 1".
                    CurrentDelta = Right(CaseStr, totalLen - index1 - 1)
                Else
                    CurrentDelta = ""
                End If
                If rangeStartText = "" Or rangeEndText = "" Or CurrentDelta = "" Then
                    errmsg = NumberLabel & "Value list range did not use \TO\ and # symbols in: " & ValueFormatter.Left_trim(ListElement, False)
                    Exit Function
                End If
                'it passed the sanity check on words
                'if we are expecting integer values, there should be no alpha
                If Not IsNumber Then
                    If Not IsNumeric(rangeStartText) Then
                        errmsg = NumberLabel & "Was expecting integer values instead of: " & ValueFormatter.Left_trim(ListElement, False)
                        Exit Function
                    End If
                    If Not IsNumeric(rangeEndText) Then
                        errmsg = NumberLabel & "was expecting integer values instead of: " & ValueFormatter.Left_trim(ListElement, False)
                        Exit Function
                    End If
                    If Not IsNumeric(CurrentDelta) Then
                        errmsg = NumberLabel & "Was expecting integer values instead of: " & ValueFormatter.Left_trim(ListElement, False)
                        Exit Function
                    End If
                Else
                    ' In numeric mode a step that NumericCheck evaluates to 0 is rejected here.
                    If MathHelper.NumericCheck(CurrentDelta) = 0.0# Then  'The delta step must be numeric
                        errmsg = NumberLabel & "Value list range did not use a numeric incrementing step size in: " & ValueFormatter.Left_trim(ListElement, False)
                        Exit Function
                    End If
                End If
                MathHelper.TryParseNumber(rangeStartText, LeftValue, Error_Code)
                MathHelper.TryParseNumber(rangeEndText, RightValue, Error_Code)
                If RightValue = LeftValue Then
                    errmsg = NumberLabel & "Value list range had identical start and end values in: " & ValueFormatter.Left_trim(ListElement, False) & ": "
                    Exit Function
                End If
                MathHelper.TryParseNumber(CurrentDelta, delta, Error_Code)

                ' The endpoints are put in ascending order and the step is made positive, so "5 #
                ' 1 TO -1" generates the same values as "1 # 5 TO 1".
                If LeftValue > RightValue Then
                    MathHelper.DoubleSwap(LeftValue, RightValue)
                End If
                delta = Math.Abs(delta)
                'now we have the entire range information
                Dim Safety As Integer = 2010
                Dim YMid As Double = LeftValue
                ' Counts the steps. The loop stops on the first value that reaches or passes the
                ' end, or after 2010 iterations, which catches steps too small for the span.
                ' stepCount starts at its default of 0.
                Do   'Here we try to fill the array and still satisfy the loop exit conditions
                    YMid = LeftValue + delta * stepCount
                    stepCount = stepCount + 1

                Loop Until stepCount >= Safety Or YMid >= RightValue
                If stepCount = Safety Then  'Check first loop exit condition
                    errmsg = NumberLabel & "Value list range step size was too small; Please increase step size at: " & ValueFormatter.Left_trim(ListElement, False) & ": "
                    Exit Function
                End If
                ' For 1 to 5 step 1 the loop ends at YMid = 5 with stepCount 5, so all five values
                ' are kept. For 1 to 5 step 1.5 it ends at 5.5 with stepCount 4, so the overshoot
                ' is dropped and 1, 2.5 and 4 remain.
                If Math.Abs(YMid - RightValue) > 1.0E-15 Then
                    'this code tests for a possible final entry difference between the requested maximum and the actual limit of the step loop
                    listcount = stepCount - 1
                Else
                    listcount = stepCount
                End If
                YMid = LeftValue   'Reclaculate YMid to account for first entry
                Loc = 0
                ' Loc becomes the largest number of digits after the decimal symbol in the start,
                ' end or step text, capped at 16. For "0.25", InStr gives 2 and Substring(2)
                ' leaves "25", so Loc is 2.
                count = InStr(Trim(rangeStartText), Globals.decimalSymbol, CompareMethod.Binary)
                If count > 0 Then Loc = MathHelper.Max2(Trim(rangeStartText).Substring(count).Length, Loc)
                count = InStr(Trim(rangeEndText), Globals.decimalSymbol, CompareMethod.Binary)
                If count > 0 Then Loc = MathHelper.Max2(Trim(rangeEndText).Substring(count).Length, Loc)
                count = InStr(Trim(CurrentDelta), Globals.decimalSymbol, CompareMethod.Binary)
                If count > 0 Then Loc = MathHelper.Max2(Trim(CurrentDelta).Substring(count).Length, Loc)
                Loc = MathHelper.MinValue(Loc, 16)
                CaseStr = ""
                ' The generated values are written back as CrLf-separated text at Loc decimals.
                ' Values such as 0.1 * 3 therefore lose floating residue and then pass through the
                ' same parsing and checks as a typed list.
                For index = 1 To listcount
                    YMid = LeftValue + delta * (index - 1)
                    CaseStr = CaseStr & ValueFormatter.FormatValue(YMid, Globals.NumericFormat(Loc)) & vbCrLf
                Next
            End If
            Dim elements(0) As String
            ' For plain lists CaseStr is still the upper-cased input, so entries must be separated
            ' by line breaks; the elements array is read from index 1.
            listcount = SeriesSpecParser.GetCrLfElements(Trim(CaseStr), elements)
            If listcount < 1 Then
                errmsg = NumberLabel & "NOT A LIST OF VALUES."
            Else
                ReDim YList_val(listcount)
                For index = 1 To listcount
                    If Not IsNumber Then
                        If Not IsNumeric(elements(index)) Then
                            errmsg = NumberLabel & "This was supposed to be an integer but was not a number: " & elements(index) & " for: " & ValueFormatter.Left_trim(ListElement, False)
                            Exit Function
                        End If
                    End If
                    MathHelper.TryParseNumber(elements(index), YList_val(index), Error_Code)
                    ' An Error_Code of 1 from TryParseNumber marks an entry that could not be read
                    ' as a number.
                    If Error_Code = 1 Then
                        errmsg = NumberLabel & "found this non numeric value in list: " & elements(index) & " for: " & ValueFormatter.Left_trim(ListElement, False) & ": "
                        Exit Function
                    End If
                Next

                For index = 1 To listcount
                    ' Each value must lie within YMin..YMax inclusive. The first value outside
                    ' that range ends parsing, and the source text is shortened to 20 characters
                    ' for the message.
                    If Math.Abs(YCount) <> K AndAlso (YList_val(index) < YMin Or YList_val(index) > YMax) AndAlso ListElement IsNot Nothing Then
                        ShortElement = ListElement
                        If ShortElement.Length > 20 Then ShortElement = Left(ShortElement, 20) & " ...: "
                        errmsg = NumberLabel & "Value in value list: " & YList_val(index) & " is out of range for: " & _
                        If(listcount > 1, " for: " & ValueFormatter.Left_trim(ShortElement, False) & ": ", ": ")
                        Exit Function
                    End If
                Next
                ' Values are sorted only when there is more than one, YCount is not negative and
                ' ZeroOneArray is 0; a negative YCount keeps the typed order.
                If listcount > 1 And YCount >= 0 And ZeroOneArray = 0 Then ArrayOps.SortValues(listcount, YList_val)
                ParseSequence = listcount
            End If
        End If
    End Function

    ''' <summary>
    ''' Always parses in numeric mode without the ZeroOneArray option, then optionally passes each
    ''' value through PanelBuilder.InvertRangeText.
    ''' </summary>
    Function ParseRangeValues(ByRef Ylist As String, ByRef YMax As Double, ByRef YMin As Double, ByRef YList_val() As Double, _
    ByRef YCount As Integer, ByRef K As Integer, ByRef errmsg As String, Optional ByVal NumberLabel As String = "") As Integer
        'This function calls ParseSequence but assumes the values do not have to be integer

        Dim listcount As Integer
        listcount = ParseSequence(Ylist, YMax, YMin, YList_val, YCount, K, errmsg, NumberLabel, True, 0)
        ' After a failed parse listcount is 0, so no value is passed on.
        If Globals.RangeInvertMode = 0 Then
            Dim index As Integer
            For index = 1 To listcount
                PanelBuilder.InvertRangeText(YList_val(index))
            Next index
        End If

        ParseRangeValues = listcount
    End Function
    ''' <summary>
    ''' Ignores the value passed in and replaces it with Globals.DefaultMinBound, limited to the
    ''' range 1 to 1000000: a non-positive default gives 1, and 2500000 gives 1000000.
    ''' </summary>
    Sub ClampSampleSize(ByRef MinBound As Double)
        MinBound = Globals.DefaultMinBound
        If MinBound <= 0.0# Then MinBound = 1.0#
        If MinBound > 1000000.0# Then MinBound = 1000000.0#
    End Sub

    ''' <summary>
    ''' Resets RangeCaption to the full caption and both numbers to 0 before looking for a code, so
    ''' a caption without a code leaves clean defaults.
    ''' </summary>
    Sub ReadCaptionInfo(ByRef caption As PanelObjects.PanelObjType, ByRef Style As PanelObjects.NamedEntry)
        '**********************************************************************************************
        'This subroutine looks for a color code at the end of the caption to set the color
        'of the label.
        '**********************************************************************************************
        Dim temp As String
        Dim capstr As String = caption.LblCaption
        Style.RangeCaption = capstr
        Style.GrNumber = 0
        Style.ValNumber = 0


        If Len(capstr) > 0 Then
            If InStr(capstr, Delimiter, CompareMethod.Binary) <> 0 Then
                ' The code is the last five characters: the delimiter, which must be two
                ' characters long to match Left(temp, 2), followed by three digits. Once the
                ' delimiter matches, RangeCaption drops those five characters even if the number
                ' turns out to be unusable.
                temp = Right(capstr, 5)
                If Left(temp, 2) = Delimiter Then
                    ValueFormatter.EraseString(temp, Delimiter)
                    Style.RangeCaption = Left(capstr, Len(capstr) - 5)
                    'Now we have the number
                    If IsNumeric(temp) Then
                        Dim Itemp As Integer = CInt(MathHelper.NumericCheck(temp))
                        ' Codes 100 to 120 give ValNumber 0 to 20 with GrNumber 0, and codes 200
                        ' to 220 give the same ValNumber with GrNumber -1. For example, code 205
                        ' sets ValNumber 5, GrNumber -1 and LblColor 205. Other numbers keep the
                        ' defaults.
                        Select Case Itemp
                            Case 100 To 120
                                Style.ValNumber = Itemp - 100
                                caption.LblColor = Itemp
                                Style.GrNumber = 0
                            Case 200 To 220
                                Style.ValNumber = Itemp - 200
                                caption.LblColor = Itemp
                                Style.GrNumber = -1
                        End Select
                    End If
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' "7" sets both bounds to 7, and "3, 9" sets YMin 3 and YMax 9. The comma parts are read from
    ''' index 1, and parts after the second are ignored.
    ''' </summary>
    Sub ParseTwoValues(ByRef ent As String, ByRef YMin As Integer, ByRef YMax As Integer)
        'Reads "n" or "n, m" into Ymin and Ymax
        Dim count As Integer
        Dim parts() As String = Nothing
        count = SeriesSpecParser.GetCommaElements(ent, parts)
        If count = 1 Then
            YMin = CInt(MathHelper.NumericCheck(ent))
            YMax = YMin
        Else
            YMin = CInt(MathHelper.NumericCheck(parts(1)))
            YMax = CInt(MathHelper.NumericCheck(parts(2)))
        End If

    End Sub

    ''' <summary>
    ''' Sets CurrentOption to 2 or 1 from the text of Values2(0), interpreted according to
    ''' ChildType. Objects without children, or with an unlisted child type, get 0.
    ''' </summary>
    Sub UpdateCurrentOption(ByRef PanelObj As PanelObjects.PanelObjType)
        If PanelObj.NChild > 0 Then
            Select Case PanelObj.ChildType
                Case 0
                    ' Type 0 checks for the text "TRUE" in any letter case; type 1 accepts any
                    ' non-blank text.
                    If UCase(Trim(CStr(PanelObj.Values2(0)))) = "TRUE" Then
                        PanelObj.CurrentOption = 2
                    Else
                        PanelObj.CurrentOption = 1
                    End If
                Case 1
                    If Len(Trim(CStr(PanelObj.Values2(0)))) > 0 Then
                        PanelObj.CurrentOption = 2
                    Else
                        PanelObj.CurrentOption = 1
                    End If
                ' Type 2 needs a non-zero Val, so "-4" gives 2. Type 3 needs a positive Val, so
                ' "-4" gives 1 there. Text that Val cannot read counts as 0 in both types.
                Case 2
                    If Len(Trim(CStr(PanelObj.Values2(0)))) > 0 Then
                        If Val(PanelObj.Values2(0)) <> 0.0# Then
                            PanelObj.CurrentOption = 2
                        Else
                            PanelObj.CurrentOption = 1
                        End If
                    Else
                        PanelObj.CurrentOption = 1
                    End If
                Case 3
                    If Len(Trim(CStr(PanelObj.Values2(0)))) > 0 Then
                        If Val(PanelObj.Values2(0)) > 0.0# Then
                            PanelObj.CurrentOption = 2
                        Else
                            PanelObj.CurrentOption = 1
                        End If
                    Else
                        PanelObj.CurrentOption = 1
                    End If
                Case Else
                    PanelObj.CurrentOption = 0
            End Select
        Else
            PanelObj.CurrentOption = 0
        End If
    End Sub
End Module
