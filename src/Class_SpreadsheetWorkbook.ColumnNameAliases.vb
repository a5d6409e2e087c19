''' <summary>
''' The other names under which callers read a sheet's column count and its 1-based column names.
''' </summary>
Partial Friend NotInheritable Class SheetData
    Friend ReadOnly Property ColumnCount As Integer
        Get
            Return LastColumn
        End Get
    End Property

    Friend ReadOnly Property MaxCols As Integer
        Get
            Return LastColumn
        End Get
    End Property

    Friend ReadOnly Property ColNames As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property VariableNames As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property VarNames As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property Names As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property VName As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property Var As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property ColumnLabel As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property VN As String()
        Get
            Return ColumnNames
        End Get
    End Property

    Friend ReadOnly Property VecDictionary As String()
        Get
            Return ColumnNames
        End Get
    End Property
End Class
