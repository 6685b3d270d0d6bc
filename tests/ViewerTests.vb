''' <summary>Pages, zoom, rotate, find, bookmarks and links on the sample, as the demo's toolbar runs them (issue 3).</summary>
Public Class ViewerTests
    Implements IDisposable
    ''' <summary>
    ''' Each test gets its own shown demo form, closed in Dispose, with the sample loaded by the
    ''' constructor.
    ''' </summary>
    Private ReadOnly form As Demo.Form1 = OpenDemo()
    Private ReadOnly viewer As PDFView.PDFViewer = form.PdfViewer1

    Public Sub New()
        viewer.FileName = Sample
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    <Fact>
    Sub PagingStaysWithinTheDocument()
        ' Previous on page 1 stays on page 1, and Next after Last stays on page 3, so paging stops
        ' at both ends.
        viewer.tsbPP.PerformClick()
        Assert.Equal("Page [1] of 3", PageLabel(viewer))
        viewer.tsbNP.PerformClick()
        Assert.Equal("Page [2] of 3", PageLabel(viewer))
        viewer.tsbLP.PerformClick()
        viewer.tsbNP.PerformClick()
        Assert.Equal("Page [3] of 3", PageLabel(viewer))
        Assert.Equal("3", ShownPage(viewer).Name)
        viewer.tsbFP.PerformClick()
        Assert.Equal("1", ShownPage(viewer).Name)
        ' Go to Page reads the number from the page box. An out-of-range 4 leaves page 2 shown and
        ' the box back at 2.
        viewer.tstbPage.Text = "2"
        viewer.tsbGoTo.PerformClick()
        Assert.Equal("2", ShownPage(viewer).Name)
        viewer.tstbPage.Text = "4"
        viewer.tsbGoTo.PerformClick()
        Assert.Equal("Page [2] of 3", PageLabel(viewer))
    End Sub

    <Fact>
    Sub ZoomAndFitsRenderAgainAndStayWhenPaging()
        ' Zoom In must widen the page and keep that width when paging. Zoom Out must undo it to
        ' within one pixel of rounding.
        Dim startWidth As Integer = ShownPage(viewer).Width
        viewer.tsbZoomIn.PerformClick()
        Dim zoomedWidth As Integer = ShownPage(viewer).Width
        Assert.True(zoomedWidth > startWidth)
        viewer.tsbNP.PerformClick()
        Assert.Equal(zoomedWidth, ShownPage(viewer).Width)
        viewer.tsbZoomOut.PerformClick()
        Assert.Equal(startWidth, ShownPage(viewer).Width, 1)

        ' Fit to Width must fill the panel's client width, less a vertical scroll bar, to within
        ' 10 pixels.
        viewer.tsbFitWidth.PerformClick()
        Dim area As Integer = viewer.pnlPages.ClientSize.Width - SystemInformation.VerticalScrollBarWidth
        Assert.InRange(ShownPage(viewer).Width, area - 10, area)

        ' The expected dpi comes from GetFitDpi on a box the size of the panel's client area. The
        ' page must then be 612 points wide at that dpi; for example, 96 dpi gives 612 × 96 / 72 =
        ' 816 pixels.
        Using pdfFile As New PDFLibNet.PDFWrapper, box As New PictureBox With {.Size = viewer.pnlPages.ClientSize}
            pdfFile.LoadPDF(Sample)
            Dim fitDpi As Integer = PdfRendering.PdfRenderer.GetFitDpi(pdfFile, box)
            viewer.tsbFitScreen.PerformClick()
            Assert.Equal(CInt(Math.Ceiling(612 * fitDpi / 72.0)), ShownPage(viewer).Width)
        End Using
    End Sub

    <Fact>
    Sub RotateTurnsByQuarterAndStaysWhenPaging()
        ' A quarter turn swaps width and height. The turn must carry over to the next page, and a
        ' counter-clockwise turn must restore the upright size.
        Dim upright As Drawing.Size = ShownPage(viewer).Size
        viewer.tsbRotateC.PerformClick()
        Assert.Equal(New Drawing.Size(upright.Height, upright.Width), ShownPage(viewer).Size)
        viewer.tsbNP.PerformClick()
        Assert.Equal(New Drawing.Size(upright.Height, upright.Width), ShownPage(viewer).Size)
        viewer.tsbRotateCC.PerformClick()
        Assert.Equal(upright, ShownPage(viewer).Size)
    End Sub

    ''' <summary>
    ''' pages records the shown page after each match is found. Answer returns no titles while
    ''' matches remain and one dialog once the search runs out.
    ''' </summary>
    <Fact>
    Sub FindGoesToEachMatchAsExactMatchSays()
        Dim pages As New List(Of String)
        Dim find As Action = Sub() pages.Add(ShownPage(viewer).Name)
        viewer.tstbSearchText.Text = "quick"
        ' Any case anywhere: "Quick" on page 2, then "quickly" and "quick" on page 3, then none.
        Assert.Empty(Answer(Sub() viewer.tsbSearch.PerformClick()))
        find()
        Assert.Empty(Answer(Sub() viewer.tsbSearchNext.PerformClick()))
        find()
        Assert.Empty(Answer(Sub() viewer.tsbSearchNext.PerformClick()))
        find()
        Assert.Single(Answer(Sub() viewer.tsbSearchNext.PerformClick()))
        Assert.Equal({"2", "3", "3"}, pages)

        ' Case and whole words: only the last "quick" on page 3.
        viewer.ExactMatch = True
        ' Starting again from page 1, the exact search must skip "Quick" on page 2 and "quickly"
        ' on page 3.
        viewer.tsbFP.PerformClick()
        Assert.Empty(Answer(Sub() viewer.tsbSearch.PerformClick()))
        Assert.Equal("3", ShownPage(viewer).Name)
        Assert.Single(Answer(Sub() viewer.tsbSearchNext.PerformClick()))

        viewer.tsbFP.PerformClick()
        ' An empty search text must show no dialog and must leave page 1 in view.
        viewer.tstbSearchText.Text = ""
        Assert.Empty(Answer(Sub() viewer.tsbSearch.PerformClick()))
        Assert.Equal("1", ShownPage(viewer).Name)
    End Sub

    <Fact>
    Sub BookmarkClickShowsItsPage()
        ' The sample's outline fills the bookmark tree, which must be shown, and its second entry
        ' must start collapsed.
        Assert.False(viewer.scMain.Panel1Collapsed)
        Assert.Equal({"Introduction", "Chapters", "The End"}, viewer.tvBookmarks.Nodes.Cast(Of TreeNode)().Select(Function(n) n.Text))
        Assert.False(viewer.tvBookmarks.Nodes(1).IsExpanded)
        Dim node As TreeNode = viewer.tvBookmarks.Nodes(2)
        ' A real click, 5 pixels inside the row's left edge and halfway down it, on "The End" must
        ' show page 3.
        ClickAt(viewer.tvBookmarks, node.Bounds.X + 5, node.Bounds.Y + node.Bounds.Height \ 2)
        Assert.Equal("3", ShownPage(viewer).Name)
    End Sub

    <Fact>
    Sub InternalLinkIsFollowedAtAnyZoomAndTurn()
        ' The link "Go to page 3" lies at 72..141 by 143..154 points on page 1.
        viewer.tsbZoomIn.PerformClick()
        ' scale is pixels per point at the current zoom, taken from the 612-point page width. At
        ' scale 2, for example, the link point (100, 149) is clicked at (200, 298).
        Dim scale As Double = ShownPage(viewer).Width / 612
        ClickAt(ShownPage(viewer), CInt(100 * scale), CInt(149 * scale))
        Assert.Equal("3", ShownPage(viewer).Name)

        viewer.tsbFP.PerformClick()
        viewer.tsbRotateC.PerformClick()
        ' After a clockwise quarter turn, a point (x, y) on the upright 612 × 792 page lies at
        ' (792 − y, x). So the link point (100, 149) is clicked at (643, 100) points, times scale.
        ClickAt(ShownPage(viewer), CInt((792 - 149) * scale), CInt(100 * scale))
        Assert.Equal("3", ShownPage(viewer).Name)

        viewer.tsbFP.PerformClick()
        ' With OpenLinks off, the same click on the link must leave page 1 in view.
        viewer.OpenLinks = False
        ClickAt(ShownPage(viewer), CInt((792 - 149) * scale), CInt(100 * scale))
        Assert.Equal("1", ShownPage(viewer).Name)
    End Sub
End Class
