' Stand-in for PDFLibNet, xpdf's Windows-only wrapper for .NET, which can't be had here. It holds only
' the members that the viewer calls and hands the work on to poppler-utils: pdftoppm renders,
' pdftops, pdftotext and pdftohtml export, and "pdftohtml -xml" gives page sizes, text, links and
' the outline in one pass.
Imports System.Diagnostics
Imports System.IO
Imports System.Xml

Public Class PDFWrapper
    Implements IDisposable

    Private _file As String
    Private _password As String = ""
    Private _pageSizes As New List(Of SizeF)
    Private _pageTexts As New List(Of String)
    Private _pageLinks As New List(Of List(Of PageLink))
    Private _outline As New OutlineItemCollection(Of OutlineItem)
    Private _rendered As Bitmap

    Public Property CurrentPage As Integer = 1
    Public Property CurrentX As Integer
    Public Property CurrentY As Integer
    Public Property RenderDPI As Double = 72
    Public Property ClientBounds As Rectangle

    ''' <summary>Reads the document's pages, text, links and outline; False when it can't be read.</summary>
    Public Function LoadPDF(ByVal fileName As String, Optional ByVal userPassword As String = "") As Boolean
        _file = fileName : _password = If(userPassword, "")
        _pageSizes.Clear() : _pageTexts.Clear() : _pageLinks.Clear() : _outline.Clear()
        Dim xml As New XmlDocument()
        Try
            xml.LoadXml(Run("pdftohtml", "-xml -i -stdout -zoom 1 -q" & PasswordArg() & " " & Quote(fileName)))
        Catch
            Return False
        End Try
        For Each page As XmlElement In xml.SelectNodes("/pdf2xml/page")
            _pageSizes.Add(New SizeF(Single.Parse(page.GetAttribute("width")), Single.Parse(page.GetAttribute("height"))))
            Dim text As New Text.StringBuilder
            Dim links As New List(Of PageLink)
            For Each box As XmlElement In page.SelectNodes("text")
                text.AppendLine(box.InnerText)
                For Each anchor As XmlElement In box.SelectNodes(".//a")
                    links.Add(New PageLink(New RectangleF(Single.Parse(box.GetAttribute("left")), Single.Parse(box.GetAttribute("top")),
                                                          Single.Parse(box.GetAttribute("width")), Single.Parse(box.GetAttribute("height"))),
                                           anchor.GetAttribute("href")))
                Next
            Next
            _pageTexts.Add(text.ToString())
            _pageLinks.Add(links)
        Next
        Dim outline As XmlElement = xml.SelectSingleNode("/pdf2xml/outline")
        If outline IsNot Nothing Then ReadOutline(outline, _outline)
        Return _pageSizes.Count > 0
    End Function

    Private Shared Sub ReadOutline(ByVal list As XmlElement, ByVal items As OutlineItemCollection(Of OutlineItem))
        For Each node As XmlElement In list.ChildNodes.OfType(Of XmlElement)()
            If node.Name = "item" Then
                Dim page As Integer = 0
                Integer.TryParse(node.GetAttribute("page"), page)
                items.Add(New OutlineItem(node.InnerText, page))
            ElseIf node.Name = "outline" AndAlso items.Count > 0 Then
                ReadOutline(node, items(items.Count - 1).Childrens)
            End If
        Next
    End Sub

    Public ReadOnly Property PageCount As Integer
        Get
            Return _pageSizes.Count
        End Get
    End Property

    ''' <summary>Width of the current page in pixels at RenderDPI.</summary>
    Public ReadOnly Property PageWidth As Integer
        Get
            Return CInt(Math.Ceiling(_pageSizes(CurrentPage - 1).Width * RenderDPI / 72))
        End Get
    End Property

    ''' <summary>Height of the current page in pixels at RenderDPI.</summary>
    Public ReadOnly Property PageHeight As Integer
        Get
            Return CInt(Math.Ceiling(_pageSizes(CurrentPage - 1).Height * RenderDPI / 72))
        End Get
    End Property

    Public ReadOnly Property Outline As OutlineItemCollection(Of OutlineItem)
        Get
            Return _outline
        End Get
    End Property

    ''' <summary>The text of a page (one-based), one line a text box.</summary>
    Public Function PageText(ByVal page As Integer) As String
        Return _pageTexts(page - 1)
    End Function

    ''' <summary>The link areas of a page (one-based), in points from the page's top-left corner.</summary>
    Public Function PageLinks(ByVal page As Integer) As List(Of PageLink)
        Return _pageLinks(page - 1)
    End Function

    ''' <summary>Renders the current page at RenderDPI; DrawPageHDC then draws it. The window is not used.</summary>
    Public Sub RenderPage(ByVal hwnd As IntPtr)
        Dim args As String = String.Format("-f {0} -l {0} -r {1} -png -singlefile{2} {3}", CurrentPage, RenderDPI.ToString(Globalization.CultureInfo.InvariantCulture), PasswordArg(), Quote(_file))
        Using output As New MemoryStream(RunBytes("pdftoppm", args))
            Using png As New Bitmap(output)
                If _rendered IsNot Nothing Then _rendered.Dispose()
                _rendered = New Bitmap(png)
            End Using
        End Using
    End Sub

    Public Sub DrawPageHDC(ByVal hdc As IntPtr)
        Using g As Graphics = Graphics.FromHdc(hdc)
            g.Clear(Color.White)
            If _rendered IsNot Nothing Then g.DrawImage(_rendered, -CurrentX, -CurrentY, _rendered.Width, _rendered.Height)
        End Using
    End Sub

    ''' <summary>Writes the pages as PostScript.</summary>
    Public Function PrintToFile(ByVal fileName As String, ByVal fromPage As Integer, ByVal toPage As Integer) As Integer
        Run("pdftops", String.Format("-f {0} -l {1}{2} {3} {4}", fromPage, toPage, PasswordArg(), Quote(_file), Quote(fileName)))
        Return 0
    End Function

    ''' <summary>Writes every page as a JPEG: the file name less its ending, then -1.jpg, -2.jpg, and so on.</summary>
    Public Function ExportJpg(ByVal fileName As String, ByVal quality As Integer) As Integer
        Dim root As String = Path.Combine(Path.GetDirectoryName(Path.GetFullPath(fileName)), Path.GetFileNameWithoutExtension(fileName))
        Run("pdftoppm", String.Format("-jpeg -jpegopt quality={0}{1} {2} {3}", quality, PasswordArg(), Quote(_file), Quote(root)))
        Return 0
    End Function

    Public Function ExportText(ByVal fileName As String, ByVal fromPage As Integer, ByVal toPage As Integer, ByVal physicalLayout As Boolean, ByVal rawOrder As Boolean) As Integer
        Dim args As String = String.Format("-f {0} -l {1}{2}{3}{4}", fromPage, toPage, If(physicalLayout, " -layout", ""), If(rawOrder, " -raw", ""), PasswordArg())
        Run("pdftotext", args & " " & Quote(_file) & " " & Quote(fileName))
        Return 0
    End Function

    Public Function ExportHtml(ByVal fileName As String, ByVal fromPage As Integer, ByVal toPage As Integer, ByVal noFrames As Boolean, ByVal complexLayout As Boolean, ByVal ignoreImages As Boolean) As Integer
        Dim args As String = String.Format("-f {0} -l {1} -q{2}{3}{4}{5}", fromPage, toPage, If(noFrames, " -noframes", ""), If(complexLayout, " -c", ""), If(ignoreImages, " -i", ""), PasswordArg())
        Run("pdftohtml", args & " " & Quote(_file) & " " & Quote(fileName))
        Return 0
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If _rendered IsNot Nothing Then _rendered.Dispose()
        _rendered = Nothing
    End Sub

    Private Function PasswordArg() As String
        Return If(_password = "", "", " -upw " & Quote(_password))
    End Function

    Private Shared Function Quote(ByVal value As String) As String
        Return """" & value.Replace("\", "\\").Replace("""", "\""") & """"
    End Function

    Private Shared Function Run(ByVal tool As String, ByVal args As String) As String
        Return Text.Encoding.UTF8.GetString(RunBytes(tool, args))
    End Function

    ''' <summary>Runs a poppler tool and returns what it wrote to standard output; throws when it fails.</summary>
    Private Shared Function RunBytes(ByVal tool As String, ByVal args As String) As Byte()
        Dim info As New ProcessStartInfo(tool, args) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True}
        Using p As Process = Process.Start(info)
            Dim errors = p.StandardError.ReadToEndAsync()
            Dim output As New MemoryStream()
            p.StandardOutput.BaseStream.CopyTo(output)
            p.WaitForExit()
            If p.ExitCode <> 0 Then Throw New IOException(tool & ": " & errors.Result.Trim())
            Return output.ToArray()
        End Using
    End Function
End Class

''' <summary>A link area; Page is set for a link inside the document, Uri for any other.</summary>
Public Class PageLink
    Public ReadOnly Bounds As RectangleF
    Public ReadOnly Page As Integer
    Public ReadOnly Uri As String

    Public Sub New(ByVal area As RectangleF, ByVal href As String)
        Bounds = area
        Dim hash As Integer = href.LastIndexOf("#"c)
        If href.Contains(":") OrElse hash < 0 OrElse Not Integer.TryParse(href.Substring(hash + 1), Page) Then Uri = href
    End Sub
End Class

Public Class OutlineItem
    Public ReadOnly Title As String
    ''' <summary>The page (one-based) that the entry points at.</summary>
    Public ReadOnly Page As Integer
    Public ReadOnly Childrens As New OutlineItemCollection(Of OutlineItem)

    Public Sub New(ByVal itemTitle As String, ByVal destinationPage As Integer)
        Title = itemTitle : Page = destinationPage
    End Sub

    Public ReadOnly Property KidsCount As Integer
        Get
            Return Childrens.Count
        End Get
    End Property
End Class

Public Class OutlineItemCollection(Of T)
    Inherits List(Of T)
End Class
