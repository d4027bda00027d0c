<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgPrintPreview
    Inherits System.Windows.Forms.PrintPreviewDialog

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrintPreview))
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.SuspendLayout()
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageList1.Images.SetKeyName(0, "PrintPreview")
        Me.ImageList1.Images.SetKeyName(1, "Close")
        Me.ImageList1.Images.SetKeyName(2, "Change")
        Me.ImageList1.Images.SetKeyName(3, "Email")
        Me.ImageList1.Images.SetKeyName(4, "Mailbox")
        Me.ImageList1.Images.SetKeyName(5, "Orange")
        Me.ImageList1.Images.SetKeyName(6, "Printer")
        Me.ImageList1.Images.SetKeyName(7, "Settings")
        Me.ImageList1.Images.SetKeyName(8, "Zoom")
        Me.ImageList1.Images.SetKeyName(9, "Page1")
        Me.ImageList1.Images.SetKeyName(10, "Page2")
        Me.ImageList1.Images.SetKeyName(11, "Page3")
        Me.ImageList1.Images.SetKeyName(12, "Page4")
        Me.ImageList1.Images.SetKeyName(13, "Page6")
        Me.ImageList1.Images.SetKeyName(14, "MSWord")
        Me.ImageList1.Images.SetKeyName(15, "PDF")
        '
        'dlgPrintPreview
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.ClientSize = New System.Drawing.Size(448, 266)
        Me.DoubleBuffered = True
        Me.Name = "dlgPrintPreview"
        Me.Text = "dlgPrintPreview"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ImageList1 As ImageList

End Class
