' Hosts a PDF viewer control. A document arrives from a path, a stream or a downloaded URL, and
' each route ends in LoadDocument, which loads it into a PDFLibNet wrapper, builds one hidden
' PictureBox per page and shows page 1. Navigation, zoom, rotation, search, bookmarks and link
' clicks all end in ShowPage, which renders only the current page at _viewDpi and _rotation and
' frees the images of the other pages. Printing, image saving and text extraction render pages
' again through ExportAsImage at their own resolutions, without the view's rotation. CloseDocument
' must run before every load, because page boxes are keyed by page number and the dictionary
' rejects duplicate keys.
Option Explicit On
Imports System.Net
Imports System.Text.RegularExpressions
Imports System.Drawing.Imaging
Imports System.Security.Permissions

Namespace PDFView
Partial Public Class PDFViewer
    Inherits UserControl

#Region "Member Variables"
    ''' <summary>
    ''' One-based page that the next PrintPageRange call draws; PrintAllPages sets it from the
    ''' dialog before printing.
    ''' </summary>
    Private _printPage As Int32
    ''' <summary>
    ''' Last page of the print range, inclusive; PrintPageRange stops asking for pages once it has
    ''' drawn this one.
    ''' </summary>
    Private _printToPage As Int32
    ''' <summary>
    ''' Path of the open document, set only after a successful load; CloseDocument does not clear
    ''' it. For streams and URLs it is the temp copy's path.
    ''' </summary>
    Private _documentPath As String = ""
    ''' <summary>
    ''' Guards ShowPage, FindText, PrintPage and PrintAllPages; CloseDocument sets it False before
    ''' tearing anything down.
    ''' </summary>
    Private _isDocumentLoaded As Boolean
    Private _deleteTempPdf As Boolean
    ''' <summary>
    ''' Taken from the wrapper on each load; upper bound for ShowPage, the search loop and the print
    ''' dialog range.
    ''' </summary>
    Private _pageCount As Int32
    ''' <summary>
    ''' One-based page shown now; only ShowPage changes it, and only for a page it accepts.
    ''' </summary>
    Private _currentPage As Int32
    Private _printDpi As Int32
    Private _imageDpi As Int32
    Private _saveImageIcon As Boolean
    Private _copyTextTooltip As String
    Private _firstPageTooltip As String
    Private _nextPageTooltip As String
    Private _previousPageTooltip As String
    Private _lastPageTooltip As String
    Private _zoomIcon As Boolean
    Private _zoomOutTooltip As String
    Private _zoomInTooltip As String
    Private _rotateIcon As Boolean
    Private _rotateCCTooltip As String
    Private _rotateCTooltip As String
    Private _textSearchIcon As Boolean
    Private _findTooltip As String
    Private _findNextTooltip As String
    Private _exportVisible As Boolean
    Private _urlIcon As Boolean
    Private _exportTooltip As String
    Private _saveFileCaption As String
    Private _saveImageFileCaption As String
    Private _openFileCaption As String
    Private _exportCaption As String
    Private _fitToScreenText As String
    Private _fitToWidthText As String
    Private _goToPageText As String
    Private _pageText As String
    Private _ofText As String
    ''' <summary>
    ''' Owned by the control: created in LoadDocument, disposed in CloseDocument, and Nothing
    ''' whenever no document is open.
    ''' </summary>
    Private _pdfWrapper As PDFLibNet.PDFWrapper
    Private _openIcon As Boolean
    Private _saveIcon As Boolean
    Private _printIcon As Boolean
    Private _copyTextIcon As Boolean
    Private _openIconTooltip As String
    Private _saveIconTooltip As String
    Private _printIconTooltip As String
    Private _printPageIconTooltip As String
    Private _saveImageIconTooltip As String
    Private _allowBookmarks As Boolean
    Private _expandBookmarks As Boolean
    Private _exactMatch As Boolean
    Private _openLinks As Boolean
    Private _openHyperlinks As Boolean
    Private _defaultPdfPrinter As Boolean
    ''' <summary>
    ''' Last stream assigned, kept only so the getter can return it; the viewer reads from the temp
    ''' copy instead.
    ''' </summary>
    Private _fileStream As System.IO.Stream
    ''' <summary>
    ''' Set only for temp files that loaded successfully; CloseDocument deletes this file when
    ''' DeleteTempPDF is True, then clears the path either way.
    ''' </summary>
    Private _tempPdfPath As String = ""
    ''' <summary>
    ''' Zoom is held as a render resolution. It starts at 96, and neither LoadDocument nor
    ''' CloseDocument resets it, so a new document opens at the last zoom.
    ''' </summary>
    Private _viewDpi As Int32 = 96
    ''' <summary>
    ''' Always 0, 90, 180 or 270, because both rotate handlers reduce it Mod 360; dividing by 90
    ''' gives RotateFlipType values 0 to 3.
    ''' </summary>
    Private _rotation As Int32
    ''' <summary>
    ''' Page of the last search hit, with _matchIndex as its character offset in that page's text; 0
    ''' means no hit since the document was loaded.
    ''' </summary>
    Private _matchPage As Int32
    Private _matchIndex As Int32
    ''' <summary>
    ''' One PictureBox a page of the open document, keyed by the page number as a string.
    ''' </summary>
    Private theCtlsCollection As New Dictionary(Of String, PictureBox)

    ''' <summary>
    ''' Raised with the file's path each time a document is opened.
    ''' </summary>
    Public Event PdfOpened(ByVal pdfFile As String)

#End Region

#Region "Windows Captions"

    ''' <summary>
    ''' Like every caption and tooltip setter in this region, the text is trimmed before it is
    ''' stored, so setting Nothing fails at Trim.
    ''' </summary>
    Public Property CopyTextIconTooltip As String
        Get
            Return _copyTextTooltip
        End Get
        Set(ByVal value As String)
            _copyTextTooltip = value.Trim
            tsbText.ToolTipText = _copyTextTooltip
        End Set
    End Property
    ''' <summary>
    ''' Visibility setters store the flag and set the toolbar item's Visible directly; the getter
    ''' returns the stored flag, not the item's state.
    ''' </summary>
    Public Property OpenIcon As Boolean
        Get
            Return _openIcon
        End Get
        Set(ByVal value As Boolean)
            _openIcon = value
            tsbOpen.Visible = _openIcon
        End Set
    End Property
    Public Property OpenIconTooltip As String
        Get
            Return _openIconTooltip
        End Get
        Set(ByVal value As String)
            _openIconTooltip = value.Trim
            tsbOpen.ToolTipText = _openIconTooltip
        End Set
    End Property
    Public Property SaveIcon As Boolean
        Get
            Return _saveIcon
        End Get
        Set(ByVal value As Boolean)
            _saveIcon = value
            tsbSave.Visible = _saveIcon
        End Set
    End Property
    Public Property SaveIconTooltip As String
        Get
            Return _saveIconTooltip
        End Get
        Set(ByVal value As String)
            _saveIconTooltip = value.Trim
            tsbSave.ToolTipText = _saveIconTooltip
        End Set
    End Property
    ''' <summary>
    ''' One flag shows or hides both print buttons together.
    ''' </summary>
    Public Property PrintIcon As Boolean
        Get
            Return _printIcon
        End Get
        Set(ByVal value As Boolean)
            _printIcon = value
            tsbPrint.Visible = _printIcon
            tsbPrintPage.Visible = _printIcon
        End Set
    End Property
    Public Property PrintIconTooltip As String
        Get
            Return _printIconTooltip
        End Get
        Set(ByVal value As String)
            _printIconTooltip = value.Trim
            tsbPrint.ToolTipText = _printIconTooltip
        End Set
    End Property
    Public Property PrintPageIconTooltip As String
        Get
            Return _printPageIconTooltip
        End Get
        Set(ByVal value As String)
            _printPageIconTooltip = value.Trim
            tsbPrintPage.ToolTipText = _printPageIconTooltip
        End Set
    End Property
    Public Property SaveImageIconTooltip As String
        Get
            Return _saveImageIconTooltip
        End Get
        Set(ByVal value As String)
            _saveImageIconTooltip = value.Trim
            tsbSaveImage.ToolTipText = _saveImageIconTooltip
        End Set
    End Property
    Public Property CopyTextIcon As Boolean
        Get
            Return _copyTextIcon
        End Get
        Set(ByVal value As Boolean)
            _copyTextIcon = value
            tsbText.Visible = _copyTextIcon
        End Set
    End Property
    Public Property FirstPageIconTooltip As String
        Get
            Return _firstPageTooltip
        End Get
        Set(ByVal value As String)
            _firstPageTooltip = value.Trim
            tsbFP.ToolTipText = _firstPageTooltip
        End Set
    End Property
    Public Property NextPageIconTooltip As String
        Get
            Return _nextPageTooltip
        End Get
        Set(ByVal value As String)
            _nextPageTooltip = value.Trim
            tsbNP.ToolTipText = _nextPageTooltip
        End Set
    End Property
    Public Property PreviousPageIconTooltip As String
        Get
            Return _previousPageTooltip
        End Get
        Set(ByVal value As String)
            _previousPageTooltip = value.Trim
            tsbPP.ToolTipText = _previousPageTooltip
        End Set
    End Property
    Public Property LastPageIconTooltip As String
        Get
            Return _lastPageTooltip
        End Get
        Set(ByVal value As String)
            _lastPageTooltip = value.Trim
            tsbLP.ToolTipText = _lastPageTooltip
        End Set
    End Property
    ''' <summary>
    ''' One flag drives both zoom buttons.
    ''' </summary>
    Public Property ZoomIcon As Boolean
        Get
            Return _zoomIcon
        End Get
        Set(ByVal value As Boolean)
            _zoomIcon = value
            tsbZoomOut.Visible = _zoomIcon
            tsbZoomIn.Visible = _zoomIcon
        End Set
    End Property
    Public Property ZoomOutIconTooltip As String
        Get
            Return _zoomOutTooltip
        End Get
        Set(ByVal value As String)
            _zoomOutTooltip = value.Trim
            tsbZoomOut.ToolTipText = _zoomOutTooltip
        End Set
    End Property
    Public Property ZoomInIconTooltip As String
        Get
            Return _zoomInTooltip
        End Get
        Set(ByVal value As String)
            _zoomInTooltip = value.Trim
            tsbZoomIn.ToolTipText = _zoomInTooltip
        End Set
    End Property
    ''' <summary>
    ''' One flag drives both rotate buttons.
    ''' </summary>
    Public Property RotateIcon As Boolean
        Get
            Return _rotateIcon
        End Get
        Set(ByVal value As Boolean)
            _rotateIcon = value
            tsbRotateC.Visible = _rotateIcon
            tsbRotateCC.Visible = _rotateIcon
        End Set
    End Property
    Public Property RotateCCIconTooltip As String
        Get
            Return _rotateCCTooltip
        End Get
        Set(ByVal value As String)
            _rotateCCTooltip = value.Trim
            tsbRotateCC.ToolTipText = _rotateCCTooltip
        End Set
    End Property
    Public Property RotateCIconTooltip As String
        Get
            Return _rotateCTooltip
        End Get
        Set(ByVal value As String)
            _rotateCTooltip = value.Trim
            tsbRotateC.ToolTipText = _rotateCTooltip
        End Set
    End Property
    ''' <summary>
    ''' One flag drives the search text box and both search buttons.
    ''' </summary>
    Public Property TextSearchIcon As Boolean
        Get
            Return _textSearchIcon
        End Get
        Set(ByVal value As Boolean)
            _textSearchIcon = value
            tstbSearchText.Visible = _textSearchIcon
            tsbSearch.Visible = _textSearchIcon
            tsbSearchNext.Visible = _textSearchIcon
        End Set
    End Property
    Public Property FindIconTooltip As String
        Get
            Return _findTooltip
        End Get
        Set(ByVal value As String)
            _findTooltip = value.Trim
            tsbSearch.ToolTipText = _findTooltip
        End Set
    End Property
    Public Property FindNextIconTooltip As String
        Get
            Return _findNextTooltip
        End Get
        Set(ByVal value As String)
            _findNextTooltip = value.Trim
            tsbSearchNext.ToolTipText = _findNextTooltip
        End Set
    End Property
    Public Property ExportIcon As Boolean
        Get
            Return _exportVisible
        End Get
        Set(ByVal value As Boolean)
            _exportVisible = value
            tsbExport.Visible = _exportVisible
        End Set
    End Property
    Public Property ExportIconTooltip As String
        Get
            Return _exportTooltip
        End Get
        Set(ByVal value As String)
            _exportTooltip = value.Trim
            tsbExport.ToolTipText = _exportTooltip
        End Set
    End Property
    ''' <summary>
    ''' Only stored; tsbSave_Click reads it as the save dialog's title.
    ''' </summary>
    Public Property SaveFileWindowCaption As String
        Get
            Return _saveFileCaption
        End Get
        Set(ByVal value As String)
            _saveFileCaption = value.Trim
        End Set
    End Property
    Public Property SaveImageIcon As Boolean
        Get
            Return _saveImageIcon
        End Get
        Set(ByVal value As Boolean)
            _saveImageIcon = value
            tsbSaveImage.Visible = _saveImageIcon
        End Set
    End Property
    ''' <summary>
    ''' Only stored; tsbSaveImage_Click reads it as the dialog title.
    ''' </summary>
    Public Property SaveImageFileWindowCaption As String
        Get
            Return _saveImageFileCaption
        End Get
        Set(ByVal value As String)
            _saveImageFileCaption = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Only stored; SelectFile reads it as the open dialog's title.
    ''' </summary>
    Public Property OpenFileWindowCaption As String
        Get
            Return _openFileCaption
        End Get
        Set(ByVal value As String)
            _openFileCaption = value.Trim
        End Set
    End Property
    ''' <summary>
    ''' Only stored; tsbExport_Click reads it as the dialog title.
    ''' </summary>
    Public Property ExportWindowCaption As String
        Get
            Return _exportCaption
        End Get
        Set(ByVal value As String)
            _exportCaption = value.Trim
        End Set
    End Property
    Public Property FitToScreenText As String
        Get
            Return _fitToScreenText
        End Get
        Set(ByVal value As String)
            _fitToScreenText = value.Trim
            tsbFitScreen.Text = _fitToScreenText
        End Set
    End Property
    Public Property FitToWidthText As String
        Get
            Return _fitToWidthText
        End Get
        Set(ByVal value As String)
            _fitToWidthText = value.Trim
            tsbFitWidth.Text = _fitToWidthText
        End Set
    End Property
    Public Property GoToPageText As String
        Get
            Return _goToPageText
        End Get
        Set(ByVal value As String)
            _goToPageText = value.Trim
            tsbGoTo.Text = _goToPageText
        End Set
    End Property
    Public Property PageText As String
        Get
            Return _pageText
        End Get
        Set(ByVal value As String)
            _pageText = value.Trim
            tslPage.Text = _pageText
        End Set
    End Property
    ''' <summary>
    ''' The label is rebuilt through PageOfText, so the page count stays after the word; with "of"
    ''' and a 12-page document it shows "of 12".
    ''' </summary>
    Public Property OfText As String
        Get
            Return _ofText
        End Get
        Set(ByVal value As String)
            _ofText = value.Trim
            tslOf.Text = PageOfText()
        End Set
    End Property
    ''' <summary>
    ''' One flag drives the address box and its go button.
    ''' </summary>
    Public Property UrlIcon As Boolean
        Get
            Return _urlIcon
        End Get
        Set(ByVal value As Boolean)
            _urlIcon = value
            tsbURL.Visible = _urlIcon
            tsbURLGo.Visible = _urlIcon
        End Set
    End Property

#End Region

#Region "Properties"

    ''' <summary>
    ''' Counts the pages of any file by name, without opening it in the viewer, passing an empty
    ''' second argument. Because it is the Default property, viewer(path) reads it.
    ''' </summary>
    Default Public ReadOnly Property PageCount(ByVal FileName As String) As Int32
        Get
            Return PdfInfo.PdfPageReader.GetPageCount(FileName, "")
        End Get
    End Property
    Public ReadOnly Property IsPDFloaded As Boolean
        Get
            Return _isDocumentLoaded
        End Get
    End Property
    ''' <summary>
    ''' Read when CloseDocument runs, so the value in force at close decides whether the temp file
    ''' is deleted.
    ''' </summary>
    Public Property DeleteTempPDF As Boolean
        Get
            Return _deleteTempPdf
        End Get
        Set(ByVal value As Boolean)
            _deleteTempPdf = value
        End Set
    End Property
    ''' <summary>
    ''' Resolution at which SaveCurrentPageImage renders the current page.
    ''' </summary>
    Public Property ImageDPI As Int32
        Get
            Return _imageDpi
        End Get
        Set(ByVal value As Int32)
            _imageDpi = value
        End Set
    End Property
    ''' <summary>
    ''' Resolution at which both print page handlers render pages.
    ''' </summary>
    Public Property PrintDPI As Int32
        Get
            Return _printDpi
        End Get
        Set(ByVal value As Int32)
            _printDpi = value
        End Set
    End Property
    ''' <summary>
    ''' Read only inside LoadDocument, so a change takes effect at the next load.
    ''' </summary>
    Public Property AllowBookmarks As Boolean
        Get
            Return _allowBookmarks
        End Get
        Set(ByVal value As Boolean)
            _allowBookmarks = value
        End Set
    End Property
    ''' <summary>
    ''' Read only inside LoadDocument, just after the bookmark tree is filled.
    ''' </summary>
    Public Property ExpandBookmarks As Boolean
        Get
            Return _expandBookmarks
        End Get
        Set(ByVal value As Boolean)
            _expandBookmarks = value
        End Set
    End Property
    ''' <summary>
    ''' Read on each FindText call, so it applies to the next search.
    ''' </summary>
    Public Property ExactMatch As Boolean
        Get
            Return _exactMatch
        End Get
        Set(ByVal value As Boolean)
            _exactMatch = value
        End Set
    End Property
    ''' <summary>
    ''' Enables page jumps for links without a URI in Page_MouseClick.
    ''' </summary>
    Public Property OpenLinks As Boolean
        Get
            Return _openLinks
        End Get
        Set(ByVal value As Boolean)
            _openLinks = value
        End Set
    End Property
    ''' <summary>
    ''' Enables handing a link's URI to the shell in Page_MouseClick.
    ''' </summary>
    Public Property OpenHyperlinks As Boolean
        Get
            Return _openHyperlinks
        End Get
        Set(ByVal value As Boolean)
            _openHyperlinks = value
        End Set
    End Property
    ''' <summary>
    ''' Chooses tsbPrint's route: True uses the shell through PrintPDF, False uses the dialog
    ''' through PrintAllPages.
    ''' </summary>
    Public Property DefaultPDFprinter As Boolean
        Get
            Return _defaultPdfPrinter
        End Get
        Set(ByVal value As Boolean)
            _defaultPdfPrinter = value
        End Set
    End Property
    ''' <summary>
    ''' Setting a path opens that PDF; Nothing or an empty string opens nothing.
    ''' </summary>
    Public Property FileName As String
        Get
            ' Returns the path last loaded successfully, which is a temp file for streams and
            ' URLs.
            Return _documentPath
        End Get
        Set(ByVal value As String)
            If value <> "" Then LoadDocument(value, False)
        End Set
    End Property
    ''' <summary>
    ''' Setting a stream copies it into a temp PDF and opens that; Nothing opens nothing.
    ''' </summary>
    Public Property FileStream As System.IO.Stream
        Get
            Return _fileStream
        End Get
        Set(ByVal value As System.IO.Stream)
            ' The stream is stored even when it is Nothing, so the getter reflects the last
            ' assignment.
            _fileStream = value
            If value Is Nothing Then Return
            ' The tick count makes the name unique for each assignment. CopyTo reads from the
            ' stream's current position, and only the target is disposed here.
            Dim tempFile As String = System.IO.Path.GetTempPath & CStr(Now.Ticks) & ".pdf"
            Using target As System.IO.Stream = System.IO.File.Create(tempFile)
                value.CopyTo(target)
            End Using
            ' Marked as temp so CloseDocument can delete the copy when DeleteTempPDF is True.
            LoadDocument(tempFile, True)
        End Set
    End Property
#End Region

#Region "Public Methods"

#Region "Printing Functions"

    ''' <summary>
    ''' With no path yet there is nothing to hand to the shell, so it returns False without starting
    ''' a process.
    ''' </summary>
    Public Function PrintPDF() As Boolean
        If _documentPath.Trim = "" Then Return False
        Return PrintPDF(_documentPath)
    End Function
    ''' <summary>
    ''' Hands the file to the shell with a verb from the resource table. It returns True as soon as
    ''' the process starts, without waiting for it; an exception falls to the end, where the
    ''' function's default result is False.
    ''' </summary>
    Public Function PrintPDF(ByVal strFile As String) As Boolean

        Dim _ProcessStartInfo As New System.Diagnostics.ProcessStartInfo

        Try
            _ProcessStartInfo.UseShellExecute = True
            _ProcessStartInfo.Verb = ResourceText.FileExtensions.GetString(5916)
            _ProcessStartInfo.WindowStyle = Diagnostics.ProcessWindowStyle.Hidden
            _ProcessStartInfo.FileName = strFile
            System.Diagnostics.Process.Start(_ProcessStartInfo)
            Return True
        Catch ex As Exception
        End Try

    End Function
    ''' <summary>
    ''' Creates a COM object from a resource ProgID and late-binds a method named by another
    ''' resource entry, passing the printer name. Any failure there returns False.
    ''' </summary>
    Public Function SetDefPrinter(ByVal strPrinter As String) As Boolean
        Dim objShell
        Try
            objShell = CreateObject(ResourceText.FileExtensions.GetString(5930))
            CallByName(objShell, ResourceText.FileExtensions.GetString(5964), CallType.Method, strPrinter)
            objShell = Nothing
            Return True
        Catch
            objShell = Nothing
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Returns False with no document. On an exception it shows the message and falls out with the
    ''' function's default result, False.
    ''' </summary>
    Public Function PrintPage() As Boolean
        If _isDocumentLoaded = False Then Return False
        Try
            objPDF.DocumentName = _documentPath
            objPDF.Print()
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, ResourceText.FileExtensions.GetString(6002))
        End Try
    End Function

    ''' <summary>
    ''' The dialog's range is copied into _printPage and _printToPage before Print is called, so the
    ''' page handler walks that range. A cancelled dialog leaves the result False.
    ''' </summary>
    Public Function PrintAllPages() As Boolean
        If _isDocumentLoaded = False Then Return False
        Dim dlgPrint As New System.Windows.Forms.PrintDialog
        With dlgPrint
            Try
                .AllowPrintToFile = False
                .AllowSomePages = True
                ' The dialog range is bounded to 1.._pageCount, so the user cannot pick pages
                ' outside the loaded document.
                .PrinterSettings.FromPage = 1
                .PrinterSettings.ToPage = _pageCount
                .PrinterSettings.MaximumPage = _pageCount
                .PrinterSettings.MinimumPage = 1

                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ' Repaints the host form once the dialog has closed over it.
                    Me.ParentForm.Refresh()
                    _printPage = dlgPrint.PrinterSettings.FromPage
                    _printToPage = dlgPrint.PrinterSettings.ToPage
                    objPDF2.DocumentName = _documentPath

                    objPDF2.PrinterSettings.PrinterName = dlgPrint.PrinterSettings.PrinterName
                    ' Each copy is a separate Print call over the whole chosen range, so 2 copies
                    ' of pages 3 to 5 give 3, 4, 5, 3, 4, 5.
                    For iCopies = 1 To dlgPrint.PrinterSettings.Copies
                        objPDF2.Print()
                        ' Each copy after the first must start again at the first page of the
                        ' range, because PrintPageRange leaves _printPage past the end.
                        _printPage = dlgPrint.PrinterSettings.FromPage
                    Next
                    ' Assigning the function name sets the result; only this branch makes it True.
                    PrintAllPages = True
                End If

                Me.ParentForm.Refresh()
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical, ResourceText.FileExtensions.GetString(6002))
            Finally
                ' The Finally runs on success, cancel and failure alike, disposing the print
                ' object and the dialog and forcing a collection.
                If Not objPDF2 Is Nothing Then objPDF2.Dispose()
                .Dispose()
                System.GC.Collect()
                System.GC.WaitForPendingFinalizers()
            End Try
        End With

    End Function
    ''' <summary>
    ''' Draws _currentPage at _printDpi, stretched to fill the printable rectangle. ExportAsImage
    ''' does not rotate, so the print ignores the view's rotation. The job is always one page.
    ''' </summary>
    Private Sub PrintCurrentPage(ByVal sender As Object, _
                            ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' _currentPage is one-based, while ExportAsImage takes a zero-based index.
        Dim B As Image = ExportAsImage(_documentPath, _currentPage - 1, _printDpi)
        ' Mono's print Graphics reports empty VisibleClipBounds; the page bounds stand in then.
        e.Graphics.DrawImage(B, If(e.Graphics.VisibleClipBounds.IsEmpty, e.PageBounds, e.Graphics.VisibleClipBounds))
        B.Dispose()
        e.HasMorePages = False
    End Sub

    ''' <summary>
    ''' Called once per printed page. Each call draws page _printPage and then advances it, so
    ''' the range is walked one page per event. HasMorePages becomes False only when the page just
    ''' drawn equals _printToPage. With FromPage 2 and ToPage 4, the calls draw indices 1, 2 and 3,
    ''' with HasMorePages set to True, True, False.
    ''' </summary>
    Private Sub PrintPageRange(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs)
        ' ExportAsImage takes a zero-based page index, while _printPage is one-based.
        Dim B As Image = ExportAsImage(_documentPath, _printPage - 1, _printDpi)
        ' Mono's print Graphics reports empty VisibleClipBounds; the page bounds stand in then.
        e.Graphics.DrawImage(B, If(e.Graphics.VisibleClipBounds.IsEmpty, e.PageBounds, e.Graphics.VisibleClipBounds))
        B.Dispose()
        ' A one-page range such as 3 to 3 draws index 2, ends the job and leaves _printPage at 4.
        If _printPage = _printToPage Then
            e.HasMorePages = False
        Else
            e.HasMorePages = True
        End If
        _printPage += 1
    End Sub

#End Region

    ''' <summary>
    ''' Renders the current page at _imageDpi from the given file and picks the image format from
    ''' the name's ending. The endings are tried in order with case-sensitive EndsWith checks, and
    ''' the first match decides. Failures are reported in a message box.
    ''' </summary>
    Private Sub SaveCurrentPageImage(ByVal FileName As String, _
                          ByVal TempFile As String)

        Try
            ' With no document the dictionary is empty, so this lookup throws and the Catch shows
            ' the message.
            Dim pb As PictureBox = theCtlsCollection(CType(_currentPage, String))
            ' Saving renders at _imageDpi, which can differ from the _printDpi used for printing.
            Dim B As Image = ExportAsImage(TempFile, _currentPage - 1, _imageDpi)

            If FileName.EndsWith(ResourceText.FileExtensions.GetString(6032)) OrElse FileName.EndsWith(ResourceText.FileExtensions.GetString(6042)) Then
                B.Save(FileName, Imaging.ImageFormat.Jpeg)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6054)) Then
                B.Save(FileName, Imaging.ImageFormat.Bmp)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6064)) Then
                B.Save(FileName, Imaging.ImageFormat.Png)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6074)) Then
                B.Save(FileName, Imaging.ImageFormat.Gif)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6084)) Then
                B.Save(FileName, Imaging.ImageFormat.Wmf)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6094)) OrElse FileName.EndsWith(ResourceText.FileExtensions.GetString(6104)) Then
                B.Save(FileName, Imaging.ImageFormat.Tiff)
            End If
            B.Dispose()
            ' The confirmation is built from two resource pieces around the file name.
            MsgBox(ResourceText.FileExtensions.GetString(6116) & FileName & ResourceText.FileExtensions.GetString(6130), MsgBoxStyle.Information, ResourceText.FileExtensions.GetString(6192))
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, ResourceText.FileExtensions.GetString(6232))
        End Try

    End Sub

    ''' <summary>
    ''' Works like SaveCurrentPageImage for any page and resolution, but reports nothing. A page
    ''' outside 1 to _pageCount fails at the dictionary lookup and is swallowed by the empty Catch.
    ''' </summary>
    Private Sub SavePageImage(ByVal FileName As String, _
                              ByVal PDFFile As String, _
                              ByVal PageNumber As Int32, _
                              ByVal Resolution As Int32)

        Try

            Dim pb As PictureBox = theCtlsCollection(CType(PageNumber, String))
            Dim B As Image = ExportAsImage(PDFFile, PageNumber - 1, Resolution)

            If FileName.EndsWith(ResourceText.FileExtensions.GetString(6356)) OrElse FileName.EndsWith(ResourceText.FileExtensions.GetString(6366)) Then
                B.Save(FileName, Imaging.ImageFormat.Jpeg)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6378)) Then
                B.Save(FileName, Imaging.ImageFormat.Bmp)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6388)) Then
                B.Save(FileName, Imaging.ImageFormat.Png)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6398)) Then
                B.Save(FileName, Imaging.ImageFormat.Gif)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6408)) Then
                B.Save(FileName, Imaging.ImageFormat.Wmf)
            ElseIf FileName.EndsWith(ResourceText.FileExtensions.GetString(6418)) OrElse FileName.EndsWith(ResourceText.FileExtensions.GetString(6428)) Then
                B.Save(FileName, Imaging.ImageFormat.Tiff)
            End If
            B.Dispose()

        Catch ex As Exception

        End Try

    End Sub

    Public Sub SelectFile()
        ' The filter comes from the resource table; the name is cleared so a cancelled dialog
        ' yields an empty name.
        opdf.Filter = ResourceText.FileExtensions.GetString(6440)
        opdf.FileName = ""
        opdf.Title = _openFileCaption
        opdf.Multiselect = False
        opdf.ShowDialog()
        Me.ParentForm.Refresh()
        ' On cancel FileName is "", and the FileName setter then opens nothing, leaving the
        ' current document in place.
        FileName = opdf.FileName
    End Sub

    ''' <summary>
    ''' Tries the page's text first: it exports the current page to a temp file, reads the file,
    ''' deletes it, and accepts the text if it matches a resource pattern. Otherwise it falls back
    ''' to the OCR engine on a page box's image. If both fail, it returns whatever strText last
    ''' held.
    ''' </summary>
    Public Function OCRCurrentPage() As String
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor
        Dim OutputTextFileName As String = System.IO.Path.GetTempPath & CStr(Now.Ticks) & ResourceText.FileExtensions.GetString(6490)
        Dim strText As String = ""
        Try
            ' The same page is given as start and end, so only one page is exported. The number is
            ' one-based here, unlike ExportAsImage's index.
            PdfRendering.PdfRenderer.ExportPage(_pdfWrapper, OutputTextFileName, _currentPage, _currentPage)
            strText = System.IO.File.ReadAllText(OutputTextFileName)
            System.IO.File.Delete(OutputTextFileName)
            If System.Text.RegularExpressions.Regex.IsMatch(strText, ResourceText.FileExtensions.GetString(6502)) Then
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                Return strText
            End If

        Catch ex As Exception
            ' In the Catch, strText holds whatever was read before the exception, which is "" if
            ' the read itself failed.
            If System.Text.RegularExpressions.Regex.IsMatch(strText, ResourceText.FileExtensions.GetString(6510)) Then
                Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
                Return strText
            End If
        End Try
        'If that failed, try getting the image:
        Try
            ' The box is chosen by a resource key. Only the box ShowPage last filled has an Image;
            ' the others are Nothing.
            strText = OcrEngine.OcrReader.RecognizeText(theCtlsCollection(ResourceText.FileExtensions.GetString(6518)).Image, OcrEngine.OcrReader.StringTable.TextEntry1)
        Catch
        End Try
        ' Every path that does not return early reaches here, so the wait cursor is always reset.
        Windows.Forms.Cursor.Current = Windows.Forms.Cursors.Default
        Return strText
    End Function

    ''' <summary>
    ''' The download is synchronous and blocks the calling thread. The result is True only when the
    ''' file was fully written; otherwise the error is shown and the result is False.
    ''' </summary>
    Public Overloads Function DownloadFile(ByVal URL As String, ByVal localFile As String) As Boolean
        Dim client As New System.Net.WebClient
        Try
            client.DownloadFile(URL, localFile)
            Return True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, ResourceText.FileExtensions.GetString(6546))
            Return False
        End Try
    End Function


#End Region


#Region "Viewer"

    ''' <summary>
    ''' Renders a page (zero-based) of the named file at the given resolution.
    ''' </summary>
    Private Function ExportAsImage(ByVal PDFFile As String, ByVal PageIndex As Int32, ByVal Resolution As Int32) As Image
        ' The open document reuses the loaded wrapper. Any other path is loaded into a second
        ' wrapper, which the Using disposes after the image is returned. The index is raised by
        ' one because RenderPageImage takes one-based page numbers, as ShowPage passes them.
        If PDFFile = _documentPath AndAlso Not _pdfWrapper Is Nothing Then
            Return PdfRendering.PdfRenderer.RenderPageImage(_pdfWrapper, PageIndex + 1, Resolution)
        End If
        Using pdfOther As New PDFLibNet.PDFWrapper
            pdfOther.LoadPDF(PDFFile)
            Return PdfRendering.PdfRenderer.RenderPageImage(pdfOther, PageIndex + 1, Resolution)
        End Using
    End Function

    ''' <summary>
    ''' Opens a PDF: one hidden PictureBox a page, the bookmarks, then the first page is shown.
    ''' A temp file is deleted with the document when DeleteTempPDF is True.
    ''' </summary>
    Private Sub LoadDocument(ByVal PDFFile As String, ByVal IsTempFile As Boolean)
        ' Frees the old page boxes first; otherwise adding key "1" again would throw on the
        ' duplicate key.
        CloseDocument()
        _pdfWrapper = New PDFLibNet.PDFWrapper
        ' A failed load leaves the viewer empty, since the old document is already closed, while
        ' _documentPath keeps its old value. A temp file is not recorded, so it will not be
        ' deleted.
        If Not _pdfWrapper.LoadPDF(PDFFile) Then
            _pdfWrapper = Nothing
            MsgBox("Cannot open " & PDFFile, MsgBoxStyle.Critical)
            Return
        End If
        ' The temp path is recorded only after a successful load.
        If IsTempFile Then _tempPdfPath = PDFFile
        _documentPath = PDFFile
        _pageCount = _pdfWrapper.PageCount
        ' Boxes are named "1" to "N" so ShowPage, the save methods and the dictionary all find a
        ' page by its number. AutoSize makes each box take the size of its rendered image.
        For iPage As Int32 = 1 To _pageCount
            Dim pb As New PictureBox With {.Name = CStr(iPage), .SizeMode = PictureBoxSizeMode.AutoSize, .Visible = False}
            AddHandler pb.MouseClick, AddressOf Page_MouseClick
            theCtlsCollection.Add(pb.Name, pb)
            pnlPages.Controls.Add(pb)
        Next
        _isDocumentLoaded = True
        _matchPage = 0
        ' AndAlso means LoadBookmarks is not called when bookmarks are off. The pane collapses
        ' whenever they are off or LoadBookmarks returns False.
        scMain.Panel1Collapsed = Not (_allowBookmarks AndAlso PdfRendering.PdfRenderer.LoadBookmarks(tvBookmarks, _pdfWrapper))
        If _expandBookmarks Then tvBookmarks.ExpandAll()
        ' The first page is rendered with the zoom and rotation carried over from the previous
        ' document.
        ShowPage(1)
        ' Raised after the first page shows, with the path actually opened, which is the temp file
        ' for streams and URLs.
        RaiseEvent PdfOpened(PDFFile)
    End Sub

    ''' <summary>
    ''' Order matters: page images and boxes are freed first, then the wrapper, and only then is the
    ''' temp file it loaded deleted. _pageCount and _currentPage are left as they were, but
    ''' _isDocumentLoaded False makes them ignored.
    ''' </summary>
    Private Sub CloseDocument()
        _isDocumentLoaded = False
        For Each pb As PictureBox In theCtlsCollection.Values
            If Not pb.Image Is Nothing Then pb.Image.Dispose()
            pb.Dispose()
        Next
        theCtlsCollection.Clear()
        tvBookmarks.Nodes.Clear()
        If Not _pdfWrapper Is Nothing Then _pdfWrapper.Dispose()
        _pdfWrapper = Nothing
        ' The path is cleared even when the flag is False, so a temp file kept at close is never
        ' deleted later.
        If _deleteTempPdf AndAlso _tempPdfPath <> "" Then System.IO.File.Delete(_tempPdfPath)
        _tempPdfPath = ""
    End Sub

    ''' <summary>
    ''' Shows a page (one-based) at the current zoom and turn; a page out of range is not taken.
    ''' </summary>
    Private Sub ShowPage(ByVal PageNumber As Int32)
        ' Out-of-range requests are dropped silently; on page 1, the previous-page button asks for
        ' page 0 and nothing changes.
        If Not _isDocumentLoaded OrElse PageNumber < 1 OrElse PageNumber > _pageCount Then Return
        _currentPage = PageNumber
        Dim pb As PictureBox = theCtlsCollection(CStr(PageNumber))
        ' Renders at the zoom resolution and then turns the bitmap, so at 90 or 270 degrees its
        ' width and height swap.
        Dim B As Image = PdfRendering.PdfRenderer.RenderPageImage(_pdfWrapper, PageNumber, _viewDpi)
        ' For example, _rotation 270 divided by 90 is 3, which is Rotate270FlipNone.
        B.RotateFlip(CType(_rotation \ 90, RotateFlipType))
        ' Every other box loses its image and is hidden, so at most one page image is held at a
        ' time.
        For Each other As PictureBox In theCtlsCollection.Values
            If Not other Is pb AndAlso Not other.Image Is Nothing Then other.Image.Dispose() : other.Image = Nothing
            other.Visible = other Is pb
        Next
        ' Re-showing the same page after zoom or rotation disposes its previous image before the
        ' new one replaces it.
        If Not pb.Image Is Nothing Then pb.Image.Dispose()
        pb.Image = B
        tstbPage.Text = CStr(_currentPage)
        tslOf.Text = PageOfText()
    End Sub

    ''' <summary>
    ''' Joins the caption and the count, then trims. With "of" and 12 pages it gives "of 12"; with
    ''' no document it gives just "of".
    ''' </summary>
    Private Function PageOfText() As String
        Return (_ofText & " " & If(_isDocumentLoaded, CStr(_pageCount), "")).Trim
    End Function

    Private Sub tsbFP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbFP.Click
        ShowPage(1)
    End Sub
    Private Sub tsbPP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPP.Click
        ShowPage(_currentPage - 1)
    End Sub
    Private Sub tsbNP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbNP.Click
        ShowPage(_currentPage + 1)
    End Sub
    Private Sub tsbLP_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbLP.Click
        ShowPage(_pageCount)
    End Sub
    ''' <summary>
    ''' Text that does not parse, or a page ShowPage rejects, leaves the page unchanged. The box is
    ''' then reset, so typing "99" in a 12-page document shows the current number again.
    ''' </summary>
    Private Sub tsbGoTo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbGoTo.Click
        Dim iPage As Int32
        If Int32.TryParse(tstbPage.Text, iPage) Then ShowPage(iPage)
        tstbPage.Text = CStr(_currentPage)
    End Sub
    Private Sub tstbPage_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tstbPage.KeyDown
        ' Enter reuses the Go To handler, passing its KeyEventArgs as the EventArgs.
        If e.KeyCode = Keys.Enter Then tsbGoTo_Click(sender, e)
    End Sub

    Private Sub tsbZoomIn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbZoomIn.Click
        ' CInt rounds half to even: 96 becomes 120, then 150, then 188 (from 187.5). Zoom in has
        ' no upper bound.
        _viewDpi = CInt(_viewDpi * 1.25)
        ShowPage(_currentPage)
    End Sub
    Private Sub tsbZoomOut_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbZoomOut.Click
        ' 96 becomes 77 (from 76.8); the floor of 10 keeps repeated zooming out from reaching
        ' zero.
        _viewDpi = Math.Max(10, CInt(_viewDpi / 1.25))
        ShowPage(_currentPage)
    End Sub
    Private Sub tsbFitScreen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbFitScreen.Click
        ' A throwaway PictureBox the size of the panel's client area is the target for GetFitDpi;
        ' a result of 0 or less leaves the zoom unchanged.
        Using pctArea As New PictureBox With {.Size = pnlPages.ClientSize}
            Dim iDpi As Int32 = PdfRendering.PdfRenderer.GetFitDpi(_pdfWrapper, pctArea)
            If iDpi > 0 Then _viewDpi = iDpi
        End Using
        ShowPage(_currentPage)
    End Sub
    Private Sub tsbFitWidth_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbFitWidth.Click
        If _pdfWrapper Is Nothing Then Return
        ' The page's width in points, or its height when the page lies on its side.
        Dim sngWidth As Single = If(_rotation Mod 180 = 0, _pdfWrapper.PageWidth, _pdfWrapper.PageHeight) * 72 / CSng(_pdfWrapper.RenderDPI)
        ' Fits the width left beside a vertical scroll bar. A 1000-pixel panel with a 17-pixel bar
        ' leaves 983, and 72 * 983 / 612 = 115.6, floored to 115 dpi.
        _viewDpi = Math.Max(10, CInt(Math.Floor(72 * (pnlPages.ClientSize.Width - SystemInformation.VerticalScrollBarWidth) / sngWidth)))
        ShowPage(_currentPage)
    End Sub

    Private Sub tsbRotateC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbRotateC.Click
        ' 270 + 90 = 360, which Mod 360 wraps to 0.
        _rotation = (_rotation + 90) Mod 360
        ShowPage(_currentPage)
    End Sub
    Private Sub tsbRotateCC_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbRotateCC.Click
        ' Adding 270 turns back by 90 while keeping the value non-negative: 0 becomes 270, and 90
        ' becomes 0.
        _rotation = (_rotation + 270) Mod 360
        ShowPage(_currentPage)
    End Sub

    Private Sub tsbSearch_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSearch.Click
        ' A new search always starts from page 1, character 0.
        FindText(tstbSearchText.Text, 1, 0)
    End Sub
    Private Sub tsbSearchNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSearchNext.Click
        ' Before any hit, Find Next behaves like Find. After a hit, it restarts on the same page
        ' one character past the last match, so the same match is not found twice.
        If _matchPage = 0 Then
            FindText(tstbSearchText.Text, 1, 0)
        Else
            FindText(tstbSearchText.Text, _matchPage, _matchIndex + 1)
        End If
    End Sub

    ''' <summary>
    ''' Looks for the text from a page and a character of its text on, and shows the page of the
    ''' match. ExactMatch matches case and whole words only; otherwise any case anywhere.
    ''' </summary>
    Private Function FindText(ByVal strText As String, ByVal FromPage As Int32, ByVal FromIndex As Int32) As Boolean
        ' Empty text or no document returns False without a message.
        If strText = "" OrElse Not _isDocumentLoaded Then Return False
        Dim rxText As Regex
        If _exactMatch Then
            ' Whole-word means that with "cat", exact search skips "Cat" and "concatenate"; the
            ' other branch finds both.
            rxText = New Regex("\b" & Regex.Escape(strText) & "\b")
        Else
            rxText = New Regex(Regex.Escape(strText), RegexOptions.IgnoreCase)
        End If
        ' The search runs forward to the last page without wrapping. A miss leaves _matchPage and
        ' _matchIndex unchanged, so Find Next after a miss repeats the same failing range.
        For iPage As Int32 = FromPage To _pageCount
            ' The start offset applies only on the starting page; later pages are searched from
            ' character 0.
            Dim m As Match = rxText.Match(_pdfWrapper.PageText(iPage), If(iPage = FromPage, FromIndex, 0))
            If m.Success Then
                _matchPage = iPage
                _matchIndex = m.Index
                ShowPage(iPage)
                Return True
            End If
        Next
        MsgBox("""" & strText & """ was not found.", MsgBoxStyle.Information)
        Return False
    End Function

    Private Sub tvBookmarks_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles tvBookmarks.NodeMouseClick
        ' Each bookmark node carries its OutlineItem in Tag; its page still goes through
        ' ShowPage's range check.
        ShowPage(CType(e.Node.Tag, PDFLibNet.OutlineItem).Page)
    End Sub

    ''' <summary>
    ''' Follows the link under the click: an internal one shows its page, a URI goes to the shell.
    ''' </summary>
    Private Sub Page_MouseClick(ByVal sender As Object, ByVal e As MouseEventArgs)
        ' sz is the size of the image as displayed, already turned, so the mapping below uses the
        ' turned width and height.
        Dim sz As Size = CType(sender, PictureBox).Image.Size
        ' Undo the turn, then the zoom, to get the point in page points.
        Dim pt As PointF = e.Location
        Select Case _rotation
            ' For 90 degrees, a click at (100, 50) on a displayed image 400 wide maps back to (50,
            ' 300) on the unturned page.
            Case 90 : pt = New PointF(e.Y, sz.Width - e.X)
            Case 180 : pt = New PointF(sz.Width - e.X, sz.Height - e.Y)
            Case 270 : pt = New PointF(sz.Height - e.Y, e.X)
        End Select
        ' Pixels become points at 72 per inch; at 144 dpi, (50, 300) becomes (25, 150).
        pt = New PointF(pt.X * 72 / _viewDpi, pt.Y * 72 / _viewDpi)
        ' The first link containing the point wins, and the Return stops the loop even when
        ' OpenLinks or OpenHyperlinks prevents acting on it.
        For Each link As PDFLibNet.PageLink In _pdfWrapper.PageLinks(_currentPage)
            If link.Bounds.Contains(pt) Then
                If link.Uri Is Nothing Then
                    If _openLinks Then ShowPage(link.Page)
                ElseIf _openHyperlinks Then
                    Try
                        System.Diagnostics.Process.Start(link.Uri)
                    Catch ex As Exception
                        MsgBox(ex.Message & " " & link.Uri, MsgBoxStyle.Critical)
                    End Try
                End If
                Return
            End If
        Next
    End Sub

    Private Sub tsbOpen_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbOpen.Click
        SelectFile()
    End Sub

    ''' <summary>
    ''' Returns "" when the dialog is cancelled, and every caller treats "" as cancelled.
    ''' </summary>
    Private Function AskFileName(ByVal strTitle As String, ByVal strFilter As String) As String
        Using dlgSave As New SaveFileDialog With {.Title = strTitle, .Filter = strFilter}
            If dlgSave.ShowDialog() = DialogResult.OK Then Return dlgSave.FileName
        End Using
        Return ""
    End Function

    Private Sub tsbSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSave.Click
        ' Overwrites an existing target, copying the file at _documentPath, which is the temp copy
        ' for streams and URLs.
        Dim strFile As String = AskFileName(_saveFileCaption, "PDF (*.pdf)|*.pdf")
        If strFile <> "" Then System.IO.File.Copy(_documentPath, strFile, True)
    End Sub
    Private Sub tsbSaveImage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbSaveImage.Click
        Dim strFile As String = AskFileName(_saveImageFileCaption, "JPEG, PNG, BMP, GIF, WMF, TIFF|*.jpg;*.jpeg;*.png;*.bmp;*.gif;*.wmf;*.tif;*.tiff")
        ' Passing _documentPath lets ExportAsImage reuse the loaded wrapper instead of opening a
        ' second one.
        If strFile <> "" Then SaveCurrentPageImage(strFile, _documentPath)
    End Sub
    Private Sub tsbExport_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbExport.Click
        Dim strFile As String = AskFileName(_exportCaption, "")
        ' Called with only the wrapper and the target name, unlike the page-range call in
        ' OCRCurrentPage.
        If strFile <> "" Then PdfRendering.PdfRenderer.ExportPage(_pdfWrapper, strFile)
    End Sub
    Private Sub tsbText_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbText.Click
        Dim strText As String = OCRCurrentPage()
        ' Clipboard.SetText throws on an empty string, so empty results are not copied.
        If strText <> "" Then Clipboard.SetText(strText)
    End Sub
    Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrint.Click
        If _defaultPdfPrinter Then
            PrintPDF()
        Else
            PrintAllPages()
        End If
    End Sub
    Private Sub tsbPrintPage_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbPrintPage.Click
        PrintPage()
    End Sub
    Private Sub tsbURLGo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles tsbURLGo.Click
        ' Downloads to a unique temp name. Only a completed download replaces the open document,
        ' and it is marked as temp so DeleteTempPDF applies to it.
        Dim localFile As String = System.IO.Path.GetTempPath & CStr(Now.Ticks) & ".pdf"
        If DownloadFile(tsbURL.Text.Trim, localFile) Then LoadDocument(localFile, True)
    End Sub

#End Region

End Class
End Namespace
