Imports GroupSequential

Namespace Global.Pass2023

''' <summary>
''' The procedure list window: a caption over the list of procedures of the chosen node; a
''' double click opens the procedure's window.
''' </summary>
Public Class PASSFrm
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblTreeCaption As Label
    Friend WithEvents lstProcedures As ListBox

    Public Sub New()
        lstProcedures = New ListBox() With {.Dock = DockStyle.Fill, .IntegralHeight = False}
        lblTreeCaption = New Label() With {.Dock = DockStyle.Top, .Height = 22, .TextAlign = ContentAlignment.MiddleLeft}
        Controls.AddRange({lstProcedures, lblTreeCaption})
    End Sub

    ''' <summary>
    ''' Lists the procedures of a node: for Favorites the saved panel list, whose element 0 holds
    ''' the count.
    ''' </summary>
    Public Sub FillListBoxfromNode(ByVal node As Enums._OutLineTop)
        lstProcedures.Items.Clear()
        Select Case node
            Case Enums._OutLineTop.Favorites
                For i As Integer = 1 To Globals.SavedPanelList(0)
                    lstProcedures.Items.Add(New ProcedureItem(Globals.SavedPanelList(i)))
                Next
        End Select
    End Sub

    Private Sub lstProcedures_DoubleClick(sender As Object, e As EventArgs) Handles lstProcedures.DoubleClick
        Dim item As ProcedureItem = TryCast(lstProcedures.SelectedItem, ProcedureItem)
        If item IsNot Nothing Then FormLauncher.OpenWindow(item.ProcNum)
    End Sub

    Private Class ProcedureItem
        Friend ProcNum As Integer
        Friend Sub New(ByVal procNum As Integer)
            Me.ProcNum = procNum
        End Sub
        Public Overrides Function ToString() As String
            Return Globals.Procedures(ProcNum).Title
        End Function
    End Class

End Class

End Namespace
