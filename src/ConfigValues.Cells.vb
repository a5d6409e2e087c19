''' <summary>Cell types and editors of the data sheets.</summary>
Partial Module ConfigValues

    ''' <summary>
    ''' Numeric cells: numbers show in the given format; typed text that reads as a number is kept as a
    ''' Double. A format without digit placeholders (0, #) or with literal digits shows no number, so
    ''' the general format is used for it.
    ''' </summary>
    Public Class NumberCellType
        Inherits FarPoint.Win.Spread.CellType.BaseCellType
        Private ReadOnly NumberFormat As String

        Public Sub New(ByVal numberFormat As String)
            Me.NumberFormat = numberFormat
        End Sub

        Public Overrides Function Format(ByVal value As Object) As String
            If value Is Nothing OrElse TypeOf value Is String Then Return MyBase.Format(value)
            Dim usable As Boolean = NumberFormat Like "*[0#]*" AndAlso Not NumberFormat Like "*[1-9]*"
            Return Microsoft.VisualBasic.Format(CDbl(value), If(usable, NumberFormat, "General Number"))
        End Function

        Public Overrides Function Parse(ByVal text As String) As Object
            Return CellFormatParser.FormatValue(text, CompareMode.Numeric)
        End Function
    End Class

    ''' <summary>Text cells of column Column: values stay as typed.</summary>
    Public Class TextCellType
        Inherits FarPoint.Win.Spread.CellType.BaseCellType
        Public ReadOnly Column As Integer

        Public Sub New(ByVal column As Integer)
            Me.Column = column
        End Sub
    End Class

    ''' <summary>Takes the characters of a number: digits, sign, decimal and group separators, exponent.</summary>
    Public Class NumberEditor
        Inherits FarPoint.Win.Spread.CellType.CellEditor

        Public Overrides Function IsValidChar(ByVal c As Char) As Boolean
            Return Char.IsDigit(c) OrElse "+-.,eE".IndexOf(c) >= 0
        End Function
    End Class

    Public Class TextEditor
        Inherits FarPoint.Win.Spread.CellType.CellEditor
    End Class

End Module
