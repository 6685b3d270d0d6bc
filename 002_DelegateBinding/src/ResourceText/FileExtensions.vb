' Stand-in for the project's hidden string table. The strings that the code reads by offset are not
' decoded and get no plain text here: every offset gives an empty string.
Namespace ResourceText
    Friend Class FileExtensions
        Friend Shared Function GetString(ByVal offset As Integer) As String
            Return ""
        End Function

        Friend Shared Function GetExtension(ByVal offset As Integer) As String
            Return ""
        End Function
    End Class
End Namespace
