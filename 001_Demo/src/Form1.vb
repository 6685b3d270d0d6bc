Imports System.IO

''' <summary>
''' The top panel holds the file-name box and the two buttons. The viewer is anchored on all sides
''' and fills the rest.
''' </summary>
Public Class Form1

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' FileMode.Open throws if the file or folder is missing, and nothing in this handler
        ' catches it.
        Dim stream As Stream = File.Open("C:\SamplePDFViewer\Demo\file.pdf", FileMode.Open, FileAccess.Read)
        PdfViewer1.FileStream = stream
        ' Reads FileName right after the stream is assigned. The PdfOpened handler below also
        ' writes this box.
        TextBox1.Text = PdfViewer1.FileName
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Hands the address to the shell, which opens it with the default handler for web links.
        System.Diagnostics.Process.Start("https://www.regnow.com/checkout/product/4459-63")
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' The viewer is disposed as soon as closing starts, so nothing may use PdfViewer1 after
        ' this event.
        PdfViewer1.Dispose()
    End Sub

    ''' <summary>
    ''' Runs after InitializeComponent, so every value set here replaces the designer's. Several
    ''' differ from it, such as the dialog captions, two tooltips and DeleteTempPDF.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        PdfViewer1.OpenHyperlinks = True       'open PDF hyperlinks 
        PdfViewer1.OpenLinks = True            'open PDF links
        PdfViewer1.ExpandBookmarks = False     'expand bookmarks
        PdfViewer1.ExactMatch = False          'search for exact match
        PdfViewer1.DefaultPDFprinter = False   'use default windows printer
        PdfViewer1.ImageDPI = 150              'image DPI for Save as Image option
        PdfViewer1.PrintDPI = 150              'print DPI
        PdfViewer1.SaveIcon = True             'display/hide save icon
        PdfViewer1.OpenIcon = True             'display/hide open icon
        PdfViewer1.PrintIcon = True            'display/hide print icon
        PdfViewer1.SaveImageIcon = True        'display/hide save as image icon
        PdfViewer1.CopyTextIcon = True         'display/hide copy text icon
        PdfViewer1.ZoomIcon = True             'display/hide zoom icons
        PdfViewer1.RotateIcon = True           'display/hide rotate icons
        PdfViewer1.TextSearchIcon = True       'display/hide search icon 
        PdfViewer1.ExportIcon = True           'display/hide export icon
        PdfViewer1.UrlIcon = True              'display/hide url icon

        PdfViewer1.OpenIconTooltip = "Open PDF File"             'Open PDF File icon tooltip 
        PdfViewer1.SaveIconTooltip = "Save PDF File"             'Save PDF File icon tooltip 
        PdfViewer1.PrintIconTooltip = "Print All"                'Print All icon tooltip 
        PdfViewer1.PrintPageIconTooltip = "Print Page"           'Print page icon tooltip 
        PdfViewer1.SaveImageIconTooltip = "Save PDF Page as Image File"  'Save as image icon tooltip
        PdfViewer1.CopyTextIconTooltip = "Copy PDF Page Text to Clipboard"
        PdfViewer1.FirstPageIconTooltip = "First Page"           'First Page icon tooltip 
        PdfViewer1.NextPageIconTooltip = "Next Page"             'Next Page icon tooltip 
        PdfViewer1.PreviousPageIconTooltip = "Previous Page"     'Previous Page icon tooltip 
        PdfViewer1.LastPageIconTooltip = "Last Page"             'Last Page icon tooltip 
        PdfViewer1.ZoomInIconTooltip = "Zoom In"                 'Zoom In icon tooltip 
        PdfViewer1.ZoomOutIconTooltip = "Zoom Out"               'Zoom Out icon tooltip 
        PdfViewer1.RotateCCIconTooltip = "Rotate Counter Clockwise" 'Rotate Counter Clockwise tooltip 
        PdfViewer1.RotateCIconTooltip = "Rotate Clockwise"       'Rotate Clockwise tooltip
        PdfViewer1.FindIconTooltip = "Find Text"                 'Find text icon tooltip
        PdfViewer1.FindNextIconTooltip = "Find Next"             'Find next icon tooltip
        PdfViewer1.ExportIconTooltip = "Export PDF to Another File Format" 'Export icon tooltip

        PdfViewer1.OpenFileWindowCaption = "Open PDF File"     'Open File dialog window caption
        PdfViewer1.SaveFileWindowCaption = "Save PDF File"     'Save PDF As dialog 
        PdfViewer1.SaveImageFileWindowCaption = "Save Image File" 'Save Image As dialog
        PdfViewer1.ExportWindowCaption = "Export PDF File To"  'Export PDF As dialog window caption

        PdfViewer1.FitToScreenText = "Fit to Screen"           'Fit to Screen text
        PdfViewer1.FitToWidthText = "Fit to Width"             'Fit to Width text
        PdfViewer1.GoToPageText = "Go to Page"                 'Go to Page text
        PdfViewer1.PageText = "Page"                           'Page text
        PdfViewer1.OfText = "of"                               'Of text
        ' True here overrides the designer's False.
        PdfViewer1.DeleteTempPDF = True                        'clean up PDF file/s temporarily opened by the converter

    End Sub

    Private Sub PdfViewer1_PdfOpened(ByVal pdfFile As String) Handles PdfViewer1.PdfOpened
        ' Every PdfOpened event overwrites the box, in addition to the direct write in
        ' Button2_Click.
        TextBox1.Text = pdfFile
    End Sub
End Class
