''' <summary>
''' STAND-IN for the page units of a Windows printer's device context. A PrintDocument draws in hundredths
''' of an inch, but the PostScript page that Mono (libgdiplus) hands to CUPS counts one unit as a point, so
''' every printed page came out 100/72 too large and ran off the paper. This controller sends the pages to
''' the printer like StandardPrintController, with each page scaled back to hundredths of an inch; the
''' preview's Print and the label sheets' Print use it.
''' </summary>
Friend Class PrinterPageController
    Inherits Printing.StandardPrintController

    Public Overrides Function OnStartPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs) As Graphics
        Dim page As Graphics = MyBase.OnStartPage(document, e)
        page.ResetTransform()
        page.ScaleTransform(72 / 100.0F, 72 / 100.0F)
        Return page
    End Function

End Class
