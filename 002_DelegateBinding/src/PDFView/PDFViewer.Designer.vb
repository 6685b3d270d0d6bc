Namespace PDFView
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PDFViewer
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to close the document and clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                CloseDocument()
                If components IsNot Nothing Then components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tsMain = New System.Windows.Forms.ToolStrip()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbSaveImage = New System.Windows.Forms.ToolStripButton()
        Me.tsbText = New System.Windows.Forms.ToolStripButton()
        Me.tss1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbFP = New System.Windows.Forms.ToolStripButton()
        Me.tsbPP = New System.Windows.Forms.ToolStripButton()
        Me.tslPage = New System.Windows.Forms.ToolStripLabel()
        Me.tstbPage = New System.Windows.Forms.ToolStripTextBox()
        Me.tslOf = New System.Windows.Forms.ToolStripLabel()
        Me.tsbGoTo = New System.Windows.Forms.ToolStripButton()
        Me.tsbNP = New System.Windows.Forms.ToolStripButton()
        Me.tsbLP = New System.Windows.Forms.ToolStripButton()
        Me.tss2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbZoomIn = New System.Windows.Forms.ToolStripButton()
        Me.tsbZoomOut = New System.Windows.Forms.ToolStripButton()
        Me.tsbFitScreen = New System.Windows.Forms.ToolStripButton()
        Me.tsbFitWidth = New System.Windows.Forms.ToolStripButton()
        Me.tsbRotateCC = New System.Windows.Forms.ToolStripButton()
        Me.tsbRotateC = New System.Windows.Forms.ToolStripButton()
        Me.tss3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tstbSearchText = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.tsbSearchNext = New System.Windows.Forms.ToolStripButton()
        Me.tsbExport = New System.Windows.Forms.ToolStripButton()
        Me.tss4 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbURL = New System.Windows.Forms.ToolStripTextBox()
        Me.tsbURLGo = New System.Windows.Forms.ToolStripButton()
        Me.scMain = New System.Windows.Forms.SplitContainer()
        Me.tvBookmarks = New System.Windows.Forms.TreeView()
        Me.pnlPages = New System.Windows.Forms.Panel()
        Me.opdf = New System.Windows.Forms.OpenFileDialog()
        Me.objPDF = New System.Drawing.Printing.PrintDocument()
        Me.objPDF2 = New System.Drawing.Printing.PrintDocument()
        Me.tsMain.SuspendLayout()
        Me.scMain.Panel1.SuspendLayout()
        Me.scMain.Panel2.SuspendLayout()
        Me.scMain.SuspendLayout()
        Me.SuspendLayout()
        '
        'tsMain
        '
        Me.tsMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbSave, Me.tsbPrint, Me.tsbPrintPage, Me.tsbSaveImage, Me.tsbText, Me.tss1, Me.tsbFP, Me.tsbPP, Me.tslPage, Me.tstbPage, Me.tslOf, Me.tsbGoTo, Me.tsbNP, Me.tsbLP, Me.tss2, Me.tsbZoomIn, Me.tsbZoomOut, Me.tsbFitScreen, Me.tsbFitWidth, Me.tsbRotateCC, Me.tsbRotateC, Me.tss3, Me.tstbSearchText, Me.tsbSearch, Me.tsbSearchNext, Me.tsbExport, Me.tss4, Me.tsbURL, Me.tsbURLGo})
        Me.tsMain.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tsMain.Name = "tsMain"
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Text = "Open"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Text = "Save"
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Text = "Print"
        '
        'tsbPrintPage
        '
        Me.tsbPrintPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPrintPage.Name = "tsbPrintPage"
        Me.tsbPrintPage.Text = "Print Page"
        '
        'tsbSaveImage
        '
        Me.tsbSaveImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSaveImage.Name = "tsbSaveImage"
        Me.tsbSaveImage.Text = "Image"
        '
        'tsbText
        '
        Me.tsbText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbText.Name = "tsbText"
        Me.tsbText.Text = "Text"
        '
        'tsbFP
        '
        Me.tsbFP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFP.Name = "tsbFP"
        Me.tsbFP.Text = "|<"
        '
        'tsbPP
        '
        Me.tsbPP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbPP.Name = "tsbPP"
        Me.tsbPP.Text = "<"
        '
        'tslPage
        '
        Me.tslPage.Name = "tslPage"
        '
        'tstbPage
        '
        Me.tstbPage.AutoSize = False
        Me.tstbPage.Name = "tstbPage"
        Me.tstbPage.Size = New System.Drawing.Size(36, 25)
        '
        'tslOf
        '
        Me.tslOf.Name = "tslOf"
        '
        'tsbGoTo
        '
        Me.tsbGoTo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbGoTo.Name = "tsbGoTo"
        '
        'tsbNP
        '
        Me.tsbNP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbNP.Name = "tsbNP"
        Me.tsbNP.Text = ">"
        '
        'tsbLP
        '
        Me.tsbLP.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbLP.Name = "tsbLP"
        Me.tsbLP.Text = ">|"
        '
        'tsbZoomIn
        '
        Me.tsbZoomIn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbZoomIn.Name = "tsbZoomIn"
        Me.tsbZoomIn.Text = "+"
        '
        'tsbZoomOut
        '
        Me.tsbZoomOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbZoomOut.Name = "tsbZoomOut"
        Me.tsbZoomOut.Text = "-"
        '
        'tsbFitScreen
        '
        Me.tsbFitScreen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFitScreen.Name = "tsbFitScreen"
        '
        'tsbFitWidth
        '
        Me.tsbFitWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbFitWidth.Name = "tsbFitWidth"
        '
        'tsbRotateCC
        '
        Me.tsbRotateCC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRotateCC.Name = "tsbRotateCC"
        Me.tsbRotateCC.Text = "Left"
        '
        'tsbRotateC
        '
        Me.tsbRotateC.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbRotateC.Name = "tsbRotateC"
        Me.tsbRotateC.Text = "Right"
        '
        'tstbSearchText
        '
        Me.tstbSearchText.AutoSize = False
        Me.tstbSearchText.Name = "tstbSearchText"
        Me.tstbSearchText.Size = New System.Drawing.Size(100, 25)
        '
        'tsbSearch
        '
        Me.tsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSearch.Name = "tsbSearch"
        Me.tsbSearch.Text = "Find"
        '
        'tsbSearchNext
        '
        Me.tsbSearchNext.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbSearchNext.Name = "tsbSearchNext"
        Me.tsbSearchNext.Text = "Next"
        '
        'tsbExport
        '
        Me.tsbExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbExport.Name = "tsbExport"
        Me.tsbExport.Text = "Export"
        '
        'tsbURL
        '
        Me.tsbURL.AutoSize = False
        Me.tsbURL.Name = "tsbURL"
        Me.tsbURL.Size = New System.Drawing.Size(150, 25)
        '
        'tsbURLGo
        '
        Me.tsbURLGo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsbURLGo.Name = "tsbURLGo"
        Me.tsbURLGo.Text = "Go"
        '
        'scMain
        '
        Me.scMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.scMain.Name = "scMain"
        Me.scMain.Panel1.Controls.Add(Me.tvBookmarks)
        Me.scMain.Panel1Collapsed = True
        Me.scMain.Panel2.Controls.Add(Me.pnlPages)
        Me.scMain.SplitterDistance = 180
        '
        'tvBookmarks
        '
        Me.tvBookmarks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvBookmarks.Name = "tvBookmarks"
        '
        'pnlPages
        '
        Me.pnlPages.AutoScroll = True
        Me.pnlPages.BackColor = System.Drawing.Color.DimGray
        Me.pnlPages.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPages.Name = "pnlPages"
        '
        'objPDF, objPDF2
        '
        AddHandler Me.objPDF.PrintPage, AddressOf Me.PrintCurrentPage
        AddHandler Me.objPDF2.PrintPage, AddressOf Me.PrintPageRange
        '
        'PDFViewer
        '
        Me.Controls.Add(Me.scMain)
        Me.Controls.Add(Me.tsMain)
        Me.Name = "PDFViewer"
        Me.Size = New System.Drawing.Size(750, 380)
        Me.tsMain.ResumeLayout(False)
        Me.tsMain.PerformLayout()
        Me.scMain.Panel1.ResumeLayout(False)
        Me.scMain.Panel2.ResumeLayout(False)
        Me.scMain.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tsMain As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPrintPage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSaveImage As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbText As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbFP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbPP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tslPage As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tstbPage As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tslOf As System.Windows.Forms.ToolStripLabel
    Friend WithEvents tsbGoTo As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbNP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbLP As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbZoomIn As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbZoomOut As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFitScreen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbFitWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRotateCC As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbRotateC As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tstbSearchText As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbSearchNext As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbExport As System.Windows.Forms.ToolStripButton
    Friend WithEvents tss4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbURL As System.Windows.Forms.ToolStripTextBox
    Friend WithEvents tsbURLGo As System.Windows.Forms.ToolStripButton
    Friend WithEvents scMain As System.Windows.Forms.SplitContainer
    Friend WithEvents tvBookmarks As System.Windows.Forms.TreeView
    Friend WithEvents pnlPages As System.Windows.Forms.Panel
    Friend WithEvents opdf As System.Windows.Forms.OpenFileDialog
    Friend WithEvents objPDF As System.Drawing.Printing.PrintDocument
    Friend WithEvents objPDF2 As System.Drawing.Printing.PrintDocument

End Class
End Namespace
