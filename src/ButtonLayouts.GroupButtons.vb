' Builds groups of panel controls through a PanelBuilder.PanelContext and writes each value
' returned by an Add call into the caller's buttons array, at a fixed base slot plus the group
' index. AddPrimaryButtons picks a suffix, a table name and two expressions by index from
' StringTable resources, then places list boxes, combo boxes, a text box and a label in columns
' measured from a 45-pixel margin. AddSecondaryButtons labels a group with a name chosen by index
' and adds two list boxes and two combo boxes, one list using a filter built from index-dependent
' negative numbers. Both routines call EndUpdate before runs of additions and BeginUpdate after
' them.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Pass2023.Enums
Partial Module ButtonLayouts
    ''' <summary>
    ''' Only index values 1 to 3 match a Case; any other index leaves suffix, tableName and both
    ''' expressions empty, but the slots are still written. For index 3 the highest slot is 289, so
    ''' buttons needs at least 290 elements.
    ''' </summary>
    Private Sub AddPrimaryButtons(index As Integer, ByRef context As PanelBuilder.PanelContext, ByRef buttons As String())
        Dim listWidth As Integer
Dim tableName As String
Dim dateExpression, displayExpression As String
' These start empty so that an unmatched index concatenates empty text into the control captions
' and expressions.
dateExpression = "" : displayExpression = "" : tableName = ""
Dim suffix As String = ""
Select Case index
    Case 1 : suffix = StringTable.GetResourceString(1062820) : tableName = StringTable.GetResourceString(1063879) : dateExpression = StringTable.GetResourceString(1063942)
        ' The display expression repeats the table name before each of four resource fragments, so
        ' all four fragments refer to the same table.
        displayExpression = tableName & StringTable.GetResourceString(1064102) & tableName & StringTable.GetResourceString(1064135) & _
                            tableName & StringTable.GetResourceString(1064190) & tableName & StringTable.GetResourceString(1064223)
    Case 2 : suffix = StringTable.GetResourceString(1062832) : tableName = StringTable.GetResourceString(1064254) : dateExpression = StringTable.GetResourceString(1064317)
        displayExpression = tableName & StringTable.GetResourceString(1064475) & tableName & StringTable.GetResourceString(1064508) & _
                            tableName & StringTable.GetResourceString(1064563) & tableName & StringTable.GetResourceString(1064596)
    Case 3 : suffix = StringTable.GetResourceString(1062844) : tableName = StringTable.GetResourceString(1064625) : dateExpression = StringTable.GetResourceString(1064688)
        displayExpression = tableName & StringTable.GetResourceString(1064846) & tableName & StringTable.GetResourceString(1064879) & _
                            tableName & StringTable.GetResourceString(1064934) & tableName & StringTable.GetResourceString(1064967)
End Select

context.SaveCursor()
Dim leftMargin, columnWidth As Integer
leftMargin = 45 : columnWidth = 100 : listWidth = 130
' Worked numbers: secondColumn = 45 + 130 + 100 + 15 = 290, thirdColumn = 430, fourthColumn = 450.
Dim secondColumn As Integer = leftMargin + listWidth + columnWidth + 15
Dim thirdColumn As Integer = secondColumn + 140
Dim fourthColumn As Integer = thirdColumn + 20

' The first list box takes the selected display expression, and its last three arguments are
' listWidth 130, leftMargin 45 and columnWidth 100.
buttons(166 + index) = context.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1063727) & suffix & _
                                                StringTable.GetResourceString(1064996) & suffix & StringTable.GetResourceString(260274), 0, _
                                                730, 1668, displayExpression, listWidth, leftMargin, columnWidth)
' EndUpdate here and BeginUpdate after the last combo box bracket the additions placed in the
' second and third columns.
context.EndUpdate()
buttons(186 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065071), _
             StringTable.GetResourceString(89543), 461, 3346, "", columnWidth, secondColumn, 30)
buttons(196 + index) = context.AddTextBox(_ButtonType.MultiLineTextBox, _
             StringTable.GetResourceString(1065088) & suffix & StringTable.GetResourceString(1065159), StringTable.GetResourceString(962433), 3348, 150, secondColumn, 70)
buttons(286 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065184), _
             StringTable.GetResourceString(937544), 1893, 1671, "", 90, thirdColumn, 25)
buttons(256 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065201), _
             StringTable.GetResourceString(1065226), 1890, 3347, "", 265, secondColumn, 30)
context.BeginUpdate()
' The date list box uses the selected date expression and passes the derived values 73 (margin +
' 28) and 142 (margin + column width - 3).
buttons(56 + index) = context.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065257), 0, _
                                               1809, 3349, dateExpression, leftMargin + 28, leftMargin + columnWidth - 3, 60)
context.EndUpdate()
' The label is placed at secondColumn, 290, and its result is kept at slot 206 + index.
buttons(206 + index) = context.AddLabel(StringTable.GetResourceString(1065312), secondColumn)
buttons(66 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065351), _
            StringTable.GetResourceString(2675), 1827, 3333, "", 80, secondColumn, 50)
buttons(76 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065394), _
            StringTable.GetResourceString(21503), 1828, 3334, "", 70, thirdColumn, 45)
buttons(86 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065433), _
            StringTable.GetResourceString(2675), 455, 3350, "", 90, secondColumn, 40)
buttons(96 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065468), _
            StringTable.GetResourceString(2681), 455, 3351, "", 70, thirdColumn, 45)
buttons(236 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(1063727) & suffix & StringTable.GetResourceString(1065503), _
             StringTable.GetResourceString(315949), 1894, 3352, "", 265, secondColumn, 40)
' This closes the EndUpdate opened just above, so the routine finishes in the state BeginUpdate
' sets.
context.BeginUpdate()
    End Sub
    ''' <summary>
    ''' index selects a name from sourceNames. Index 0 yields an empty label, 1 to 19 yield resource
    ''' names, and 20 or more raises IndexOutOfRangeException. The slots written run from 260 +
    ''' index to 360 + index.
    ''' </summary>
    Private Sub AddSecondaryButtons(index As Integer, ByRef context As PanelBuilder.PanelContext, ByRef buttons As String())
        Dim filterStart As String = ""
        Dim filterEnd As String
        ' The empty first entry lets index map directly to positions 1 through 19.
        Dim sourceNames As String() = {"", StringTable.GetResourceString(1065544), StringTable.GetResourceString(1065555), _
                            StringTable.GetResourceString(1065566), StringTable.GetResourceString(1065577), StringTable.GetResourceString(1065588), _
                            StringTable.GetResourceString(1065599), StringTable.GetResourceString(1065610), StringTable.GetResourceString(1065621), _
                            StringTable.GetResourceString(1065632), StringTable.GetResourceString(1065643), StringTable.GetResourceString(1065654), _
                            StringTable.GetResourceString(1065665), StringTable.GetResourceString(1065676), StringTable.GetResourceString(1065687), _
                            StringTable.GetResourceString(1065698), StringTable.GetResourceString(1065709), StringTable.GetResourceString(1065720), _
                            StringTable.GetResourceString(1065731), StringTable.GetResourceString(1065742)}
        Dim panelTop As Integer = context.PanelTop
        ' For index 2, filterStart is "-342" followed by a resource fragment and "-362", and
        ' filterEnd is "-322". The magnitudes equal the slots 340 + index, 360 + index and 320 +
        ' index that this routine fills below.
        filterStart = (-340 - index).ToString() & StringTable.GetResourceString(71756) & (-360 - index).ToString()
        filterEnd = (-320 - index).ToString()
        Dim leftMargin, listLeft, listWidth, thirdColumn As Integer
        Dim secondColumn, fourthColumn As Integer
        ' Worked numbers: listLeft = 105, secondColumn = 105 + 185 + 14 = 304, thirdColumn = 374,
        ' fourthColumn = 411.
        leftMargin = 45 : listLeft = leftMargin + 60 : listWidth = 185 : secondColumn = listLeft + listWidth + 14
        thirdColumn = secondColumn + 70 : fourthColumn = thirdColumn + 37
        buttons(260 + index) = context.AddLabel(sourceNames(index), leftMargin)
        context.EndUpdate()
        ' The list box filter joins filterStart, a resource fragment and filterEnd into one
        ' expression.
        buttons(300 + index) = context.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(311974) & sourceNames(index) & StringTable.GetResourceString(1065753), _
            1, 1816, 3332, filterStart & StringTable.GetResourceString(39637) & filterEnd, listWidth, listLeft, 3)
        buttons(320 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) & sourceNames(index) & StringTable.GetResourceString(1065818), _
            StringTable.GetResourceString(21503), 739, 3325, "", 100, secondColumn, 1)
        buttons(340 + index) = context.AddComboBox(_ButtonType.ComboBox2, StringTable.GetResourceString(311974) & sourceNames(index) & StringTable.GetResourceString(1065889), _
            StringTable.GetResourceString(89550), 1815, 3326, "", 100, secondColumn, 1)
        ' The last list box is placed at fourthColumn, 411, and is followed by BeginUpdate to
        ' match the EndUpdate after the label.
        buttons(360 + index) = context.AddListBox(_ButtonType.ListBox2, StringTable.GetResourceString(311974) & sourceNames(index) & StringTable.GetResourceString(1065944), _
            3, 1814, 3327, "", 85, fourthColumn, 20)
        context.BeginUpdate()

    End Sub

End Module
