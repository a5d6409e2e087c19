Imports GroupSequential
Imports SplitButtonControls

Namespace Global.Pass2023

''' <summary>
''' The controls of one kind on a procedure window, indexed by field number the way the panel
''' code addresses them (Textbox1(i), Label1.Item(i)). A field without such a control gives Nothing.
''' </summary>
Public Class ControlArray(Of T As Class)
    Private ReadOnly _items As New Dictionary(Of Integer, T)

    Default Public ReadOnly Property Item(ByVal index As Integer) As T
        Get
            Dim c As T = Nothing
            _items.TryGetValue(index, c)
            Return c
        End Get
    End Property

    Public ReadOnly Property Count As Integer
        Get
            Return _items.Count
        End Get
    End Property

    Friend Sub Add(ByVal index As Integer, ByVal c As T)
        _items(index) = c
    End Sub
End Class

''' <summary>
''' The procedure window. Panel_Init builds its fields from the procedure's layout
''' (PanelBuilder.ParsePanelRecord): one tab per layout page, and for each field the controls its
''' ControlType list names, kept in the indexed arrays. Edits are written back to
''' FieldLines(i).Values2(0) and passed to FormLauncher.ProcessPanelAction so dependent fields
''' follow.
''' </summary>
Public Class PanelFrm
    Inherits System.Windows.Forms.Form

    Public Structure BackPanelType
        ''' <summary>Set when a field of this page was hidden by a parent's option.</summary>
        Dim AnyHiddenObj As Boolean
    End Structure

    Public Structure PanelLayoutType
        ''' <summary>One entry per page, from 1.</summary>
        Dim BackPanel() As BackPanelType
    End Structure

    Public ProcIdNum As Integer
    Public NumFields As Integer
    Friend FieldLines() As PanelObjects.PanelObjType
    Public NumTabs As Integer
    Public ActiveTabIndex As Integer = 1
    Public GInReset As Boolean
    Public GDisableOnInput As Boolean
    Public GNotOKInput As Boolean
    Public TrialDisabled As Boolean
    Public AnyTrialDisable As Boolean
    ''' <summary>Field that holds the input table's column names (the spreadsheet button).</summary>
    Public RTable1ColumnObjTypeIndex As Integer
    Public PanelLayout As PanelLayoutType
    Public SpreadsheetFormOnInput As SpreadsheetFrm
    Public popupHelper As PopupHelper

    Public ReadOnly Textbox1 As New ControlArray(Of TextBox)
    Public ReadOnly Combobox1 As New ControlArray(Of ComboBox)
    Public ReadOnly Checkbox1 As New ControlArray(Of CheckBox)
    Public ReadOnly RadioButton1 As New ControlArray(Of RadioButton)
    Public ReadOnly Label1 As New ControlArray(Of Label)
    Public ReadOnly Button1 As New ControlArray(Of Button)
    Public ReadOnly Button2 As New ControlArray(Of Button)
    Public ReadOnly ButtonMV1 As New ControlArray(Of Button)
    Public ReadOnly ButtonMV2 As New ControlArray(Of Button)
    Public ReadOnly Picturebox1 As New ControlArray(Of PictureBox)
    Public ReadOnly HeadingPanel1 As New ControlArray(Of HeadingLine)
    Public ReadOnly HeadingPanel2 As New ControlArray(Of HeadingLine)
    ''' <summary>The page panels, one per tab, from 1.</summary>
    Public ReadOnly LayoutPanel1 As New ControlArray(Of Panel)
    Public ReadOnly RecentFileItems As New ControlArray(Of ToolStripMenuItem)

    Friend WithEvents RichTextBox_Notes As RichTextBox
    Friend WithEvents lblPanelName As Label
    Friend WithEvents Btn_Purchase As Button
    Friend WithEvents Btn_Options As Button
    Friend WithEvents RecentFilesMenu As ToolStripMenuItem
    Friend WithEvents Menu_Open As ToolStripMenuItem
    Friend WithEvents Menu_Save As ToolStripMenuItem
    Friend WithEvents Menu_Help_PurchaseInfo As ToolStripMenuItem
    Friend WithEvents Menu_Help_DemoVideo As ToolStripMenuItem
    Friend WithEvents Menu_Help_FeaturesVideo As ToolStripMenuItem
    Friend WithEvents Menu_Alpha As ToolStripMenuItem
    Private WithEvents Tabs As TabControl
    Private ReadOnly Tips As New ToolTip

    Public Sub New()
        Dim menu As New MenuStrip()
        RecentFilesMenu = New ToolStripMenuItem() With {.Visible = False}
        For i As Integer = 1 To 20
            Dim item As New ToolStripMenuItem() With {.Visible = False}
            AddHandler item.Click, AddressOf RecentFile_Click
            RecentFileItems.Add(i, item)
            RecentFilesMenu.DropDownItems.Add(item)
        Next
        Menu_Open = New ToolStripMenuItem("Open") With {.ShortcutKeys = Keys.Control Or Keys.O}
        Menu_Save = New ToolStripMenuItem("Save") With {.ShortcutKeys = Keys.Control Or Keys.S}
        Dim file As New ToolStripMenuItem("File")
        file.DropDownItems.AddRange({Menu_Open, Menu_Save, RecentFilesMenu})
        Menu_Help_PurchaseInfo = New ToolStripMenuItem()
        Menu_Help_DemoVideo = New ToolStripMenuItem()
        Menu_Help_FeaturesVideo = New ToolStripMenuItem()
        Menu_Alpha = New ToolStripMenuItem() With {.Visible = False}
        Dim help As New ToolStripMenuItem("?")
        help.DropDownItems.AddRange({Menu_Help_PurchaseInfo, Menu_Help_DemoVideo, Menu_Help_FeaturesVideo})
        menu.Items.AddRange({file, help, Menu_Alpha})
        lblPanelName = New Label() With {.Dock = DockStyle.Fill, .Font = New Font(Font, FontStyle.Bold), .TextAlign = ContentAlignment.MiddleLeft}
        Btn_Purchase = New Button() With {.Dock = DockStyle.Right, .Width = 90}
        Btn_Options = New Button() With {.Dock = DockStyle.Right, .Width = 90, .Text = "Options"}
        Dim top As New Panel() With {.Dock = DockStyle.Top, .Height = 28, .Padding = New Padding(6, 2, 6, 2)}
        top.Controls.AddRange({lblPanelName, Btn_Options, Btn_Purchase})
        RichTextBox_Notes = New RichTextBox() With {.Dock = DockStyle.Bottom, .Height = 64, .ReadOnly = True}
        Tabs = New TabControl() With {.Dock = DockStyle.Fill}
        Controls.AddRange({Tabs, RichTextBox_Notes, top, menu})
        MainMenuStrip = menu
        StartPosition = FormStartPosition.Manual
    End Sub

#Region "Spreadsheet"
    ''' <summary>The procedure's input spreadsheet, made on first use.</summary>
    Public ReadOnly Property SpreadsheetForm As SpreadsheetFrm
        Get
            If SpreadsheetFormOnInput Is Nothing Then SpreadsheetFormOnInput = New SpreadsheetFrm(SpreadsheetDataType.Input, ProcIdNum)
            Return SpreadsheetFormOnInput
        End Get
    End Property
    Public ReadOnly Property Spreadsheet As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property Sheet As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property DataSheet As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property PassSpread As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property BAData As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property Spd As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property ValueList As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property Input2 As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property PanelGrid As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property table1 As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property P As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property InputVecD As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property VariableSheet As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property PanelData As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property VariableDef As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
    Public ReadOnly Property Frame As SpreadsheetFrm
        Get
            Return SpreadsheetForm
        End Get
    End Property
#End Region

    ''' <summary>FieldLines under the name the licence code uses.</summary>
    Friend ReadOnly Property Field As PanelObjects.PanelObjType()
        Get
            Return FieldLines
        End Get
    End Property

    ''' <summary>True when a page has fields hidden since the last RefreshPanel.</summary>
    Public ReadOnly Property NeedsRefresh As Boolean
        Get
            If PanelLayout.BackPanel Is Nothing Then Return False
            Return PanelLayout.BackPanel.Any(Function(b) b.AnyHiddenObj)
        End Get
    End Property

    ''' <summary>Repaints the pages whose fields were hidden or shown and clears their flags.</summary>
    Public Sub RefreshPanel()
        For page As Integer = 1 To NumTabs
            If PanelLayout.BackPanel(page).AnyHiddenObj Then
                LayoutPanel1(page).PerformLayout()
                LayoutPanel1(page).Invalidate(True)
                PanelLayout.BackPanel(page).AnyHiddenObj = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Builds the window for ProcIdNum: reads the layout into FieldLines, gives each field its
    ''' default value, makes one tab per page with each field's controls, fills them and applies
    ''' the parents' options to their dependent fields.
    ''' </summary>
    Public Sub Panel_Init()
        Dim title As String = ""
        Dim context As New PanelBuilder.PanelContext
        ReDim FieldLines(0)
        Try
            PanelBuilder.ParsePanelRecord(ProcIdNum, NumFields, FieldLines, title, context)
        Catch ex As Exception
            RichTextBox_Notes.Text = ex.Message
        End Try
        If FieldLines Is Nothing OrElse NumFields > UBound(FieldLines) Then NumFields = If(FieldLines Is Nothing, 0, UBound(FieldLines))
        Text = title
        lblPanelName.Text = title
        PanelBuilder.CopyPanelValues(FieldLines, NumFields, SpreadsheetFormOnInput, ProcIdNum)

        NumTabs = 1
        For i As Integer = 1 To NumFields
            NumTabs = Math.Max(NumTabs, FieldLines(i).Page + 1)
        Next
        ReDim PanelLayout.BackPanel(NumTabs)
        SuspendLayout()
        For page As Integer = 1 To NumTabs
            Dim tab As New TabPage(CStr(page))
            Dim host As New Panel() With {.Dock = DockStyle.Fill, .AutoScroll = True}
            tab.Controls.Add(host)
            Tabs.TabPages.Add(tab)
            LayoutPanel1.Add(page, host)
        Next
        For i As Integer = 1 To NumFields
            If FieldLines(i).Type >= 0 AndAlso FieldLines(i).Page >= 0 Then AddFieldControls(i)
        Next
        ' A page is named by its first heading.
        For i As Integer = NumFields To 1 Step -1
            If FieldLines(i).Page >= 0 AndAlso FieldLines(i).NumControls > 0 AndAlso FieldLines(i).ControlType(1) = 12 AndAlso FieldLines(i).LblCaptionOut <> "" Then Tabs.TabPages(FieldLines(i).Page).Text = FieldLines(i).LblCaptionOut
        Next
        ResumeLayout()

        PanelBuilder.PopulateControls(FieldLines, NumFields, Me)
        For i As Short = 1 To CShort(NumFields)
            If FieldLines(i).NChild > 0 AndAlso FieldLines(i).NumControls > 0 Then FormLauncher.ProcessPanelAction(FieldLines(i).ControlType(1), i, FieldLines, Me)
        Next
        Dim recentCount As Integer, recent() As String = Nothing
        PanelBuilder.LoadRecentFiles(recentCount, recent, ProcIdNum)
        PanelBuilder.ShowRecentMenu(recentCount, recent, ProcIdNum)
        SizeToPages()
    End Sub

    ''' <summary>
    ''' Makes the controls of field i on its page. A field's label starts at LeftEdge; its box
    ''' follows after LblWidth and is Width wide; check boxes, radio buttons and headings start at
    ''' LeftEdge.
    ''' </summary>
    Private Sub AddFieldControls(ByVal i As Integer)
        Dim host As Panel = LayoutPanel1(FieldLines(i).Page + 1)
        With FieldLines(i)
            Dim x As Integer = .LeftEdge + 4, y As Integer = .Top
            Dim labelWidth As Integer = If(.LblWidth > 0, .LblWidth, 180)
            Dim boxLeft As Integer = x + labelWidth, boxWidth As Integer = If(.Width > 0, .Width, 120)
            Dim caption As String = .LblCaptionOut
            Dim boxRight As Integer = boxLeft + boxWidth
            For k As Integer = 1 To .NumControls
                Dim c As Control = Nothing
                Select Case .ControlType(k)
                    Case 0, 1
                        Dim combo As New ComboBox() With {.DropDownStyle = If(FieldLines(i).ControlType(k) = 0, ComboBoxStyle.DropDownList, ComboBoxStyle.DropDown)}
                        combo.Items.AddRange(ListChoices(FieldLines(i)))
                        Combobox1.Add(i, combo)
                        AddHandler combo.SelectedIndexChanged, Sub() FieldEdited(i, If(combo.DropDownStyle = ComboBoxStyle.DropDownList, CObj(combo.SelectedIndex), combo.Text))
                        AddHandler combo.TextChanged, Sub() If combo.DropDownStyle <> ComboBoxStyle.DropDownList Then FieldEdited(i, combo.Text)
                        AddHandler combo.Leave, Sub() If CheckedType(i) Then PanelBuilder.MarkFieldValidity(combo, FieldLines(i), ProcIdNum)
                        ' A list holds its choice's index; one whose choices are hidden keeps its default index.
                        If combo.Items.Count = 0 AndAlso combo.DropDownStyle = ComboBoxStyle.DropDownList Then FieldLines(i).Values2(0) = CInt(Val(FieldLines(i).Values2(0)))
                        c = combo
                    Case 2, 4, 5, 7, 8, 19
                        Dim box As New TextBox()
                        If .ControlType(k) = 2 OrElse .ControlType(k) = 8 Then
                            box.Multiline = True
                            box.ScrollBars = ScrollBars.Vertical
                            box.Height = If(.Height > 0, .Height, 60)
                        End If
                        Textbox1.Add(i, box)
                        AddHandler box.TextChanged, Sub() FieldEdited(i, box.Text)
                        AddHandler box.Leave, Sub() If CheckedType(i) Then PanelBuilder.MarkFieldValidity(box, FieldLines(i), ProcIdNum)
                        c = box
                    Case 3
                        Dim check As New CheckBox() With {.Text = caption, .AutoSize = True, .Location = New Point(x, y)}
                        Checkbox1.Add(i, check)
                        AddHandler check.CheckedChanged, Sub() FieldEdited(i, If(check.Checked, 1, 0))
                        host.Controls.Add(check)
                    Case 16
                        Dim radio As New RadioButton() With {.Text = caption, .AutoSize = True, .Location = New Point(x, y), .AutoCheck = False}
                        RadioButton1.Add(i, radio)
                        AddHandler radio.Click, Sub() radio.Checked = True
                        AddHandler radio.CheckedChanged, Sub() FieldEdited(i, If(radio.Checked, 1, 0))
                        host.Controls.Add(radio)
                    Case 6
                        host.Controls.Add(MakeLabel(i, caption, x, y, If(.Width > 0, .Width, 0)))
                    Case 10
                        Dim picture As New PictureBox() With {.Size = New Size(24, 24)}
                        Picturebox1.Add(i, picture)
                        c = picture
                    Case 11, 23
                        Dim button As New Button() With {.Text = caption, .Location = New Point(x, y), .AutoSize = True}
                        Button1.Add(i, button)
                        ' The input-table field's button shows the procedure's input sheet.
                        If .Type = 48 Then AddHandler button.Click, Sub() FormatSettings.ShowPanel(Me)
                        host.Controls.Add(button)
                    Case 14
                        ' The variable-selection button of a field that names input-sheet columns.
                        Dim button As New Button() With {.Text = "...", .Size = New Size(24, 22), .Location = New Point(boxRight + 2, y)}
                        AddHandler button.Click, Sub() FormatSettings.ShowPanel(Me)
                        Button1.Add(i, button)
                        host.Controls.Add(button)
                    Case 15
                        Dim button As New Button() With {.Text = "...", .Size = New Size(24, 22), .Location = New Point(boxRight + 28, y)}
                        Button2.Add(i, button)
                        host.Controls.Add(button)
                    Case 18
                        ' The drop-downs of a multi-value field: the values its entry holds, and its choices.
                        Dim more As New Button() With {.Text = "▾", .Size = New Size(22, 22), .Location = New Point(boxRight + 2, y)}
                        Dim less As New Button() With {.Text = "…", .Size = New Size(22, 22), .Location = New Point(boxRight + 26, y)}
                        AddHandler more.Click, Sub() ShowValueList(i, more)
                        AddHandler less.Click, Sub() ShowDropDown(i, less, ListChoices(FieldLines(i)), "")
                        ButtonMV1.Add(i, more)
                        ButtonMV2.Add(i, less)
                        host.Controls.AddRange({more, less})
                    Case 12
                        Dim headingWidth As Integer = If(.LblWidth > 0, .LblWidth, 460)
                        Dim heading As New HeadingLine() With {.LabelText = caption, .Location = New Point(x, y), .Size = New Size(headingWidth, 18)}
                        If .ComboList = 0 Then heading.Font = New Font(Font, FontStyle.Bold)
                        If InStr(caption, "#") <> 0 Then HeadingPanel1.Add(i, heading) Else HeadingPanel2.Add(i, heading)
                        host.Controls.Add(heading)
                End Select
                If c IsNot Nothing Then
                    c.Tag = FieldLines(i).Tag
                    c.Location = New Point(boxLeft, y)
                    c.Width = boxWidth
                    host.Controls.Add(c)
                    If Label1(i) Is Nothing Then host.Controls.Add(MakeLabel(i, caption, x, y + 3, labelWidth - 4))
                End If
            Next
            If .Type = 48 Then RTable1ColumnObjTypeIndex = i
        End With
    End Sub

    ''' <summary>The entry types whose text is checked, as PanelBuilder.ValidateSectionFields checks them.</summary>
    Private Function CheckedType(ByVal i As Integer) As Boolean
        Select Case FieldLines(i).Type
            Case 43, 44, 45, 80, 83, 81, 82 : Return True
            Case Else : Return False
        End Select
    End Function

    Private Function MakeLabel(ByVal i As Integer, ByVal caption As String, ByVal x As Integer, ByVal y As Integer, ByVal width As Integer) As Label
        Dim label As New Label() With {.Text = caption, .Location = New Point(x, y), .AutoSize = width <= 0}
        If width > 0 Then label.Size = New Size(width, 18)
        Label1.Add(i, label)
        Return label
    End Function

    ''' <summary>
    ''' The choices of a list field: its quick list if it has one, otherwise its shared combo list
    ''' split on the field separator.
    ''' </summary>
    Private Shared Function ListChoices(ByVal line As PanelObjects.PanelObjType) As Object()
        If line.QuickListVals IsNot Nothing Then Return line.QuickListVals.Select(Function(v) CObj(CStr(v))).ToArray()
        Dim items(0) As String
        ' The shared lists are hidden resources; without them a field has no choices to offer.
        If Globals.ComboLists Is Nothing OrElse line.ComboList < 0 OrElse line.ComboList > UBound(Globals.ComboLists) Then Return New Object() {}
        Dim count As Integer = SeriesSpecParser.SplitList(Globals.ComboLists(line.ComboList), StringTable.GetResourceString(86663), items)
        Return items.Skip(1).Take(count).Cast(Of Object)().ToArray()
    End Function

    ''' <summary>
    ''' The values a multi-value field's entry holds, sorted (PanelBuilder.ClassifyParameterEntry),
    ''' or its error when it holds none.
    ''' </summary>
    Private Sub ShowValueList(ByVal i As Integer, ByVal button As Button)
        Dim count As Integer, values() As String = Nothing, message As String = ""
        PanelBuilder.ClassifyParameterEntry(Textbox1(i).Text, FieldLines(i), count, values, message, ProcIdNum)
        ShowDropDown(i, button, values.Skip(1).Take(count).Cast(Of Object)().ToArray(), message)
    End Sub

    ''' <summary>A drop-down under the button; the item chosen becomes the field's entry. Without items it shows the message.</summary>
    Private Sub ShowDropDown(ByVal i As Integer, ByVal button As Button, ByVal items() As Object, ByVal message As String)
        Dim menu As New ContextMenuStrip()
        For Each item As Object In items
            menu.Items.Add(CStr(item), Nothing, Sub() Textbox1(i).Text = CStr(item))
        Next
        If items.Length = 0 Then menu.Items.Add(message).Enabled = False
        button.ContextMenuStrip = menu
        menu.Show(button, New Point(0, button.Height))
    End Sub

    ''' <summary>Stores an edit in the field and lets its dependent fields follow.</summary>
    Private Sub FieldEdited(ByVal i As Integer, ByVal value As Object)
        If GDisableOnInput Then Exit Sub
        FieldLines(i).Values2(0) = value
        FormLauncher.ProcessPanelAction(FieldLines(i).ControlType(1), CShort(i), FieldLines, Me)
    End Sub

    Private Sub SizeToPages()
        Dim w As Integer = 420, h As Integer = 200
        For page As Integer = 1 To NumTabs
            For Each c As Control In LayoutPanel1(page).Controls
                w = Math.Max(w, c.Right + 24)
                h = Math.Max(h, c.Bottom + 16)
            Next
        Next
        ClientSize = New Size(Math.Min(w, 900), Math.Min(h + 140, 760))
    End Sub

    Private Sub Tabs_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Tabs.SelectedIndexChanged
        ActiveTabIndex = Tabs.SelectedIndex + 1
        For page As Integer = 1 To NumTabs
            LayoutPanel1(page).Enabled = (page = ActiveTabIndex)
        Next
    End Sub

    ''' <summary>Loads the settings file of a recent-files entry into the fields.</summary>
    Private Sub RecentFile_Click(sender As Object, e As EventArgs)
        OpenValues(DirectCast(sender, ToolStripMenuItem).ToolTipText)
    End Sub

    ''' <summary>Loads the field values saved in fileName into the fields.</summary>
    Private Sub OpenValues(ByVal fileName As String)
        PanelBuilder.LoadPanelObjects(fileName, NumFields, ProcIdNum, FieldLines)
        PanelBuilder.PopulateControls(FieldLines, NumFields, Me)
    End Sub

    Private Sub Menu_Open_Click(sender As Object, e As EventArgs) Handles Menu_Open.Click
        Dim fileName As String = FileNameHelper.GetFileName(Menu_Open.Text, "")
        If fileName <> "" Then OpenValues(fileName)
    End Sub

    ''' <summary>The interactive save (SavePanelObjects' SpZero 0): the fields to a file the user picks, which enters the recent files.</summary>
    Private Sub Menu_Save_Click(sender As Object, e As EventArgs) Handles Menu_Save.Click
        Using dialog As New SaveFileDialog()
            If dialog.ShowDialog(Me) <> DialogResult.OK Then Exit Sub
            Dim saved As Integer, fileName As String = dialog.FileName
            PanelBuilder.SavePanelObjects(saved, 0, fileName, NumFields, FieldLines, ProcIdNum)
        End Using
    End Sub

    Private Sub Purchase_Click(sender As Object, e As EventArgs) Handles Btn_Purchase.Click, Menu_Help_PurchaseInfo.Click
        HelpLauncher.ShowHelp(HelpLauncher.HelpTopic.PurchaseInfo)
    End Sub

    ''' <summary>
    ''' Shows the report-options popup under its button, hosted by popupHelper as the popup's colour
    ''' handlers expect; its button opens the Options window. Closing the popup, whichever way,
    ''' runs its FormClosing, which keeps the changed values.
    ''' </summary>
    Private Sub Btn_Options_Click(sender As Object, e As EventArgs) Handles Btn_Options.Click
        Dim popup As New ToolbarPopupFrm(ToolbarPopupFrm.PopupState.Default, Me) With {.TopLevel = False}
        popupHelper = New PopupHelper(popup)
        AddHandler popupHelper.Closed, Sub() If Not popup.IsDisposed Then popup.Close()
        AddHandler popup.FormClosed, Sub() popupHelper.Close()
        popup.Show()
        popupHelper.ShowPopup(Btn_Options)
    End Sub

    ''' <summary>
    ''' With showNotes set, writes the text of the notes box at the end of the report.
    ''' </summary>
    Friend Sub ShowPanelNotes(ByVal showNotes As Integer, ByRef report As PanelObjects.HeType)
        If showNotes = 0 OrElse RichTextBox_Notes.TextLength = 0 Then Exit Sub
        For Each line As String In RichTextBox_Notes.Lines
            ArgumentBridge.WriteField(line, 0, report)
        Next
    End Sub

    ''' <summary>
    ''' The window stays loaded for the session (OpenWindow makes it once per procedure), so the
    ''' user's close only hides it; it is closed for real when the program exits.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing AndAlso Not Globals.IsClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

End Class

End Namespace
