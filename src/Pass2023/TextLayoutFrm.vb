Namespace Global.Pass2023
    ''' <summary>The text line dialog for one line (LineNumber) or a whole group
    ''' (GroupNumber when ChangeEntireGroup) of a legend or title block.</summary>
    Class TextLayoutFrm
        Inherits TextFormatFrm

        Public CallingGroup As Integer
        Public ChangeEntireGroup As Boolean
        Public GroupNumber As Integer
        Public LineNumber As Integer

        Public Property UserCancelled As Boolean
            Get
                Return Cancelled
            End Get
            Set(value As Boolean)
                Cancelled = value
            End Set
        End Property
    End Class
End Namespace
