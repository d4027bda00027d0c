''' <summary>
''' Modal standard calculator opened by double-clicking a number field. The caller passes the
''' field's value and gets the display back on OK, or its own value on Cancel.
''' </summary>
Friend Class dlgCalculator
    Inherits Form

    Private WithEvents txtDisplay As New TextBox
    Private WithEvents btnOK As New Button
    Private WithEvents btnCancel As New Button
    ''' <summary>
    ''' The running result, the operator waiting for its second number, and whether the next digit
    ''' starts a new number.
    ''' </summary>
    Private _total As Double = 0
    Private _pendingOp As String = ""
    Private _newEntry As Boolean = True

    Public Sub New()
        Dim keys() As String = {"7", "8", "9", "/", "4", "5", "6", "*", "1", "2", "3", "-", "0", ".", "=", "+"}
        Dim idx As Integer = 0

        Me.Text = "Calculator"
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.ClientSize = New Size(216, 286)

        With txtDisplay
            .Name = "txtDisplay"
            .ReadOnly = True
            .BackColor = Color.White
            .TextAlign = HorizontalAlignment.Right
            .Font = New Font("Courier New", 12, FontStyle.Bold)
            .SetBounds(8, 8, 200, 26)
        End With
        Me.Controls.Add(txtDisplay)

        For idx = 0 To keys.GetUpperBound(0)
            Dim btn As New Button
            btn.Text = keys(idx)
            btn.Name = "btnKey" & idx.ToString
            btn.SetBounds(8 + (idx Mod 4) * 50, 44 + (idx \ 4) * 40, 46, 36)
            AddHandler btn.Click, AddressOf KeyClicked
            Me.Controls.Add(btn)
        Next

        Dim btnClear As New Button
        btnClear.Text = "C"
        btnClear.Name = "btnClear"
        btnClear.SetBounds(8, 206, 46, 32)
        AddHandler btnClear.Click, AddressOf KeyClicked
        Me.Controls.Add(btnClear)

        btnOK.Text = "OK"
        btnOK.SetBounds(58, 246, 72, 32)
        btnCancel.Text = "Cancel"
        btnCancel.SetBounds(136, 246, 72, 32)
        btnCancel.DialogResult = DialogResult.Cancel
        Me.Controls.Add(btnOK)
        Me.Controls.Add(btnCancel)
        Me.AcceptButton = btnOK
        Me.CancelButton = btnCancel
    End Sub

    ''' <summary>
    ''' Returns the display after OK, with any waiting operation applied, or currentValue when the
    ''' dialog is cancelled. A value that is not a number starts the display at 0.
    ''' </summary>
    Friend Function ShowCalculator(ByVal currentValue As String) As String
        Dim result As String = currentValue

        Try
            txtDisplay.Text = "0"
            If IsNumeric(currentValue) Then txtDisplay.Text = CDbl(currentValue).ToString
            _total = 0
            _pendingOp = ""
            _newEntry = True

            If Me.ShowDialog() = DialogResult.OK Then result = txtDisplay.Text

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function

    Private Sub KeyClicked(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim key As String = DirectCast(sender, Button).Text

            Select Case key
                Case "C"
                    _total = 0
                    _pendingOp = ""
                    txtDisplay.Text = "0"
                    _newEntry = True
                Case "+", "-", "*", "/", "="
                    ApplyPending()
                    _pendingOp = key
                    If key = "=" Then _pendingOp = ""
                    _newEntry = True
                Case "."
                    If _newEntry Then
                        txtDisplay.Text = "0."
                    ElseIf Not txtDisplay.Text.Contains(".") Then
                        txtDisplay.Text &= "."
                    End If
                    _newEntry = False
                Case Else
                    If _newEntry Or txtDisplay.Text = "0" Then
                        txtDisplay.Text = key
                    Else
                        txtDisplay.Text &= key
                    End If
                    _newEntry = False
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the waiting operator to the running total and the number shown, and shows the
    ''' result. With no operator waiting, the number shown becomes the total.
    ''' </summary>
    Private Sub ApplyPending()
        Dim shown As Double = CDbl(txtDisplay.Text)

        Select Case _pendingOp
            Case "+" : _total += shown
            Case "-" : _total -= shown
            Case "*" : _total *= shown
            Case "/" : _total /= shown
            Case Else : _total = shown
        End Select

        txtDisplay.Text = _total.ToString
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        On Error Resume Next

        ' A number typed after an operator is still added in before the value is returned.
        If Not _newEntry And _pendingOp.Length > 0 Then ApplyPending()
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
