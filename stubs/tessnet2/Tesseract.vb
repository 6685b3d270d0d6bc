' Stand-in for tessnet2, Tesseract 2's Windows-only wrapper for .NET, which can't be had here. It holds
' only the members that OcrReader calls and hands the work on to the tesseract command (tsv output).
Imports System.Diagnostics
Imports System.IO

Public Class Word
    Public Text As String
    Public Left As Integer
    Public Top As Integer
    Public Right As Integer
    Public Bottom As Integer
    Public Confidence As Single
    Public LineIndex As Integer
End Class

Public Class Tesseract
    Implements IDisposable

    Private _language As String = "eng"

    ''' <summary>Keeps the language; the data path and numeric mode are left to tesseract's defaults.</summary>
    Public Function Init(ByVal dataPath As String, ByVal language As String, ByVal numericMode As Boolean) As Integer
        If Not String.IsNullOrEmpty(language) Then _language = language
        Return 0
    End Function

    ''' <summary>Recognizes the words in the image (the whole image when the rectangle is empty).</summary>
    Public Function DoOCR(ByVal image As Bitmap, ByVal area As Rectangle) As List(Of Word)
        Dim words As New List(Of Word)
        Dim imageFile As String = Path.GetTempFileName() & ".png"
        Try
            If area.IsEmpty Then
                image.Save(imageFile, Imaging.ImageFormat.Png)
            Else
                Using part As Bitmap = image.Clone(area, image.PixelFormat)
                    part.Save(imageFile, Imaging.ImageFormat.Png)
                End Using
            End If
            Dim info As New ProcessStartInfo("tesseract", """" & imageFile & """ stdout -l " & _language & " tsv") With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
            Dim lines As New List(Of String)
            Using p As Process = Process.Start(info)
                Dim errors = p.StandardError.ReadToEndAsync()
                lines.AddRange(p.StandardOutput.ReadToEnd().Split(ChrW(10)))
                p.WaitForExit()
                If p.ExitCode <> 0 Then Return words
            End Using
            ' Columns: level page block paragraph line word left top width height confidence text
            Dim lastLine As String = Nothing
            Dim lineIndex As Integer = -1
            For Each line As String In lines.Skip(1)
                Dim cells() As String = line.TrimEnd(ChrW(13)).Split(ChrW(9))
                If cells.Length < 12 OrElse cells(0) <> "5" OrElse cells(11).Trim() = "" Then Continue For
                Dim key As String = cells(2) & "." & cells(3) & "." & cells(4)
                If key <> lastLine Then lineIndex += 1 : lastLine = key
                words.Add(New Word With {.Text = cells(11), .Left = CInt(cells(6)) + area.X, .Top = CInt(cells(7)) + area.Y,
                          .Right = CInt(cells(6)) + CInt(cells(8)) + area.X, .Bottom = CInt(cells(7)) + CInt(cells(9)) + area.Y,
                          .Confidence = Single.Parse(cells(10), Globalization.CultureInfo.InvariantCulture), .LineIndex = lineIndex})
            Next
        Finally
            File.Delete(imageFile)
        End Try
        Return words
    End Function

    Public Shared Function LineCount(ByVal words As List(Of Word)) As Integer
        Return If(words.Count = 0, 0, words.Max(Function(w) w.LineIndex) + 1)
    End Function

    Public Shared Function GetLineText(ByVal words As List(Of Word), ByVal lineIndex As Integer) As String
        Return String.Join(" ", words.Where(Function(w) w.LineIndex = lineIndex).Select(Function(w) w.Text))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
