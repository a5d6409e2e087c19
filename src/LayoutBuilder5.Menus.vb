' Builds the controls of two panel menus and appends menu markup text, with all display text
' looked up by number through StringTable.GetResourceString. BuildPrimaryMenu and
' BuildSecondaryMenu follow the same path. They derive column offsets from fixed widths, and when
' menuType is 2 they add header labels into fixed indices of items. They then add one menu combo
' button that carries the list of its dependent slot indices, followed by those dependent buttons.
' Every PanelContext result is written back into the caller's items array. AppendMenuMarkup stands
' apart: it picks an image string from style and mode, then appends fixed pieces chosen by kind,
' align and Globals.ShowDetails to the caller's markup.
Imports GroupSequential.PanelBuilder

Partial Module LayoutBuilder5
    ''' <summary>
    ''' Lays out a four-column menu. sizes and titles need at least four elements, and items must
    ''' reach index 231 and every slot index. menuType must be 0 to 12, because any non-zero value
    ''' indexes arr(menuType), so a negative value or one above 12 throws IndexOutOfRangeException.
    ''' </summary>
    Private Sub BuildPrimaryMenu(ByVal menuType As Integer, ByVal sizes As Integer(), ByVal titles As String(), ByVal slotA As Integer, ByVal slotB As Integer, ByVal slotMenu As Integer, ByVal slotTop As Integer, ByVal slotExtra As Integer, ByVal slotC As Integer, ByVal slotD As Integer, ByVal slotE As Integer, ByVal slotF As Integer, ByRef items As String(), ByRef panel As PanelContext)

        Dim title1 As String
        Dim title2 As String
        Dim title3 As String
        Dim title4 As String
        '-------------------------
        Dim dx = sizes(0)
        Dim dy = sizes(1)
        Dim dz = sizes(2)
        Dim d9 = sizes(3)
        '-------------------------
        title1 = titles(0)
        title2 = titles(1)
        title3 = titles(2)
        title4 = titles(3)
        '-------------------------
        Dim vgan As String
        '-----------------------
        Dim gan_s As String
        ' Fixed layout numbers: widths of 120 (oyo, oyo1) and 60 (cyc), row height 50, and 3 as
        ' the last argument of most dependent buttons.
        Dim vsp = 3
        Dim rowh = 50
        Dim oyo = 120
        Dim oyo1 = 120
        Dim cyc = 60
        '--------------------
        Dim tra = 35
        Dim ty = tra
        Dim tk = ty + rowh - 4
        Dim lx2 = tk + cyc + 10
        Dim btnwid = lx2 + oyo1 + 5
        Dim firstline = btnwid
        Dim mmk_wid = btnwid + oyo + 5
        Dim bienlayghim1 = mmk_wid + oyo + 5
        Dim lastcol = bienlayghim1 + oyo + 5
        firstline = btnwid
        '----------------------
        Dim title_lubtr = 50
        '------------------------------

        Dim tdoit As String
        ' menuType 1 picks title1 and 2 picks title2; every other value, including 0 and 3 to 12,
        ' falls to title3.
        Select Case menuType
            Case 1
                tdoit = title1
            Case 2
                tdoit = title2
            Case Else
                tdoit = title3
        End Select
        ' Only menuType 2 writes header labels, at indices 211–216, 218, 220–223, 226, 228, 229
        ' and 231. EndUpdate and BeginUpdate calls are interleaved among them, and the block ends
        ' with BeginUpdate before the combo buttons are added.
        If menuType = 2 Then
            items(220) = panel.AddTitleLabel(StringTable.GetResourceString( _
            124964), tra)
            panel.EndUpdate()
            items(221) = panel.AddTitleLabel(StringTable.GetResourceString( _
            124964), tk)
            items(222) = panel.AddTitleLabel(StringTable.GetResourceString( _
            2856), lx2 - 3)
            items(223) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226051), btnwid)

            panel.BeginUpdate()
            items(211) = panel.AddTitleLabel(StringTable.GetResourceString( _
            977679), tra)
            panel.EndUpdate()
            items(212) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226114), tk)
            items(213) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226135), lx2 - 3)
            items(214) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1193997), btnwid)
            ' Items 215 and 216 get labels from the same resource at the same column btnwid, as
            ' 218 and 226 do at mmk_wid.
            items(215) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1166388), btnwid)

            items(216) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1166388), btnwid)
            items(218) = panel.AddTitleLabel(StringTable.GetResourceString( _
            842078), mmk_wid)
            items(226) = panel.AddTitleLabel(StringTable.GetResourceString( _
            842078), mmk_wid)
            items(228) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226178), btnwid)
            items(229) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226195), mmk_wid)

            items(231) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226212), bienlayghim1)
            panel.BeginUpdate()

        End If

        Dim id As String
        Dim btsize As String
        ' arr maps menuType 1 to 12 to a suffix string. Entry 0 is empty and is not read, because
        ' menuType 0 skips the block that indexes arr.
        Dim arr(12) As String
        arr(0) = ""
        arr(1) = StringTable.GetResourceString(1226241)
        arr(2) = StringTable.GetResourceString(3505)
        arr(3) = StringTable.GetResourceString(3485)
        arr(4) = StringTable.GetResourceString(3465)
        arr(5) = StringTable.GetResourceString(3428)
        arr(6) = StringTable.GetResourceString(264510)
        arr(7) = StringTable.GetResourceString(124839)
        arr(8) = StringTable.GetResourceString(124833)
        arr(9) = StringTable.GetResourceString(276827)
        arr(10) = StringTable.GetResourceString(271094)
        arr(11) = StringTable.GetResourceString(276830)
        arr(12) = StringTable.GetResourceString(276833)

        ' Resource 21503 is chosen for any menuType of 3 or less, which includes 0 and negatives;
        ' larger values get 2675.
        If menuType <= 3 Then
            btsize = StringTable.GetResourceString(21503)
        Else
            btsize = StringTable.GetResourceString(2675)
        End If

        ' With menuType 0, vgan stays Nothing and no menu button is created, so items(slotMenu)
        ' keeps its old value. The later & concatenations treat that Nothing as an empty string,
        ' so the dependent button names then carry no menu suffix.
        If menuType <> 0 Then

            vgan = StringTable.GetResourceString(1225448) & arr(menuType)
            id = StringTable.GetResourceString(912292)

            ' gan_s lists the slot indices of the seven dependent buttons in the order slotTop, A,
            ' B, C, D, E, F, joined by resource 71756, passed through panel.FormatList and wrapped
            ' by id and resource 312094. For slots 40 to 46 the text holds 40, 41 … 46 between
            ' separators, the same indices the buttons below are stored at.
            gan_s = id & panel.FormatList( _
            slotTop.ToString & StringTable.GetResourceString(71756) & slotA.ToString & StringTable.GetResourceString(71756) & slotB.ToString & StringTable.GetResourceString(71756) & slotC.ToString _
            & StringTable.GetResourceString(71756) & slotD.ToString & StringTable.GetResourceString(71756) & slotE.ToString & StringTable.GetResourceString(71756) & slotF.ToString _
            , "") _
                   & StringTable.GetResourceString(312094)


            ' The menu button name is resource 311974, then vgan, then 1125007, then the menuType
            ' suffix. It receives gan_s and is positioned with cyc, ty and rowh instead of a
            ' column offset.
            items(slotMenu) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1125007) & arr(menuType), btsize, _
                                                       75, 3692, gan_s, cyc, ty, rowh)
        End If
        ' The panel is left after EndUpdate while the second set of labels and the dependent
        ' buttons are added; the method closes with BeginUpdate.
        panel.EndUpdate()

        Dim layghim = dz
        ' For menuType 2, plain labels go to fixed indices 170 and 190–193, each with 0 as the
        ' last argument; 190 and 191 share both text and column btnwid.
        If menuType = 2 Then
            items(170) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), mmk_wid, 0)

            items(190) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), btnwid, 0)
            items(191) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), btnwid, 0)
            items(192) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), bienlayghim1, 0)

            items(193) = panel.AddLabel(StringTable.GetResourceString( _
            1226250), bienlayghim1, 0)

        End If

        ' Each dependent button name starts with resource 311974 and vgan, followed by its own
        ' suffix, and is stored at the slot that gan_s lists. slotTop sits in column lx2 with
        ' width oyo1 and last argument 1; the others below use vsp.
        items(slotTop) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226291), StringTable.GetResourceString( _
                                                    1156570), 893, 5612, StringTable.GetResourceString(519), oyo1, lx2, 1)
        '----------------------------------------------------------
        items(slotA) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, _
                                                   5613, StringTable.GetResourceString(519), oyo, firstline, vsp)

        '-------------------------------------------------
        items(slotB) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226312), StringTable.GetResourceString(2701), 1938, _
                                                   5618, StringTable.GetResourceString(519), oyo, firstline, vsp)

        '-----------------------------------------------------
        items(slotC) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226359), StringTable.GetResourceString(2696), 4175, _
                                                   5614, "", oyo, mmk_wid, vsp)

        ' slotD sits at btnwid, which equals firstline; slotC and slotE share mmk_wid.
        items(slotD) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226406), StringTable.GetResourceString(1226423), 1937, _
                                                   5616, "", oyo, btnwid, vsp)

        items(slotE) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226430), StringTable.GetResourceString(39570), 1937, _
                                                   5617, "", oyo, mmk_wid, vsp)

        ' slotF is the narrowest, 110 wide (oyo - 10), in the fourth column bienlayghim1.
        items(slotF) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226447), StringTable.GetResourceString(21503), 4177, _
                                                   5615, "", oyo - 10, bienlayghim1, vsp)
        '--------------------------------------------------

        panel.BeginUpdate()

    End Sub

    ''' <summary>
    ''' Follows the same flow as BuildPrimaryMenu with three columns and five dependent slots
    ''' (slotTop, slotD, slotA, slotB, slotC), and the same range rules for sizes, titles, items and
    ''' menuType. The top offset comes from panel.BaseTop instead of the fixed 35.
    ''' </summary>
    Private Sub BuildSecondaryMenu(ByVal menuType As Integer, ByVal sizes As Integer(), ByVal titles As String(), ByVal slotA As Integer, ByVal slotB As Integer, ByVal slotMenu As Integer, ByVal slotTop As Integer, ByVal slotExtra As Integer, ByVal slotC As Integer, ByVal slotD As Integer, ByRef items As String(), ByRef panel As PanelContext)

        Dim title1 As String
        Dim title2 As String
        Dim title3 As String
        Dim title4 As String
        '-------------------------
        Dim dx = sizes(0)
        Dim dy = sizes(1)
        Dim dz = sizes(2)
        Dim d9 = sizes(3)
        '-------------------------
        title1 = titles(0)
        title2 = titles(1)
        title3 = titles(2)
        title4 = titles(3)
        '-------------------------
        Dim vgan As String
        '-----------------------
        Dim gan_s As String
        Dim vsp = 3
        Dim rowh = 50
        Dim oyo = 120
        Dim oyo1 = 120
        Dim cyc = 60
        '--------------------
        Dim baseTop = panel.BaseTop
        Dim ty = baseTop
        Dim tk = ty + rowh - 4
        Dim lx2 = tk + cyc + 10
        Dim btnwid = lx2 + oyo1 + 5
        Dim firstline = btnwid
        Dim mmk_wid = btnwid + oyo + 5
        ' lastcol equals mmk_wid, so this menu has no fourth column and its last column is where
        ' the primary menu's mmk_wid sits.
        Dim lastcol = mmk_wid
        firstline = btnwid
        '----------------------
        Dim title_lubtr = 50
        '------------------------------

        Dim tdoit As String
        Select Case menuType
            Case 1
                tdoit = title1
            Case 2
                tdoit = title2
            Case Else
                tdoit = title3
        End Select
        ' For menuType 2, header labels go to indices 211–217, 220–222 and 231, with 231 at
        ' lastcol. 213 and 217 share column lx2 - 3 but use different resources.
        If menuType = 2 Then
            items(220) = panel.AddTitleLabel(StringTable.GetResourceString( _
            124964), baseTop)
            panel.EndUpdate()
            items(221) = panel.AddTitleLabel(StringTable.GetResourceString( _
            124964), tk)
            items(222) = panel.AddTitleLabel(StringTable.GetResourceString( _
            2856), lx2 - 3)

            panel.BeginUpdate()
            items(211) = panel.AddTitleLabel(StringTable.GetResourceString( _
            977679), baseTop)
            panel.EndUpdate()
            items(212) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226114), tk)
            items(213) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1188786), lx2 - 3)

            items(217) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226135), lx2 - 3)

            items(214) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1193997), btnwid)
            items(215) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1166388), btnwid)

            items(216) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1166388), btnwid)
            items(231) = panel.AddTitleLabel(StringTable.GetResourceString( _
            1226212), lastcol)
            panel.BeginUpdate()

        End If

        Dim id As String
        Dim btsize As String
        Dim arr(12) As String
        arr(0) = ""
        arr(1) = StringTable.GetResourceString(1226241)
        arr(2) = StringTable.GetResourceString(3505)
        arr(3) = StringTable.GetResourceString(3485)
        arr(4) = StringTable.GetResourceString(3465)
        arr(5) = StringTable.GetResourceString(3428)
        arr(6) = StringTable.GetResourceString(264510)
        arr(7) = StringTable.GetResourceString(124839)
        arr(8) = StringTable.GetResourceString(124833)
        arr(9) = StringTable.GetResourceString(276827)
        arr(10) = StringTable.GetResourceString(271094)
        arr(11) = StringTable.GetResourceString(276830)
        arr(12) = StringTable.GetResourceString(276833)

        If menuType <= 3 Then
            btsize = StringTable.GetResourceString(21503)
        Else
            btsize = StringTable.GetResourceString(2675)
        End If



        ' As in the primary menu, menuType 0 skips the menu button and leaves vgan Nothing, which
        ' the names below then treat as empty.
        If menuType <> 0 Then

            vgan = StringTable.GetResourceString(1225448) & arr(menuType)
            id = StringTable.GetResourceString(912292)

            ' Slot order here is slotTop, slotD, slotA, slotB, slotC, unlike the primary menu's
            ' A-to-F order after slotTop.
            gan_s = id & panel.FormatList( _
            slotTop.ToString & StringTable.GetResourceString(71756) & slotD.ToString & StringTable.GetResourceString(71756) & slotA.ToString & StringTable.GetResourceString(71756) & slotB.ToString _
            & StringTable.GetResourceString(71756) & slotC.ToString, "") _
                   & StringTable.GetResourceString(312094)


            ' Same call as the primary menu button except the number 3841 in place of 3692.
            items(slotMenu) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1125007) & arr(menuType), btsize, _
                                                       75, 3841, gan_s, cyc, ty, rowh)


        End If
        panel.EndUpdate()

        Dim layghim = dz
        '--------------------------------------------------------------

        If menuType = 2 Then
            ' For menuType 2 the labels are 190–193 only, with no index 170; 192 and 193 go to
            ' lastcol.
            items(190) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), btnwid, 0)
            items(191) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), btnwid, 0)

            items(192) = panel.AddLabel(StringTable.GetResourceString( _
            1171184), lastcol, 0)

            items(193) = panel.AddLabel(StringTable.GetResourceString( _
            1226250), lastcol, 0)

        End If
        ' slotTop and slotD both sit in column lx2 with width oyo1 and last argument 1.
        items(slotTop) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226470), StringTable.GetResourceString( _
                                                   1156570), 4184, 5612, StringTable.GetResourceString(519), oyo1, lx2, 1)

        '----------------------------------------------------------

        items(slotD) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226521), StringTable.GetResourceString(1226550), 4177, _
                                                   5625, StringTable.GetResourceString(519), oyo1, lx2, 1)
        '-------------------------------------------------


        items(slotA) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1225706), StringTable.GetResourceString(21503), 1934, _
                                                   5613, StringTable.GetResourceString(519), oyo, firstline, vsp)

        '-------------------------------------------------
        items(slotB) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226312), StringTable.GetResourceString(2701), 1938, _
                                                   5618, StringTable.GetResourceString(519), oyo, firstline, vsp)


        ' slotC takes the name suffix 1226447, which the primary menu gives to slotF, and is
        ' placed at lastcol with width 110.
        items(slotC) = panel.AddButton(Pass2023.Enums._ButtonType.ComboBox2, StringTable.GetResourceString(311974) & vgan & StringTable.GetResourceString(1226447), StringTable.GetResourceString(21503), 4177, _
                                                   5615, StringTable.GetResourceString(519), oyo - 10, lastcol, vsp)

        '------------------------------------------------------------------
        panel.BeginUpdate()

    End Sub

    ''' <summary>
    ''' Extends the caller's markup in place. A fixed header is appended first, then pieces chosen
    ''' by kind with the image string embedded; any kind other than 0 or 1 appends only the header.
    ''' </summary>
    Public Sub AppendMenuMarkup(ByVal kind As Integer, ByVal style As Integer, ByVal align As Integer, ByVal mode As Integer, ByRef markup As String)
        Dim suffix As String
        ' mode 2 gives an empty suffix; every other mode appends resource 1097559 to the image
        ' string.
        If mode = 2 Then
            suffix = ""
        Else
            suffix = StringTable.GetResourceString(1097559)
        End If
        Dim image As String

        ' Styles 0, 1 and 2 add the suffix to their own resource, and style 4 gives the same
        ' result as style 2. Style 3 picks a whole resource by mode with no suffix. Any other
        ' style leaves image Nothing, which concatenates as empty.
        Select Case style
            Case 0
                image = StringTable.GetResourceString(1226557) & suffix
            Case 1
                image = StringTable.GetResourceString(1226578) & suffix
            Case 2
                image = StringTable.GetResourceString(1226587) & suffix
            Case 3
                If mode = 2 Then
                    image = StringTable.GetResourceString(1226634)
                Else
                    image = StringTable.GetResourceString(1226669)
                End If
            Case 4
                image = StringTable.GetResourceString(1226587) & suffix
        End Select

        ' The header is appended for every call, before the kind check.
        markup = markup & StringTable.GetResourceString(1226708)

        ' kind 0 wraps image between resources 1226815 and 1226864, then appends four fixed
        ' pieces.
        Select Case kind
            Case 0
                markup &= StringTable.GetResourceString(1226815) + image + StringTable.GetResourceString(1226864)

                markup &= StringTable.GetResourceString(1226971)
                markup &= StringTable.GetResourceString(1227113)
                markup &= StringTable.GetResourceString(1227267)
                markup &= StringTable.GetResourceString(1227399)

                ' An extra piece is appended only when Globals.ShowDetails is exactly 0.
                If Globals.ShowDetails = 0 Then
                    markup &= StringTable.GetResourceString(1227468)

                End If

            ' kind 1 appends two fixed pieces before the image, which is wrapped by 1226815 and
            ' 1227941, a closing resource different from kind 0's.
            Case 1
                markup &= StringTable.GetResourceString(1227543)
                markup &= StringTable.GetResourceString(1227777)
                markup &= StringTable.GetResourceString(1226815) & image & StringTable.GetResourceString(1227941)

                ' align 0 to 4 each add their own pieces, and 1 and 3 both begin with 1228295; any
                ' other align value adds nothing here.
                Select Case align
                    Case 0
                        markup &= StringTable.GetResourceString(1228030)
                        markup &= StringTable.GetResourceString(1228220)
                    Case 1
                        markup &= StringTable.GetResourceString(1228295)
                        markup &= StringTable.GetResourceString(1228394)
                        markup &= StringTable.GetResourceString(1228550)
                    Case 2
                        markup &= StringTable.GetResourceString(1228665)
                        markup &= StringTable.GetResourceString(1228825)

                    Case 3
                        markup &= StringTable.GetResourceString(1228295)
                        markup &= StringTable.GetResourceString(1228985)
                        markup &= StringTable.GetResourceString(1229100)

                    Case 4
                        markup &= StringTable.GetResourceString(1229246)
                        markup &= StringTable.GetResourceString(1229408)
                End Select

                ' kind 1 uses a different ShowDetails piece (1229642) from kind 0's 1227468.
                If Globals.ShowDetails = 0 Then
                    markup &= StringTable.GetResourceString(1229642)

                End If
        End Select
    End Sub

End Module
