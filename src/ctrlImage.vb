''' <summary>
''' The control ctrlFlds makes for an image field: it shows the picture held in ImageBinary (the
''' field's bytes). _ValueChanged is the change event ctrlFlds listens to; no form design has an
''' image field that is edited, so nothing raises it yet.
''' </summary>
Friend Class ctrlImage
    Inherits UserControl

    Friend Event _ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private picImage As New PictureBox
    Private _imageBinary As Object = Nothing

    Public Sub New()
        picImage.Dock = DockStyle.Fill
        picImage.SizeMode = PictureBoxSizeMode.Zoom
        Me.Controls.Add(picImage)
    End Sub

    ''' <summary>
    ''' The picture's bytes as stored in the row: a Byte() shows the picture; DBNull, Nothing or
    ''' bytes that are not a picture leave the control empty.
    ''' </summary>
    Friend Property ImageBinary As Object
        Get
            Return _imageBinary
        End Get
        Set(ByVal value As Object)
            _imageBinary = value
            picImage.Image = Nothing
            Try
                If TypeOf value Is Byte() Then
                    If DirectCast(value, Byte()).Length > 0 Then picImage.Image = Image.FromStream(New IO.MemoryStream(DirectCast(value, Byte())))
                End If
            Catch ex As Exception
                gLogs.WriteToLog(ex, False, "")
            End Try
        End Set
    End Property

End Class
