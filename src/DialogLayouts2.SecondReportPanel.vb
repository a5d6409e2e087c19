' Builds a report panel from one title row, twenty row labels and three twenty-row columns of
' ComboBox2 controls. It stores the string returned by each PanelBuilder call into fixed slots of
' textos: 334 and 436–520. The only branch is on tipo, and it only picks the number appended to
' each combo's first text argument. Everything runs top to bottom on the shared panel context.
' Each title group and each combo column starts with RestoreCursor and then an offset or SetWidth,
' so the layout depends on the order of the SaveCursor and RestoreCursor calls around them.
Partial Module DialogLayouts2

    ''' <summary>
    ''' Results come back only through textos, whose elements are overwritten in place. The array
    ''' needs an upper bound of at least 520. A shorter array throws IndexOutOfRangeException at the
    ''' first out-of-range write, after lower slots have already been filled, which leaves textos
    ''' partly updated.
    ''' </summary>
    Public Sub FillStrings(tipo As Integer, ByRef textos() As String, ByRef panel As PanelBuilder.PanelContext)
        ' Slot 334 gets a title with empty text and is the only slot written outside the 436–520
        ' range. The RestoreCursor calls that follow bracket each later title group.
        panel.SaveCursor()
        textos(334) = panel.AddTitleLabel("")
        textos(436) = panel.AddTitleLabel(StringTable.GetResourceString(859902))
        panel.RestoreCursor()
        ' Both calls add a title at offset 118. Slot 439 keeps only the second call's return
        ' value, because it overwrites the first.
        textos(439) = panel.AddTitleLabel("", 118)
        textos(439) = panel.AddTitleLabel(StringTable.GetResourceString(864509), 118)
        panel.RestoreCursor()
        ' Both titles use offset 268, and each keeps its own slot, 437 and 438. The title offsets
        ' 118, 268 and 418 step by 150, as do the combo widths 85, 235 and 385 set later.
        textos(437) = panel.AddTitleLabel(StringTable.GetResourceString(859959), 268)
        textos(438) = panel.AddTitleLabel(StringTable.GetResourceString(859982), 268)
        panel.RestoreCursor()
        ' As with slot 439, two titles are added at offset 418 and slot 440 keeps only the second
        ' call's result.
        textos(440) = panel.AddTitleLabel("", 418)
        textos(440) = panel.AddTitleLabel(StringTable.GetResourceString(864554), 418)
        ' No SaveCursor call comes after this one. The RestoreCursor calls before each of the
        ' three combo columns all follow this point.
        panel.SaveCursor()
        ' SetPrimaryBase(130) comes before the label run, and no later call in this method changes
        ' it.
        panel.SetPrimaryBase(130)
        ' Twenty labels fill slots 441–460. Each combo column below builds twenty controls in the
        ' same order, so by build order, row n pairs label 440+n with combos 460+n, 480+n and
        ' 500+n. For example, row 1 is 441, 461, 481 and 501.
        textos(441) = panel.AddLabel(StringTable.GetResourceString(21503))
        textos(442) = panel.AddLabel(StringTable.GetResourceString(9731))
        textos(443) = panel.AddLabel(StringTable.GetResourceString(9734))
        textos(444) = panel.AddLabel(StringTable.GetResourceString(9737))
        textos(445) = panel.AddLabel(StringTable.GetResourceString(2678))
        textos(446) = panel.AddLabel(StringTable.GetResourceString(9740))
        textos(447) = panel.AddLabel(StringTable.GetResourceString(9564))
        textos(448) = panel.AddLabel(StringTable.GetResourceString(8564))
        textos(449) = panel.AddLabel(StringTable.GetResourceString(9743))
        textos(450) = panel.AddLabel(StringTable.GetResourceString(2681))
        textos(451) = panel.AddLabel(StringTable.GetResourceString(11591))
        textos(452) = panel.AddLabel(StringTable.GetResourceString(12507))
        textos(453) = panel.AddLabel(StringTable.GetResourceString(12900))
        textos(454) = panel.AddLabel(StringTable.GetResourceString(12968))
        textos(455) = panel.AddLabel(StringTable.GetResourceString(9746))
        textos(456) = panel.AddLabel(StringTable.GetResourceString(12936))
        textos(457) = panel.AddLabel(StringTable.GetResourceString(13060))
        textos(458) = panel.AddLabel(StringTable.GetResourceString(13006))
        textos(459) = panel.AddLabel(StringTable.GetResourceString(13055))
        textos(460) = panel.AddLabel(StringTable.GetResourceString(2686))
        ' Integer locals start at 0 in Visual Basic. If tipo is neither 1 nor 2, no case matches
        ' and both stay 0, so every combo key built below ends in "0".
        Dim cve_inicial, cve_final As Integer
        ' With tipo 1, the start and end values differ (1395 and 1396). With tipo 2, both are 308,
        ' so all three combo columns get the same suffix.
        Select Case tipo
            Case 1
                cve_inicial = 1395
                cve_final = 1396
            Case 2
                cve_inicial = 308
                cve_final = 308
        End Select
        ' This restore and SetWidth(85) place the first combo column. Its slots are 481–500, even
        ' though it is built before the column that fills 461–480.
        panel.RestoreCursor()
        panel.SetWidth(85)
        ' The & operator turns cve_final into text and appends it to the looked-up prefix, so with
        ' tipo 1 the first argument ends in "1396". Only the third argument changes from row to
        ' row, and all rows of this column share one first argument.
        textos(481) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864602))
        textos(482) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864673))
        textos(483) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864744))
        textos(484) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864815))
        textos(485) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864886))
        textos(486) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(864957))
        textos(487) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865028))
        textos(488) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865099))
        textos(489) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865170))
        textos(490) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865241))
        textos(491) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865314))
        textos(492) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865387))
        textos(493) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865460))
        textos(494) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865533))
        textos(495) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865606))
        textos(496) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865679))
        textos(497) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865752))
        textos(498) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865825))
        textos(499) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865898))
        textos(500) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(864591) & cve_final, StringTable.GetResourceString(865971))
        ' Restoring before SetWidth(235) starts the middle column, which is built second.
        panel.RestoreCursor()
        panel.SetWidth(235)
        ' This is the only column keyed by cve_inicial, under prefix 861523. With tipo 1 each key
        ' ends in "1395", and with tipo 2 in "308". It fills slots 461–480, so textos is not
        ' written in index order.
        textos(461) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861534))
        textos(462) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861609))
        textos(463) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861684))
        textos(464) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861759))
        textos(465) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861834))
        textos(466) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861909))
        textos(467) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(861984))
        textos(468) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862059))
        textos(469) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862134))
        textos(470) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862209))
        textos(471) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862286))
        textos(472) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862363))
        textos(473) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862440))
        textos(474) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862517))
        textos(475) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862594))
        textos(476) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862671))
        textos(477) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862748))
        textos(478) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862825))
        textos(479) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862902))
        textos(480) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & cve_inicial, StringTable.GetResourceString(862979))
        ' The last restore and SetWidth(385) place the third combo column.
        panel.RestoreCursor()
        panel.SetWidth(385)
        ' This column uses cve_final again, but with prefix 866044. With tipo 1 it has the same
        ' "1396" suffix as the first combo column, but its own prefix and its own per-row third
        ' arguments. It fills slots 501–520.
        textos(501) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866055))
        textos(502) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866118))
        textos(503) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866181))
        textos(504) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866244))
        textos(505) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866307))
        textos(506) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866370))
        textos(507) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866433))
        textos(508) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866496))
        textos(509) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866559))
        textos(510) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866622))
        textos(511) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866687))
        textos(512) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866752))
        textos(513) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866817))
        textos(514) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866882))
        textos(515) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(866947))
        textos(516) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(867012))
        textos(517) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(867077))
        textos(518) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(867142))
        textos(519) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(867207))
        ' Slot 520 is the highest index this method writes, which sets the minimum size the
        ' caller's textos array must have.
        textos(520) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(866044) & cve_final, StringTable.GetResourceString(867272))
    End Sub
End Module
