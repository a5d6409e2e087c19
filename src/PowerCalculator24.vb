' Fills a title record with localized caption strings, looked up by numeric id through
' StringTable.GetResourceString. Each record field holds one caption. displayMode picks one of
' three id sets (-1 to 1, 2, 3), direction picks a sentence pattern (2, 1, 4 or any other value),
' and unitChoice picks the unit text that the pattern embeds. SetGroupTitles builds the full
' titles with a grouping label taken from labels(labelIndex), and SetShortTitles builds shorter
' captions without one. Both write straight into the caller's record, so fields that a branch
' skips keep their previous values.
Partial Friend Module PowerCalculator24
    ''' <summary>
    ''' Only PRTitle is written. The other ByRef arguments are only read, and nullValue is stored in
    ''' T5 unchanged. If displayMode is below -1 or above 3, no branch matches, so only T9 changes
    ''' (to empty) and every other field keeps what the caller passed in.
    ''' </summary>
    Public Sub SetGroupTitles(ByRef nullValue As String, ByRef displayMode As Integer, ByRef direction As Integer, ByRef labelIndex As Integer, ByRef unitChoice As Integer, ByRef labels As String(), ByRef PRTitle As WinRatioTypes.PASSP2TitleType)
        ' Clearing T9 first means an unmatched displayMode leaves no stale grouping label behind.
        PRTitle.T9 = ""
        Select Case displayMode
            ' The range covers the three values -1, 0 and 1, which share one set of captions.
            Case -1 To 1
                ' T1 to T4 are fixed header texts for the mode and do not depend on direction,
                ' unit or label.
                PRTitle.T1 = StringTable.GetResourceString(1046369)
                PRTitle.T2 = StringTable.GetResourceString(2640509)
                PRTitle.T3 = StringTable.GetResourceString(1117308)
                PRTitle.T4 = StringTable.GetResourceString(1083066)
                PRTitle.T5 = nullValue
                ' labelIndex must be a valid index into labels. This is the first read of it, so
                ' a bad index fails here, before any unit or column text is set.
                PRTitle.T9 = StringTable.GetResourceString(246869) + labels(labelIndex)
                ' T7 is the unit label and must be set before T6 and T8, which embed it twice. A
                ' nonzero unitChoice reuses the T3 text (1117308 for both), so the unit matches
                ' the column header.
                If unitChoice = 0 Then
                    ' Only exactly 0 selects this text. Any other value, negative ones included,
                    ' takes the Else branch.
                    PRTitle.T7 = StringTable.GetResourceString(2675)
                Else
                    PRTitle.T7 = StringTable.GetResourceString(1117308)
                End If
                ' Values other than 2, 1 and 4, such as 0 or 3, fall through to Case Else, so
                ' every call in this mode sets T6 and T8.
                Select Case direction
                    Case 2
                        ' T6 is built as prefix, unit, connector, unit, label lead-in, then label.
                        ' For example, with unitChoice 0 and labels = {"A","B"}, labelIndex 1, T6
                        ' = text(2640528) & text(2675) & text(2640585) & text(2675) &
                        ' text(2640632) & "B". T8 uses its own prefix with the same connector and
                        ' drops the label part.
                        PRTitle.T6 = StringTable.GetResourceString(2640528) + PRTitle.T7 + StringTable.GetResourceString(2640585) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2640673) + PRTitle.T7 + StringTable.GetResourceString(2640585) + PRTitle.T7
                    Case 1
                        ' Direction 1 shares its T6 prefix (2640726) and T8 prefix (2640830) with
                        ' case 4 below, so the two differ only in the middle of the caption.
                        PRTitle.T6 = StringTable.GetResourceString(2640726) + PRTitle.T7 + StringTable.GetResourceString(2640783) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2640830) + PRTitle.T7 + StringTable.GetResourceString(2640783) + PRTitle.T7
                    Case 4
                        ' Case 4 replaces the unit chosen from unitChoice, so the
                        ' absolute/percentage choice has no effect here. T7U is assigned only in
                        ' this case; in the other cases it keeps whatever value it already had.
                        PRTitle.T7 = StringTable.GetResourceString(1404354)
                        PRTitle.T7U = StringTable.GetResourceString(1404345)
                        ' Here the caption has four unit slots instead of two, in the order T7,
                        ' T7U, T7, T7U. They are joined by 2640883, 1729620 and 2640912, and
                        ' 1729620 is the same joiner in all three modes.
                        PRTitle.T6 = StringTable.GetResourceString(2640726) + PRTitle.T7 + StringTable.GetResourceString(2640883) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2640912) + PRTitle.T7U + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2640830) + PRTitle.T7 + StringTable.GetResourceString(2640883) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2640912) + PRTitle.T7U
                    Case Else
                        ' The default pattern has its own prefixes for both T6 and T8 and its own
                        ' connector, 2640996.
                        PRTitle.T6 = StringTable.GetResourceString(2640939) + PRTitle.T7 + StringTable.GetResourceString(2640996) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2641043) + PRTitle.T7 + StringTable.GetResourceString(2640996) + PRTitle.T7
                End Select
            Case 2
                ' Same layout as the first branch with mode-specific resource ids. For a nonzero
                ' unitChoice, T7 again equals T3 (1073082).
                PRTitle.T1 = StringTable.GetResourceString(126275)
                PRTitle.T2 = StringTable.GetResourceString(2641096)
                PRTitle.T3 = StringTable.GetResourceString(1073082)
                PRTitle.T4 = StringTable.GetResourceString(922085)
                PRTitle.T5 = nullValue
                PRTitle.T9 = StringTable.GetResourceString(246869) + labels(labelIndex)
                If unitChoice = 0 Then
                    ' In modes 2 and 3 the unit text for unitChoice 0 is 21503, not the 2675 used
                    ' by the first mode.
                    PRTitle.T7 = StringTable.GetResourceString(21503)
                Else
                    PRTitle.T7 = StringTable.GetResourceString(1073082)
                End If
                Select Case direction
                    Case 2
                        ' Same construction as in the first mode: prefix, T7, connector 2641172,
                        ' T7, then the shared lead-in 2640632 and the label. T8 repeats it without
                        ' the label.
                        PRTitle.T6 = StringTable.GetResourceString(2641115) + PRTitle.T7 + StringTable.GetResourceString(2641172) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2641219) + PRTitle.T7 + StringTable.GetResourceString(2641172) + PRTitle.T7
                    Case 1
                        PRTitle.T6 = StringTable.GetResourceString(2641272) + PRTitle.T7 + StringTable.GetResourceString(2641329) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2641376) + PRTitle.T7 + StringTable.GetResourceString(2641329) + PRTitle.T7
                    Case 4
                        PRTitle.T7 = StringTable.GetResourceString(1368553)
                        PRTitle.T7U = StringTable.GetResourceString(1368544)
                        ' The connectors 2641429 and 2641458 reappear in SetShortTitles mode 2
                        ' case 4, so changing either one changes both callers' captions.
                        PRTitle.T6 = StringTable.GetResourceString(2641272) + PRTitle.T7 + StringTable.GetResourceString(2641429) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2641458) + PRTitle.T7U + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2641376) + PRTitle.T7 + StringTable.GetResourceString(2641429) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2641458) + PRTitle.T7U
                    Case Else
                        PRTitle.T6 = StringTable.GetResourceString(2641485) + PRTitle.T7 + StringTable.GetResourceString(2641542) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2641589) + PRTitle.T7 + StringTable.GetResourceString(2641542) + PRTitle.T7
                End Select
            Case 3
                ' For a nonzero unitChoice, T7 again equals T3 (1221074).
                PRTitle.T1 = StringTable.GetResourceString(2585421)
                PRTitle.T2 = StringTable.GetResourceString(2641642)
                PRTitle.T3 = StringTable.GetResourceString(1221074)
                PRTitle.T4 = StringTable.GetResourceString(1083071)
                PRTitle.T5 = nullValue
                PRTitle.T9 = StringTable.GetResourceString(246869) + labels(labelIndex)
                If unitChoice = 0 Then
                    PRTitle.T7 = StringTable.GetResourceString(21503)
                Else
                    PRTitle.T7 = StringTable.GetResourceString(1221074)
                End If
                Select Case direction
                    Case 2
                        ' In this mode the T8 prefixes (2639401, 2639481, 2639632) are ids
                        ' separate from the T6 prefixes, although the connectors are shared
                        ' between T6 and T8.
                        PRTitle.T6 = StringTable.GetResourceString(2641657) + PRTitle.T7 + StringTable.GetResourceString(2639444) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2639401) + PRTitle.T7 + StringTable.GetResourceString(2639444) + PRTitle.T7
                    Case 1
                        PRTitle.T6 = StringTable.GetResourceString(2641704) + PRTitle.T7 + StringTable.GetResourceString(2639524) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2639481) + PRTitle.T7 + StringTable.GetResourceString(2639524) + PRTitle.T7
                    Case 4
                        PRTitle.T7 = StringTable.GetResourceString(1365807)
                        PRTitle.T7U = StringTable.GetResourceString(1365796)
                        ' The connectors 2639596 and 2639615 are also used by SetShortTitles mode
                        ' 3 case 4.
                        PRTitle.T6 = StringTable.GetResourceString(2641704) + PRTitle.T7 + StringTable.GetResourceString(2639596) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2639615) + PRTitle.T7U + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2639481) + PRTitle.T7 + StringTable.GetResourceString(2639596) + PRTitle.T7U + StringTable.GetResourceString(1729620) + PRTitle.T7 + StringTable.GetResourceString(2639615) + PRTitle.T7U
                    Case Else
                        ' In the default pattern, the label lead-in 2640632 and labels(labelIndex)
                        ' come last, as in every T6 above.
                        PRTitle.T6 = StringTable.GetResourceString(2641751) + PRTitle.T7 + StringTable.GetResourceString(2639675) + PRTitle.T7 + StringTable.GetResourceString(2640632) + labels(labelIndex)
                        PRTitle.T8 = StringTable.GetResourceString(2639632) + PRTitle.T7 + StringTable.GetResourceString(2639675) + PRTitle.T7
                End Select
        End Select
    End Sub
    ''' <summary>
    ''' Fills the shorter column captions in columnTitles. It follows the same mode, unit and case-4 rules
    ''' as SetGroupTitles, but it never uses a grouping selection and never assigns T5 or T6.
    ''' </summary>
    Public Sub SetShortTitles(ByRef displayMode As Integer, ByRef direction As Integer, ByRef unitChoice As Integer, ByRef columnTitles As WinRatioTypes.PASSP2TitleType, Optional ByVal isRatio As Boolean = False)
        ' No branch of this method sets T9 again, so after every call T9 is empty, whatever the
        ' mode.
        columnTitles.T9 = ""
        Select Case displayMode
            ' In this mode only T1, T2, T7 and T8 (plus T7U in case 4) are set. T3 and T4 are left
            ' as the caller had them, whereas modes 2 and 3 set them.
            Case -1 To 1
                columnTitles.T1 = StringTable.GetResourceString(1046369)
                ' T2 uses a short-caption id here (2641798), but modes 2 and 3 reuse the same T2
                ' ids as SetGroupTitles.
                columnTitles.T2 = StringTable.GetResourceString(2641798)
                If unitChoice = 0 Then
                    columnTitles.T7 = StringTable.GetResourceString(2675)
                Else
                    ' A nonzero unitChoice gives 250573 in every mode here, not the T3 header
                    ' text used by SetGroupTitles.
                    columnTitles.T7 = StringTable.GetResourceString(250573)
                End If
                Select Case direction
                    Case 2
                        ' Each short T8 is prefix, unit, connector, unit, then the suffix 39297,
                        ' which all modes and directions append. The group titles have no such
                        ' suffix.
                        columnTitles.T8 = StringTable.GetResourceString(2641813) + columnTitles.T7 + StringTable.GetResourceString(2641844) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 1
                        columnTitles.T8 = StringTable.GetResourceString(2641889) + columnTitles.T7 + StringTable.GetResourceString(2641920) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 4
                        ' Case 4 overrides the unit label regardless of unitChoice and sets T7U
                        ' only here, as in SetGroupTitles.
                        columnTitles.T7 = StringTable.GetResourceString(2118522)
                        columnTitles.T7U = StringTable.GetResourceString(2118511)
                        ' The middle joiner is 2641965 rather than 1729620 from SetGroupTitles.
                        ' The outer connectors 2640883 and 2640912 match the group titles for this
                        ' mode.
                        columnTitles.T8 = StringTable.GetResourceString(2641889) + columnTitles.T7 + StringTable.GetResourceString(2640883) + columnTitles.T7U + StringTable.GetResourceString(2641965) + columnTitles.T7 + StringTable.GetResourceString(2640912) + columnTitles.T7U + StringTable.GetResourceString(39297)
                    Case Else
                        ' Any direction other than 2, 1 or 4 lands here, so T8 is always set in
                        ' this mode.
                        columnTitles.T8 = StringTable.GetResourceString(2641990) + columnTitles.T7 + StringTable.GetResourceString(2642021) + columnTitles.T7 + StringTable.GetResourceString(39297)
                End Select
            Case 2
                ' isRatio affects only T1 in mode 2. Every other mode and field ignores it.
                If isRatio Then
                    ' isRatio changes only which T1 caption is used in this mode.
                    columnTitles.T1 = StringTable.GetResourceString(2642066)
                Else
                    columnTitles.T1 = StringTable.GetResourceString(126275)
                End If
                columnTitles.T2 = StringTable.GetResourceString(2641096)
                ' T3 and T4 use the same ids as SetGroupTitles mode 2, so the headers of both
                ' record kinds stay identical.
                columnTitles.T3 = StringTable.GetResourceString(1073082)
                columnTitles.T4 = StringTable.GetResourceString(922085)
                If unitChoice = 0 Then
                    columnTitles.T7 = StringTable.GetResourceString(21503)
                Else
                    ' 250573 is the nonzero-unit text in all three modes of this method.
                    columnTitles.T7 = StringTable.GetResourceString(250573)
                End If
                Select Case direction
                    Case 2
                        columnTitles.T8 = StringTable.GetResourceString(2642075) + columnTitles.T7 + StringTable.GetResourceString(2642106) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 1
                        columnTitles.T8 = StringTable.GetResourceString(2642151) + columnTitles.T7 + StringTable.GetResourceString(2642182) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 4
                        ' As in the other modes, case 4 replaces the unit text chosen from
                        ' unitChoice, so unitChoice has no effect on this caption.
                        columnTitles.T7 = StringTable.GetResourceString(2519318)
                        columnTitles.T7U = StringTable.GetResourceString(2519329)
                        ' T8 follows the four-slot order T7, T7U, T7, T7U and ends with the common
                        ' suffix 39297.
                        columnTitles.T8 = StringTable.GetResourceString(2642151) + columnTitles.T7 + StringTable.GetResourceString(2641429) + columnTitles.T7U + StringTable.GetResourceString(2641965) + columnTitles.T7 + StringTable.GetResourceString(2641458) + columnTitles.T7U + StringTable.GetResourceString(39297)
                    Case Else
                        columnTitles.T8 = StringTable.GetResourceString(2642227) + columnTitles.T7 + StringTable.GetResourceString(2642258) + columnTitles.T7 + StringTable.GetResourceString(39297)
                End Select
            Case 3
                ' T2 to T4 below match the SetGroupTitles mode 3 ids, and only T1 differs.
                columnTitles.T1 = StringTable.GetResourceString(165012)
                columnTitles.T2 = StringTable.GetResourceString(2641642)
                columnTitles.T3 = StringTable.GetResourceString(1221074)
                columnTitles.T4 = StringTable.GetResourceString(1083071)
                If unitChoice = 0 Then
                    columnTitles.T7 = StringTable.GetResourceString(21503)
                Else
                    columnTitles.T7 = StringTable.GetResourceString(250573)
                End If
                Select Case direction
                    Case 2
                        ' Same two-unit pattern as the other modes, with mode 3 prefixes and
                        ' connectors.
                        columnTitles.T8 = StringTable.GetResourceString(2640184) + columnTitles.T7 + StringTable.GetResourceString(2640205) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 1
                        columnTitles.T8 = StringTable.GetResourceString(2640240) + columnTitles.T7 + StringTable.GetResourceString(2640261) + columnTitles.T7 + StringTable.GetResourceString(39297)
                    Case 4
                        columnTitles.T7 = StringTable.GetResourceString(2636913)
                        columnTitles.T7U = StringTable.GetResourceString(2636926)
                        ' T7 and T7U come from ids specific to this mode, 2636913 and 2636926,
                        ' while the joiners are shared with SetGroupTitles mode 3.
                        columnTitles.T8 = StringTable.GetResourceString(2640240) + columnTitles.T7 + StringTable.GetResourceString(2639596) + columnTitles.T7U + StringTable.GetResourceString(2641965) + columnTitles.T7 + StringTable.GetResourceString(2639615) + columnTitles.T7U + StringTable.GetResourceString(39297)
                    Case Else
                        ' The default direction gives the last T8 variant. No other field besides
                        ' T7 is changed here.
                        columnTitles.T8 = StringTable.GetResourceString(2640453) + columnTitles.T7 + StringTable.GetResourceString(2640474) + columnTitles.T7 + StringTable.GetResourceString(39297)
                End Select
        End Select
    End Sub
End Module
