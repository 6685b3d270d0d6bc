' Renders and exports pages of a PDFWrapper document and fills a TreeView from its outline.
' RenderPageImage sets page, offsets and DPI on the wrapper, then RenderPageBitmap draws that
' state into a Bitmap, so the two run in that order on the same document. All members are Shared
' and hold no state of their own. The wrapper's current page and DPI change as a side effect.
Imports PDFLibNet

Namespace PdfRendering
Friend Class PdfRenderer

    ''' <summary>
    ''' Used when a caller passes no DPI, or a value below 1, to RenderPageImage.
    ''' </summary>
    Private Const IntDefaultRenderDPI As Integer = 200
    Private Const IntDefaultPrintDPI As Integer = 300

    ''' <summary>
    ''' Calculates zoom (DPI) so that PDF fits to requested bounds ( to window )
    ''' </summary>
    Friend Shared Function GetFitDpi(ByRef pdfFile As PDFLibNet.PDFWrapper, ByRef pctPage As PictureBox) As Integer
        Dim iPageW, iPageH As Integer
        Dim ScaleFactor As Single
        Dim iW, iH As Integer
        Dim pctTest As PictureBox
        Dim NewScaleFactor_W, NewScaleFactor_H As Single
        Try
            ' The result stays 0 when there is no document, a page size is not positive, or any
            ' step throws, since the Catch discards errors.
            GetFitDpi = 0
            If Not pdfFile Is Nothing Then
                If pdfFile.PageWidth > 0 And pdfFile.PageHeight > 0 Then
                    ' Multiplying page pixels by 72/RenderDPI converts them to points, and the
                    ' later 72 * scale turns the chosen scale back into a DPI.
                    ScaleFactor = 72 / pdfFile.RenderDPI
                    iH = pctPage.Height
                    iW = pctPage.Width
                    iPageH = pdfFile.PageHeight
                    iPageW = pdfFile.PageWidth 'needs paper size scaled on ren dpi, eg a4=595*200/72

                    pctTest = New PictureBox()
                    pctTest.Size = pctPage.Size

                    ' And binds tighter than Or, so the test box is turned when the box and the
                    ' page differ in orientation.
                    If iW > iH And iPageW < iPageH Or iW < iH And iPageW > iPageH Then
                        pctTest.Width = iH
                        pctTest.Height = iW
                    End If

                    NewScaleFactor_W = pctTest.Width / (pdfFile.PageWidth * ScaleFactor)
                    NewScaleFactor_H = pctTest.Height / (pdfFile.PageHeight * ScaleFactor)

                    pctTest.Dispose()
                    ' The smaller scale wins so the whole page fits. Example: RenderDPI 200 and a
                    ' 1000x1400 px page give 360x504 pt; a 720x1512 box gives W 2 and H 3, so the
                    ' result is Floor(72*2) = 144.
                    If NewScaleFactor_H > NewScaleFactor_W Then
                        GetFitDpi = Math.Floor(72 * NewScaleFactor_W)
                    Else
                        GetFitDpi = Math.Floor(72 * NewScaleFactor_H)
                    End If
                End If
            End If
        Catch
        End Try
        Return GetFitDpi
    End Function

    'Renders page to Image
    Friend Shared Function RenderPageImage(ByRef pdfFile As PDFWrapper, ByVal PageToExport As Integer, Optional ByVal RenderDPI As Integer = IntDefaultRenderDPI) As Image
        Dim TmpControl As PictureBox
        RenderPageImage = Nothing
        Try
            If Not pdfFile Is Nothing Then
                pdfFile.CurrentPage = PageToExport
                ' Offsets reset to 0 so rendering starts at the page's top-left corner.
                pdfFile.CurrentX = 0
                pdfFile.CurrentY = 0
                If RenderDPI < 1 Then RenderDPI = IntDefaultRenderDPI
                pdfFile.RenderDPI = RenderDPI
                TmpControl = New PictureBox
                Using TmpControl
                    ' The page renders against the handle of a throwaway PictureBox, and
                    ' RenderPageBitmap then draws it into a Bitmap before the control is disposed.
                    pdfFile.RenderPage(TmpControl.Handle)
                    'Create image from rendered page
                    RenderPageImage = RenderPageBitmap(pdfFile)
                End Using
            End If
        Catch ex As Exception
            Throw ex 'shouldn't happen, but does
        End Try
    End Function

    'Creates image from full page render
    Friend Shared Function RenderPageBitmap(ByRef pdfFile As PDFWrapper) As Bitmap
        Dim BmpDest As Bitmap
        Dim g As Graphics
        Dim hDC As IntPtr
        Try
            If Not pdfFile Is Nothing Then
                'Create Destination Image
                BmpDest = New Bitmap(pdfFile.PageWidth, pdfFile.PageHeight)
                pdfFile.ClientBounds = New Rectangle(0, 0, pdfFile.PageWidth, pdfFile.PageHeight)
                g = Graphics.FromImage(BmpDest)
                Using g
                    ' The HDC is released before End Using disposes the Graphics, because GDI+
                    ' cannot be used while the HDC is held.
                    hDC = g.GetHdc
                    pdfFile.DrawPageHDC(hDC)
                    g.ReleaseHdc()
                End Using
                RenderPageBitmap = BmpDest
            End If
        Catch ex As Exception
            ' The half-built bitmap is disposed before the rethrow so a failed render does not
            ' leave it undisposed.
            If Not BmpDest Is Nothing Then BmpDest.Dispose()
            Throw ex 'shouldn't happen, but does
        End Try
    End Function

    ''' <summary>
    ''' Detects the export format depending on extension and exports page(s) into the file.
    ''' </summary>
    ''' <param name="strPath">path to file; its extension selects the export format</param>
    Friend Shared Sub ExportPage(ByRef pdfFile As PDFWrapper, ByVal strPath As String, Optional ByVal FirstPage As Integer = 1, Optional ByVal LastPage As Integer = 0)
        If Not pdfFile Is Nothing Then
            ' A LastPage of 0 (the default) or past PageCount means through the last page.
            ' FirstPage is passed unchecked.
            If LastPage = 0 Or LastPage > pdfFile.PageCount Then LastPage = pdfFile.PageCount
            Try
                ' The first suffix match picks the exporter. EndsWith compares case-sensitively by
                ' default, and a path that matches no extension writes nothing.
                If strPath.EndsWith(ResourceText.FileExtensions.GetExtension(0)) Then
                    pdfFile.PrintToFile(strPath, FirstPage, LastPage)
                ElseIf strPath.EndsWith(ResourceText.FileExtensions.GetExtension(10)) Then
                    ' This branch passes no page range.
                    pdfFile.ExportJpg(strPath, 70)
                ElseIf strPath.EndsWith(ResourceText.FileExtensions.GetExtension(22)) Then
                    pdfFile.ExportText(strPath, FirstPage, LastPage, True, True)
                ElseIf strPath.EndsWith(ResourceText.FileExtensions.GetExtension(34)) Then
                    pdfFile.ExportHtml(strPath, FirstPage, LastPage, True, True, False)
                End If
            Catch ex As Exception
                ' Errors are shown to the user rather than thrown, so callers cannot tell success
                ' from failure.
                MessageBox.Show(ex.ToString)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' LoadBookmarks : enumerates pdf bookmarks into the treeview
    ''' </summary>
    Friend Shared Function LoadBookmarks(ByRef treeViewControl As TreeView, ByRef pdfFile As PDFWrapper) As Boolean
        Dim TN As TreeNode
        Try
            ' Becomes True once any top-level item exists. With no bookmarks it stays False. An
            ' error after the first item leaves a partial tree and True.
            LoadBookmarks = False
            'Clear TVC
            treeViewControl.Nodes.Clear()
            For Each item As OutlineItem In pdfFile.Outline
                LoadBookmarks = True
                TN = New TreeNode(item.Title)
                TN.Tag = item
                treeViewControl.Nodes.Add(TN)
                If item.KidsCount > 0 Then AddOutlineNodes(item.Childrens, TN)
            Next
        Catch

        End Try
    End Function

    ''' <summary>
    ''' Recursive function for LoadBookmarks
    ''' </summary>
    ''' <param name="olParent">OutlineItemCollection</param>
    ''' <param name="TnParent">Parent TreeNode</param>
    Friend Shared Sub AddOutlineNodes(ByVal olParent As OutlineItemCollection(Of OutlineItem), ByVal TnParent As TreeNode)
        Dim tn As TreeNode
        Try
            ' Recursion goes one level per outline depth. Each level has its own Try, so an error
            ' ends only that level's remaining siblings, and the caller continues with its next
            ' item.
            For Each item As OutlineItem In olParent
                tn = New TreeNode(item.Title)
                tn.Tag = item
                TnParent.Nodes.Add(tn)
                If item.KidsCount > 0 Then AddOutlineNodes(item.Childrens, tn)
            Next
        Catch
        End Try
    End Sub

End Class
End Namespace
