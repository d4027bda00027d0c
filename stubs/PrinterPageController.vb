''' <summary>
''' STAND-IN for the page units of a Windows printer's device context. A PrintDocument draws in hundredths of
''' an inch; on the PostScript page that Mono (libgdiplus) hands to CUPS, shapes are converted from those units
''' but text is placed and sized as if they were points, so text came out 100/72 too large and misplaced. This
''' controller sends the pages to the printer like StandardPrintController, with each page set to points and
''' scaled by 72/100, which puts shapes and text alike where hundredths of an inch put them, and landscape
''' pages whole. The preview's Print and the label sheets' Print use it.
''' </summary>
Friend Class PrinterPageController
    Inherits Printing.StandardPrintController

    Public Overrides Function OnStartPage(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintPageEventArgs) As Graphics
        Dim page As Graphics = MyBase.OnStartPage(document, e)
        page.PageUnit = GraphicsUnit.Point
        page.ResetTransform()
        page.ScaleTransform(72 / 100.0F, 72 / 100.0F)
        Return page
    End Function

    ''' <summary>
    ''' Mono draws landscape pages turned already and then also asks CUPS for landscape, which turns pages 2
    ''' onward once more: the job is handed over as not landscape.
    ''' </summary>
    Public Overrides Sub OnEndPrint(ByVal document As Printing.PrintDocument, ByVal e As Printing.PrintEventArgs)
        Dim landscape As Boolean = document.DefaultPageSettings.Landscape
        document.DefaultPageSettings.Landscape = False
        MyBase.OnEndPrint(document, e)
        document.DefaultPageSettings.Landscape = landscape
    End Sub

End Class
