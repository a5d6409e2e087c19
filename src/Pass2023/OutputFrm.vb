Imports GroupSequential
Imports TXTextControl

Namespace Global.Pass2023

''' <summary>
''' Report output window: the document (textControl1) with the bookmark tree beside it in one panel,
''' a status line, the File commands (new numbered window, open a saved report in one, save, print
''' layout), and the help and purchase items the licence code shows or hides.
''' </summary>
Public Class OutputFrm
    Inherits System.Windows.Forms.Form

    ''' <summary>File and edit state of the document.</summary>
    Public Class OutputDocument
        Public FileName As String = ""
        ''' <summary>Set by edits made while no procedure writes into the document.</summary>
        Public DocumentDirty As Boolean
    End Class

    Friend WithEvents textControl1 As New TextControl() With {.Dock = DockStyle.Fill}
    Private WithEvents BookmarkTree As New TreeView() With {.Dock = DockStyle.Left, .Width = 200, .HideSelection = False}
    Private ReadOnly BookmarkPanel As New Panel() With {.Dock = DockStyle.Fill}
    Private ReadOnly StatusLabel As New Label() With {.Dock = DockStyle.Bottom, .AutoSize = False, .Height = 20}
    Private ReadOnly Menu_File As New ToolStripMenuItem("File")
    Friend WithEvents Menu_File_New As New ToolStripMenuItem("New", Nothing, Nothing, Keys.Control Or Keys.N)
    Friend WithEvents Menu_File_Open As New ToolStripMenuItem("Open...", Nothing, Nothing, Keys.Control Or Keys.O)
    Friend WithEvents Menu_File_Save As New ToolStripMenuItem("Save", Nothing, Nothing, Keys.Control Or Keys.S)
    Friend WithEvents Menu_File_PrintLayout As New ToolStripMenuItem("Print Layout")
    Private ReadOnly Menu_Help As New ToolStripMenuItem("?")
    Friend WithEvents Menu_Help_PurchaseInfo As New ToolStripMenuItem()
    Friend Menu_Help_DemoVideo As New ToolStripMenuItem()
    Friend Menu_Help_FeaturesVideo As New ToolStripMenuItem()
    Friend Menu_Alpha As New ToolStripMenuItem()
    Friend WithEvents Btn_Purchase As New ToolStripButton()

    ''' <summary>The file types a report is opened from and saved to.</summary>
    Private Const DocumentFilter As String = "RTF (*.rtf)|*.rtf|TXT (*.txt)|*.txt"
    Friend ReadOnly Kind As ActivityLog.OutputKind
    Friend ReadOnly FrameIndex As Integer
    Friend Document_Renamed As New OutputDocument()
    ''' <summary>Names of the document targets written so far, oldest first.</summary>
    Friend PreviousTargets() As String
    Friend ProcNotRunning As Boolean = True
    Friend ViewMode As ActivityLog.DisplayMode
    Friend WidthDivide, HeightDivide As Double
    Friend PageFormatChanged As Boolean = True
    ''' <summary>0 shows the page at full size, 1 fits the page width to the window, 2 the whole page.</summary>
    Friend PageFit As Integer
    Private Shared ReadOnly LastFiles As New Dictionary(Of ActivityLog.OutputKind, String)
    Private Loading As Boolean

    Friend Sub New(ByVal outputKind As ActivityLog.OutputKind, ByVal index As Integer)
        Kind = outputKind
        FrameIndex = index
        Menu_File.DropDownItems.AddRange({Menu_File_New, Menu_File_Open, Menu_File_Save, Menu_File_PrintLayout})
        Menu_Help.DropDownItems.AddRange({Menu_Help_PurchaseInfo, Menu_Help_DemoVideo, Menu_Help_FeaturesVideo})
        Dim menu As New MenuStrip()
        menu.Items.AddRange({Menu_File, Menu_Help, Menu_Alpha})
        Dim tools As New ToolStrip()
        tools.Items.Add(Btn_Purchase)
        BookmarkPanel.Controls.Add(textControl1)
        BookmarkPanel.Controls.Add(BookmarkTree)
        Controls.Add(BookmarkPanel)
        Controls.Add(StatusLabel)
        Controls.Add(tools)
        Controls.Add(menu)
        MainMenuStrip = menu
        Size = New Size(900, 700)
    End Sub

    ''' <summary>Readies the form without showing it: empty document, idle state, page fit pending.</summary>
    Friend Sub StartOutputFrm()
        CreateControl()
        textControl1.ResetContents()
        BookmarkTree.Nodes.Clear()
        PreviousTargets = Nothing
        Document_Renamed = New OutputDocument()
        ProcNotRunning = True
        ViewMode = Globals.ViewMode
        PageFormatChanged = True
        UpdateWindowTitle()
    End Sub

    Friend Sub ShowOutputFrm()
        If WindowState = FormWindowState.Minimized Then WindowState = FormWindowState.Normal
        Show()
        Activate()
    End Sub

    Friend Sub UpdateWindowTitle()
        Dim title As String = Application.ProductName
        If Kind = ActivityLog.OutputKind.Multiple Then title = title & " " & FrameIndex
        If Document_Renamed.FileName <> "" Then title = title & " - " & IO.Path.GetFileName(Document_Renamed.FileName)
        Text = title
    End Sub

    Friend Function GetBookmarkTree() As TreeView
        Return BookmarkTree
    End Function

    ''' <summary>The tree that holds a node per title (top level) and per section title under it.</summary>
    Friend Function GetTargetTree() As TreeView
        Return BookmarkTree
    End Function

    Friend Function drawer() As TreeView
        Return BookmarkTree
    End Function

    Friend Function GetBookmarkPanel() As Panel
        Return BookmarkPanel
    End Function

    Friend Function GetStatusLabel() As Label
        Return StatusLabel
    End Function

    ' A node's Tag is the text position of its target; picking the node moves there.
    Private Sub BookmarkTree_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles BookmarkTree.NodeMouseClick
        If TypeOf e.Node.Tag Is Integer Then
            textControl1.InputPosition = New InputPosition(CInt(e.Node.Tag))
            textControl1.ScrollToCaret()
            textControl1.Focus()
        End If
    End Sub

    Private Sub textControl1_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textControl1.TextChanged
        If ProcNotRunning AndAlso Not Loading Then Document_Renamed.DocumentDirty = True
    End Sub

    Private Sub textControl1_SelectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles textControl1.SelectionChanged
        If ProcNotRunning Then StatusLabel.Text = StringTable.GetResourceString(152922) & CStr(textControl1.InputPosition.Page) & StringTable.GetResourceString(152935) & CStr(textControl1.Pages)
    End Sub

    Private Sub OutputFrm_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        If PageFit <> 0 Then SetPageFitState(PageFit, True)
    End Sub

    ''' <summary>Writes text at the input position in the given colour and weight.</summary>
    Friend Sub WriteNewLineColor(ByVal LineNumber As Integer, ByVal LineText As String, ByVal TextColor As Color, ByVal IsBold As Boolean)
        With textControl1.Selection
            .ForeColor = TextColor
            .Bold = IsBold
            .Text = LineText
        End With
    End Sub

    Friend Sub WritePageBreak()
        textControl1.Selection.Text = ControlChars.FormFeed & ControlChars.Lf
    End Sub

    ''' <summary>Puts the picture of an image or metafile at the input position, its size times ratio.</summary>
    Public Sub WriteNewEMFImage(ByVal fileName As String, ByVal lang As Integer, ByVal ratio As Double)
        Using img As System.Drawing.Image = System.Drawing.Image.FromFile(fileName), png As New IO.MemoryStream()
            img.Save(png, Imaging.ImageFormat.Png)
            Dim w As Integer = CInt(img.Width / img.HorizontalResolution * 1440 * ratio)
            Dim h As Integer = CInt(img.Height / img.VerticalResolution * 1440 * ratio)
            textControl1.SelectedRtf = "{\rtf1{\pict\pngblip\picw" & img.Width & "\pich" & img.Height & "\picwgoal" & w & "\pichgoal" & h & " " & BitConverter.ToString(png.ToArray()).Replace("-", "") & "}}"
        End Using
    End Sub

    ''' <summary>Sets the page fit and, when asked, zooms the document to it.</summary>
    Friend Sub SetPageFitState(ByVal fit As Integer, ByVal apply As Boolean)
        PageFit = fit
        If Not apply OrElse textControl1.ClientSize.Width <= 0 Then Exit Sub
        Dim pageW As Single = If(textControl1.PageSize Is Nothing, 850, If(textControl1.Landscape, textControl1.PageSize.Height, textControl1.PageSize.Width))
        Dim pageH As Single = If(textControl1.PageSize Is Nothing, 1100, If(textControl1.Landscape, textControl1.PageSize.Width, textControl1.PageSize.Height))
        Dim zoom As Single = 1
        Using g As Graphics = textControl1.CreateGraphics()
            Dim byWidth As Single = textControl1.ClientSize.Width / (pageW / 100 * g.DpiX)
            Dim byHeight As Single = textControl1.ClientSize.Height / (pageH / 100 * g.DpiY)
            If fit = 1 Then zoom = byWidth Else If fit = 2 Then zoom = Math.Min(byWidth, byHeight)
        End Using
        textControl1.ZoomFactor = Math.Max(0.1F, Math.Min(zoom, 5.0F))
    End Sub

    ''' <summary>Loads a document (rich text, else plain text); an empty name asks for one.</summary>
    Friend Function FileOpen(ByVal fileName As String) As Boolean
        If fileName = "" Then
            Using dlg As New OpenFileDialog() With {.Filter = DocumentFilter, .InitialDirectory = Globals.LastFolder}
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                fileName = dlg.FileName
            End Using
        End If
        If Not IO.File.Exists(fileName) Then Return False
        Loading = True
        Try
            textControl1.ResetContents()
            BookmarkTree.Nodes.Clear()
            PreviousTargets = Nothing
            textControl1.LoadFile(fileName, If(fileName.EndsWith(".rtf", StringComparison.OrdinalIgnoreCase), RichTextBoxStreamType.RichText, RichTextBoxStreamType.PlainText))
        Finally
            Loading = False
        End Try
        Document_Renamed = New OutputDocument() With {.FileName = fileName}
        LastFiles(Kind) = fileName
        UpdateWindowTitle()
        Return True
    End Function

    ''' <summary>Saves the document under its name, asking for one when it has none; False when cancelled.</summary>
    Friend Function FileSave() As Boolean
        Dim fileName As String = Document_Renamed.FileName
        If fileName = "" Then
            Using dlg As New SaveFileDialog() With {.Filter = DocumentFilter, .InitialDirectory = Globals.LastFolder}
                If dlg.ShowDialog() <> DialogResult.OK Then Return False
                fileName = dlg.FileName
            End Using
        End If
        textControl1.SaveFile(fileName, If(fileName.EndsWith(".txt", StringComparison.OrdinalIgnoreCase), RichTextBoxStreamType.PlainText, RichTextBoxStreamType.RichText))
        Document_Renamed.FileName = fileName
        Document_Renamed.DocumentDirty = False
        LastFiles(Kind) = fileName
        UpdateWindowTitle()
        Return True
    End Function

    ''' <summary>Opens again the last file saved or opened in an output window of the given kind.</summary>
    Friend Sub ReopenFile(ByVal outputKind As ActivityLog.OutputKind)
        If LastFiles.ContainsKey(outputKind) Then FileOpen(LastFiles(outputKind))
    End Sub

    ''' <summary>
    ''' For an edited document asks whether to save it; Yes saves (asking for a name when it has none).
    ''' Returns the answer, Cancel also when saving is cancelled, and No for an unedited document.
    ''' </summary>
    Friend Function PromptForSave() As DialogResult
        If Not Document_Renamed.DocumentDirty Then Return DialogResult.No
        Dim answer As DialogResult = MessageBox.Show(Me, Text & "?", Text, MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If answer = DialogResult.Yes AndAlso Not FileSave() Then Return DialogResult.Cancel
        Return answer
    End Function

    Private Sub Menu_File_New_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu_File_New.Click
        ArgumentBridge.AddOutputFrame(False)
    End Sub

    Private Sub Menu_File_Open_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu_File_Open.Click
        ArgumentBridge.AddOutputFrame(True)
    End Sub

    Private Sub Menu_File_Save_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu_File_Save.Click
        FileSave()
    End Sub

    ''' <summary>Shows the document in the print layout window, laid out with the printing page setup.</summary>
    Private Sub Menu_File_PrintLayout_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Menu_File_PrintLayout.Click
        Dim frm As New PrintingFrm() With {.Viewmode = CInt(ViewMode), .Text = Text}
        frm.textControl1.Rtf = textControl1.Rtf
        ArgumentBridge.ApplyPrintingLayout(frm)
        frm.Show()
    End Sub

    Private Sub Purchase_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Btn_Purchase.Click, Menu_Help_PurchaseInfo.Click
        HelpLauncher.ShowHelp(HelpLauncher.HelpTopic.PurchaseInfo)
    End Sub

    ' The main and editor windows are kept for the whole session: closing only hides them. A window
    ' of the numbered set gives its slot back when it closes (see Dispose).
    Protected Overrides Sub OnFormClosing(ByVal e As FormClosingEventArgs)
        If Kind <> ActivityLog.OutputKind.Multiple AndAlso Visible AndAlso e.CloseReason = CloseReason.UserClosing Then
            e.Cancel = True
            Hide()
        End If
        MyBase.OnFormClosing(e)
    End Sub

    ' The slot is given back when the window is disposed: closing disposes it, and a window that was
    ' never shown (an Open whose file dialog was cancelled) raises no FormClosed under Mono.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If Kind = ActivityLog.OutputKind.Multiple AndAlso Globals.OutputForms IsNot Nothing AndAlso FrameIndex <= Globals.OutputForms.GetUpperBound(0) Then
            If Globals.OutputForms(FrameIndex) Is Me Then Globals.OutputForms(FrameIndex) = Nothing
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class

End Namespace
