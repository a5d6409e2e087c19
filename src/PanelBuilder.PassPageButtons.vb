' Builds pass-page controls on a PanelContext and stores each value returned by an Add* call in
' MyArr, at the slot named by a PassFieldIndexes entry. FillPassPage picks a layout from the
' procedure type. The one-group and group-set types get a check box, a combo and a label; the
' two-group types get a check box, a list box, three combos and three labels. Each layout branch
' calls Ctx.EndUpdate before its later controls and Ctx.BeginUpdate after them. Every public
' Add*Buttons overload only forwards to FillPassSection, with its own PassSectionKind and default
' textTop.
Partial Module PanelBuilder

    ''' <summary>
    ''' If AddType matches neither Case group, no control is added, but the compact flag and the
    ''' enable step at the end still run.
    ''' </summary>
    Private Sub FillPassPage(AddType As DropoutTables.ProcedureType, _IndexCol As PassFieldIndexes, _
                           ByRef MyArr As String(), ByRef Ctx As PanelContext)
        ' Every index read from _IndexCol below is read after ApplyDefaults has run on it.
        _IndexCol.ApplyDefaults()
        Select Case AddType
            ' These one-group and group-set types share a single layout: a check box, one combo
            ' box at BaseTop + 23 and a title label at BaseTop + 180. Only the combo's help id,
            ' helpId, changes.
            Case DropoutTables.ProcedureType.OneGroupN, DropoutTables.ProcedureType.OneGroupNAlt, _
                 DropoutTables.ProcedureType.GroupSetN, DropoutTables.ProcedureType.OneGroupRate, _
                 DropoutTables.ProcedureType.OneGroupRateAlt, DropoutTables.ProcedureType.GroupSetRate, _
                 DropoutTables.ProcedureType.GroupSetRateAlt
                Dim fieldList As String
                Dim helpId As Integer
                ' This inner Select covers all seven outer types, so helpId is always set before
                ' use. GroupSetN and GroupSetRateAlt share 3745.
                Select Case AddType
                    Case DropoutTables.ProcedureType.OneGroupN : helpId = 3732
                    Case DropoutTables.ProcedureType.OneGroupNAlt : helpId = 3739
                    Case DropoutTables.ProcedureType.OneGroupRate : helpId = 3743
                    Case DropoutTables.ProcedureType.OneGroupRateAlt : helpId = 3744
                    Case DropoutTables.ProcedureType.GroupSetN, DropoutTables.ProcedureType.GroupSetRateAlt : helpId = 3745
                    Case DropoutTables.ProcedureType.GroupSetRate : helpId = 3746
                End Select
                ' The check box's field list names the combo slot (ThirdCode) and the label slot
                ' (SixthCode), joined by resource text 71756 and closed with resource 312094. For
                ' example, ThirdCode 3 and SixthCode 6 give "3", the separator, "6", then the
                ' suffix.
                fieldList = Ctx.FormatList(_IndexCol.ThirdCode & StringTable.GetResourceString(71756) & _IndexCol.SixthCode & StringTable.GetResourceString(312094), "")
                MyArr(_IndexCol.FirstCode) = Ctx.AddCheckBox(StringTable.GetResourceString(312099), 1, 3733, fieldList)
                ' With BaseTop 100, this combo sits at top 123 and the label below it at 280.
                MyArr(_IndexCol.ThirdCode) = Ctx.AddChoiceField(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(312180), StringTable.GetResourceString(2686), 2380, helpId, "", 60, Ctx.BaseTop + 23, 95)
                ' The title label is created between EndUpdate and BeginUpdate, after the check
                ' box and combo. Moving a control across these calls changes which side of them it
                ' is added on.
                Ctx.EndUpdate()
                MyArr(_IndexCol.SixthCode) = Ctx.AddTitleLabel(StringTable.GetResourceString(53004), Ctx.BaseTop + 180)
                Ctx.BeginUpdate()
            Case DropoutTables.ProcedureType.TwoGroupN, DropoutTables.ProcedureType.TwoGroupNAlt
                Dim fieldList As String
                ' There is one help id per combo. The variant picks the set: 3736–3738 for
                ' TwoGroupN, 3740–3742 for TwoGroupNAlt.
                Dim helpId1 As Integer, helpId2 As Integer, helpId3 As Integer
                Select Case AddType
                    Case DropoutTables.ProcedureType.TwoGroupN
                        helpId1 = 3736
                        helpId2 = 3737
                        helpId3 = 3738
                    Case DropoutTables.ProcedureType.TwoGroupNAlt
                        helpId1 = 3740
                        helpId2 = 3741
                        helpId3 = 3742
                End Select
                ' Here the check box's list names only the list box slot (SecondCode).
                fieldList = Ctx.FormatList(_IndexCol.SecondCode & StringTable.GetResourceString(312094), "")
                MyArr(_IndexCol.FirstCode) = Ctx.AddCheckBox(StringTable.GetResourceString(312099), 1, 3733, fieldList)
                ' The list box's field list names FourthCode, SeventhCode, FifthCode and
                ' EighthCode, joined by resource 71756. Resource 39637 then separates them from
                ' ThirdCode and SixthCode.
                fieldList = Ctx.FormatList(_IndexCol.FourthCode & StringTable.GetResourceString(71756) & _IndexCol.SeventhCode & StringTable.GetResourceString(71756) & _IndexCol.FifthCode & StringTable.GetResourceString(71756) & _IndexCol.EighthCode & StringTable.GetResourceString(39637) & _IndexCol.ThirdCode & StringTable.GetResourceString(71756) & _IndexCol.SixthCode, "")
                MyArr(_IndexCol.SecondCode) = Ctx.AddListBox(Pass2023.Enums._ButtonType.ListBox2, StringTable.GetResourceString(312207), 0, 2381, 3735, fieldList, 90, Ctx.BaseTop + 23, 138)
                Ctx.EndUpdate()
                ' The controls stack down from BaseTop: list box at +23, combos at +123, +260 and
                ' +380, labels at +320, +347 and +467. With BaseTop 0, the last label lands at
                ' 467.
                MyArr(_IndexCol.ThirdCode) = Ctx.AddChoiceField(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(312248), StringTable.GetResourceString(2686), 2380, helpId1, "", 60, Ctx.BaseTop + 123, 135)
                MyArr(_IndexCol.SixthCode) = Ctx.AddTitleLabel(StringTable.GetResourceString(53004), Ctx.BaseTop + 320)
                MyArr(_IndexCol.FourthCode) = Ctx.AddChoiceField(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(312295), StringTable.GetResourceString(2686), 2382, helpId2, "", 60, Ctx.BaseTop + 260, 25)
                MyArr(_IndexCol.SeventhCode) = Ctx.AddTitleLabel(StringTable.GetResourceString(53004), Ctx.BaseTop + 347)
                ' This combo passes resource 9089 as its second text, where the other combos pass
                ' 2686.
                MyArr(_IndexCol.FifthCode) = Ctx.AddChoiceField(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(312362), StringTable.GetResourceString(9089), 2382, helpId3, "", 60, Ctx.BaseTop + 380, 25)
                MyArr(_IndexCol.EighthCode) = Ctx.AddTitleLabel(StringTable.GetResourceString(53004), Ctx.BaseTop + 467)
                Ctx.BeginUpdate()
        End Select
        ' This runs after either branch, or after none. The item at Ctx.CurrentIndex is enabled,
        ' whatever that index is once the controls above have been added.
        Ctx.IsCompact2 = True
        Ctx.ControlItems(Ctx.CurrentIndex).IsEnabled = True
    End Sub

    ''' <summary>
    ''' This overload passes an unassigned local PassSectionWriter, so FillPassSection receives its
    ''' default value. The small layout uses kind Code0, with textTop defaulting to 150.
    ''' </summary>
    Public Sub AddSmallButtons(ByVal HideCnt As Integer, ByRef MyArr As String(), _
                                   ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 150)
        Dim InputGrid As PassSectionWriter
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code0)
    End Sub
    ''' <summary>
    ''' Same as the small overload above, but the caller supplies the PassSectionWriter.
    ''' </summary>
    Public Sub AddSmallButtons(ByVal HideCnt As Integer, ByVal InputGrid As PassSectionWriter, ByRef MyArr As String(), _
                                   ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 150)
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code0)
    End Sub
    ''' <summary>
    ''' The large layout uses kind Code2, with textTop defaulting to 170.
    ''' </summary>
    Public Sub AddLargeButtons(ByVal HideCnt As Integer, ByRef MyArr As String(), _
                                   ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 170)
        Dim InputGrid As PassSectionWriter
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code2)
    End Sub
    ''' <summary>
    ''' The compact layout uses kind Code5, with textTop defaulting to 170.
    ''' </summary>
    Public Sub AddCompactButtons(ByVal HideCnt As Integer, ByRef MyArr As String(), _
                               ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 170)
        Dim InputGrid As PassSectionWriter
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code5)
    End Sub
    Public Sub AddLargeButtons(ByVal HideCnt As Integer, ByVal InputGrid As PassSectionWriter, ByRef MyArr As String(), _
                                   ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 170)
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code2)
    End Sub

    Public Sub AddCompactButtons(ByVal HideCnt As Integer, ByVal InputGrid As PassSectionWriter, ByRef MyArr As String(), _
                               ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 170)
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, PassSectionWriter.PassSectionKind.Code5)
    End Sub
    ''' <summary>
    ''' The caller may choose the section kind here; it defaults to Code6.
    ''' </summary>
    Public Sub AddDefaultButtons(ByVal HideCnt As Integer, ByRef MyArr As String(), _
                               ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 150, _
                               Optional ByVal formId As PassSectionWriter.PassSectionKind = PassSectionWriter.PassSectionKind.Code6)

        Dim InputGrid As PassSectionWriter
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, formId)
    End Sub
    ''' <summary>
    ''' Plain buttons default to kind Code1 and textTop 150. Both can be overridden.
    ''' </summary>
    Public Sub AddPlainButtons(ByVal HideCnt As Integer, ByRef MyArr As String(), _
                               ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 150, _
                               Optional ByVal formId As PassSectionWriter.PassSectionKind = PassSectionWriter.PassSectionKind.Code1)

        Dim InputGrid As PassSectionWriter
        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, formId)
    End Sub
    Public Sub AddPlainButtons(ByVal HideCnt As Integer, ByVal InputGrid As PassSectionWriter, ByRef MyArr As String(), _
                               ByRef Ctx As PanelContext, Optional ByVal textTop As Integer = 150, _
                               Optional ByVal formId As PassSectionWriter.PassSectionKind = PassSectionWriter.PassSectionKind.Code1)

        FillPassSection(HideCnt, InputGrid, MyArr, Ctx, textTop, formId)
    End Sub

End Module
