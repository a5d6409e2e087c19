Module ConfigValues

    ''' <summary>
    ''' The user's number and date formats and list separator, read at start.
    ''' </summary>
    Public NumberInfo As Globalization.NumberFormatInfo
    Public DateInfo As Globalization.DateTimeFormatInfo
    Public ListSepLocal As String

    ''' <summary>
    ''' The separator between the values of a list: the user's list separator.
    ''' </summary>
    Public ReadOnly Property Separator As String
        Get
            Return ListSepLocal
        End Get
    End Property

    Public Enum CompareMode
        Numeric
        Alphanumeric
        Exact
    End Enum

    Public Enum CellKind
        Numeric
        Text2
    End Enum

    Public Enum WorkbookFormat
        Xls
        Xlsx
    End Enum

    ''' <summary>
    ''' The hold limits of an axis: each is active (-1) or not (0).
    ''' </summary>
    Public Structure GetValueSelectType
        Public minactive As Integer
        Public minimum As Double
        Public maxactive As Integer
        Public maximum As Double
    End Structure

    ''' <summary>
    ''' A reference to a data-sheet variable: its column (VarNo), the row read, how the value is
    ''' shaped (InternalType 0 as read, 2 as text), its data type, the user's missing codes
    ''' (Missing(1..NumMissing)), whether the last read was missing, the limits a value must keep
    ''' (gvs), a constant added to it and the format it is shown in (with formatflag).
    ''' </summary>
    <Serializable()>
    Public Structure ValueType
        Implements ICloneable
        Public VarNo As Integer
        Public Row As Integer
        Public InternalType As Integer
        Public DataType As CompareMode
        Public IsMissing As Boolean
        Public NumMissing As Integer
        Public Missing() As String
        Public gvs As GetValueSelectType
        Public addconstant As Double
        Public formatflag As Boolean
        Public Format_Str As String

        Public Function Clone() As Object Implements ICloneable.Clone
            Dim copy As ValueType = Me
            If Missing IsNot Nothing Then copy.Missing = CType(Missing.Clone, String())
            Return copy
        End Function
    End Structure

End Module
