Imports FarPoint.Win.Spread

''' <summary>Value and name rules of the data sheets (a class, so its names stay qualified).</summary>
Friend NotInheritable Class CellFormatParser

    ''' <summary>Gives the grid the key map and action map that later key settings are added to.</summary>
    Friend Shared Sub SetupBaseInputActionMap(ByVal spread As FpSpread, ByVal inputMap As InputMap, ByVal actionMap As ActionMap)
        spread.SetInputMap(InputMapMode.WhenFocused, inputMap)
        spread.SetActionMap(actionMap)
    End Sub

    ''' <summary>
    ''' The value to store in a cell: blank text is no value, and in numeric mode text that reads as a
    ''' number becomes a Double. Other values come back unchanged.
    ''' </summary>
    Friend Shared Function FormatValue(ByVal value As Object, ByVal mode As Integer) As Object
        If Not TypeOf value Is String Then Return value
        Dim text As String = Trim(CStr(value))
        If text = "" Then Return Nothing
        If mode = ConfigValues.CompareMode.Numeric AndAlso IsNumeric(text) Then Return CDbl(text)
        Return value
    End Function

    ''' <summary>Whether a name may have this character: first = 1 asks for its first character (a letter), else a letter, digit or underscore.</summary>
    Friend Shared Function FS_Alpha(ByVal ch As String, ByVal first As Integer) As Boolean
        If Len(ch) = 0 Then Return False
        Dim c As Char = ch(0)
        If first = 1 Then Return Char.IsLetter(c)
        Return Char.IsLetterOrDigit(c) OrElse c = "_"c
    End Function

End Class

''' <summary>Empties the selected cells of the grid it is run on.</summary>
Friend Class DeleteCellAction
    Inherits FarPoint.Win.Spread.Action

    Public Overrides Sub PerformAction(ByVal source As Object)
        Dim sheet As SheetView = CType(source, FpSpread).ActiveSheet
        For Each b As Rectangle In sheet.GetSelections()
            sheet.ClearRange(b.Y, b.X, b.Height, b.Width, True)
        Next
    End Sub

End Class
