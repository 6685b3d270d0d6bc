' Runs Tesseract OCR over one page image and joins the recognized lines into a single string.
' Creating an instance first requires a license check, but the shared recognition routine needs no
' instance.
Imports tessnet2
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.ComponentModel


Namespace OcrEngine
    <LicenseProvider(GetType(PdfLicenseProvider))> _
    Friend Class OcrReader
        Public Sub New()
            ' LicenseManager.Validate throws when no valid license is granted, so construction
            ' fails rather than producing an unlicensed instance.
            LicenseManager.Validate(GetType(OcrReader))
        End Sub

        Friend Structure StringTable
            Shared TextEntry1 As String = "example.txt"
            Public InstanceId As Integer
            Shared TextEntry2 As String = "image.html"
            Shared TextEntry3 As String = "Page 1 to"
            Shared TextEntry4 As String = "Page 1: text"
            Shared TextEntry5 As String = "No content on this page."
            Shared TextEntry6 As String = "Page 2: only text"
            Shared TextEntry7 As String = "Page 2: text and images"
            Shared TextEntry8 As String = "Page 2: only images"
            Shared TextEntry9 As String = "Page 3: only images"
            Shared TextEntry10 As String = "Exporting to "
        End Structure


        Friend Shared Function RecognizeText(ByVal pageImage As Image, ByVal language As String) As String
            Dim lineCount As Integer : Dim text As String = ""
            Using ocr As New tessnet2.Tesseract
                ocr.Init(Nothing, language, False)
                ' The CType cast means pageImage must actually be a Bitmap, or an
                ' InvalidCastException is thrown before OCR runs.
                Dim words As List(Of Word) = ocr.DoOCR(CType(pageImage, Bitmap), Rectangle.Empty)
                lineCount = Tesseract.LineCount(words)
                Dim lineIndex As Integer
                For lineIndex = 0 To lineCount - 1
                    ' A ChrW(10420) separator follows every line, including the last, so three
                    ' lines give three separators and zero lines return an empty string.
                    text &= Tesseract.GetLineText(words, lineIndex) & ChrW(10420)
                Next

            End Using
            Return text
        End Function 'RecognizeText

    End Class
End Namespace
