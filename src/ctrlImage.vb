Friend Class ctrlImage
    Inherits UserControl
    Friend Event _ValueChanged(ByVal sender As Object, ByVal e As EventArgs)
    Friend Property ImageBinary As Object
End Class
