''' <summary>The demo's jobs, opening a PDF, the toolbar's set-up and the page count (issue 2).</summary>
Public Class DemoTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance of the class for each test, so every test gets its own demo
    ''' form. OpenDemo shows that form and pumps its messages once, and Dispose closes it again.
    ''' </summary>
    Private ReadOnly form As Demo.Form1 = OpenDemo()
    Private ReadOnly viewer As PDFView.PDFViewer = form.PdfViewer1

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ''' <summary>
    ''' The two arrays are compared position by position. Each expected tooltip must stay at the
    ''' same index as its button in the second array, or the test fails on a mere reordering.
    ''' </summary>
    <Fact>
    Sub StartShowsToolbarAsFormLoadSetsIt()
        Assert.True(form.Panel1.Visible)
        Assert.False(viewer.IsPDFloaded)
        Assert.Equal(
            {"Open PDF File", "Save PDF File", "Print All", "Print Page", "Save PDF Page as Image File", "Copy PDF Page Text to Clipboard",
             "First Page", "Next Page", "Previous Page", "Last Page", "Zoom In", "Zoom Out", "Rotate Counter Clockwise", "Rotate Clockwise",
             "Find Text", "Find Next", "Export PDF to Another File Format"},
            {viewer.tsbOpen, viewer.tsbSave, viewer.tsbPrint, viewer.tsbPrintPage, viewer.tsbSaveImage, viewer.tsbText, viewer.tsbFP, viewer.tsbNP,
             viewer.tsbPP, viewer.tsbLP, viewer.tsbZoomIn, viewer.tsbZoomOut, viewer.tsbRotateCC, viewer.tsbRotateC, viewer.tsbSearch,
             viewer.tsbSearchNext, viewer.tsbExport}.Select(Function(i) i.ToolTipText))
        Assert.Equal({"Fit to Screen", "Fit to Width", "Go to Page", "Page", "of"},
                     {viewer.tsbFitScreen.Text, viewer.tsbFitWidth.Text, viewer.tsbGoTo.Text, viewer.tslPage.Text, viewer.tslOf.Text})

        ' Ten flags are cleared, yet sixteen items must be hidden, so one flag can hide several
        ' items. Turning ZoomIcon back on must show both zoom buttons again.
        viewer.OpenIcon = False : viewer.SaveIcon = False : viewer.PrintIcon = False : viewer.SaveImageIcon = False
        viewer.CopyTextIcon = False : viewer.ZoomIcon = False : viewer.RotateIcon = False : viewer.TextSearchIcon = False
        viewer.ExportIcon = False : viewer.UrlIcon = False
        Dim flagged As ToolStripItem() = {viewer.tsbOpen, viewer.tsbSave, viewer.tsbPrint, viewer.tsbPrintPage, viewer.tsbSaveImage,
            viewer.tsbText, viewer.tsbZoomIn, viewer.tsbZoomOut, viewer.tsbRotateC, viewer.tsbRotateCC, viewer.tstbSearchText,
            viewer.tsbSearch, viewer.tsbSearchNext, viewer.tsbExport, viewer.tsbURL, viewer.tsbURLGo}
        ' The item's Name is passed as the failure message, so a failing run names the item that
        ' is still visible.
        Assert.All(flagged, Sub(item) Assert.False(item.Visible, item.Name))
        viewer.ZoomIcon = True
        Assert.True(viewer.tsbZoomIn.Visible AndAlso viewer.tsbZoomOut.Visible)
    End Sub

    <Fact>
    Sub OpenButtonShowsFirstPageAndRaisesPdfOpened()
        ' This is a real mouse click 5 pixels inside the Open button, so the button's own handler
        ' opens the file dialog. Answer types Sample into that dialog and returns the one title it
        ' saw.
        Dim button As Drawing.Rectangle = viewer.tsbOpen.Bounds
        Assert.Equal({"Open PDF File"}, Answer(Sub() ClickAt(viewer.tsMain, button.X + 5, button.Y + 5), Sample))
        Assert.True(viewer.IsPDFloaded)
        Assert.Equal(Sample, viewer.FileName)
        Assert.Equal(Sample, form.TextBox1.Text)
        ' The visible picture box carries its one-based page number as its Name. PageLabel joins
        ' the caption, the page box text and the second caption, so "of 3" shows the sample's page
        ' count.
        Assert.Equal("1", ShownPage(viewer).Name)
        Assert.NotNull(ShownPage(viewer).Image)
        Assert.Equal("Page [1] of 3", PageLabel(viewer))
    End Sub

    <Fact>
    Sub StreamButtonOpensTheSampleFromATempFile()
        ' The assertions require the viewer to end up on a different path that holds the same
        ' bytes as this fixed copy. So Button2 must open the PDF through a temporary file, not in
        ' place.
        Directory.CreateDirectory("C:/SamplePDFViewer/Demo")
        File.Copy(Sample, "C:\SamplePDFViewer\Demo\file.pdf", True)
        form.Button2.PerformClick()
        Assert.True(viewer.IsPDFloaded)
        Assert.Equal(viewer.FileName, form.TextBox1.Text)
        Assert.NotEqual(Sample, viewer.FileName)
        Assert.Equal(File.ReadAllBytes(Sample), File.ReadAllBytes(viewer.FileName))
    End Sub

    <Fact>
    Sub TempPdfIsDeletedWhenAnotherOpensAndOnClose()
        ' Each FileStream assignment opens the PDF through a new temporary file, named by
        ' FileName. The second assignment must delete the first temp file, and closing the form,
        ' which disposes the viewer, must delete the second.
        viewer.FileStream = File.OpenRead(Sample)
        Dim firstTemp As String = viewer.FileName
        viewer.FileStream = File.OpenRead(Sample)
        Dim secondTemp As String = viewer.FileName
        Assert.False(File.Exists(firstTemp))
        Assert.True(File.Exists(secondTemp))
        form.Close()
        Assert.True(viewer.IsDisposed)
        Assert.False(File.Exists(secondTemp))
    End Sub

    <Fact>
    Sub PageCountReadsTheNamedFile()
        ' Here the viewer's default member takes a file name and returns that file's page count, 3
        ' for the sample.
        Assert.Equal(3, viewer(Sample))
    End Sub
End Class
