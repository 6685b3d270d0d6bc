' Carries one export request's settings from the code that raises an export event to its handler:
' the target file path, whether every page is exported, and which content kinds (text, images,
' links, styles) to include, all set by the constructor.
Namespace ExportEvents

Friend Class ExportOptionsEventArgs
    Inherits EventArgs

    Friend FilePath As String
    Friend ExportAllPages As Boolean
    Friend IncludeText As Boolean
    Friend IncludeImages As Boolean
    Friend IncludeLinks As Boolean
    Friend IncludeStyles As Boolean

    ''' <summary>
    ''' Initialize EventArg
    ''' </summary>
    Friend Sub New(ByVal strFilePath As String, ByVal blnExportAllPages As Boolean, ByVal blnIncludeText As Boolean, ByVal blnIncludeImages As Boolean, ByVal blnIncludeLinks As Boolean, ByVal blnIncludeStyles As Boolean)
        'Initialize object
        FilePath = strFilePath : ExportAllPages = blnExportAllPages : IncludeText = blnIncludeText : IncludeImages = blnIncludeImages : IncludeLinks = blnIncludeLinks : IncludeStyles = blnIncludeStyles
    End Sub

End Class
End Namespace
