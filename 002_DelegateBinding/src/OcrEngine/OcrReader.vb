Imports tessnet2
Imports System.Xml.Serialization
Imports System.Drawing
Imports System.ComponentModel


Namespace OcrEngine
    <LicenseProvider(GetType(PdfLicenseProvider))> _
    Friend Class OcrReader
        Public Sub New()
            ' Throws LicenseException unless PdfLicenseProvider grants a license, so no instance
            ' exists without one.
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


        Friend Shared Function RecognizeText(ByVal e As Image, ByVal o As String) As String
            Dim p As Integer : Dim q As String = ""
            Using r As New tessnet2.Tesseract
                r.Init(Nothing, o, False)
                Dim s As New List(Of Word)
                ' Throws InvalidCastException if the image is not a Bitmap.
                s = r.DoOCR(CType(e, Bitmap), Rectangle.Empty)
                p = Tesseract.LineCount(s)
                Dim t As Integer
                For t = 0 To p - 1
                    ' Every line, the last included, is followed by ChrW(10420): two lines give two
                    ' separators, and no lines give an empty string.
                    q &= Tesseract.GetLineText(s, t) & ChrW(10420)
                Next

            End Using
            Return q
        End Function 'RecognizeText

    End Class
End Namespace
