Imports System.Text

''' <summary>Stores free text of saved panels as Base64 of its UTF-8 bytes, so line breaks and any character survive.</summary>
Module TextCodec

    Public Function Encode(ByVal text As String) As String
        Return Convert.ToBase64String(Encoding.UTF8.GetBytes(If(text, "")))
    End Function

    ''' <summary>The text Encode stored; text that is not Base64 comes back unchanged.</summary>
    Public Function Decode(ByVal text As String) As String
        Try
            Return Encoding.UTF8.GetString(Convert.FromBase64String(If(text, "")))
        Catch ex As FormatException
            Return text
        End Try
    End Function

End Module
