' Stand-in for the program's hidden string pool. The hidden strings (SQL texts, column and file
' names, the service address) are not part of this source, so every id gives an empty string.
Namespace Global.Resources

    Public Class StringPool

        Public Shared Function GetString(id As Integer) As String
            Return ""
        End Function

    End Class

End Namespace
