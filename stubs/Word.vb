''' <summary>
''' STAND-IN for Microsoft Word ("Word.Application" through COM), which can't be had here. CreateObject
''' finds WordApplication by its ProgId, and GetObject(, "word.Application") through stubs/GetObject.vb.
''' Only the members the program calls late-bound (ctrlFileSearch.ReadTextFromWordDoc,
''' gUtils.SaveTextToWord), with the parameter names of their named arguments. Documents.Open reads the
''' text of .docx (DocumentFormat.OpenXml), .rtf (RtfPipe) and .pdf (PdfPig) files, told apart by their
''' first bytes as Format:=0 (auto) does; binary .doc files are not read. SaveAs2 writes a real .docx
''' (FileFormat 12) or .pdf (17) of the document's text.
''' </summary>
Imports System.IO
Imports System.Text.RegularExpressions
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports UglyToad.PdfPig
Imports UglyToad.PdfPig.Core
Imports UglyToad.PdfPig.DocumentLayoutAnalysis.TextExtractor
Imports UglyToad.PdfPig.Fonts.Standard14Fonts
Imports UglyToad.PdfPig.Writer
Imports W = DocumentFormat.OpenXml.Wordprocessing

<Runtime.InteropServices.ProgId("Word.Application")>
Public Class WordApplication

    Public ReadOnly Property Application As WordApplication
        Get
            Return Me
        End Get
    End Property

    Public Property ScreenUpdating As Boolean = True
    ''' <summary>
    ''' Setting Visible, WindowState or Top only stores the value, since no window exists, whereas
    ''' Word shows, resizes or moves its own window; ScreenUpdating likewise changes nothing here.
    ''' </summary>
    Public Property Visible As Boolean
    Public Property WindowState As Integer
    Public Property Top As Integer
    Public ReadOnly Property Documents As New WordDocuments

    ''' <summary>Closes the documents still open, without saving them.</summary>
    Public Sub Quit()
        ' Word's Quit takes a SaveChanges argument and may save or prompt; this stub takes no
        ' argument and drops every open document unsaved.
        Documents.Items.Clear()
    End Sub

End Class

Public Class WordDocuments

    Friend ReadOnly Items As New List(Of WordDocument)

    ''' <summary>
    ''' Of these parameters only FileName is used: passwords, ReadOnly, ConfirmConversions and
    ''' Format are ignored, and the type is always found from the first bytes, whatever Format says.
    ''' </summary>
    Public Function Open(FileName As String, Optional ConfirmConversions As Boolean = False,
            Optional [ReadOnly] As Boolean = False, Optional AddToRecentFiles As Boolean = False,
            Optional PasswordDocument As String = "", Optional PasswordTemplate As String = "",
            Optional Revert As Boolean = False, Optional WritePasswordDocument As String = "",
            Optional WritePasswordTemplate As String = "", Optional Format As Integer = 0,
            Optional XMLTransform As String = "") As WordDocument
        Dim head(4) As Byte
        Using fs As FileStream = File.OpenRead(FileName)
            ReDim Preserve head(fs.Read(head, 0, 5) - 1)
        End Using
        Dim kind As String = Text.Encoding.ASCII.GetString(head)

        Dim doc As New WordDocument(Me)
        If kind.StartsWith("PK") Then
            doc.ReadDocx(FileName)
        ElseIf kind.StartsWith("{\rtf") Then
            doc.ReadRtf(FileName)
        ElseIf kind.StartsWith("%PDF") Then
            doc.ReadPdf(FileName)
        Else
            ' Word also opens binary .doc, plain text and other formats it converts, but this stub
            ' throws for anything that is not a zip package, RTF or PDF.
            Throw New NotSupportedException("The Word stand-in reads .docx, .rtf and .pdf files only: " & FileName)
        End If
        Items.Add(doc)
        Return doc
    End Function

    ''' <summary>A new document: one empty paragraph.</summary>
    Public Function Add() As WordDocument
        Dim doc As New WordDocument(Me)
        doc.Blocks.Add("")
        Items.Add(doc)
        Return doc
    End Function

End Class

Public Class WordDocument

    Private ReadOnly _owner As WordDocuments
    ''' <summary>Paragraph texts (String) and tables (WordTable), in document order.</summary>
    Friend ReadOnly Blocks As New List(Of Object)
    ''' <summary>The stand-in keeps one style and one font for the whole text, as its callers format it.</summary>
    Friend Style As String = ""
    Friend ReadOnly Font As New WordFont

    Friend Sub New(owner As WordDocuments)
        _owner = owner
    End Sub

    Public ReadOnly Property PageSetup As New WordPageSetup

    ''' <summary>The tables not yet converted to text.</summary>
    Public ReadOnly Property Tables As WordTables
        Get
            Return New WordTables(Blocks.OfType(Of WordTable).ToList())
        End Get
    End Property

    Public ReadOnly Property Content As WordRange
        Get
            Return New WordRange(Me, 0, Text.Length)
        End Get
    End Property

    ''' <summary>
    ''' Start and End default to 0 here, so Range() with no arguments gives an empty range at the
    ''' start of the document, whereas Word's Range() with both omitted spans the whole document.
    ''' </summary>
    Public Function Range(Optional Start As Integer = 0, Optional [End] As Integer = 0) As WordRange
        Return New WordRange(Me, Start, [End])
    End Function

    ''' <summary>
    ''' Word's text of the document: a paragraph mark (Cr) ends each paragraph, Cr and Chr(7) end each
    ''' table cell and each table row.
    ''' </summary>
    Friend ReadOnly Property Text As String
        Get
            Dim sb As New System.Text.StringBuilder
            For Each block As Object In Blocks
                If TypeOf block Is WordTable Then
                    For Each row As List(Of String) In DirectCast(block, WordTable).Rows
                        For Each cell As String In row
                            sb.Append(cell & vbCr & Chr(7))
                        Next
                        sb.Append(vbCr & Chr(7))
                    Next
                Else
                    sb.Append(CStr(block) & vbCr)
                End If
            Next
            Return sb.ToString()
        End Get
    End Property

    Friend Sub SetText(start As Integer, [end] As Integer, value As String)
        Dim all As String = Text
        SetParagraphs(all.Substring(0, start) & value & all.Substring([end]))
    End Sub

    ''' <summary>Cr, CrLf and Lf all end a paragraph; the last paragraph mark ends the text.</summary>
    Private Sub SetParagraphs(allText As String)
        allText = allText.Replace(vbCrLf, vbCr).Replace(vbLf, vbCr)
        If allText.EndsWith(vbCr) Then allText = allText.Remove(allText.Length - 1)
        Blocks.Clear()
        Blocks.AddRange(allText.Split(CChar(vbCr)))
    End Sub

    Friend Sub ReadDocx(fileName As String)
        Using pkg As WordprocessingDocument = WordprocessingDocument.Open(fileName, False)
            For Each el As OpenXmlElement In pkg.MainDocumentPart.Document.Body.ChildElements
                If TypeOf el Is W.Table Then
                    Blocks.Add(New WordTable(Me, el.Elements(Of W.TableRow).Select(Function(r) r.Elements(Of W.TableCell).Select(
                        Function(c) String.Join(vbCr, c.Elements(Of W.Paragraph).Select(AddressOf ParagraphText))).ToList()).ToList()))
                ElseIf TypeOf el Is W.Paragraph Then
                    Blocks.Add(ParagraphText(el))
                Else
                    Blocks.AddRange(el.Descendants(Of W.Paragraph).Select(AddressOf ParagraphText))
                End If
            Next
        End Using
    End Sub

    Private Shared Function ParagraphText(p As OpenXmlElement) As String
        Dim sb As New System.Text.StringBuilder
        For Each el As OpenXmlElement In p.Descendants
            If TypeOf el Is W.Text Then
                sb.Append(el.InnerText)
            ElseIf TypeOf el Is W.TabChar Then
                sb.Append(vbTab)
            ElseIf TypeOf el Is W.Break Then
                sb.Append(Chr(11))
            End If
        Next
        Return sb.ToString()
    End Function

    ''' <summary>RtfPipe gives HTML: paragraphs end at their closing tags, a line break is Chr(11) as in Word.</summary>
    Friend Sub ReadRtf(fileName As String)
        Dim html As String = RtfPipe.Rtf.ToHtml(File.ReadAllText(fileName))
        html = Regex.Replace(html, "<br[^>]*>", Chr(11))
        html = Regex.Replace(html, "</(p|li|tr|h\d)>", vbCr)
        SetParagraphs(Net.WebUtility.HtmlDecode(Regex.Replace(html, "<[^>]+>", "")))
    End Sub

    ''' <summary>Each line of each page becomes a paragraph.</summary>
    Friend Sub ReadPdf(fileName As String)
        Using pdf As PdfDocument = PdfDocument.Open(fileName)
            SetParagraphs(String.Join(vbCr, pdf.GetPages().Select(Function(pg) ContentOrderTextExtractor.GetText(pg))))
        End Using
    End Sub

    Public Sub SaveAs2(FileName As String, Optional FileFormat As Integer = 12, Optional LockComments As Boolean = False,
            Optional Password As String = "", Optional AddToRecentFiles As Boolean = True,
            Optional SaveNativePictureFormat As Boolean = False, Optional SaveFormsData As Boolean = False,
            Optional SaveAsAOCELetter As Boolean = False, Optional CompatibilityMode As Integer = 0)
        ' Word accepts many more FileFormat values, such as plain text or RTF, and honours
        ' Password and LockComments; this stub handles only 12 and 17 and ignores every other
        ' argument.
        Select Case FileFormat
            Case 12
                WriteDocx(FileName)
            Case 17
                WritePdf(FileName)
            Case Else
                Throw New NotSupportedException("The Word stand-in saves FileFormat 12 (.docx) and 17 (.pdf) only.")
        End Select
    End Sub

    ''' <summary>
    ''' SaveChanges is ignored, so nothing is ever written, unlike Word, which can save the document
    ''' on close when asked.
    ''' </summary>
    Public Sub Close(Optional SaveChanges As Object = Nothing)
        _owner.Items.Remove(Me)
    End Sub

    ''' <summary>The paragraphs to write; a table row is one paragraph, its cells joined by tabs.</summary>
    Private Function Paragraphs() As List(Of String)
        Dim result As New List(Of String)
        For Each block As Object In Blocks
            If TypeOf block Is WordTable Then
                result.AddRange(DirectCast(block, WordTable).Rows.Select(Function(r) String.Join(vbTab, r).Replace(vbCr, " ")))
            Else
                result.Add(CStr(block))
            End If
        Next
        Return result
    End Function

    ''' <summary>Letter paper, the PageSetup margins (points; twentieths of a point in the file), one run a paragraph.</summary>
    Private Sub WriteDocx(fileName As String)
        Using pkg As WordprocessingDocument = WordprocessingDocument.Create(fileName, WordprocessingDocumentType.Document)
            Dim main As MainDocumentPart = pkg.AddMainDocumentPart()
            Dim styleId As String = Style.Replace(" ", "")
            If styleId.Length > 0 Then
                ' The stand-in knows Word's built-in "No Spacing" only: single lines, no space after.
                main.AddNewPart(Of StyleDefinitionsPart)().Styles = New W.Styles(New W.Style(New W.StyleName With {.Val = Style},
                    New W.StyleParagraphProperties(New W.SpacingBetweenLines With {.After = "0", .Line = "240", .LineRule = W.LineSpacingRuleValues.Auto})) With {
                    .Type = W.StyleValues.Paragraph, .StyleId = styleId})
            End If

            Dim body As New W.Body
            For Each para As String In Paragraphs()
                Dim run As New W.Run(New W.RunProperties(New W.RunFonts With {.Ascii = Font.Name, .HighAnsi = Font.Name, .ComplexScript = Font.Name},
                    New W.Bold With {.Val = Font.Bold}, New W.FontSize With {.Val = CInt(Font.Size * 2).ToString()}))
                For Each part As String In Regex.Split(para, "(\t|\v)")
                    If part = vbTab Then
                        run.Append(New W.TabChar)
                    ElseIf part = Chr(11) Then
                        run.Append(New W.Break)
                    ElseIf part.Length > 0 Then
                        run.Append(New W.Text(part) With {.Space = SpaceProcessingModeValues.Preserve})
                    End If
                Next
                If styleId.Length > 0 Then
                    body.Append(New W.Paragraph(New W.ParagraphProperties(New W.ParagraphStyleId With {.Val = styleId}), run))
                Else
                    body.Append(New W.Paragraph(run))
                End If
            Next

            Dim landscape As Boolean = (PageSetup.Orientation = 1)
            body.Append(New W.SectionProperties(
                New W.PageSize With {.Width = If(landscape, 15840UI, 12240UI), .Height = If(landscape, 12240UI, 15840UI),
                    .Orient = If(landscape, W.PageOrientationValues.Landscape, W.PageOrientationValues.Portrait)},
                New W.PageMargin With {.Top = CInt(PageSetup.TopMargin * 20), .Bottom = CInt(PageSetup.BottomMargin * 20),
                    .Left = CUInt(PageSetup.LeftMargin * 20), .Right = CUInt(PageSetup.RightMargin * 20), .Header = 720UI, .Footer = 720UI, .Gutter = 0UI}))
            main.Document = New W.Document(body)
        End Using
    End Sub

    ''' <summary>
    ''' Letter pages within the PageSetup margins in a standard PDF font like the document's font
    ''' (Courier, Times or Helvetica), lines broken at spaces to fit; characters the font lacks print as "?".
    ''' </summary>
    Private Sub WritePdf(fileName As String)
        Using builder As New PdfDocumentBuilder
            Dim kind As Standard14Font = If(Font.Bold, Standard14Font.HelveticaBold, Standard14Font.Helvetica)
            If Regex.IsMatch(Font.Name, "Courier|Consol|Mono", RegexOptions.IgnoreCase) Then
                kind = If(Font.Bold, Standard14Font.CourierBold, Standard14Font.Courier)
            ElseIf Font.Name.StartsWith("Times", StringComparison.OrdinalIgnoreCase) Then
                kind = If(Font.Bold, Standard14Font.TimesBold, Standard14Font.TimesRoman)
            End If
            Dim pdfFont As PdfDocumentBuilder.AddedFont = builder.AddStandard14Font(kind)

            Dim landscape As Boolean = (PageSetup.Orientation = 1)
            Dim width As Double = If(landscape, 792, 612)
            Dim height As Double = If(landscape, 612, 792)
            Dim maxWidth As Double = width - PageSetup.LeftMargin - PageSetup.RightMargin
            Dim lineHeight As Double = Font.Size * 1.2
            Dim page As PdfPageBuilder = builder.AddPage(width, height)
            Dim y As Double = height - PageSetup.TopMargin
            Dim canWrite As New Dictionary(Of Char, Boolean)

            Dim measure As Func(Of String, Double) =
                Function(s) If(s.Length = 0, 0, page.MeasureText(s, Font.Size, New PdfPoint(0, 0), pdfFont).Last().EndBaseLine.X)

            For Each para As String In Paragraphs()
                para = para.Replace(vbTab, "    ")
                For Each c As Char In para.Distinct()
                    If Not canWrite.ContainsKey(c) Then
                        Try
                            measure(c.ToString())
                            canWrite(c) = True
                        Catch ex As InvalidOperationException
                            canWrite(c) = False
                        End Try
                    End If
                    If Not canWrite(c) AndAlso c <> Chr(11) Then para = para.Replace(c, "?"c)
                Next

                For Each lineText As String In para.Split(Chr(11))
                    Dim lines As New List(Of String)
                    Dim line As String = Nothing
                    For Each word As String In lineText.Split(" "c)
                        If line Is Nothing Then
                            line = word
                        ElseIf measure(line & " " & word) > maxWidth Then
                            lines.Add(line)
                            line = word
                        Else
                            line &= " " & word
                        End If
                    Next
                    lines.Add(line)

                    For Each l As String In lines
                        If y - lineHeight < PageSetup.BottomMargin Then
                            page = builder.AddPage(width, height)
                            y = height - PageSetup.TopMargin
                        End If
                        y -= lineHeight
                        If l.Length > 0 Then page.AddText(l, Font.Size, New PdfPoint(PageSetup.LeftMargin, y), pdfFont)
                    Next
                Next
            Next
            File.WriteAllBytes(fileName, builder.Build())
        End Using
    End Sub

End Class

''' <summary>A place in a document's text; its text set replaces that place and the range then spans the new text.</summary>
Public Class WordRange

    Private ReadOnly _doc As WordDocument
    Private ReadOnly _start As Integer
    Private _end As Integer

    Friend Sub New(doc As WordDocument, start As Integer, [end] As Integer)
        _doc = doc
        _start = start
        _end = [end]
    End Sub

    Public Property Text As String
        Get
            Return _doc.Text.Substring(_start, _end - _start)
        End Get
        Set(value As String)
            Dim before As Integer = _doc.Text.Length
            _doc.SetText(_start, _end, value)
            _end += _doc.Text.Length - before
        End Set
    End Property

    ''' <summary>The stand-in has no window to show a selection in.</summary>
    Public Sub [Select]()
    End Sub

    Public Property Style As Object
        Get
            Return _doc.Style
        End Get
        Set(value As Object)
            _doc.Style = CStr(value)
        End Set
    End Property

    Public ReadOnly Property Font As WordFont
        Get
            Return _doc.Font
        End Get
    End Property

End Class

Public Class WordFont
    Public Property Size As Single = 11
    Public Property Name As String = "Calibri"
    Public Property Bold As Boolean
End Class

''' <summary>Orientation 0 portrait, 1 landscape; margins in points.</summary>
Public Class WordPageSetup
    Public Property Orientation As Integer
    Public Property TopMargin As Single = 72
    Public Property BottomMargin As Single = 72
    Public Property LeftMargin As Single = 72
    Public Property RightMargin As Single = 72
End Class

Public Class WordTables

    Private ReadOnly _tables As List(Of WordTable)

    Friend Sub New(tables As List(Of WordTable))
        _tables = tables
    End Sub

    Public ReadOnly Property Count As Integer
        Get
            Return _tables.Count
        End Get
    End Property

    ''' <summary>Numbered from 1, as in Word.</summary>
    Default Public ReadOnly Property Item(index As Integer) As WordTable
        Get
            Return _tables(index - 1)
        End Get
    End Property

End Class

Public Class WordTable

    Private ReadOnly _doc As WordDocument
    Friend ReadOnly Rows As List(Of List(Of String))

    Friend Sub New(doc As WordDocument, rows As List(Of List(Of String)))
        _doc = doc
        Me.Rows = rows
    End Sub

    ''' <summary>Replaces the table in its document by one paragraph a row, the cells joined by Separator.</summary>
    Public Sub ConvertToText(Optional Separator As String = vbTab, Optional NestedTables As Boolean = True)
        ' Word's ConvertToText returns the resulting Range and also accepts wdSeparateBy constants
        ' as Separator; this stub returns nothing and puts Separator between the cells as literal
        ' text, so a constant such as 1 would end up as the digit itself.
        Dim at As Integer = _doc.Blocks.IndexOf(Me)
        _doc.Blocks.RemoveAt(at)
        _doc.Blocks.InsertRange(at, Rows.Select(Function(r) String.Join(Separator, r)))
    End Sub

End Class
