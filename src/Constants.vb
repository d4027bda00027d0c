''' <summary>
''' Text constants of gUtils.RichTextAndDialogs.vb. It stands in the root namespace, so "Constants." finds
''' it before Microsoft.VisualBasic.Constants.
''' </summary>
Friend NotInheritable Class Constants
    Friend Const cEmptyString As String = ""
    Friend Const cSpace As String = " "
    Friend Const cCommaSpace As String = ", "
    Friend Const cSemiColon As String = ";"
    Friend Const cPipeChar As String = "|"
End Class
