' Shows a modal dialog where the user lays out up to five lines of label text with [Field]
' placeholders and picks a label type, start position, copy count, font, colour and two flags.
' ShowPrintOptions stores the field lists and an optional current row, restores the saved
' per-table preferences through SetupInterface and SetupLabelInterface, then shows the form. The
' Preview and Print buttons run ValidateInput, which copies the controls into the private fields
' and sets DialogResult to OK; ShowPrintOptions then packs those fields into a ten-element array.
' Every close writes the settings back under the table name. Each text edit rebuilds the preview,
' filling placeholders from the current row.
Imports System.Drawing.Printing

Friend Class dlgPrintLabels
    Inherits System.Windows.Forms.Form

#Region " ... Data Dimensions ..."
    Private _keyFld As String = "KeyID"
    Private _showPreview As Boolean = True

    Private _tableName As String = ""
    Private _flds() As String = Nothing
    Private _typs() As String = Nothing
    Private _fmts() As String = Nothing
    ''' <summary>
    ''' Pipe-delimited names of fields kept out of the insertable field list. Each name is matched
    ''' with pipes on both sides, so "|KeyID|" excludes KeyID but not a field named Key.
    ''' </summary>
    Private _sysFlds As String = "|KeyID|"

    Private _curRow As DataRow = Nothing
    Private _hasSingleRow As Boolean = False

    Private _prtSettings As New PrinterSettings
    Private _pgSettings As New Drawing.Printing.PageSettings

    Private _locateKey As String = Me.Name

    ''' <summary>
    ''' Pipe-delimited label types loaded into cboLblType. FillLabelNumbers matches these names in
    ''' lower case to pick each sheet's label count.
    ''' </summary>
    Private _allLabelTypes As String = "Mailing|Price Tags|Return Address (80)|Return Address (60)|Shipping (10)|Shipping (6)"
    Private _defLabelTemplate As String = ""
    ''' <summary>
    ''' Index of the template text box that last got focus, from 0 to 4. cboLblFields inserts
    ''' placeholders into that box, and until a box is entered it points at txtLbl0.
    ''' </summary>
    Private _selectedTxt As Integer = 0
    ''' <summary>
    ''' While set, the TextChanged handler skips its preview refresh, so clearing the five boxes
    ''' costs one UpdatePreview instead of five.
    ''' </summary>
    Private _isClearingText As Boolean = False

#End Region

    ''' <summary>
    ''' The fields from here down are filled by ValidateInput and read out by ShowPrintOptions after
    ''' the dialog closes with OK.
    ''' </summary>
    Private _finalLabelTemplate As String = ""
    Private _labelNoCopies As Integer = 0
    Private _labelType As String = "Mailing"
    Private _firstLabelIndex As Integer = 1

    Private _labelFont As Font = Nothing
    Private _labelForeColor As Integer = Color.Black.ToArgb
    Private _labelUnique As Boolean = False
    Private _labelCurRecord As Boolean = False

    Private _backcolorDark As Color = gPrefs.PrefsFormBackColor
    Private _backcolorLight As Color = Color.White
    ''' <summary>
    ''' Fills the client area with a horizontal gradient, from the preference colour at the left
    ''' edge to white at the form's right edge.
    ''' </summary>
    Private Sub PaintBackground(ByVal sender As System.Object, _
       ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

        ' Paints the background of the form.
        On Error Resume Next

        Dim g As Graphics = e.Graphics
        Dim lgBrush As New Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)

        g.FillRectangle(lgBrush, Me.ClientRectangle)
        lgBrush.Dispose()
    End Sub

    ''' <summary>
    ''' The gradient is sized from the current width, so the whole form is repainted after each
    ''' resize to stretch it to the new width.
    ''' </summary>
    Private Sub Me_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next
        Me.Refresh()
    End Sub
    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Never returns Nothing: a missing or Nothing-assigned value is replaced with a new default
    ''' PrinterSettings.
    ''' </summary>
    Friend Property CurrentPrinterSettings() As PrinterSettings
        Get
            If _prtSettings Is Nothing Then _prtSettings = New PrinterSettings
            Return _prtSettings
        End Get
        Set(ByVal value As PrinterSettings)
            _prtSettings = value
            If _prtSettings Is Nothing Then _prtSettings = New PrinterSettings
        End Set
    End Property

    ''' <summary>
    ''' Same rule as CurrentPrinterSettings: a Nothing value is replaced with new default page
    ''' settings.
    ''' </summary>
    Friend Property CurrentPageSettings() As Drawing.Printing.PageSettings
        Get
            If _pgSettings Is Nothing Then _pgSettings = New Drawing.Printing.PageSettings
            Return _pgSettings
        End Get
        Set(ByVal value As Drawing.Printing.PageSettings)
            _pgSettings = value
            If _pgSettings Is Nothing Then _pgSettings = New Drawing.Printing.PageSettings
        End Set
    End Property

    ''' <summary>
    ''' Returns True only when the dialog closes with OK. In that case returnParams becomes ten
    ''' elements: 0 margins string, 1 preview flag, 2 template, 3 copy count, 4 label type, 5 first
    ''' label index, 6 font, 7 ARGB colour, 8 unique flag, 9 current-record flag. fldNames, fldTypes
    ''' and fldFmts are pipe lists that are split in parallel, so the type at index i belongs to the
    ''' field at index i.
    ''' </summary>
    Friend Function ShowPrintOptions(ByRef curRow As DataRow, _
                                            ByRef returnParams() As Object, _
                                            ByVal tableName As String, _
                                            ByVal fldNames As String, _
                                            ByVal fldTypes As String, _
                                            ByVal fldFmts As String, _
                                            ByVal labelTemplate As String) As Boolean

        Dim b As Boolean = False

        Try
            ' The form is hidden while its border and position are changed and its data is loaded;
            ' ShowDialog below makes it visible again.
            Me.Hide()

            Me.DoubleBuffered = True
            Me.StartPosition = FormStartPosition.Manual
            Me.FormBorderStyle = FormBorderStyle.Sizable

            Me._curRow = curRow
            Me._tableName = tableName
            Me._flds = fldNames.Split("|")
            Me._typs = fldTypes.Split("|")
            Me._fmts = fldFmts.Split("|")
            Me._defLabelTemplate = labelTemplate
            ' A Nothing row is allowed. In that case the preview shows the raw [Field]
            ' placeholders, because UpdatePreview only substitutes when a row is present.
            Me._hasSingleRow = (Me._curRow IsNot Nothing)

            SetupInterface()
            gUtils.LocateMe(Me, False, "", False, False)

            ' The Preview and Print buttons return OK by setting DialogResult. btnOK only calls
            ' Close, and closing a modal form that way yields Cancel, so this function returns
            ' False.
            If ShowDialog() = DialogResult.OK Then
                b = True

                ReDim returnParams(9)
                ' PrintSettingMargins also saves the margins to preferences, so the margins are
                ' stored only when the user picks Preview or Print.
                returnParams(0) = PrintSettingMargins()
                returnParams(1) = _showPreview
                returnParams(2) = _finalLabelTemplate
                returnParams(3) = _labelNoCopies
                returnParams(4) = _labelType
                returnParams(5) = _firstLabelIndex

                returnParams(6) = _labelFont
                returnParams(7) = _labelForeColor
                returnParams(8) = _labelUnique
                returnParams(9) = _labelCurRecord
            End If

        Catch ex As Exception
            ' Any failure while setting up or showing the dialog is logged and reported as False,
            ' and returnParams is left as it was.
            gLogs.WriteToLog(ex, True, "")
            b = False
        End Try

        Return b
    End Function

    Private Sub SetupInterface()
        Dim lst() As String = Nothing
        Dim tmp As String = ""

        Dim i As Integer = 0
        Dim count As Integer = 0
        Try
            'First set up the page settings Margins
            tmp = gPrefs.ReadSetting(_tableName, "LBLPrintMargins", False)

            If tmp.Length > 0 Then
                lst = tmp.Split("|")
                _pgSettings = CurrentPageSettings
                _pgSettings.Margins.Right = CInt(lst(0))
                _pgSettings.Margins.Left = CInt(lst(1))
                _pgSettings.Margins.Top = CInt(lst(2))
                _pgSettings.Margins.Bottom = CInt(lst(3))
                lst = Nothing
            End If

            'Then set the labels...
            SetupLabelInterface()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            lst = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The form has two Closing handlers. This one saves the window position; dlgPrint_Closing
    ''' saves the label settings.
    ''' </summary>
    Private Sub fMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        On Error Resume Next

        gUtils.LocateMeSave(Me, "")

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs on every close, cancel included, so the template and options the user last saw are kept
    ''' for the next time this table is used.
    ''' </summary>
    Private Sub dlgPrint_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        On Error Resume Next

        SaveLabelPrintSettings()

        _flds = Nothing
        _typs = Nothing
        _fmts = Nothing

    End Sub

    ''' <summary>
    ''' Restores every label control from the preferences saved under _tableName, using a default
    ''' for each missing key. With no table name nothing is loaded and the designer defaults stay in
    ''' place.
    ''' </summary>
    Private Sub SetupLabelInterface()
        Dim DesignParams As ArrayList = Nothing
        Dim lst() As String = Nothing
        Dim Filename As String = ""
        Dim keyValue As String = ""
        Dim footerValue As String = ""
        Dim tmp As String = ""

        Dim i As Integer = 0
        Dim count As Integer = 0
        Try
            If _tableName.Length > 0 Then

                Filename = gPrefs.ReadSetting(_tableName, "LabelTemplate", False)
                ' The preference holds the template joined with pipes, and ParseDesignTemplate
                ' splits it back into the five boxes. When nothing is saved, the template passed
                ' by the caller is used.
                If Filename.Length = 0 Then Filename = _defLabelTemplate
                ParseDesignTemplate(Filename)
                UpdatePreview()
                ' The reset-to-default button only makes sense when the caller supplied a
                ' template.
                btnLblDefTemplate.Visible = (_defLabelTemplate.Length > 0)

                Filename = gPrefs.ReadSetting(_tableName, "LabelFontName", False)
                If Filename.Length = 0 Then Filename = "Arial"
                keyValue = gPrefs.ReadSetting(_tableName, "LabelFontSize", False)
                If keyValue.Length = 0 Then keyValue = "9"
                footerValue = gPrefs.ReadSetting(_tableName, "LabelFontStyle", False)
                ' The style is stored as the text of the FontStyle value, and "0" is used when
                ' none is saved. Turning it into a Font is left to gUtils.TranslateFontStyle.
                If footerValue.Length = 0 Then footerValue = "0"

                lblPreview.Font = _
                   gUtils.TranslateFontStyle(Filename, CSng(keyValue), footerValue)

                Filename = gPrefs.ReadSetting(_tableName, "LabelFontColor", False)
                ' The colour is stored as a signed ARGB integer. The default for black is
                ' -16777216, which is 0xFF000000.
                If Filename.Length = 0 Then Filename = Color.Black.ToArgb.ToString
                lblPreview.ForeColor = Color.FromArgb(CInt(Filename))

                lblPreview.ForeColor = lblPreview.ForeColor

                Filename = gPrefs.ReadSetting(_tableName, "LabelIndex", False)
                If Filename.Length = 0 Then Filename = "1"
                If Not IsNumeric(Filename) Then Filename = "1"
                cboLblNo.Text = Filename

                Filename = gPrefs.ReadSetting(_tableName, "LabelCopyCount", False)
                If Filename.Length = 0 Then Filename = "1"
                If Not IsNumeric(Filename) Then Filename = "1"
                txtLblNum.Text = Filename

                'load up the combo with available fields for insertion
                With cboLblFields
                    .Items.Clear()
                    .Sorted = True
                    .Items.Add("")
                    ' Each name goes through the pipe-bounded test against _sysFlds. The sorted
                    ' list keeps the blank entry first, and choosing it inserts nothing.
                    For Each str As String In _flds
                        If Not _sysFlds.Contains("|" & str & "|") Then
                            .Items.Add(str)
                        End If
                    Next
                End With

                'load up the combo with available label types
                With cboLblType
                    .Items.Clear()
                    .Sorted = True
                    .Items.Add("")

                    lst = _allLabelTypes.Split("|")
                    For Each str As String In lst
                        .Items.Add(str)
                    Next

                    Filename = gPrefs.ReadSetting(_tableName, "LabelType", False)
                    If Filename.Length = 0 Then Filename = "Mailing"
                    ' A saved type is applied only if it is still one of the listed types.
                    ' Otherwise the combo stays blank, and ValidateInput will ask the user for a
                    ' type.
                    If Filename.Length > 0 Then
                        If .Items.Contains(Filename) Then
                            .Text = Filename
                        End If
                    End If

                End With

                'load up the combo with available label numbers
                With cboLblNo
                    ' Fills 1..n for the current type when the list was not already built. A saved
                    ' start number is then reapplied only if it falls inside that range.
                    If .Items.Count <= 1 Then FillLabelNumbers()

                    Filename = gPrefs.ReadSetting(_tableName, "LabelStartNo", False)
                    If Filename.Length = 0 Then Filename = "1"
                    If Filename.Length > 0 Then
                        If .Items.Contains(Filename) Then .Text = Filename
                    End If

                End With

                Filename = gPrefs.ReadSetting(_tableName, "LabelUseCurrent", False)
                chkCurLbl.Checked = (Filename = "1")

                Filename = gPrefs.ReadSetting(_tableName, "LabelUnique", False)
                ' A missing LabelUnique preference counts as checked. A missing LabelUseCurrent
                ' preference counts as unchecked.
                If Filename.Length = 0 Then Filename = "1"
                chkLblUnique.Checked = (Filename = "1")

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            lst = Nothing
            If DesignParams IsNot Nothing Then
                DesignParams.Clear()
                DesignParams = Nothing
            End If
        End Try
    End Sub

    Private Sub btnLblPreview_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLblPreview.Click
        Me._showPreview = True
        ' Setting DialogResult on a modal form closes it, so the dialog only ends once
        ' ValidateInput has passed.
        If ValidateInput() Then Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnLblPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLblPrint.Click
        Me._showPreview = False
        If ValidateInput() Then Me.DialogResult = DialogResult.OK
    End Sub

    ''' <summary>
    ''' Checks the input in a fixed order: template, then label type, then copy count, then start
    ''' number. It stops at the first failure, focuses the offending control and returns False; on
    ''' success it copies the font, colour and flags into the fields that ShowPrintOptions returns.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim b As Boolean = False

        Try
            _finalLabelTemplate = ReadLabelTemplate()
            ' Removing the line breaks detects a template with no text at all. Five empty boxes
            ' give four CrLf pairs, which reduce to an empty string.
            If _finalLabelTemplate.Replace(vbCrLf, "").Length = 0 Then
                MessageBox.Show("Please S\select at least one field To print or enter some text in one of the textboxes.", _
                                "No Fields/Text Selected", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                Exit Function
            End If

            _labelType = cboLblType.Text
            If _labelType.Length = 0 Then
                MessageBox.Show("Please choose the Type of Label.", _
                                "No Label Type", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                cboLblType.Select()
                Exit Function
            End If

            If txtLblNum.Text.Length > 0 Then
                If IsNumeric(txtLblNum.Text) Then
                    _labelNoCopies = CInt(txtLblNum.Text)
                    txtLblNum.Select()

                Else
                    MessageBox.Show("Please enter a valid number.", _
                                    "Invalid Entry", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    txtLblNum.Select()
                    Exit Function
                End If
            Else
                MessageBox.Show("Please choose the Starting Label position.", _
                                "Review Needed", _
                                MessageBoxButtons.OK, _
                                MessageBoxIcon.Information)
                txtLblNum.Select()
                Exit Function

            End If
            ' If the start number is empty or not numeric, CInt throws. The Catch below logs it
            ' and the function returns False, so the dialog stays open.
            _firstLabelIndex = CInt(cboLblNo.Text)

            _labelFont = lblPreview.Font
            _labelForeColor = lblPreview.ForeColor.ToArgb
            _labelUnique = chkLblUnique.Checked
            _labelCurRecord = chkCurLbl.Checked

            b = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return b
    End Function

    ''' <summary>
    ''' Saves all label options under _tableName. The template's CrLf breaks become pipes, so
    ''' "Name", "", "City", "", "" is stored as "Name||City||" and ParseDesignTemplate can split it
    ''' back.
    ''' </summary>
    Friend Sub SaveLabelPrintSettings()
        Dim value As String = ""
        Dim oldNewLine As String = vbCrLf

        Try

            value = ReadLabelTemplate()
            value = value.Replace(oldNewLine, "|")
            gPrefs.SaveSetting(_tableName, "LabelTemplate", value, False)

            gPrefs.SaveSetting(_tableName, "LabelFontName", lblPreview.Font.Name, False)
            gPrefs.SaveSetting(_tableName, "LabelFontSize", lblPreview.Font.Size.ToString, False)
            gPrefs.SaveSetting(_tableName, "LabelFontStyle", lblPreview.Font.Style.ToString, False)
            gPrefs.SaveSetting(_tableName, "LabelFontColor", lblPreview.ForeColor.ToArgb.ToString, False)

            gPrefs.SaveSetting(_tableName, "LabelIndex", cboLblNo.Text.ToString, False)
            gPrefs.SaveSetting(_tableName, "LabelCopyCount", txtLblNum.Text, False)

            gPrefs.SaveSetting(_tableName, "LabelType", cboLblType.Text, False)
            gPrefs.SaveSetting(_tableName, "LabelStartNo", cboLblNo.Text, False)

            value = "0"
            If chkCurLbl.Checked Then value = "1"
            gPrefs.SaveSetting(_tableName, "LabelUseCurrent", value, False)

            value = "0"
            If chkLblUnique.Checked Then value = "1"
            gPrefs.SaveSetting(_tableName, "LabelUnique", value, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnlblClearLines_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLblClearLines.Click
        ClearLabelLines()
    End Sub
    Private Sub ClearLabelLines()
        On Error Resume Next

        Me._isClearingText = True

        txtLbl0.Text = ""
        txtLbl1.Text = ""
        txtLbl2.Text = ""
        txtLbl3.Text = ""
        txtLbl4.Text = ""

        UpdatePreview()
        txtLbl0.Select()
        Me._isClearingText = False

    End Sub

    ''' <summary>
    ''' Rebuilds the start-position list as 1..max for the selected label type and shows that
    ''' sheet's picture and size. Unknown or blank types fall back to the mailing layout of 30.
    ''' </summary>
    Private Sub FillLabelNumbers()
        Dim i As Integer = 0
        Dim max As Integer = 0
        Dim tmp As String = ""

        'create all the selection options for starting on a particular label number
        'based on the type of label...
        'mailing labels can start on any # 1-30
        'price tags count 1-50
        'return address labels count 1-80 or 1-60, shipping labels 1-10 or 1-6
        Try
            picLblDisplay.Visible = True

            Select Case cboLblType.Text.ToLower
                Case "return address (80)"
                    max = 80
                    picLblDisplay.Image = pReturn.Image
                    lblSize.Text = "W x H: 1-3/4"" x 1/2"""

                Case "return address (60)"
                    max = 60
                    picLblDisplay.Image = pReturn60.Image
                    lblSize.Text = "W x H: 1-3/4"" x 2/3"""

                Case "shipping (10)"
                    max = 10
                    picLblDisplay.Image = pShipping.Image
                    lblSize.Text = "W x H: 4"" x 2"""

                Case "shipping (6)"
                    max = 6
                    picLblDisplay.Image = pShipping6.Image
                    lblSize.Text = "W x H: 4"" x 3-1/2"""

                Case "price tags"
                    max = 50
                    picLblDisplay.Image = pPriceTags.Image
                    lblSize.Text = "W x H: 2-1/2"" x 1"""

                Case Else  'includes "mailing"....
                    max = 30
                    picLblDisplay.Image = pAddress.Image
                    lblSize.Text = "W x H: 2-5/8"" x 1"""

            End Select

            With cboLblNo
                ' The current choice is kept and reapplied only if it exists in the new range. For
                ' example, 25 is reapplied when switching to Price Tags (1-50) but not to Shipping
                ' (10).
                tmp = .Text
                .Items.Clear()
                For i = 1 To max
                    .Items.Add(i.ToString)
                Next

                If tmp.Length > 0 Then
                    If .Items.Contains(tmp) Then .Text = tmp
                End If

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Changing the label type changes how many labels fit on a sheet, so the start-position list
    ''' has to be rebuilt.
    ''' </summary>
    Private Sub cbolblType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLblType.SelectedIndexChanged
        FillLabelNumbers()

    End Sub

    ''' <summary>
    ''' The preview label carries the chosen font and colour. ValidateInput and
    ''' SaveLabelPrintSettings read them back from there.
    ''' </summary>
    Private Sub btnlblFont_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLblFont.Click
        Dim f As New FontDialog

        Try
            With f
                .ShowApply = False
                .ShowColor = True
                .Font = lblPreview.Font
                .Color = lblPreview.ForeColor
                ' Any result other than Cancel applies the chosen font and colour to the preview.
                If .ShowDialog() <> DialogResult.Cancel Then
                    lblPreview.Font = .Font
                    lblPreview.ForeColor = .Color
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            f.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Joins the five boxes with CrLf into one template string. Blank boxes still add their
    ''' separator, so each line keeps its position.
    ''' </summary>
    Private Function ReadLabelTemplate() As String
        Dim tmp As String = ""
        Try
            tmp = Me.txtLbl0.Text & vbCrLf
            tmp &= Me.txtLbl1.Text & vbCrLf
            tmp &= Me.txtLbl2.Text & vbCrLf
            tmp &= Me.txtLbl3.Text & vbCrLf
            tmp &= Me.txtLbl4.Text

            tmp = tmp.TrimEnd(CChar(vbCrLf))

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return tmp
    End Function

    ''' <summary>
    ''' Fills the boxes in order from a pipe-delimited template, one part per box, and ignores any
    ''' parts after the fifth. Boxes with no matching part keep their current text, and stray line
    ''' feeds are removed from each part.
    ''' </summary>
    Private Sub ParseDesignTemplate(ByVal labelTemplate As String)
        Dim keys() As String = Nothing
        Dim oldNewLine As String = vbLf

        Try
            If labelTemplate.Length > 0 Then
                keys = labelTemplate.Split(CChar("|"))

                Me.txtLbl0.Text = keys(0).Replace(oldNewLine, "")
                If keys.GetUpperBound(0) > 0 Then
                    Me.txtLbl1.Text = keys(1).Replace(oldNewLine, "")
                    If keys.GetUpperBound(0) > 1 Then
                        Me.txtLbl2.Text = keys(2).Replace(oldNewLine, "")
                        If keys.GetUpperBound(0) > 2 Then
                            Me.txtLbl3.Text = keys(3).Replace(oldNewLine, "")
                            If keys.GetUpperBound(0) > 3 Then
                                Me.txtLbl4.Text = keys(4).Replace(oldNewLine, "")
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            keys = Nothing
        End Try
    End Sub

    Private Sub btnlblDefTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLblDefTemplate.Click
        Try
            ' Restores the template the caller passed in. Each changed box raises TextChanged,
            ' which refreshes the preview.
            ParseDesignTemplate(Me._defLabelTemplate)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub txtLbl0_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLbl0.Enter
        Me._selectedTxt = 0
    End Sub

    Private Sub txtLbl1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLbl1.Enter
        Me._selectedTxt = 1
    End Sub

    Private Sub txtLbl2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLbl2.Enter
        Me._selectedTxt = 2
    End Sub

    Private Sub txtLbl3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLbl3.Enter
        Me._selectedTxt = 3
    End Sub

    Private Sub txtLbl4_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLbl4.Enter
        Me._selectedTxt = 4
    End Sub

    ''' <summary>
    ''' Appends the chosen field as a "[Field]" placeholder to the end of the box that last had
    ''' focus. UpdatePreview later replaces text in exactly this bracketed form.
    ''' </summary>
    Private Sub cboCalFields_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLblFields.SelectedIndexChanged
        Dim s As String = Me.cboLblFields.Text
        Dim txt As New TextBox

        Try
            If s.Length > 0 Then
                Select Case Me._selectedTxt
                    Case 0
                        txt = Me.txtLbl0
                    Case 1
                        txt = Me.txtLbl1
                    Case 2
                        txt = Me.txtLbl2
                    Case 3
                        txt = Me.txtLbl3
                    Case 4
                        txt = Me.txtLbl4
                    Case Else
                        Exit Sub

                End Select

                With txt
                    .Text &= "[" & s & "]"
                End With

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' One handler serves all five boxes, so every keystroke in any line rebuilds the preview
    ''' unless ClearLabelLines is running.
    ''' </summary>
    Private Sub UserChangedText(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLbl0.TextChanged, txtLbl1.TextChanged, txtLbl2.TextChanged, txtLbl3.TextChanged, txtLbl4.TextChanged
        Try
            If Not Me._isClearingText Then UpdatePreview()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the preview from the five lines. For each column in the current row that also appears
    ''' in _flds, it replaces "[name]" with the row's value, formatted by
    ''' gPrintLabels.FormatValueForReplacement using the type at the same index. An empty value
    ''' removes its placeholder.
    ''' </summary>
    Private Sub UpdatePreview()
        Dim line As String = ""
        Dim s As String = ""
        Dim oldNewLine As String = vbCrLf

        Dim i As Integer = 0
        Dim c As Integer = 0
        Try
            s &= Me.txtLbl0.Text & oldNewLine
            s &= Me.txtLbl1.Text & oldNewLine
            s &= Me.txtLbl2.Text & oldNewLine
            s &= Me.txtLbl3.Text & oldNewLine
            s &= Me.txtLbl4.Text

            ' Makes sure _typs(i) can be indexed for every field, with Nothing as the type when no
            ' type list is present.
            If Me._typs Is Nothing Then ReDim _typs(Me._flds.GetUpperBound(0))

            If Me._curRow IsNot Nothing Then
                For c = 0 To Me._curRow.Table.Columns.Count - 1
                    Dim f As String = Me._curRow.Table.Columns(c).ColumnName

                    For i = 0 To Me._flds.GetUpperBound(0)
                        If _flds(i) = f Then
                            If _curRow(_flds(i)) IsNot Nothing Then
                                line = _curRow(_flds(i)).ToString
                                If line.Length > 0 Then
                                    line = gPrintLabels.FormatValueForReplacement(line, _typs(i))
                                End If
                                s = s.Replace("[" & _flds(i) & "]", line)
                            End If
                        End If
                    Next

                Next
            End If
            ' One pass turns each pair of line breaks into one, so "A", "", "B" shows as "A"
            ' directly above "B". The trim then removes any breaks left after the last line.
            s = s.Replace(vbCrLf & vbCrLf, vbCrLf)
            s = s.TrimEnd(vbCrLf.ToCharArray())

            Me.lblPreview.Text = s

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub

    Private Sub btnPrtrSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrtrSetup.Click
        ShowPrintSetupDialog()
    End Sub

    ''' <summary>
    ''' Only an OK result replaces the stored printer settings. The page is then reset to portrait.
    ''' </summary>
    Private Sub ShowPrintSetupDialog()
        'Shows the Windows Print Setup interface (printer dialog)
        Dim d As New PrintDialog
        Try
            With d
                .PrinterSettings = _prtSettings
                If .ShowDialog() = DialogResult.OK Then
                    _prtSettings = d.PrinterSettings
                    _pgSettings.Landscape = False 'set printer for portrait
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            d.Dispose()
            d = Nothing
        End Try

    End Sub

    Private Sub btnPageSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSettings.Click
        ShowPageSettings()
    End Sub

    ''' <summary>
    ''' Copies the current margins into the printer's default page settings and forces portrait. It
    ''' then hands the page settings to gUtils.ShowPageSetupDialog and keeps whatever that returns.
    ''' </summary>
    Private Sub ShowPageSettings()
        'Shows the Windows Page Setup interface (paper size, margins, etc)
        Dim m As Margins = Nothing

        Try
            m = _prtSettings.DefaultPageSettings.Margins
            m.Top = _pgSettings.Margins.Top
            m.Bottom = _pgSettings.Margins.Bottom
            m.Left = _pgSettings.Margins.Left
            m.Right = _pgSettings.Margins.Right
            m = Nothing

            _pgSettings.PaperSize = _pgSettings.PaperSize
            _pgSettings.PaperSource = _pgSettings.PaperSource
            _pgSettings.Landscape = False 'set printer for portrait

            _pgSettings = gUtils.ShowPageSetupDialog(_pgSettings)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        End Try
    End Sub

    ''' <summary>
    ''' Returns the margins as Right|Left|Top|Bottom, the order SetupInterface parses, and also
    ''' saves them under LBLPrintMargins. If this fails, it returns "50|50|50|50" and saves nothing.
    ''' </summary>
    Private Function PrintSettingMargins() As String
        Dim margins As String = ""

        Try
            If _pgSettings IsNot Nothing Then
                margins = _pgSettings.Margins.Right.ToString & "|"
                margins &= _pgSettings.Margins.Left.ToString & "|"
                margins &= _pgSettings.Margins.Top.ToString & "|"
                margins &= _pgSettings.Margins.Bottom.ToString
                gPrefs.SaveSetting(_tableName, "LBLPrintMargins", margins, False)
            End If

        Catch ex As Exception

            margins = "50|50|50|50"
        End Try

        Return margins
    End Function


End Class
