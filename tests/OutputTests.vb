''' <summary>Save, image, text, export, print and open from a URL, read back from what each wrote (issue 4).</summary>
Public Class OutputTests
    Implements IDisposable
    ''' <summary>
    ''' target is a unique temp path with no ending; each test appends its own. Dispose deletes
    ''' every temp file whose name starts with it, so extra files that share the prefix go too.
    ''' </summary>
    Private ReadOnly form As Demo.Form1 = OpenDemo()
    Private ReadOnly viewer As PDFView.PDFViewer = form.PdfViewer1
    Private ReadOnly target As String = Path.Combine(Path.GetTempPath(), "pdfviewer-test-" & Guid.NewGuid().ToString("N"))

    ''' <summary>
    ''' Each test starts with the sample already loaded.
    ''' </summary>
    Public Sub New()
        viewer.FileName = Sample
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
        For Each written As String In Directory.GetFiles(Path.GetTempPath(), Path.GetFileName(target) & "*")
            File.Delete(written)
        Next
    End Sub

    <Fact>
    Sub SaveWritesThePdf()
        Assert.Equal({"Save PDF File"}, Answer(Sub() viewer.tsbSave.PerformClick(), target & ".pdf"))
        Assert.Equal(File.ReadAllBytes(Sample), File.ReadAllBytes(target & ".pdf"))
    End Sub

    <Fact>
    Sub SaveImageWritesThePageAtImageDpi()
        ' The JPEG must be exactly as wide as a 612-point page at 150 dpi. That is 612 × 150 / 72
        ' = 1275 pixels, whatever the screen zoom.
        Dim titles As List(Of String) = Answer(Sub() viewer.tsbSaveImage.PerformClick(), target & ".jpg")
        Assert.Equal("Save Image File", titles(0))
        Using saved As Drawing.Image = Drawing.Image.FromFile(target & ".jpg")
            Assert.Equal(CInt(Math.Ceiling(612 * 150 / 72.0)), saved.Width)
        End Using
    End Sub

    <Fact>
    Sub CopyTextPutsThePageTextOnTheClipboard()
        ' One Next click shows page 2. The clipboard must then hold that page's text but not the
        ' text of page 3.
        viewer.tsbNP.PerformClick()
        viewer.tsbText.PerformClick()
        Dim text As String = Clipboard.GetText()
        Assert.Contains("Second page", text)
        Assert.DoesNotContain("Third page", text)
    End Sub

    <Fact>
    Sub ExportWritesThePages()
        ' The export is named with a .ps ending, and both later pages must appear in it as
        ' PostScript strings. This shows it covers more than the page on screen.
        Assert.Equal({"Export PDF File To"}, Answer(Sub() viewer.tsbExport.PerformClick(), target & ".ps"))
        Dim exported As String = File.ReadAllText(target & ".ps")
        Assert.Contains("(Second page)", exported)
        Assert.Contains("(Third page)", exported)
    End Sub

    <Fact>
    Sub PrintAllPrintsEveryPageOnTheDefaultPrinter()
        ' The queue's folder is listed before printing so that NextPrintedPdf can tell the new
        ' file from older ones. Answer accepts the single Print dialog.
        Dim before As String() = PrintedPdfs()
        Dim started As Boolean
        Assert.Equal({"Print"}, Answer(Sub() started = viewer.PrintAllPages()))
        Assert.True(started)
        Dim printed As String = NextPrintedPdf(before)
        Assert.NotNull(printed)
        ' The printed PDF must keep all 3 pages, and OCR of its second page must find that page's
        ' own text.
        Assert.Equal(3, viewer(printed))
        Assert.Contains("Second page", String.Join(" ", OcrEngine.OcrReader.RecognizeText(RenderPrinted(printed, 2), "eng")))
    End Sub

    <Fact>
    Sub PrintPagePrintsTheCurrentPage()
        ' Last Page shows page 3. The one-page print must therefore hold the third page's text.
        viewer.tsbLP.PerformClick()
        Dim before As String() = PrintedPdfs()
        Assert.True(viewer.PrintPage())
        Dim printed As String = NextPrintedPdf(before)
        Assert.NotNull(printed)
        Assert.Equal(1, viewer(printed))
        Assert.Contains("Third page", OcrEngine.OcrReader.RecognizeText(RenderPrinted(printed, 1), "eng"))
    End Sub

    ''' <summary>Renders a printed page through the stand-in engine, as the viewer does.</summary>
    Private Function RenderPrinted(ByVal printed As String, ByVal page As Integer) As Drawing.Image
        ' The printed file is loaded into a new PDFWrapper, and the chosen one-based page is
        ' rendered at 150 dpi for OCR.
        Dim pdfFile As New PDFLibNet.PDFWrapper
        pdfFile.LoadPDF(printed)
        Return PdfRendering.PdfRenderer.RenderPageImage(pdfFile, page, 150)
    End Function

    <Fact>
    Sub PrintingWithNoDocumentOpenReturnsFalse()
        ' A viewer with no document open must answer False to every print call and to
        ' SetDefPrinter.
        Dim empty As New PDFView.PDFViewer
        Assert.False(empty.PrintPDF())
        Assert.False(empty.PrintPage())
        Assert.False(empty.PrintAllPages())
        Assert.False(empty.SetDefPrinter("PDF"))
    End Sub

    <Fact>
    Sub UrlGoOpensTheDownloadAndAFailedDownloadSaysSo()
        ' A local listener on a random port from 20000 to 29999 serves the sample's bytes.
        ' BeginGetContext is called once, so it answers one request only.
        Using server As New Net.HttpListener
            Dim address As String = "http://127.0.0.1:" & New Random().Next(20000, 30000) & "/"
            server.Prefixes.Add(address)
            server.Start()
            server.BeginGetContext(Sub(result)
                                       Dim context As Net.HttpListenerContext = server.EndGetContext(result)
                                       Dim body As Byte() = File.ReadAllBytes(Sample)
                                       context.Response.OutputStream.Write(body, 0, body.Length)
                                       context.Response.Close()
                                   End Sub, Nothing)
            ' The click must fall inside the Using block, because the download needs the listener
            ' still running.
            viewer.tsbURL.Text = address & "file.pdf"
            viewer.tsbURLGo.PerformClick()
        End Using
        Assert.NotEqual(Sample, viewer.FileName)
        Assert.Equal(File.ReadAllBytes(Sample), File.ReadAllBytes(viewer.FileName))
        Assert.Equal(viewer.FileName, form.TextBox1.Text)

        ' downloaded starts as True, so a False can only come from DownloadFile. The port 9
        ' address must produce exactly one dialog.
        Dim downloaded As Boolean = True
        Assert.Single(Answer(Sub() downloaded = viewer.DownloadFile("http://127.0.0.1:9/none.pdf", target)))
        Assert.False(downloaded)
    End Sub
End Class
