''' <summary>
''' STAND-IN for two things of the .NET Framework's PrintPreviewDialog that Mono's lacks. (1) Its toolbar: a
''' ToolStrip whose items dlgPrintPreview.SetupInterface looks up by name, spelt as it spells them (ToolStrip1,
''' PrintToolStripButton, zoomToolStripSplitButton, onepage/twopages/threepages/fourpages/sixpagesToolStripButton,
''' CloseToolStripButton). Mono's PrintPreviewDialog has an unnamed ToolBar instead: it is hidden and this
''' ToolStrip takes its place with the same actions (print the document, auto zoom or a percentage, 1 to 6 pages
''' at once, the page shown, close). (2) Landscape pages: Mono's preview draws every page on a portrait sheet,
''' so each landscape page is handed over as a portrait page of the turned paper size; and a document shown
''' in a second preview (after Page Settings) is given a fresh controller.
''' </summary>
Partial Class dlgPrintPreview

    Friend Sub New()
        InitializeComponent()
        If Controls("ToolStrip1") Is Nothing Then AddFrameworkToolStrip()
    End Sub

    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        If Document IsNot Nothing Then
            AddHandler Document.QueryPageSettings, AddressOf TurnLandscapePaper
            ' Mono's preview keeps using a controller an earlier preview left on the document and then
            ' shows no page; a plain one makes it set its own.
            Document.PrintController = New Printing.StandardPrintController
        End If
        MyBase.OnLoad(e)
    End Sub

    Protected Overrides Sub OnFormClosed(ByVal e As FormClosedEventArgs)
        If Document IsNot Nothing Then RemoveHandler Document.QueryPageSettings, AddressOf TurnLandscapePaper
        MyBase.OnFormClosed(e)
    End Sub

    ''' <summary>Each page gets its own copy of the page settings: a landscape one becomes the turned paper.</summary>
    Private Sub TurnLandscapePaper(ByVal sender As Object, ByVal e As Printing.QueryPageSettingsEventArgs)
        Dim page As Printing.PageSettings = e.PageSettings
        If page.Landscape Then
            page.PaperSize = New Printing.PaperSize(page.PaperSize.PaperName, page.PaperSize.Height, page.PaperSize.Width)
            page.Landscape = False
        End If
    End Sub

    Private Sub AddFrameworkToolStrip()
        For Each c As Control In Controls
            If TypeOf c Is ToolBar Then c.Visible = False
        Next
        Dim strip As New ToolStrip With {.Name = "ToolStrip1"}
        Dim print As New ToolStripButton("Print") With {.Name = "PrintToolStripButton"}
        AddHandler print.Click, AddressOf PrintToPrinter
        Dim zoom As New ToolStripSplitButton("Zoom") With {.Name = "zoomToolStripSplitButton"}
        AddHandler zoom.ButtonClick, Sub() PrintPreviewControl.AutoZoom = True
        AddHandler zoom.DropDownItems.Add("Auto").Click, Sub() PrintPreviewControl.AutoZoom = True
        For Each percent As Integer In {500, 250, 150, 100, 75, 50, 25, 10}
            Dim z As Double = percent / 100
            AddHandler zoom.DropDownItems.Add(percent & "%").Click, Sub() PrintPreviewControl.Zoom = z
        Next
        strip.Items.AddRange({print, zoom, New ToolStripSeparator})
        For Each layout As String In {"onepage:1:1", "twopages:1:2", "threepages:1:3", "fourpages:2:2", "sixpages:2:3"}
            Dim parts() As String = layout.Split(":"c)
            Dim pages As New ToolStripButton(CStr(CInt(parts(1)) * CInt(parts(2)))) With {.Name = parts(0) & "ToolStripButton"}
            AddHandler pages.Click, Sub()
                                        PrintPreviewControl.Rows = CInt(parts(1))
                                        PrintPreviewControl.Columns = CInt(parts(2))
                                    End Sub
            strip.Items.Add(pages)
        Next
        Dim close As New ToolStripButton("Close") With {.Name = "CloseToolStripButton"}
        AddHandler close.Click, Sub() Me.Close()
        Dim pageNo As New NumericUpDown With {.Minimum = 1, .Maximum = 1000, .Width = 50}
        AddHandler pageNo.ValueChanged, Sub() PrintPreviewControl.StartPage = CInt(pageNo.Value) - 1
        strip.Items.AddRange({New ToolStripSeparator, close, New ToolStripLabel("Page"), New ToolStripControlHost(pageNo)})
        Controls.Add(strip)
    End Sub

    ''' <summary>
    ''' The preview leaves its own controller on the document, so the pages go to the printer through
    ''' PrinterPageController (stubs/PrinterPageController.vb), as the framework's Print button sends them.
    ''' </summary>
    Private Sub PrintToPrinter()
        If Document Is Nothing Then Exit Sub
        Dim previewController As Printing.PrintController = Document.PrintController
        Document.PrintController = New PrinterPageController
        Document.Print()
        Document.PrintController = previewController
    End Sub

End Class
