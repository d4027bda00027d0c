Friend Class dlgTextEditor
    Inherits Form
    Friend Function ShowTextEditor(ByVal txt As TextBox, ByVal allowEdit As Boolean) As Boolean
        Throw New NotImplementedException("PLACEHOLDER")
    End Function
End Class
