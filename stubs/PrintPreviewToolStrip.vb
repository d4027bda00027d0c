''' <summary>
''' STAND-IN for the toolbar of the .NET Framework's PrintPreviewDialog: a ToolStrip whose items
''' dlgPrintPreview.SetupInterface looks up by name, spelt as it spells them (ToolStrip1, PrintToolStripButton,
''' zoomToolStripSplitButton, onepage/twopages/threepages/fourpages/sixpagesToolStripButton,
''' CloseToolStripButton). Mono's PrintPreviewDialog has an unnamed ToolBar instead: it is hidden and this
''' ToolStrip takes its place with the same actions (print the document, auto zoom or a percentage, 1 to 6
''' pages at once, the page shown, close).
''' </summary>
Partial Class dlgPrintPreview

    Friend Sub New()
        InitializeComponent()
        If Controls("ToolStrip1") Is Nothing Then AddFrameworkToolStrip()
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
