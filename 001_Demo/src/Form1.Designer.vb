<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Form1
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.PdfViewer1 = New PDFView.PDFViewer()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(762, 30)
        Me.Panel1.TabIndex = 1
        '
        'Button3
        '
        Me.Button3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button3.ForeColor = System.Drawing.Color.Firebrick
        Me.Button3.Location = New System.Drawing.Point(458, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(214, 23)
        Me.Button3.TabIndex = 4
        Me.Button3.Text = "BUY .NET PDF Viewer NOW!"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Location = New System.Drawing.Point(307, 3)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(148, 23)
        Me.Panel3.TabIndex = 2
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(3, 1)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(142, 23)
        Me.Button2.TabIndex = 0
        Me.Button2.Text = "Open PDF from Stream"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(4, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(297, 20)
        Me.TextBox1.TabIndex = 1
        '
        'PdfViewer1
        '
        Me.PdfViewer1.AllowBookmarks = True
        Me.PdfViewer1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.PdfViewer1.CopyTextIcon = True
        Me.PdfViewer1.CopyTextIconTooltip = "Copy Page Text to Clipboard"
        Me.PdfViewer1.DefaultPDFprinter = False
        Me.PdfViewer1.DeleteTempPDF = False
        Me.PdfViewer1.Enabled = True
        Me.PdfViewer1.ExactMatch = False
        Me.PdfViewer1.ExpandBookmarks = False
        Me.PdfViewer1.ExportIcon = True
        Me.PdfViewer1.ExportIconTooltip = "Export PDF to Another File Format"
        Me.PdfViewer1.ExportWindowCaption = "Export PDF Options"
        Me.PdfViewer1.FileName = Nothing
        Me.PdfViewer1.FileStream = Nothing
        Me.PdfViewer1.FindIconTooltip = "Find Text"
        Me.PdfViewer1.FindNextIconTooltip = "Find Next Match"
        Me.PdfViewer1.FirstPageIconTooltip = "First Page"
        Me.PdfViewer1.FitToScreenText = "Fit to Screen"
        Me.PdfViewer1.FitToWidthText = "Fit to Width"
        Me.PdfViewer1.GoToPageText = "Go to Page"
        Me.PdfViewer1.ImageDPI = 150
        Me.PdfViewer1.LastPageIconTooltip = "Last Page"
        Me.PdfViewer1.Location = New System.Drawing.Point(4, 33)
        Me.PdfViewer1.Name = "PdfViewer1"
        Me.PdfViewer1.NextPageIconTooltip = "Next Page"
        Me.PdfViewer1.OfText = "of"
        Me.PdfViewer1.OpenFileWindowCaption = "Select a PDF File to Open"
        Me.PdfViewer1.OpenHyperlinks = True
        Me.PdfViewer1.OpenIcon = True
        Me.PdfViewer1.OpenIconTooltip = "Open PDF File"
        Me.PdfViewer1.OpenLinks = True
        Me.PdfViewer1.PageText = "Page"
        Me.PdfViewer1.PreviousPageIconTooltip = "Previous Page"
        Me.PdfViewer1.PrintDPI = 150
        Me.PdfViewer1.PrintIcon = True
        Me.PdfViewer1.PrintIconTooltip = "Print All"
        Me.PdfViewer1.PrintPageIconTooltip = "Print Page"
        Me.PdfViewer1.RotateCCIconTooltip = "Rotate Counter Clockwise"
        Me.PdfViewer1.RotateCIconTooltip = "Rotate Clockwise"
        Me.PdfViewer1.RotateIcon = True
        Me.PdfViewer1.SaveFileWindowCaption = "Save PDF File As"
        Me.PdfViewer1.SaveIcon = True
        Me.PdfViewer1.SaveIconTooltip = "Save PDF File"
        Me.PdfViewer1.SaveImageFileWindowCaption = "Save Active Page to Image File"
        Me.PdfViewer1.SaveImageIcon = True
        Me.PdfViewer1.SaveImageIconTooltip = "Save Page to Image File"
        Me.PdfViewer1.Size = New System.Drawing.Size(750, 382)
        Me.PdfViewer1.TabIndex = 2
        Me.PdfViewer1.TextSearchIcon = True
        Me.PdfViewer1.UrlIcon = True
        Me.PdfViewer1.ZoomIcon = True
        Me.PdfViewer1.ZoomInIconTooltip = "Zoom In"
        Me.PdfViewer1.ZoomOutIconTooltip = "Zoom Out"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(762, 427)
        Me.Controls.Add(Me.PdfViewer1)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "Form1"
        Me.Text = ".NET PDF Viewer for WinForms by GardeVel Software Inc. - Visual Basic .NET Demo"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents PdfViewer1 As PDFView.PDFViewer

End Class
