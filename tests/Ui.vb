''' <summary>
''' Drives the demo as a user does: opens Form1, clicks on the screen, answers the modal dialogs that
''' a click opens, and waits for the printer's output.
''' </summary>
Module Ui
    Friend ReadOnly Sample As String = Path.GetFullPath("sample.pdf")
    Friend ReadOnly PrinterOutput As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "PDF")

    Function OpenDemo() As Demo.Form1
        Dim form As New Demo.Form1
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Function ShownPage(ByVal viewer As PDFView.PDFViewer) As PictureBox
        Return viewer.pnlPages.Controls.OfType(Of PictureBox)().Single(Function(p) p.Visible)
    End Function

    Function PageLabel(ByVal viewer As PDFView.PDFViewer) As String
        Return viewer.tslPage.Text & " [" & viewer.tstbPage.Text & "] " & viewer.tslOf.Text
    End Function

    ''' <summary>A real mouse click (xdotool) at a point of a control, scrolled into view in its panel.</summary>
    Sub ClickAt(ByVal target As Control, ByVal x As Integer, ByVal y As Integer)
        If TypeOf target.Parent Is Panel Then CType(target.Parent, Panel).AutoScrollPosition = New Drawing.Point(x - 50, y - 50)
        Application.DoEvents()
        Dim screen As Drawing.Point = target.PointToScreen(New Drawing.Point(x, y))
        Diagnostics.Process.Start("xdotool", String.Format("mousemove --sync {0} {1} click 1", screen.X, screen.Y)).WaitForExit()
        Dim until As Date = Now.AddSeconds(1)
        Do While Now < until
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Runs a click that opens modal dialogs and answers each: a file dialog with the file name, any
    ''' other with its accept button. Returns the titles of the dialogs answered.
    ''' </summary>
    Function Answer(ByVal click As Action, Optional ByVal fileName As String = Nothing) As List(Of String)
        Dim titles As New List(Of String)
        Dim timer As New Timer With {.Interval = 300}
        AddHandler timer.Tick, Sub()
                                   For Each dialog As Form In Application.OpenForms.Cast(Of Form)().ToList()
                                       If Not dialog.Modal Then Continue For
                                       titles.Add(dialog.Text)
                                       Dim nameBox As ComboBox = dialog.Controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown)
                                       If nameBox IsNot Nothing Then nameBox.Text = fileName
                                       CType(dialog.AcceptButton, Button).PerformClick()
                                   Next
                               End Sub
        timer.Start()
        click()
        timer.Stop()
        Return titles
    End Function

    ''' <summary>Waits for the next PDF that the cups-pdf queue writes, after the files already there.</summary>
    Function NextPrintedPdf(ByVal before As String()) As String
        Dim until As Date = Now.AddSeconds(60)
        Do While Now < until
            Dim printed As String = PrintedPdfs().Except(before).FirstOrDefault()
            If printed IsNot Nothing Then
                Dim size As Long = New FileInfo(printed).Length
                Threading.Thread.Sleep(1000)
                If size > 0 AndAlso size = New FileInfo(printed).Length Then Return printed
            End If
            Threading.Thread.Sleep(500)
        Loop
        Return Nothing
    End Function

    Function PrintedPdfs() As String()
        Return If(Directory.Exists(PrinterOutput), Directory.GetFiles(PrinterOutput, "*.pdf"), New String() {})
    End Function
End Module
