' Builds the description of one page, chosen by page number, and hands back a caption, the highest
' item slot and a freshly sized items array, creating every tab, panel and control through the
' supplied PanelContext. Every Case follows the same layout. A first panel is opened with AddPanel
' and carries a PROSUM tab, in some cases an OPTIONS subtab, and a TABLES tab. A second AddPanel
' then holds a Main tab that includes the AddThirdCheckBox control. The string each panel call
' returns is stored in an items slot whose index is fixed by the case and does not follow call
' order, so calls run in layout order while entries are placed by number.
Imports Pass2023.Enums

Module PageBuilder4
    ''' <summary>
    ''' All outputs are ByRef because the ReDim inside each case replaces the items array, and the
    ''' caller must see that array together with the new caption and lastIndex. pageId is never
    ''' written. A pageId outside 27 to 35 matches no Case, so nothing is built and caption,
    ''' lastIndex and items keep whatever the caller passed in.
    ''' </summary>
    Sub BuildPageItems(ByRef pageId As Integer, ByRef caption As String, ByRef lastIndex As Integer, ByRef items() As String, ByRef panel As PanelBuilder.PanelContext)

        ' Each case sets its own bounds independently. Within a case the order of calls on panel
        ' matters, since each AddTab, AddSubTab, SetSize and AddPanel call is placed before the
        ' controls meant to follow it.
        Select Case pageId

            Case 27
                ' ReDim items(20) creates 21 elements, indices 0 to 20, all Nothing, and this case
                ' fills 1 through 20, leaving slot 0 unused. Without the ReDim the writes would
                ' land in the caller's old array, which may be shorter and throw
                ' IndexOutOfRangeException.
                caption = "" : lastIndex = 20 : ReDim items(lastIndex) '20
                ' The trailing True on the first AddPanel appears in cases 27, 28 and 31, and in
                ' case 32 in a four-argument form. These are exactly the cases that build the COL
                ' combo boxes.
                panel.AddPanel(110, 110, True)
                ' Slot 16 receives the PROSUM tab although it is created first. Entries are placed
                ' by slot number, not by creation order.
                items(16) = panel.AddTab("PROSUM")
                items(1) = panel.BuildControl(_ButtonType.TextBox2, "BASE (0..9):", "BaseNumeracion")
                items(2) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR DECIMAL:", "LUDECPRO")
                items(3) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR SIMBOLICO:", "LUSIMPRO")
                ' BuildOrderControl gets an empty third argument and the same two numbers in every
                ' case that calls it (27, 28, 31, 32 and 34). Changing them here alone would make
                ' this page differ from the others.
                items(19) = panel.BuildOrderControl(_ButtonType.ComboBox2, "ORDEN EN LA TABLA FHORB:", "", 3347, 2371)
                items(18) = panel.AddSubTab("OPTIONS")
                ' SetSize comes after the OPTIONS subtab and before its seven combo boxes in slots
                ' 7 to 13. Moving it below them would mean those controls are built before the
                ' size call runs.
                panel.SetSize(85, 200)
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PRO")
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL02PRO")
                items(9) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL03PRO")
                items(10) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL01PROI")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02PROI")
                items(12) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL03PROI")
                items(13) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04PROI")
                items(17) = panel.AddTab("TABLES")
                items(4) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(20) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                panel.SetSize(137, 200)
                items(5) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA PRIMARIA (>4):", "TbPrimariaU")
                items(6) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA DE SUMAS (>4):", "TbSumasU")
                ' The second panel is opened only after all first-panel controls exist and carries
                ' just the Main tab and the AddThirdCheckBox control, in slots 14 and 15.
                panel.AddPanel(65, 200)
                items(14) = panel.AddTab("Main")
                items(15) = panel.AddThirdCheckBox()

        '-----------------

            Case 28
                ' Slots 1 to 33 fill a 34-element array. Compared with case 27, this page drops
                ' the BASE text box and adds a LUDECRES list, a second run of combo boxes and two
                ' Main-tab check boxes, so lastIndex must grow with any new slot.
                caption = "" : lastIndex = 33 : ReDim items(lastIndex) '33
                panel.AddPanel(105, 110, True)

                items(26) = panel.AddTab("PROSUM")
                items(1) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR DECIMAL1:", "LUDECRES")
                items(2) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR DECIMAL2:", "LUDECPRO")
                items(3) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR SIMBOLICO:", "LUSIMPRO")

                items(33) = panel.BuildOrderControl(_ButtonType.ComboBox2, "ORDEN EN LA TABLA FHORB:", "", 3347, 2371)

                items(28) = panel.AddSubTab("OPTIONS")

                ' SaveCursor pairs with the RestoreCursor call below. The first run of combo
                ' boxes, slots 7 to 14, is built between the two, so the pair must stay in this
                ' order around that block.
                panel.SaveCursor()

                panel.SetSize(85, 200)
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PRO")
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL02PRO")
                items(9) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL03PRO")
                items(10) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PROI")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02PROI")
                items(12) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL03PROI")
                items(13) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04PROI")
                items(14) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04PROI")

                panel.RestoreCursor()
                ' SetPosition follows RestoreCursor and is the last call before slots 15 to 22.
                ' Those combo boxes therefore come after these values are applied rather than
                ' directly after slot 14.
                panel.SetPosition(337, 90, 0)

                items(15) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL05PROI")
                items(16) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL01RES")
                items(17) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02RES")
                items(18) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL01RESI")
                items(19) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02RESI")
                items(20) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL03RESI")
                items(21) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04RESI")
                items(22) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL05RESI")
                items(27) = panel.AddTab("TABLES")
                items(4) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(32) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                panel.SetSize(137, 200)
                items(5) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA PRIMARIA (>4):", "TbPrimariaU")
                items(6) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA DE SUMAS (>4):", "TbSumasU")
                ' The numbers match the items slots filled above: 7 to 22 are the combo boxes, 32
                ' is the REDEFINE check box, 5 and 6 are the text boxes, and 4 is the tool button.
                ' This list order differs from their build order (4, 32, 5, 6). Renumbering any of
                ' these slots means editing this list too.
                panel.AddRow({7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 32, 5, 6, 4})
                panel.AddPanel(65, 200)
                items(30) = panel.AddTab("Main")
                items(24) = panel.AddCheckBox("¿SE IMPRIMEN CANTIDADES EN LA TABLA POR FILA?", 1, 226)
                items(25) = panel.AddCheckBox("¿SE IMPRIMEN CANTIDADES EN LA TABLA POR COLUMNA?", 1, 226)
                items(29) = panel.AddThirdCheckBox()

                ' An unnamed tab follows the Main-tab controls. The ENTRADA DE DATOS list in slot
                ' 23 is built after it, with the same trailing 60 that case 29 passes to its own
                ' ENTRADA DE DATOS list.
                items(31) = panel.AddTab("")

                items(23) = panel.BuildControl(_ButtonType.ListBox2, "ENTRADA DE DATOS:", "ProsuAre", 60)

        '-------------------------------

            Case 29
                ' Slots 1 to 9 fill a 10-element array. This page has no OPTIONS subtab and no
                ' SetSize call. Its first panel opens at 137 by 200, the same pair SetSize
                ' receives on the TABLES tab in cases 27, 28, 30, 31 and 32.
                caption = "" : lastIndex = 9 : ReDim items(lastIndex) '9
                panel.AddPanel(137, 200)
                items(5) = panel.AddTab("PROSUM")
                items(3) = panel.BuildControl(_ButtonType.ListBox2, "ENTRADA DE DATOS:", "LUDECPRO", 60)
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, "¿ENCABEZADO TRADIC?", "EnTraPRFVARF", 460)

                items(6) = panel.AddTab("TABLES")
                items(2) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                ' This check box and the text box below use the ProsuAxBn keys, which cases 30 and
                ' 35 share. Cases 27, 28, 31, 32, 33 and 34 use PRI with TbPrimariaU or TbSumasU
                ' instead.
                items(7) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRIProsuAxBn")
                items(1) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "NUMERO DE ASISTENTES (>4):", "TbProsuAxBn")
                panel.AddPanel(65, 200)
                items(8) = panel.AddTab("Main")
                items(9) = panel.AddThirdCheckBox()

        '-------------------------------------

            Case 30
                ' Slots 1 to 14 fill a 15-element array. The PROSUM tab holds four combo boxes,
                ' and the OPTIONS subtab holds two precision lists.
                caption = "" : lastIndex = 14 : ReDim items(lastIndex) '14
                panel.AddPanel(137, 200)
                items(9) = panel.AddTab("PROSUM")


                items(3) = panel.BuildControl(_ButtonType.ComboBox2, "¿ENCABEZADO TRADIC?", "EncTraPRPPA")
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, "¿ENCABEZADO TRADIC?", "TbPRP")
                items(5) = panel.BuildControl(_ButtonType.ComboBox2, "¿ENCABEZADO TRADIC?", "TbPPA")
                items(6) = panel.BuildControl(_ButtonType.ComboBox2, "¿SOLUCION EXACTA DEL PPA?", "SolExaPPAPRP")

                items(11) = panel.AddSubTab("OPTIONS")
                ' SetSize(200, 200) is larger than the 85 or 90 used before the column combo boxes
                ' in other cases. It precedes both precision lists, and each of those passes 60 as
                ' its trailing argument.
                panel.SetSize(200, 200)
                items(7) = panel.BuildControl(_ButtonType.ListBox2, "PRECISION PRP:", "PrePRPPA", 60)
                items(8) = panel.BuildControl(_ButtonType.ListBox2, "PRECISION DEL PPA:", "PrePPAPRP", 60)

                items(10) = panel.AddTab("TABLES")
                items(2) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(12) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRIProsuAxBn")
                ' SetSize comes after the tool button and the REDEFINE check box, so only the slot
                ' 1 text box is built after it on this tab.
                panel.SetSize(137, 200)

                items(1) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "NUMERO DE ASISTENTES (>4):", "TbProsuAxBn")


                panel.AddPanel(65, 200)
                items(13) = panel.AddTab("Main")
                items(14) = panel.AddThirdCheckBox()


        '------------------

            Case 31
                ' Slots 1 to 18 fill a 19-element array. This page resembles case 27 without the
                ' BASE text box. Its decimal list binds LUDECBUS, and its OPTIONS subtab has six
                ' column combo boxes (slots 6 to 11) instead of seven.
                caption = "" : lastIndex = 18 : ReDim items(lastIndex) '18
                panel.AddPanel(105, 140, True)
                items(12) = panel.AddTab("PROSUM")
                items(1) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR DECIMAL:", "LUDECBUS")
                items(2) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR SIMBOLICO:", "LUSIMPRO")
                items(18) = panel.BuildOrderControl(_ButtonType.ComboBox2, "ORDEN EN LA TABLA FHORB:", "", 3347, 2371)
                items(14) = panel.AddSubTab("OPTIONS")
                panel.SetSize(85, 200)
                items(6) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PRO")
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL02PRO")
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL03PRO")
                items(9) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 2 PARA LA BASE I?", "COL01PROI")
                items(10) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 2 PARA LA BASE I?", "COL02PROI")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 2 PARA LA BASE I?", "COL03PROI")
                items(13) = panel.AddTab("TABLES")
                items(3) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(15) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                panel.SetSize(137, 200)
                items(4) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA PRIMARIA (>4):", "TbPrimariaU")
                items(5) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA DE SUMAS (>4):", "TbSumasU")
                panel.AddPanel(65, 200)
                items(16) = panel.AddTab("Main")
                items(17) = panel.AddThirdCheckBox()

        '------------------

            Case 32
                ' lastIndex 43 gives 44 elements. Slots 1 to 43 are filled except 38, which, like
                ' slot 0, stays Nothing after the ReDim.
                caption = "" : lastIndex = 43 : ReDim items(lastIndex)

                ' This is the only four-argument AddPanel in the file, with -4 placed between the
                ' size pair and the True flag.
                panel.AddPanel(105, 110, -4, True)

                items(39) = panel.AddTab("PROSUM")
                items(1) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR DECIMAL1:", "LUDECRES")
                items(2) = panel.BuildControl(_ButtonType.ListBox2, "LUGAR SIMBOLICO:", "LUSIMPRO")
                items(36) = panel.BuildOrderControl(_ButtonType.ComboBox2, "ORDEN EN LA TABLA FHORB:", "", 3347, 2371)
                items(40) = panel.AddSubTab("OPTIONS")


                ' SaveCursor pairs with the RestoreCursor call below. Slots 5 to 20 are built
                ' between the two calls.
                panel.SaveCursor()
                panel.SetSize(90, 200)
                items(5) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PRO")
                items(6) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL02PRO")
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL03PRO")
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL01PROI")
                items(9) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL02PROI")
                items(10) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE 0?", "COL03PROI")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04PROI")
                items(12) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04PROI")
                items(13) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL05PROI")
                items(14) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL01RES")
                items(15) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02RES")
                items(16) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL01RESI")
                items(17) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL02RESI")
                items(18) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL03RESI")
                items(19) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04RESI")
                items(20) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL05RESI")

                ' PushState(True) and PopState(True) enclose the RestoreCursor call, SetPosition
                ' and slots 21 to 35, so the two calls must stay paired around that whole block
                ' and close before the TABLES tab is added.
                panel.PushState(True)
                panel.RestoreCursor()
                ' Unlike case 28's SetPosition(337, 90, 0), this call passes 345 first and 200
                ' last. The fifteen CONI combo boxes in slots 21 to 35 follow it.
                panel.SetPosition(345, 90, 200)
                items(21) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL03CONI")
                items(22) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL04CONI")
                items(23) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL05CONI")
                items(24) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL06CONI")
                items(25) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL07CONI")
                items(26) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL08CONI")
                items(27) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL09CONI")
                items(28) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL10CONI")
                items(29) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL11CONI")
                items(30) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL12CONI")
                items(31) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL13CONI")
                items(32) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL14CONI")
                items(33) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL15CONI")
                items(34) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL16CONI")
                items(35) = panel.BuildControl(_ButtonType.ComboBox2, "¿COLUMNA 1 PARA LA BASE I?", "COL17CONI")
                panel.PopState(True)
                items(37) = panel.AddTab("TABLES")
                ' Here SetSize runs right after the TABLES tab and before the tool button. Cases
                ' 27, 28 and 31 call it after the REDEFINE check box instead.
                panel.SetSize(137, 200)
                items(3) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(41) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                items(4) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "NUMERO DE ASISTENTES (>4):", "TbSumasU")
                ' The list names slots 5 to 35, which are all the column combo boxes, then 41, 4
                ' and 3 for the check box, the text box and the tool button. Those last three were
                ' built in the order 3, 41, 4. Keep this list in step if any slot number changes.
                panel.AddRow({5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 16, 17, 18, 19, 20, 21, 22, 23, 24, 25, 26, 27, 28, 29, 30, 31, 32, 33, 34, 35, 41, 4, 3})
                panel.AddPanel(65, 200)
                items(42) = panel.AddTab("Main")
                items(43) = panel.AddThirdCheckBox()


        '------------------

            Case 33
                ' Slots 1 to 13 fill a 14-element array. The OPTIONS subtab here has no SetSize
                ' before its four combo boxes. The data-entry list binds LUDECBUS with a trailing
                ' 150.
                caption = "" : lastIndex = 13 : ReDim items(lastIndex)
                panel.AddPanel(137, 200)
                items(9) = panel.AddTab("PROSUM")
                items(1) = panel.BuildControl(_ButtonType.ListBox2, "ENTRADA DE DATOS:", "LUDECBUS", 150)
                items(10) = panel.AddSubTab("OPTIONS")
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, "¿FUNCÓN OBJETIVO POSITIVA?", "AsProFun")
                items(5) = panel.BuildControl(_ButtonType.ComboBox2, "¿DATOS REDUNDANTES?", "Redundan")
                items(6) = panel.BuildControl(_ButtonType.ComboBox2, "¿MAXIMIZA FV?", "MaxiFunVa")
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿T 0? TABLAS (CSVSUM001):", "EscTablaCsv0")

                items(8) = panel.AddTab("TABLES")
                items(2) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(11) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                items(3) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "NUMERO DE ASISTENTES (>4):", "TbSumasU")
                panel.AddPanel(65, 200)
                items(12) = panel.AddTab("Main")
                items(13) = panel.AddThirdCheckBox()

        '----Optimizacion Lineal-------

            Case 34

                ' lastIndex 44 gives 45 elements, but slots 9, 12, 28, 29, 37, 38, 39, 40 and 42
                ' are never assigned in this case and stay Nothing. Code reading items by index
                ' must expect those gaps.
                caption = "" : lastIndex = 44 : ReDim items(lastIndex)
                ' The first panel opens at 245 by 125 without the True flag. The PROSUM tab starts
                ' with the only InputSpreadsheet tool button in the file.
                panel.AddPanel(245, 125)
                items(43) = panel.AddTab("PROSUM")
                items(33) = panel.BuildToolButton(_ToolButton.InputSpreadsheet)
                items(1) = panel.BuildControl(_ButtonType.ComboBox2, "¿(PRO:1, PI:2, PPPL:3)?", "PRO_PI_PLL")
                items(2) = panel.BuildControl(_ButtonType.MultiLineTextBox, "VARIABLES A DEFINIR (COMA, PUNTO Y COMA):", "VARIABLES", 300)
                items(25) = panel.BuildControl(_ButtonType.ComboBox2, "¿QUÉ VALORES USAR?", "Obtimiz")
                items(4) = panel.BuildControl(_ButtonType.ListBox2, "ENTRADA DE DATOS:", "ProsuAre")
                items(5) = panel.BuildControl(_ButtonType.ComboBox2, "¿VARIABLES SIN RESTRICCION?", "OPTTODOSL")
                ' This is the only TextBox2 call with five trailing numbers. Case 27's TextBox2
                ' passes none.
                items(6) = panel.BuildControl(_ButtonType.TextBox2, "SUMA MINIMA A COMPARTIR:", "TXTSUMAMINI", 327, 0, 0, 100, 0)
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿HAY SUMA MINIMA INDIVIDUO?", "SUMAINDIOPT")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿FUERZA VALOR ZERO LIBRES?", "FUERZAZERO", 327)
                items(3) = panel.BuildControl(_ButtonType.ComboBox2, "¿FORZAR VALOR LL INDIVIDUOS?", "FORZARM12OPTI")
                items(14) = panel.BuildControl(_ButtonType.ComboBox2, "¿UTILIZA VARIABLE LL?", "CONVARMILLA")
                items(13) = panel.BuildControl(_ButtonType.ComboBox2, "¿HAY SUMA MINIMA INDIVIDUA?", "SUMAMINIINDIVI")
                items(36) = panel.BuildOrderControl(_ButtonType.ComboBox2, "ORDEN EN LA TABLA FHORB:", "", 3347, 2371)
                items(10) = panel.AddCheckBox("¿TABLA PRIMARIA?", 1, 987)
                items(31) = panel.AddTab("TABLES")
                panel.SetSize(155, 200)


                items(44) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(41) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRI")
                items(7) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA PRIMARIA (>4):", "TbSumasU")
                items(27) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "TABLA R.D. (>4):", "TbARDU")

                ' The 2 Tables subtab holds only the two percentage check boxes. The second panel
                ' is opened directly after them.
                items(32) = panel.AddSubTab("2 Tables")

                items(23) = panel.AddCheckBox("¿CONVERTIR TABLA PRIMARIA A PORCENTAJE?", 0, 992)
                items(24) = panel.AddCheckBox("¿PORCENTAJE POR COLUMNA?", 0, 991)
                ' This second panel is 138 by 120, where every other case uses 65 by 200. Its Main
                ' tab holds seven check boxes before AddThirdCheckBox.
                panel.AddPanel(138, 120)
                items(34) = panel.AddTab("Main")
                items(16) = panel.AddCheckBox("¿SE IMPRIMEN CANTIDADES EN LA TABLA POR FILA?", 1, 226)
                items(17) = panel.AddCheckBox("¿SE IMPRIMEN CANTIDADES EN LA TABLA POR COLUMNA?", 1, 226)
                items(18) = panel.AddCheckBox("¿TABLAS RESTRICTIVAS?", 1, 226)
                items(22) = panel.AddCheckBox("¿ES TABLAS RD?", 1, 226)
                items(26) = panel.AddCheckBox("¿ES TABLAS FUNCIÓN OBJETIVO?", 1, 226)
                items(19) = panel.AddCheckBox("¿SE IMPRIMEN EXPRESIONES MATEMÁTICAS DEL PROBLEMA?", 0, 226)
                items(20) = panel.AddCheckBox("¿DESPLIEGA LAS RESTRICCIONES KHH TESIS1?", 0, 226)
                items(30) = panel.AddThirdCheckBox()

                items(35) = panel.AddTab("")


                items(21) = panel.BuildControl(_ButtonType.ListBox2, "PROSUA SALIDA:", "PROSUSAL")

                ' The final call puts a MORE... entry from AddListItem into slot 15, after the
                ' unnamed tab and the PROSUSAL list.
                items(15) = panel.AddListItem("MORE...", 3, 3361, 990, 0, 0, 0)

        '------------------

            Case 35
                ' lastIndex 21 gives 22 elements. Slots 15 and 16 are not assigned and stay
                ' Nothing, along with slot 0.
                caption = "" : lastIndex = 21 : ReDim items(lastIndex)
                panel.AddPanel(142, 200)
                items(18) = panel.AddTab("PROSUM")
                ' Twelve combo boxes in slots 3 to 14 fill the PROSUM tab, with no OPTIONS subtab
                ' and no SetSize call. Each binds its own key even though most share the same
                ' label.
                items(3) = panel.BuildControl(_ButtonType.ComboBox2, "¿LI1:1\ LL23:2?", "LiLlJV")
                items(4) = panel.BuildControl(_ButtonType.ComboBox2, "¿JV1:1 JV1:2?", "JV1")
                items(5) = panel.BuildControl(_ButtonType.ComboBox2, "¿JV2:1 JV2:2?", "JV2")
                items(6) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "FP01")
                items(7) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "LLD1A")
                items(8) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "LLD2A")
                items(9) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "LLD3A")
                items(10) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "JVNV1A")
                items(11) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "JVDV1A")
                items(12) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "JVNV2A")
                items(13) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "JVDV2A")
                items(14) = panel.BuildControl(_ButtonType.ComboBox2, "¿FP01?", "JVDV3A")
                items(17) = panel.AddTab("TABLES")
                items(2) = panel.BuildToolButton(_ToolButton.OutputSpreadsheet)
                items(19) = panel.AddCheckBox("¿REDEFINE TABLA PRIMARIA?", 0, 3105, "PRIProsuAxBn")
                items(1) = panel.BuildControl(_ButtonType.TextBoxSingleVar_49, "NUMERO DE ASISTENTES (>4):", "TbProsuAxBn")
                panel.AddPanel(65, 200)
                items(20) = panel.AddTab("Main")
                items(21) = panel.AddThirdCheckBox()

        End Select

    End Sub

End Module
