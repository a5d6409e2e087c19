Partial Module SlotListModule

    ''' <summary>
    ''' Rebuilds a window's procedure menu for one list: Default the saved panel list, Refresh the
    ''' recently used procedures, Rebuild the selected procedures (element 0 of each holds the
    ''' count). Each entry opens its procedure. With keepItems set the entries are added to those
    ''' already there. Windows without a menu bar are left alone.
    ''' </summary>
    Public Sub SetFormMode(ByVal mode As PassMode, ByVal frm As Form, ByVal keepItems As Boolean)
        If frm Is Nothing OrElse frm.MainMenuStrip Is Nothing Then Exit Sub
        Dim name As String = GetType(PassMode).Name & mode.ToString()
        Dim menu As ToolStripMenuItem = frm.MainMenuStrip.Items.Find(name, False).OfType(Of ToolStripMenuItem)().FirstOrDefault()
        If menu Is Nothing Then
            menu = New ToolStripMenuItem(mode.ToString()) With {.Name = name}
            frm.MainMenuStrip.Items.Add(menu)
        End If
        If Not keepItems Then menu.DropDownItems.Clear()
        Dim list() As Integer
        Select Case mode
            Case PassMode.Refresh : list = Globals.RecentSlots
            Case PassMode.Rebuild : list = Globals.SelectedPanels
            Case Else : list = Globals.SavedPanelList
        End Select
        If list IsNot Nothing Then
            For i As Integer = 1 To Math.Min(list(0), UBound(list))
                Dim procNum As Integer = list(i)
                Dim item As New ToolStripMenuItem(Globals.Procedures(procNum).Title)
                AddHandler item.Click, Sub() FormLauncher.OpenWindow(procNum)
                menu.DropDownItems.Add(item)
            Next
        End If
        menu.Visible = menu.DropDownItems.Count > 0
    End Sub

End Module
