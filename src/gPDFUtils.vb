''' <summary>
''' PDF files: the merger of the PDF tab of the calculators panel.
''' </summary>
Friend NotInheritable Class gPDFUtils

    ''' <summary>
    ''' Joins the PDFs in list order into one new PDF at newFilename, which replaces a file already
    ''' there. True when it was written; a failure is logged and shown, and gives False.
    ''' </summary>
    Friend Shared Function CombineFiles(ByVal fullFileNames As ArrayList, ByVal newFilename As String) As Boolean

        Dim result As Boolean = False

        Try
            Dim merged As Byte() = UglyToad.PdfPig.Writer.PdfMerger.Merge(fullFileNames.Cast(Of String).ToArray())
            IO.File.WriteAllBytes(newFilename, merged)
            result = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result

    End Function

End Class
