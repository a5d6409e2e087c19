Partial Module FormLauncher

    ''' <summary>
    ''' Reads the range options written by PanelContext.BuildControlString: range type, minimum
    ''' and maximum separated by the list separator. Missing parts keep the entry's values.
    ''' </summary>
    Public Sub ApplyPanelOptions(ByVal options As String, ByRef panelObj As PanelObjects.PanelObjType)
        Dim parts() As String = Split(options, StringTable.GetResourceString(71756))
        Dim number As Double, code As Integer
        Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
        If parts.Length > 0 AndAlso Integer.TryParse(parts(0), code) Then panelObj.RangeType = CType(code, Pass2023.Enums._RangeType)
        If parts.Length > 1 AndAlso Double.TryParse(parts(1), Globalization.NumberStyles.Float, inv, number) Then panelObj.RangeMin = number
        If parts.Length > 2 AndAlso Double.TryParse(parts(2), Globalization.NumberStyles.Float, inv, number) Then panelObj.RangeMax = number
    End Sub

End Module
