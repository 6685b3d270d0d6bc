Namespace PdfInfo
    Friend Class PdfPageReader
        ''' <summary>
        ''' The number of pages of the named file, opened with the given password; 0 when it can't be read.
        ''' </summary>
        Friend Shared Function GetPageCount(ByVal FileName As String, ByVal Password As String) As Int32
            Using pdfFile As New PDFLibNet.PDFWrapper
                If Not pdfFile.LoadPDF(FileName, Password) Then Return 0
                Return pdfFile.PageCount
            End Using
        End Function
    End Class
End Namespace
