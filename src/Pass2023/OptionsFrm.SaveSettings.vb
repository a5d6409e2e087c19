' Copies the options form's current values into shared state in Globals and FormatSettings, then
' writes most of that state out through ActivityLog.SaveValue as text, grouped under three section
' names looked up in StringTable. All in-memory assignments come first, so each saved string
' reflects the value just assigned rather than an older one. Two tolerances are derived from their
' exponents, and the font goes through DataFileUtils.SetTextLineFont before
' Globals.FontDescription is saved. Last, three path fields are checked against the current paths,
' and for each one that differs the user answers a yes/no prompt whose result is passed to an
' ActivityLog path method.
Imports GroupSequential
Namespace Global.Pass2023
Partial Public NotInheritable Class OptionsFrm
    Inherits Form

    ''' <summary>
    ''' Takes no arguments and returns nothing; every input is a member of this form, and every
    ''' output is a write to shared state or a SaveValue call.
    ''' </summary>
    Private Sub SaveSettings()

        ' The mapping between form members and Globals is by position, not by matching numbers:
        ' CheckSetting7 feeds ReportEnabled and CheckSetting16 feeds ViewMode.
        Globals.CheckOption1 = CheckSetting1
        Globals.CheckOption2 = CheckSetting2
        Globals.CheckOption3 = CheckSetting3
        Globals.ComboOption = ComboSetting
        Globals.CheckOption4 = CheckSetting4
        Globals.CheckOption5 = CheckSetting5
        Globals.CheckOption6 = CheckSetting6
        ' Colours are kept as ARGB integers so they can be stored as plain numbers; for example,
        ' opaque pure red gives &HFFFF0000, which is -65536 as an Integer.
        Globals.Color1 = ColorSetting1.ToArgb
        Globals.Color2 = ColorSetting2.ToArgb
        Globals.Color3 = ColorSetting3.ToArgb
        Globals.Color4 = ColorSetting4.ToArgb
        Globals.Color5 = ColorSetting5.ToArgb
        Globals.Color6 = ColorSetting6.ToArgb
        Globals.ReportEnabled = CheckSetting7
        Globals.CheckOption8 = CheckSetting8
        Globals.CheckOption9 = CheckSetting9
        Globals.CheckOption10 = CheckSetting10
        Globals.CheckOption11 = CheckSetting11
        Globals.CheckOption14 = CheckSetting14
        Globals.CheckOption15 = CheckSetting15
        ' CType to an enum does not check the value, so any number in CheckSetting16 passes
        ' through unchanged even if it names no DisplayMode member.
        Globals.ViewMode = CType(CheckSetting16, ActivityLog.DisplayMode)
        Globals.CheckOption12 = CheckSetting12
        Globals.CheckOption13 = CheckSetting13
        Globals.CustomText = TextBoxValue
        ' These four values go to FormatSettings rather than Globals but are saved in the same
        ' section as the colours.
        FormatSettings.DefaultColumnCount = NumberSetting3
        FormatSettings.DefaultRowCount = NumberSetting4
        FormatSettings.RecordHandle = NumberSetting1
        FormatSettings.EnvironmentHandle = NumberSetting2
        Globals.ToleranceExponent2 = LabelIndex2
        ' The tolerance is ten raised to the stored exponent, so an exponent of -6 gives 1E-06 and
        ' 0 gives 1; only the exponents are saved below, not the derived tolerances.
        Globals.Tolerance2 = Math.Pow(10.0, Globals.ToleranceExponent2)
        Globals.ToleranceExponent = LabelIndex1
        Globals.Tolerance = Math.Pow(10.0, Globals.ToleranceExponent)
        ' Assigned straight across with no range check, so a zero or negative value reaches
        ' Globals as is.
        Globals.MaxIterations = SpacingValue
        Globals.MaxIterations2 = ScaleValue
        Globals.Alignment = AlignmentSetting
        Globals.BorderOption = BorderSetting
        ArgumentBridge.UpdateOrientation(0)
        ' Trim strips leading and trailing spaces from the typed font name before it is used;
        ' FontDescription is saved further down, after this call has run.
        FontName = Trim(ComboBox_FontName.Text)
        DataFileUtils.SetTextLineFont(FontName, FontSize, Globals.FontDescription, Globals.FontSettings)
        Globals.SpinOption = SpinSetting

        ' Each call passes a log level, a section name and a key name taken from StringTable by
        ' number, the value as text, and True; Boolean values become "True" or "False" through
        ' ToString.
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(31298), StringTable.GetString(31403), Globals.CheckOption15.ToString(), True)
        ' The enum is converted with CInt first, so the stored text is its number, not its member
        ' name.
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(31298), StringTable.GetString(135905), CInt(Globals.ViewMode).ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(135936), Globals.CheckOption1.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(135955), Globals.FontDescription, True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(135982), Globals.SpinOption.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136015), Globals.CheckOption3.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136044), Globals.ComboOption.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136071), Globals.CheckOption4.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136110), Globals.CheckOption2.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136141), Globals.CheckOption5.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136158), Globals.CheckOption6.ToString(), True)
        ' CStr on the ARGB integer gives decimal text, so the red example above is stored as
        ' "-65536".
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136181), CStr(Globals.Color1), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136204), CStr(Globals.Color2), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136229), CStr(Globals.Color3), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136248), CStr(Globals.Color4), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136269), CStr(Globals.Color5), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136292), CStr(Globals.Color6), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136337), CStr(Globals.ReportEnabled), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136386), Globals.CheckOption8.ToString(), True)
        ' CustomText is saved exactly as held, with no trimming, unlike the font name.
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136409), Globals.CustomText, True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136428), FormatSettings.DefaultColumnCount.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136457), FormatSettings.DefaultRowCount.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136486), FormatSettings.RecordHandle.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136517), FormatSettings.EnvironmentHandle.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136548), Globals.CheckOption14.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136589), CStr(Globals.Alignment), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(68660), StringTable.GetString(136614), CStr(Globals.BorderOption), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(23755), Globals.CheckOption9.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(100518), Globals.CheckOption10.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(31374), Globals.CheckOption11.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136645), Globals.CheckOption12.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136670), Globals.CheckOption13.ToString(), True)
        ' ExtraOption is never assigned in this method, so it is saved with whatever value it
        ' already had.
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136695), Globals.ExtraOption.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136716), Globals.ToleranceExponent2.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136729), Globals.ToleranceExponent.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136740), Globals.MaxIterations.ToString(), True)
        ActivityLog.SaveValue(ActivityLog.LogLevel.Default, StringTable.GetString(23736), StringTable.GetString(136767), Globals.MaxIterations2.ToString(), True)

        ' Both locals are reused by the three path checks; each block starts sMsg with a plain
        ' assignment, so no text carries over from an earlier prompt.
        Dim ans As DialogResult
        Dim sMsg As String

        ' Both sides go through UCase, so the comparison ignores case: "C:\Data" and "c:\data"
        ' count as equal and no prompt appears. An empty field skips the block, so clearing it
        ' never changes the path.
        If UCase(Globals.ContinuationState.Path) <> UCase(LabelText3) And LabelText3 <> "" Then
            ' The prompt text is three table strings joined end to end, and the title is a fourth.
            sMsg = StringTable.GetString(136776)
            sMsg += StringTable.GetString(136873)
            sMsg += StringTable.GetString(137003)
            ans = MsgBox(sMsg, MsgBoxStyle.YesNo, StringTable.GetString(137343))
            ' The new path is passed whichever button is pressed; the answer goes in only as a
            ' Boolean that is True when Yes is chosen.
            ActivityLog.ApplyPathSetting1(LabelText3, ans = DialogResult.Yes)
        End If

        ' The same pattern, checked against Globals.PathSetting2; each check runs on its own, so
        ' up to three prompts can appear one after another.
        If UCase(Globals.PathSetting2) <> UCase(LabelText1) And LabelText1 <> "" Then
            sMsg = StringTable.GetString(137368)
            sMsg += StringTable.GetString(137485)
            sMsg += StringTable.GetString(137621)
            ans = MsgBox(sMsg, MsgBoxStyle.YesNo, StringTable.GetString(137935))
            ActivityLog.ApplyPathSetting2(LabelText1, ans = DialogResult.Yes)
        End If

        ' The last check compares against Globals.PathSetting3, and its answer goes to
        ' ApplyPathSetting3 together with LabelText4.
        If UCase(Globals.PathSetting3) <> UCase(LabelText4) And LabelText4 <> "" Then
            sMsg = StringTable.GetString(137980)
            sMsg += StringTable.GetString(138118)
            sMsg += StringTable.GetString(138294)
            ans = MsgBox(sMsg, MsgBoxStyle.YesNo, StringTable.GetString(138690))
            ActivityLog.ApplyPathSetting3(LabelText4, ans = DialogResult.Yes)
        End If

    End Sub

End Class
End Namespace
