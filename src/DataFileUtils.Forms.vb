Partial Module DataFileUtils

    Private Const DropShadowClassStyle As Integer = &H20000

    ''' <summary>Gives a borderless popup window the drop shadow of a menu.</summary>
    Public Sub AddWinToForm(ByVal cp As CreateParams)
        cp.ClassStyle = cp.ClassStyle Or DropShadowClassStyle
    End Sub

    ''' <summary>
    ''' Sets a window's tooltips so the long explanations can be read: shown even when the window
    ''' is not active, after half a second, for as long as the pointer stays.
    ''' </summary>
    Public Sub SetFormToolTip(ByVal tip As ToolTip, ByVal frm As Form)
        tip.ShowAlways = True
        tip.InitialDelay = 500
        tip.ReshowDelay = 100
        tip.AutoPopDelay = Short.MaxValue
        tip.Active = True
    End Sub

End Module
