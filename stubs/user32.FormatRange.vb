''' <summary>
''' STAND-IN for the user32 call of CtrlRTFI.Print (gUtils.RichTextAndDialogs.vb), SendMessage(hWnd,
''' EM_FORMATRANGE, 1, FORMATRANGE), in which Windows' rich-edit control draws its text from chrg.cpMin into
''' rc (twips) on the page's device context and returns the index of the first character that did not fit.
''' Here the control's plain text is drawn in the font and colour of its first character, word-wrapped, whole
''' lines only.
''' Under Mono the hdc from e.Graphics.GetHdc is the page's libgdiplus Graphics itself, held busy: it is let go
''' for the drawing and held again afterwards, so the caller's ReleaseHdc works as written.
''' </summary>
Friend Module user32FormatRange

    Private Declare Function GdipReleaseDC Lib "gdiplus" (ByVal graphics As IntPtr, ByVal hdc As IntPtr) As Integer
    Private Declare Function GdipGetDC Lib "gdiplus" (ByVal graphics As IntPtr, ByRef hdc As IntPtr) As Integer

    ''' <summary>
    ''' Draws (wp nonzero) or only measures the text from cpMin to cpMax (-1: the end) into rc and returns
    ''' the index of the first character that did not fit.
    ''' </summary>
    Friend Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
        ' A null FORMATRANGE only frees the control's cached formatting; nothing is cached here.
        If lp = IntPtr.Zero Then Return IntPtr.Zero
        Dim box As RichTextBox = CType(Control.FromHandle(hWnd), RichTextBox)
        Dim fr As CtrlRTFI.FORMATRANGE = CType(Runtime.InteropServices.Marshal.PtrToStructure(lp, GetType(CtrlRTFI.FORMATRANGE)), CtrlRTFI.FORMATRANGE)
        Dim lastChar As Integer = If(fr.chrg.cpMax < 0 OrElse fr.chrg.cpMax > box.TextLength, box.TextLength, fr.chrg.cpMax)
        Dim text As String = box.Text.Substring(fr.chrg.cpMin, lastChar - fr.chrg.cpMin)
        box.Select(0, 0)

        ' The page units are hundredths of an inch, as for MarginBounds; rc is in twips (1440 to the inch).
        Dim area As New RectangleF(fr.rc.Left / 14.4F, fr.rc.Top / 14.4F, (fr.rc.Right - fr.rc.Left) / 14.4F, (fr.rc.Bottom - fr.rc.Top) / 14.4F)
        Dim format As New StringFormat(StringFormatFlags.LineLimit)
        Dim fitted As Integer = 0
        Dim lines As Integer = 0

        GdipReleaseDC(fr.hdc, fr.hdc)
        Dim g As Graphics = Graphics.FromHdc(fr.hdc)
        g.MeasureString(text, box.SelectionFont, area.Size, format, fitted, lines)
        If wp <> IntPtr.Zero Then
            Using ink As New SolidBrush(box.SelectionColor)
                g.DrawString(text.Substring(0, fitted), box.SelectionFont, ink, area, format)
            End Using
        End If

        ' A preview page gets a Graphics of its own on the page image; a printer page hands back itself.
        Dim held As IntPtr = g.GetHdc()
        If held = fr.hdc Then
            GC.SuppressFinalize(g)
        Else
            g.ReleaseHdc(held)
            g.Dispose()
            GdipGetDC(fr.hdc, held)
        End If
        Return New IntPtr(fr.chrg.cpMin + fitted)
    End Function

End Module

''' <summary>
''' Mono resets a rich-edit control's text to the control's own font when its window is made, which
''' CtrlRTFI.Print does (Me.Handle) after the text was loaded: the text gets back the font and colour of its
''' first character, which SendMessage above draws with.
''' </summary>
Partial Friend Class CtrlRTFI

    Protected Overrides Sub CreateHandle()
        Me.Select(0, 0)
        Dim loadedFont As Font = SelectionFont
        Dim loadedColor As Color = SelectionColor
        MyBase.CreateHandle()
        SelectAll()
        SelectionFont = loadedFont
        SelectionColor = loadedColor
    End Sub

End Class
