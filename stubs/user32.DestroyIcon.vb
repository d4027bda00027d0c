''' <summary>
''' STAND-IN for user32's DestroyIcon, which dlgPrintPreview.GetIconImage calls to free the icon handle that
''' Bitmap.GetHicon made once the icon has been copied. Under Mono that handle is a libgdiplus image, so it is
''' freed as one.
''' </summary>
Friend Module user32DestroyIcon

    Private Declare Function GdipDisposeImage Lib "gdiplus" (ByVal image As IntPtr) As Integer

    Friend Function DestroyIcon(ByVal hIcon As IntPtr) As Boolean
        Return GdipDisposeImage(hIcon) = 0
    End Function

End Module
