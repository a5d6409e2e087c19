' Builds a three-column table of text captions and combo boxes on a PanelContext and stores each
' returned string in a fixed slot of a shared text array, so other code can find each item by
' index. FillTextTable writes slots 327 to 430 only. It places header labels first, then a column
' of twenty row labels, then three columns of twenty combo boxes each. The cursor calls on the
' panel bracket each column, and the mode argument picks the number that is appended to every
' combo box's first argument.
Imports GroupSequential.PanelBuilder

Partial Module DialogLayouts2


    ''' <summary>
    ''' texts must have an upper bound of at least 430, or the first out-of-range write throws
    ''' IndexOutOfRangeException. Slots outside 327 to 430 are left untouched. Within the range,
    ''' only the slots assigned below are written. panel is the builder whose Save/Restore cursor
    ''' state this method depends on. mode is read only to choose the combo suffixes.
    ''' </summary>
    Public Sub FillTextTable(mode As Integer, ByRef texts As String(), ByRef panel As PanelContext)
        ' Records the starting point for the title block. The RestoreCursor calls after each pair
        ' of headers go back to a recorded point, so each header group begins from the same place
        ' and not below the previous one.
        panel.SaveCursor()

        ' The first title label has an empty caption. Its returned string still occupies slot 350,
        ' like any other entry.
        texts(350) = panel.AddTitleLabel("")

        ' Slots 350 and 344 form the leading header pair, placed with the default offset. The
        ' three later pairs pass an explicit second argument instead.
        texts(344) = panel.AddTitleLabel(StringTable.GetResourceString(859902))
        ' Rewinds to the recorded point before the next header pair, so the pair at offset 118 is
        ' not stacked below this one.
        panel.RestoreCursor()


        ' Resource 859913 is used again for slot 341, so two headers show the same text. Changing
        ' the resource changes both.
        texts(337) = panel.AddTitleLabel(StringTable.GetResourceString(859913), 118)
        texts(348) = panel.AddTitleLabel(StringTable.GetResourceString(859934), 118)

        panel.RestoreCursor()

        ' The offsets 118, 268 and 418 step by 150. The combo column widths 75, 225 and 375 below
        ' step by the same amount, which keeps the header pairs and the combo columns in a
        ' matching rhythm.
        texts(327) = panel.AddTitleLabel(StringTable.GetResourceString(859959), 268)
        texts(347) = panel.AddTitleLabel(StringTable.GetResourceString(859982), 268)

        panel.RestoreCursor()

        ' The last header pair fills slots 341 and 338. The header slots are not in index order,
        ' so callers must use these exact indexes and not assume a sequence.
        texts(341) = panel.AddTitleLabel(StringTable.GetResourceString(859913), 418)
        texts(338) = panel.AddTitleLabel(StringTable.GetResourceString(860007), 418)

        ' The cursor is recorded again after the headers. The row labels and all three combo
        ' columns start from this new point, not from the one saved at the top.
        panel.SaveCursor()

        ' Twenty row labels fill slots 351 to 370 in order. Each combo column below also has
        ' twenty entries, so row i of the table pairs with label slot 351+i.
        texts(351) = panel.AddLabel(StringTable.GetResourceString(21503))
        texts(352) = panel.AddLabel(StringTable.GetResourceString(9731))
        texts(353) = panel.AddLabel(StringTable.GetResourceString(9734))
        texts(354) = panel.AddLabel(StringTable.GetResourceString(9737))
        texts(355) = panel.AddLabel(StringTable.GetResourceString(2678))
        texts(356) = panel.AddLabel(StringTable.GetResourceString(9740))
        texts(357) = panel.AddLabel(StringTable.GetResourceString(9564))
        texts(358) = panel.AddLabel(StringTable.GetResourceString(8564))
        texts(359) = panel.AddLabel(StringTable.GetResourceString(9743))
        texts(360) = panel.AddLabel(StringTable.GetResourceString(2681))
        texts(361) = panel.AddLabel(StringTable.GetResourceString(11591))
        texts(362) = panel.AddLabel(StringTable.GetResourceString(12507))
        texts(363) = panel.AddLabel(StringTable.GetResourceString(12900))
        texts(364) = panel.AddLabel(StringTable.GetResourceString(12968))
        texts(365) = panel.AddLabel(StringTable.GetResourceString(9746))
        texts(366) = panel.AddLabel(StringTable.GetResourceString(12936))
        texts(367) = panel.AddLabel(StringTable.GetResourceString(13060))
        texts(368) = panel.AddLabel(StringTable.GetResourceString(13006))
        texts(369) = panel.AddLabel(StringTable.GetResourceString(13055))
        texts(370) = panel.AddLabel(StringTable.GetResourceString(2686))

        ' Both values start at 0 as Integer defaults. With any mode other than 1 or 2 they stay 0,
        ' so every combo box receives the suffix "0".
        Dim h_iAds As Integer, h_iPds As Integer
        ' Mode 1 gives the first and third columns (h_iPds) one value and the middle column
        ' (h_iAds) another. Mode 2 gives all three columns the same value.
        Select Case mode
            Case 1
                ' For example, mode 1 makes the middle column's first argument
                ' GetResourceString(861523) & "1395" and the outer columns'
                ' GetResourceString(860030 or 863056) & "1396".
                h_iAds = 1395
                h_iPds = 1396
            Case 2
                h_iAds = 308
                h_iPds = 308
        End Select

        ' Rewinds to the point saved after the headers, so the first combo column starts level
        ' with the first row label.
        panel.RestoreCursor()
        ' The width is set before the column is built, so all twenty combo boxes in this column
        ' share width 75.
        panel.SetWidth(75)

        ' The left column writes slots 391 to 410. Its first argument is the 860030 resource
        ' joined with h_iPds, the same for every row. Only the third argument's resource id
        ' differs from row to row.
        texts(391) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860041))
        texts(392) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860114))
        texts(393) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860187))
        texts(394) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860260))
        texts(395) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860333))
        texts(396) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860406))
        texts(397) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860479))
        texts(398) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860552))
        texts(399) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860625))
        texts(400) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860698))
        texts(401) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860773))
        texts(402) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860848))
        texts(403) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860923))
        texts(404) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(860998))
        texts(405) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861073))
        texts(406) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861148))
        texts(407) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861223))
        texts(408) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861298))
        texts(409) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861373))
        ' The left column ends at slot 410, the twentieth entry.
        texts(410) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(860030) & CStr(h_iPds), StringTable.GetResourceString(861448))

        ' Rewinds again, so the middle column starts at the same vertical point as the left one
        ' instead of below it.
        panel.RestoreCursor()
        panel.SetWidth(225)

        ' The middle column fills slots 371 to 390, which are lower than the left column's 391 to
        ' 410. The slot order does not follow the screen order. It is the only column that uses
        ' h_iAds.
        texts(371) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861534))
        texts(372) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861609))
        texts(373) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861684))
        texts(374) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861759))
        texts(375) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861834))
        texts(376) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861909))
        texts(377) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(861984))
        texts(378) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862059))
        texts(379) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862134))
        texts(380) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862209))
        texts(381) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862286))
        texts(382) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862363))
        texts(383) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862440))
        texts(384) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862517))
        texts(385) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862594))
        texts(386) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862671))
        texts(387) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862748))
        texts(388) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862825))
        texts(389) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862902))
        ' Slot 390 is the middle column's twentieth entry. Together with the left column it
        ' completes 371 to 410 with no gaps.
        texts(390) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(861523) & CStr(h_iAds), StringTable.GetResourceString(862979))

        ' A third rewind and a width of 375 place the right column level with the other two.
        panel.RestoreCursor()
        panel.SetWidth(375)

        ' The right column fills slots 411 to 430 and, like the left column, uses h_iPds. The
        ' prefix comes from resource 863056.
        texts(411) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863067))
        texts(412) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863138))
        texts(413) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863209))
        texts(414) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863280))
        texts(415) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863351))
        texts(416) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863422))
        texts(417) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863493))
        texts(418) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863564))
        texts(419) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863635))
        texts(420) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863706))
        texts(421) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863779))
        texts(422) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863852))
        texts(423) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863925))
        texts(424) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(863998))
        texts(425) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864071))
        texts(426) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864144))
        texts(427) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864217))
        texts(428) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864290))
        texts(429) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864363))
        ' Slot 430 is the highest index this method writes, which sets the minimum array size
        ' noted above.
        texts(430) = panel.BuildControl(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(863056) & CStr(h_iPds), StringTable.GetResourceString(864436))
    End Sub

End Module
