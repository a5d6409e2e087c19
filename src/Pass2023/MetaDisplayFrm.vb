Imports GroupSequential.PlotStructures

Namespace Global.Pass2023
    ''' <summary>Non-modal window that shows the plot file named in SpInParams; it also serves as
    ''' the reference device of new plot metafiles.</summary>
    Class MetaDisplayFrm
        Inherits Form

        Public SpInParams As SpInParmsType
        Private ReadOnly Picture As New PictureBox With {.Dock = DockStyle.Fill, .SizeMode = PictureBoxSizeMode.Zoom, .BackColor = Color.White}

        Public Sub New()
            ClientSize = New Size(600, 450)
            Controls.Add(Picture)
        End Sub

        Public ReadOnly Property IsDisplayed As Boolean
            Get
                Return Visible
            End Get
        End Property

        Protected Overrides Sub OnShown(e As EventArgs)
            MyBase.OnShown(e)
            ResetDisplay()
        End Sub

        ''' <summary>Reloads the plot file; a missing file leaves the window empty.</summary>
        Public Sub ResetDisplay()
            Dim old As Image = Picture.Image
            Picture.Image = Nothing
            If old IsNot Nothing Then old.Dispose()
            If Len(SpInParams.MetaFileName) > 0 AndAlso IO.File.Exists(SpInParams.MetaFileName) Then
                Using src As Image = Image.FromFile(SpInParams.MetaFileName)
                    Picture.Image = New Bitmap(src)
                End Using
            End If
        End Sub
    End Class
End Namespace
