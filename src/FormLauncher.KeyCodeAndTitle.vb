' Declares a set of numeric key codes and a helper that puts a shortened title into a template
' string. An empty title falls back to a resource string, and a resource-defined substring is
' stripped from the title first.
Partial Module FormLauncher

    Public Enum KeyCode

        Code62 = 62
        Code80 = 80
        Code72 = 72
        Code73 = 73
        Code75 = 75

        Code137 = 137
        Code138 = 138
        Code144 = 144
        Code199 = 199
        Code305 = 305

        Code70 = 70
        Code71 = 71

        Code671 = 671

        Code1 = 1

    End Enum

    Public Function ReplaceTruncated(ByVal a As String, ByVal b As String, Optional ByVal d As Integer = 40) As String
        ReplaceTruncated = ""

        If b = "" Then
            b = StringTable.GetResourceString(281129)
        End If
        b = Replace(b, StringTable.GetResourceString(117101), "")

        ' With the default limit of 40, a 55-character title keeps its first 40 characters
        ' followed by the suffix resource string.
        If b.Length > d Then
            b = Left(b, d) + StringTable.GetResourceString(172899)
        End If
        ReplaceTruncated = Replace(a, StringTable.GetResourceString(271078), b)

    End Function

End Module
