Friend Class ctrlFlds : Inherits System.Windows.Forms.UserControl

#Region " Control Setup"

    ''' <summary>
    ''' Shared by the combo, list and text boxes so that right-clicking them shows this empty menu
    ''' instead of the default one; the text boxes keep their copy and paste keys through
    ''' ShortcutsEnabled.
    ''' </summary>
    Dim _blankContextMenu As New ContextMenu
    ''' <summary>
    ''' Top of the next visible control in pnlForm coordinates. Each Add* method starts from it and
    ''' moves it past what it placed; CreateForm resets it to 10.
    ''' </summary>
    Dim _nextTop As Integer = 10
    ''' <summary>
    ''' Hidden text boxes stack in a column of their own from here, apart from the visible layout,
    ''' and CreateForm does not reset this value.
    ''' </summary>
    Dim _nextTopHidden As Integer = 20
    ''' <summary>
    ''' Top of the row of the most recent field label. AdjustByGroupTag uses it to place the second
    ''' and later labels of a group beside the first one.
    ''' </summary>
    Dim _lastLblTop As Integer = 0
    ''' <summary>
    ''' Top of the row of the most recent field control, used the same way for controls.
    ''' </summary>
    Dim _lastCtrlTop As Integer = 0
    ''' <summary>
    ''' Left margin for labels and controls. DefaultFieldWidth takes it off both sides of the panel.
    ''' </summary>
    Dim _defLeft As Integer = 20
    ''' <summary>
    ''' Left edge for the next member of a group that has a custom width. AdjustByGroupTag sets it
    ''' from the first member and moves it on by each member's width.
    ''' </summary>
    Dim _nextCtrlLeft As Integer = 20
    ''' <summary>
    ''' CreateForm resets this to _defLeft and widens it to fit the widest label of a field with
    ''' buttons, so all rows of field buttons start at one left edge.
    ''' </summary>
    Dim _defLeftBtn As Integer = 20 'until set by AddButtons
    ''' <summary>
    ''' Height of the field buttons and side length of the square expand and collapse buttons.
    ''' </summary>
    Dim _btnSize As Integer = 24
    Dim _lblGap As Integer = 6
    Dim _rowGap As Integer = 10
    ''' <summary>
    ''' Next TabIndex; each control that is given a tab position moves it on by one.
    ''' </summary>
    Dim _tabCtr As Integer = 0
    ''' <summary>
    ''' Height of a collapsed field. CollapsedFields treats any collapsible control at exactly this
    ''' height as collapsed.
    ''' </summary>
    Dim _collapseHeight As Integer = 4
    ''' <summary>
    ''' Set at the end of CreateForm and cleared by ClearControl. CollapsedFields, ReadSettings,
    ''' SaveSettings and resizing do nothing while it is False.
    ''' </summary>
    Dim _isLoaded As Boolean = False
    ''' <summary>
    ''' Panel width after loading. Resize compares against it so that buttons are restacked only
    ''' when the width changes.
    ''' </summary>
    Dim _lastFormWidth As Integer = 0

    ''' <summary>
    ''' Used as the settings key for collapsed fields and in the link-table check when a list row is
    ''' double-clicked.
    ''' </summary>
    Friend _tblName As String = ""
    ''' <summary>
    ''' Each _fld* string is a pipe-delimited list with one entry per field, all in the same order.
    ''' For example, _fldNames "Name|Qty" with _fldTypes "VARCHAR|INT" gives field 1 the name Qty
    ''' and the type INT.
    ''' </summary>
    Friend _fldNames As String = ""
    Friend _fldLabels As String = ""
    Friend _fldTypes As String = ""
    Friend _fldFormats As String = ""
    Friend _fldControls As String = ""
    ''' <summary>
    ''' An entry of "x" makes the field visible; any other entry gives it a hidden text box.
    ''' </summary>
    Friend _fldVisible As String = ""
    Friend _fldCalcs As String = ""
    Friend _fldRequired As String = ""
    Friend _fldButtons As String = ""
    Friend _fldWidths As String = ""
    Friend _fldGroups As String = ""
    Friend _fldSections As String = ""
    Friend _fldLengths As String = ""
    ''' <summary>
    ''' Pipe-delimited entries for the More Options drop-down; an entry of "-" becomes a separator.
    ''' </summary>
    Friend _moreOptions As String = ""

    ''' <summary>
    ''' The split forms of the _fld* strings. Code reads them all with the index of _flds without
    ''' checking their lengths, so every string needs as many entries as _fldNames.
    ''' </summary>
    Dim _flds() As String = Nothing
    Dim _lbls() As String = Nothing
    Dim _typs() As String = Nothing
    Dim _fmts() As String = Nothing
    Dim _ctrls() As String = Nothing
    Dim _viss() As String = Nothing
    Dim _calc() As String = Nothing
    Dim _reqs() As String = Nothing
    Dim _btns() As String = Nothing
    Dim _wids() As String = Nothing
    Dim _grps() As String = Nothing
    Dim _sect() As String = Nothing
    Dim _lens() As String = Nothing
    ''' <summary>
    ''' Names of the fields that got expand and collapse buttons. CreateForm creates the list anew
    ''' each time and AddExpandCollapseBtns fills it.
    ''' </summary>
    Dim _collapseFlds As List(Of String) = Nothing

    ''' <summary>
    ''' When False, stretchable controls anchor only to top and left and keep their width when the
    ''' panel is resized.
    ''' </summary>
    Dim _allowControlStretch As Boolean = True
    ''' <summary>
    ''' Set by TimerStart and cleared by TimerStop. While it is True, EnableButtons locks New, Edit,
    ''' Save, Cancel and the More Options entries other than Stop Timer, and EditSelectedRecord
    ''' starts no edit.
    ''' </summary>
    Dim _timerIsRunning As Boolean = False
    ''' <summary>
    ''' Names of the text boxes tagged "lower", "upper" or "proper". FieldValueChanged converts
    ''' their text before reporting it. ClearControl empties these lists because the names refer to
    ''' controls it removes.
    ''' </summary>
    Dim _lowerFmt As New List(Of String)
    Dim _upperFmt As New List(Of String)
    Dim _properFmt As New List(Of String)

#End Region
#Region " Control Properties"

    Friend ReadOnly Property ControlHeight() As Integer
        Get
            Return Me.Height
        End Get
    End Property
    ''' <summary>
    ''' Read only while controls are being added, so it must be set before CreateForm to take
    ''' effect.
    ''' </summary>
    Friend WriteOnly Property AllowControlStretch() As Boolean
        Set(ByVal value As Boolean)
            _allowControlStretch = value
        End Set
    End Property
    Friend Property CollapsedFields() As String
        Get
            ' Get returns the collapsible fields whose control currently stands at
            ' _collapseHeight, joined by "|", for example "Notes|Tags". It returns an empty string
            ' before loading.
            Dim rtn As String = ""

            If _isLoaded Then
                If _collapseFlds IsNot Nothing Then
                    For Each fld As String In _collapseFlds
                        If fld.Length > 0 Then
                            Dim ctrl As Control = FindMyControl(fld)
                            If ctrl IsNot Nothing Then
                                ' A control that is collapsed already when a layout is built keeps
                                ' the height stored in its Tag, so height alone decides the state
                                ' here.
                                If ctrl.Height = _collapseHeight Then rtn &= fld & "|" 'collapsed
                            End If
                        End If
                    Next
                End If

                ' Removes the separator left after the last name, so "Notes|Tags|" becomes
                ' "Notes|Tags".
                If rtn.Length > 0 Then rtn = rtn.TrimEnd("|")
            End If

            Return rtn
        End Get

        Set(ByVal value As String)
            ' Set only collapses; it expands nothing, so fields missing from the list keep their
            ' current state.
            Dim fldList() As String
            If _isLoaded Then
                If value IsNot Nothing Then
                    If value.Length > 0 Then
                        fldList = value.Split("|")
                        For Each fld As String In fldList
                            ' Only names registered as collapsible are acted on, so a saved name
                            ' that is no longer in the layout is skipped.
                            If _collapseFlds.Contains(fld) Then
                                ExpandCollapseField(fld, True)
                            End If
                        Next
                        fldList = Nothing
                    End If
                End If
            End If
        End Set
    End Property

#End Region
#Region " Control Load"

    ''' <summary>
    ''' Builds the whole form. It splits the strings, clears the old controls (which first saves
    ''' their collapsed state), finds the button indent, adds the controls in field order, adds the
    ''' option menu, shows the panel, marks it loaded and restores the collapsed fields.
    ''' ReadSettings comes after _isLoaded is set because it does nothing before.
    ''' </summary>
    Friend Sub CreateForm()
        Dim fldList() As String = Nothing
        Dim fldX As Integer = 0

        Try
            lblCtr.Text = ""
            lblCtr.Visible = False
            sepCtr.Visible = False

            If _fldNames.Length > 0 Then
                _collapseFlds = New List(Of String)
                pnlForm.AutoScroll = False 'do not allow user scrolling while loading control

                ' Splitting an empty string gives one empty entry, so a blank list counts as a
                ' single field with empty settings.
                _flds = _fldNames.Split("|")
                _lbls = _fldLabels.Split("|")
                _typs = _fldTypes.Split("|")
                _lens = _fldLengths.Split("|")
                _fmts = _fldFormats.Split("|")
                _reqs = _fldRequired.Split("|")
                _viss = _fldVisible.Split("|")
                _calc = _fldCalcs.Split("|")
                _ctrls = _fldControls.Split("|")
                _btns = _fldButtons.Split("|")
                _wids = _fldWidths.Split("|")
                _grps = _fldGroups.Split("|")
                _sect = _fldSections.Split("|")
            End If
            pnlForm.SuspendLayout()   'starts the loading process
            pnlForm.Visible = False   'do not let user see the loading process
            ' ClearControl saves the collapsed state while _isLoaded still holds from the previous
            ' layout, so that state is stored before its controls are disposed of.
            ClearControl()
            _defLeftBtn = _defLeft

            ' First pass: field buttons sit to the right of their label, so this finds the widest
            ' label among visible fields that have buttons, using the bold font. A grouped field
            ' with no label of its own uses the nearest earlier non-empty label.
            Dim btnFont As New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold)
            Dim lblText As String
            For fldX = 0 To _viss.GetUpperBound(0)
                If _viss(fldX) = "x" Then
                    If _btns(fldX).Length > 0 Then
                        lblText = _lbls(fldX)
                        If lblText.Length = 0 Then
                            If _grps(fldX).Length > 0 Then
                                For lblX As Integer = fldX - 1 To 0 Step -1
                                    lblText = _lbls(lblX)
                                    If lblText.Length > 0 Then Exit For
                                Next
                            End If
                        End If
                        If lblText.Length > 0 Then
                            ' VARCHAR labels are measured with " (000)" appended, which makes the
                            ' button indent wider than the bare text.
                            If _typs(fldX) = "VARCHAR" Then lblText &= " (000)"
                            Dim btnSize As System.Drawing.Size = TextRenderer.MeasureText(lblText, btnFont)
                            ' Worked example: a label measuring 94 pixels needs 100; with _defLeft
                            ' at 20, _defLeftBtn becomes 100, and the step below raises it to 116.
                            If btnSize.Width + 6 > _defLeftBtn Then _defLeftBtn = btnSize.Width + 6
                        End If
                    End If
                End If
            Next
            ' The 16 extra pixels are added only when some label widened the indent; forms with no
            ' button labels keep the buttons at _defLeft.
            If Not _defLeftBtn = _defLeft Then _defLeftBtn += 16

            ' Second pass: layout starts again at the top with tab index 0.
            _nextTop = 10
            _tabCtr = 0
            If _flds IsNot Nothing Then
                For fldX = 0 To _flds.GetUpperBound(0)
                    ' The control kind is chosen by the _ctrls entry, alone or followed by "-"
                    ' options: "txt", "chktxt", "cbo", "lst", "chklst" or "image", as in "txt-m"
                    ' or "lst-5". A visible field with any other kind gets no control.
                    If _viss(fldX) = "x" Then 'visible field
                        ' The section header goes in before the field's label, so it heads that
                        ' field.
                        If _sect(fldX).Length > 0 Then AddSectionHeader(_sect(fldX))
                        If _ctrls(fldX) = "txt" Or _ctrls(fldX).StartsWith("txt-") Then
                            AddFieldLabel(_flds(fldX), _lbls(fldX), _reqs(fldX), _grps(fldX))
                            AddTextBox(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _lens(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX), _fmts(fldX))
                        ElseIf _ctrls(fldX) = "chktxt" Then
                            ' A check box shows its own text, so no separate label is added.
                            AddCheckBox(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX))
                        ElseIf _ctrls(fldX) = "cbo" Or _ctrls(fldX).StartsWith("cbo-") Then
                            AddFieldLabel(_flds(fldX), _lbls(fldX), _reqs(fldX), _grps(fldX))
                            AddComboBox(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX))
                        ElseIf _ctrls(fldX) = "lst" Or _ctrls(fldX).StartsWith("lst-") Then
                            AddFieldLabel(_flds(fldX), _lbls(fldX), _reqs(fldX), _grps(fldX))
                            AddListBox(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX))
                        ElseIf _ctrls(fldX) = "chklst" Or _ctrls(fldX).StartsWith("chklst-") Then
                            AddFieldLabel(_flds(fldX), _lbls(fldX), _reqs(fldX), _grps(fldX))
                            AddCheckedListbox(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX))
                        ElseIf _ctrls(fldX) = "image" Or _ctrls(fldX).StartsWith("image-") Then
                            AddFieldLabel(_flds(fldX), _lbls(fldX), _reqs(fldX), _grps(fldX))
                            AddImageFieldControl(_flds(fldX), _lbls(fldX), _typs(fldX), _reqs(fldX), _btns(fldX), _ctrls(fldX), _wids(fldX), _grps(fldX))
                        End If
                    Else
                        ' Fields that are not visible still get an invisible text box, so
                        ' ShowDataRow, ReadDataRow and GetFieldValue can find a control by the
                        ' field name.
                        AddHiddenTextBox(_flds(fldX), _typs(fldX)) 'hidden field
                    End If
                Next
                AddMoreOptionButtons()
                pnlForm.AutoScroll = True 'allow user scrolling on loaded control
                pnlForm.Visible = True
                pnlForm.ResumeLayout()
                pnlForm.Refresh()
                ' Stored so that the resize handler can ignore resizes that leave the width
                ' unchanged.
                _lastFormWidth = pnlForm.Width
                _isLoaded = True
                ReadSettings()
            End If

            ' If no field became collapsible, the collapse and expand buttons are pointless; the
            ' whole buttonTools strip is hidden and pnlForm moves up by its height and grows to
            ' fill the space.
            Dim hasCollExpBtns As Boolean = _collapseFlds.Count > 0
            btnCollapse.Visible = hasCollExpBtns
            btnExpand.Visible = hasCollExpBtns
            sepCollapse.Visible = hasCollExpBtns

            If Not hasCollExpBtns Then
                Dim top As Integer = buttonTools.Height
                buttonTools.Visible = False
                pnlForm.Top -= top
                pnlForm.Height += top
            End If

        Catch ex As Exception
            ' Any error is logged without a prompt, and the form stays as far as it was built.
            gLogs.WriteToLog(ex, False, "")
        Finally
            fldList = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Removes and disposes of every control in pnlForm after saving the collapsed state. Removing
    ''' items changes the collection that For Each is walking, so the outer Do loop repeats the pass
    ''' until the panel is empty.
    ''' </summary>
    Friend Sub ClearControl()
        ' With Resume Next a failing step is skipped and the next one runs, so clearing goes on
        ' even if one control fails to dispose.
        On Error Resume Next

        SaveSettings() 'save prior to clearing
        If pnlForm.Controls.Count > 0 Then
            Do Until pnlForm.Controls.Count = 0
                For Each item As Control In pnlForm.Controls
                    pnlForm.Controls.Remove(item)
                    item.Dispose()
                Next
            Loop
        End If
        ' Marked unloaded first, so later CollapsedFields or resize calls do nothing until
        ' CreateForm runs again.
        _isLoaded = False
        _lowerFmt.Clear()
        _upperFmt.Clear()
        _properFmt.Clear()
    End Sub
    ''' <summary>
    ''' Clears the panel and also drops the split field arrays, so methods that walk _flds need a
    ''' new CreateForm before they can work.
    ''' </summary>
    Friend Sub CloseControl()
        On Error Resume Next

        ClearControl()
        _flds = Nothing
        _lbls = Nothing
        _typs = Nothing
        _fmts = Nothing
        _ctrls = Nothing
        _viss = Nothing
        _calc = Nothing
        _reqs = Nothing
        _btns = Nothing
        _wids = Nothing
        _grps = Nothing
        _sect = Nothing
        _lens = Nothing
        _lowerFmt = New List(Of String)
        _upperFmt = New List(Of String)
        _properFmt = New List(Of String)
    End Sub

#End Region
#Region " Populate or Read Data"

    ''' <summary>
    ''' One of the gApp page modes. In add or edit mode EnableButtons makes the fields editable; any
    ''' other mode keeps them read-only. FieldValueChanged reports changes only when this is not
    ''' PGModeNone.
    ''' </summary>
    Friend _pageMode As String = gApp.PGModeNone
    ''' <summary>
    ''' True when the row last shown had a non-empty RecordID. It enables Edit, Delete, Copy and
    ''' Print outside add or edit mode.
    ''' </summary>
    Private _hasData As Boolean = False
    ''' <summary>
    ''' Passed with each toolbar action: True for new and copy, and False for edit, print and
    ''' delete. Cancel always passes False, and Save passes the current value.
    ''' </summary>
    Private _isNewRecord As Boolean = False

    ''' <summary>
    ''' Copies each column named in _flds from the row into the control of the same name through
    ''' SetFieldValue, using the field's format entry. The row must contain every field name and a
    ''' RecordID column. A null row clears the controls instead. Afterwards it refreshes the buttons
    ''' and scrolls the first visible field into view.
    ''' </summary>
    Friend Sub ShowDataRow(ByRef dRow As DataRow)
        Dim firstFld As String = ""
        Dim val As Object = Nothing
        Dim fldX As Integer = 0
        Try
            _hasData = False
            If dRow IsNot Nothing Then
                For fldX = 0 To _flds.GetUpperBound(0)
                    If _viss(fldX) = "x" Then
                        ' Remembers the first visible field, which is scrolled into view at the
                        ' end.
                        If firstFld.Length = 0 Then firstFld = _flds(fldX)
                    End If
                    val = dRow.Item(_flds(fldX))
                    ' pnlForm.Controls(key) returns Nothing when no control has that name, and
                    ' TryCast returns Nothing for other control types, so only checked lists are
                    ' reset here.
                    Dim clb As CheckedListBox = TryCast(pnlForm.Controls(_flds(fldX)), CheckedListBox)
                    ' Unchecking comes first because SetFieldValue only adds checks and keeps
                    ' earlier ones; without this, items checked for the previous record would stay
                    ' checked.
                    If clb IsNot Nothing Then
                        For itmX As Integer = 0 To clb.Items.Count - 1
                            clb.SetItemChecked(itmX, False)
                        Next
                    End If
                    SetFieldValue(_flds(fldX), val, _fmts(fldX))
                Next
                ' Only a non-empty RecordID counts as data, so a blank row leaves Edit, Delete,
                ' Copy and Print disabled.
                _hasData = dRow.Item("RecordID").ToString <> ""
            Else
                For fldX = 0 To _flds.GetUpperBound(0)
                    Dim ctrl As Control = pnlForm.Controls(_flds(fldX))
                    If ctrl IsNot Nothing Then
                        ' CheckedListBox derives from ListBox, so it must be tested first; in the
                        ' other order its checks would stay and only its selection would be
                        ' cleared.
                        If TypeOf ctrl Is CheckedListBox Then
                            Dim clb As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                            Dim itmX As Integer = 0
                            If clb.Items.Count > 0 Then
                                For itmX = 0 To clb.Items.Count - 1
                                    clb.SetItemChecked(itmX, False)
                                Next
                            End If
                        ElseIf TypeOf ctrl Is ListBox Then
                            Dim cbo As ListBox = DirectCast(ctrl, ListBox)
                            cbo.SelectedIndex = -1
                        ElseIf TypeOf ctrl Is CheckBox Then
                            Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                            chk.Checked = False
                        ElseIf TypeOf ctrl Is TextBox Or TypeOf ctrl Is ComboBox Then
                            ctrl.Text = ""
                        End If
                    End If
                Next
                _hasData = False
            End If
            ' Called after _hasData is updated, so the record buttons match the row just shown.
            EnableButtons()

            If firstFld.Length > 0 Then
                Dim ctrl As Control = pnlForm.Controls(firstFld)
                If ctrl IsNot Nothing Then pnlForm.ScrollControlIntoView(ctrl)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' The reverse of ShowDataRow: reads each field through GetFieldValue and stores it in the
    ''' row's column of the same name, converted by the field's type. The edits are grouped between
    ''' BeginEdit and EndEdit. It returns False only when an error was caught and logged; a null row
    ''' returns True with nothing written.
    ''' </summary>
    Friend Function ReadDataRow(ByRef dRow As DataRow) As Boolean
        Dim rtn As Boolean = True
        Dim fldX As Integer = 0
        Dim ctrlValue As Object = Nothing
        Try
            If dRow IsNot Nothing Then
                dRow.BeginEdit()
                For fldX = 0 To _flds.GetUpperBound(0)
                    ctrlValue = GetFieldValue(_flds(fldX), False)

                    Select Case _typs(fldX)
                        ' A missing, empty or non-numeric value becomes 0 so that the conversion
                        ' cannot fail. INT and BIGINT round, so "12.6" is stored as 13; NUMERIC
                        ' keeps the fraction.
                        Case gData.FLDTYPE_INT, gData.FLDTYPE_BIGINT, gData.FLDTYPE_NUMERIC
                            If ctrlValue Is Nothing Then
                                ctrlValue = 0
                            End If
                            If ctrlValue.ToString.Length = 0 Then ctrlValue = "0"
                            If Not IsNumeric(ctrlValue.ToString) Then ctrlValue = "0"
                            If _typs(fldX) = gData.FLDTYPE_INT Then
                                dRow.Item(_flds(fldX)) = CInt(ctrlValue)
                            ElseIf _typs(fldX) = gData.FLDTYPE_BIGINT Then
                                dRow.Item(_flds(fldX)) = CLng(ctrlValue)
                            ElseIf _typs(fldX) = gData.FLDTYPE_NUMERIC Then
                                dRow.Item(_flds(fldX)) = CDbl(ctrlValue)
                            End If

                        ' Anything IsDate rejects, including an empty box, is stored as DBNull,
                        ' which clears the column rather than failing.
                        Case gData.FLDTYPE_DATE
                            If ctrlValue Is Nothing Then
                                dRow.Item(_flds(fldX)) = System.DBNull.Value
                            Else
                                If ctrlValue.ToString.Length = 0 Then
                                    dRow.Item(_flds(fldX)) = System.DBNull.Value
                                Else
                                    If Not IsDate(ctrlValue) Then
                                        dRow.Item(_flds(fldX)) = System.DBNull.Value
                                    Else
                                        dRow.Item(_flds(fldX)) = CDate(ctrlValue)
                                    End If
                                End If
                            End If

                        ' Image data goes in as GetFieldValue returned it, and may be Nothing.
                        Case gData.FLDTYPE_IMAGE
                            dRow.Item(_flds(fldX)) = ctrlValue

                        ' Memo text is written at any length.
                        Case gData.FLDTYPE_MEMO
                            If ctrlValue Is Nothing Then ctrlValue = ""
                            dRow.Item(_flds(fldX)) = ctrlValue.ToString

                        ' Every other type is cut to its first 255 characters; a 300-character
                        ' entry keeps characters 0 to 254.
                        Case Else
                            If ctrlValue Is Nothing Then ctrlValue = ""
                            If ctrlValue.ToString.Length > 255 Then ctrlValue = ctrlValue.ToString.Substring(0, 255)
                            dRow.Item(_flds(fldX)) = ctrlValue.ToString
                    End Select
                Next
                dRow.EndEdit()
            End If
            rtn = True
        Catch ex As Exception
            rtn = False
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function

#End Region
#Region " Enable Buttons and Fields"

    ''' <summary>
    ''' Raises the event for the host to act on; this control does nothing more.
    ''' </summary>
    Friend Sub StartClipboardTimer()
        On Error Resume Next

        RaiseEvent _RequestStartClipboardTimer()
    End Sub

    ''' <summary>
    ''' Raises the reload request. Handlers may change _pageMode while it runs; if so, the mode from
    ''' before the request is put back and the buttons are redrawn, so a reload does not end an add
    ''' or an edit.
    ''' </summary>
    Friend Sub RequestReloadData(Optional ByVal filterText As String = "")
        On Error Resume Next

        Dim saveMode As String = _pageMode
        RaiseEvent _RequestReloadData(filterText)
        If saveMode <> _pageMode Then
            _pageMode = saveMode
            EnableButtons()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern as RequestReloadData: the page mode from before the event is put back if a
    ''' handler changed it.
    ''' </summary>
    Friend Sub RequestResaveAllRecords(ByVal filterText As String)
        On Error Resume Next

        Dim saveMode As String = _pageMode
        RaiseEvent _RequestResaveAllRecords(filterText)
        If saveMode <> _pageMode Then
            _pageMode = saveMode
            EnableButtons()
        End If
    End Sub
    ''' <summary>
    ''' Same pattern again, for the recalculation request.
    ''' </summary>
    Friend Sub RequestRecalculateData()
        On Error Resume Next

        Dim saveMode As String = _pageMode
        RaiseEvent _RequestRecalculateData()
        If saveMode <> _pageMode Then
            _pageMode = saveMode
            EnableButtons()
        End If
    End Sub

    ''' <summary>
    ''' Sets the toolbar buttons and field controls for the current _pageMode. Add and Edit enable
    ''' only Save and Cancel, and not while the timer runs. Every other mode enables New, plus Edit,
    ''' Delete, Copy and Print when a record is shown; New and Edit stay off while the timer runs.
    ''' </summary>
    Friend Sub EnableButtons()
        ' Any failing step is skipped, so one bad control does not leave the rest of the buttons
        ' unset.
        On Error Resume Next

        Dim isEditMode As Boolean = False
        Dim fldX As Integer = 0

        ' A white on-color, whether Color.White or a color whose Name reads "ffffffff", would
        ' match the white _offColor, so it is replaced with Gainsboro to keep enabled buttons
        ' visible.
        If _onColor = Color.White Or _onColor.Name = "ffffffff" Then _onColor = Color.Gainsboro
        Select Case _pageMode
            Case gApp.PGModeAdd, gApp.PGModeEdit   'disable SAVE, retrieve and get new
                btnNew.Enabled = False
                btnEdit.Enabled = False
                btnDelete.Enabled = False
                btnSave.Enabled = Not _timerIsRunning
                btnCancel.Enabled = Not _timerIsRunning
                btnCopy.Enabled = False
                btnPrint.Enabled = False
                isEditMode = True

                btnNew.BackColor = _offColor
                btnEdit.BackColor = _offColor
                btnDelete.BackColor = _offColor
                btnSave.BackColor = _onColor
                btnCancel.BackColor = _onColor
                btnCopy.BackColor = _offColor
                btnPrint.BackColor = _offColor
                ' The options button is touched only when AddMoreOptionButtons gave it entries.
                If btnOptions.HasDropDownItems Then
                    btnOptions.Enabled = False
                    btnOptions.BackColor = _offColor
                End If

                ' Lets the text, list, combo and check box handlers accept changes.
                _allowFieldEdit = True

            Case Else
                btnNew.Enabled = Not _timerIsRunning
                btnEdit.Enabled = _hasData And Not _timerIsRunning
                btnDelete.Enabled = _hasData
                btnSave.Enabled = False
                btnCancel.Enabled = False
                btnCopy.Enabled = _hasData
                btnPrint.Enabled = _hasData

                btnNew.BackColor = _onColor
                btnSave.BackColor = _offColor
                btnCancel.BackColor = _offColor
                If _hasData Then
                    btnEdit.BackColor = _onColor
                    btnDelete.BackColor = _onColor
                    btnCopy.BackColor = _onColor
                    btnPrint.BackColor = _onColor
                Else
                    btnEdit.BackColor = _offColor
                    btnDelete.BackColor = _offColor
                    btnCopy.BackColor = _offColor
                    btnPrint.BackColor = _offColor
                End If
                If btnOptions.HasDropDownItems Then
                    btnOptions.Enabled = True
                    ' While the timer runs, only its Stop Timer entry can be chosen.
                    For Each opt As ToolStripItem In btnOptions.DropDownItems
                        opt.Enabled = Not _timerIsRunning Or opt.Text = "Stop Timer"
                    Next
                    btnOptions.BackColor = _onColor
                End If

                ' Makes the key and mouse handlers reject changes to the fields.
                _allowFieldEdit = False
        End Select

        ' Second part: finds the controls that belong to a field, meaning those named exactly as
        ' the field or named as the field plus "_", such as "Qty_0" or "Notes_E". Labels are named
        ' "lbl" plus the field name, so they are not touched.
        With pnlForm
            For Each ctl As Control In .Controls
                Dim ctlName As String = ctl.Name
                For fldX = 0 To _flds.GetUpperBound(0)
                    If ctlName = _flds(fldX) Or ctlName.StartsWith(_flds(fldX) & "_") Then
                        If isEditMode Then
                            ' Check boxes keep their transparent background in both modes.
                            If TypeOf ctl Is CheckBox = False Then
                                If TypeOf ctl Is TextBox Then
                                    Dim txt As TextBox = DirectCast(ctl, TextBox)
                                    ' Read-only text boxes stay grey even in edit mode.
                                    If txt.ReadOnly Then
                                        ctl.BackColor = Color.WhiteSmoke
                                    Else
                                        ctl.BackColor = Color.White
                                    End If
                                Else
                                    ctl.BackColor = Color.White
                                End If
                            End If
                            ctl.Enabled = True
                        Else
                            ' Outside edit mode the fields turn grey but stay enabled; their
                            ' MouseDown and KeyPress handlers block changes through
                            ' _allowFieldEdit, so the text can still be selected and scrolled.
                            If TypeOf ctl Is CheckBox = False Then ctl.BackColor = Color.WhiteSmoke
                            If TypeOf ctl Is Button Then
                                Dim tagInfo As String = ""
                                If ctl.Tag IsNot Nothing Then tagInfo = ctl.Tag.ToString
                                ' Outside edit mode a field button stays usable only if its Tag is
                                ' "+" (set by AddButtons for texts ending in "+") or it is an
                                ' expand ("_E") or collapse ("_C") button; all other field buttons
                                ' are disabled.
                                ctl.Enabled = tagInfo = "+" Or ctlName.EndsWith("_E") Or ctlName.EndsWith("_C")
                            End If
                        End If
                        ' Stops at the first field that matches, so each control is styled once.
                        Exit For
                    End If
                Next
            Next
        End With
    End Sub

#End Region

#Region " Button Clicks"

    Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click
        AddNewRecord()
    End Sub
    ''' <summary>
    ''' Sets add mode and raises "new" for the host. The buttons are not redrawn here; add mode
    ''' takes effect at the next EnableButtons call.
    ''' </summary>
    Friend Sub AddNewRecord()
        On Error Resume Next

        _pageMode = gApp.PGModeAdd
        _isNewRecord = True
        RaiseEvent _DataButtonClicked("new", "", _isNewRecord)
    End Sub
    Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click
        On Error Resume Next

        EditSelectedRecord(False)
    End Sub
    ''' <summary>
    ''' Returns the text of the control named "KeyID", or an empty string when there is none; the
    ''' toolbar actions pass this to the host as the record key.
    ''' </summary>
    Private Function ReadKeyID() As String
        On Error Resume Next

        ReadKeyID = ""
        Dim ctrl As Control = pnlForm.Controls("KeyID")
        If ctrl IsNot Nothing Then
            ReadKeyID = ctrl.Text
        End If
    End Function
    ''' <summary>
    ''' Hides the character counter and raises _DataButtonClicked with the action word ("edit",
    ''' "copy", "print", "save", "cancel" or "delete"), the key and the new-record flag; "new" is
    ''' raised by AddNewRecord instead.
    ''' </summary>
    Private Sub ContactForm(ByVal actionText As String, ByVal recordKeyID As String, ByVal isNewRecord As Boolean)
        On Error Resume Next

        lblCtr.Text = ""
        lblCtr.Visible = False
        sepCtr.Visible = False
        RaiseEvent _DataButtonClicked(actionText, recordKeyID, isNewRecord)
    End Sub
    ''' <summary>
    ''' Called from the Edit button with False; a caller can pass True for a double-clicked list
    ''' row.
    ''' </summary>
    Friend Sub EditSelectedRecord(ByVal listWasDoubleClicked As Boolean)
        On Error Resume Next

        ' Double-clicking a row of a link table opens the link instead of starting an edit. While
        ' the timer runs no edit starts, as Edit is then locked.
        If listWasDoubleClicked And gApp.TableIsLink(_tblName) Then
            RaiseEvent _RequestOpenLink()

        ElseIf Not _timerIsRunning Then
            Dim curKeyID As String = ReadKeyID()

            ' Edit mode is set and the buttons redrawn before the event is raised, so the host's
            ' handler already sees the form in edit mode.
            _pageMode = gApp.PGModeEdit
            EnableButtons()
            _isNewRecord = False
            ContactForm("edit", curKeyID, _isNewRecord)
        End If
    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        On Error Resume Next

        Dim curKeyID As String = ReadKeyID()
        ' A copy starts outside edit mode but passes isNewRecord True, so the host is told the
        ' copied data is meant for a new record.
        _pageMode = gApp.PGModeNone
        _isNewRecord = True
        ContactForm("copy", curKeyID, _isNewRecord)
    End Sub
    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        On Error Resume Next

        Dim curKeyID As String = ReadKeyID()
        _pageMode = gApp.PGModeNone
        _isNewRecord = False
        ContactForm("print", curKeyID, _isNewRecord)
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        On Error Resume Next

        Dim curKeyID As String = ReadKeyID()
        ' The mode is cleared before the event, so a handler that shows the row again redraws the
        ' buttons for browse mode and disables Save. If the handler leaves the buttons as they
        ' were, Save is still enabled and the old mode is put back.
        Dim saveMode As String = _pageMode
        _pageMode = gApp.PGModeNone
        ContactForm("save", curKeyID, _isNewRecord)
        ' A saved record is shown again with Save disabled; a refused one keeps Save and its mode.
        If btnSave.Enabled Then _pageMode = saveMode
    End Sub
    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next

        Dim curKeyID As String = ReadKeyID()
        _pageMode = gApp.PGModeNone
        ' Cancel always passes False, whatever the record state.
        ContactForm("cancel", curKeyID, False)
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        On Error Resume Next

        Dim curKeyID As String = ReadKeyID()
        _pageMode = gApp.PGModeNone
        _isNewRecord = False
        ContactForm("delete", curKeyID, _isNewRecord)
    End Sub
    Private Sub btnCollapse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCollapse.Click
        ExpandCollapseAll(True)
    End Sub
    Private Sub btnExpand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpand.Click
        ExpandCollapseAll(False)
    End Sub
    ''' <summary>
    ''' Collapses or expands each registered field in turn; before CreateForm the list is Nothing
    ''' and nothing happens.
    ''' </summary>
    Private Sub ExpandCollapseAll(ByVal collapseAll As Boolean)
        On Error Resume Next

        Dim fldX As Integer = 0
        If _collapseFlds IsNot Nothing Then
            For fldX = 0 To _collapseFlds.Count - 1
                Dim fldName As String = _collapseFlds(fldX)
                ExpandCollapseField(fldName, collapseAll)
            Next
        End If
    End Sub

#Region " Title Bar Color Button"

    Private Sub btnColor_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnColor.Click
        On Error Resume Next

        ' Only raises the event; the new color arrives through SetBackColor.
        RaiseEvent _ToggleColor()
    End Sub
    ''' <summary>
    ''' Stores the color used for enabled buttons and redraws them with it. The tooltip offers to
    ''' clear the color when it equals the preferences' form back color, and to enable a custom
    ''' color otherwise.
    ''' </summary>
    Friend Sub SetBackColor(ByVal formColor As Color)
        On Error Resume Next

        _onColor = formColor
        EnableButtons()
        If _onColor = gPrefs.PrefsFormBackColor Then
            btnColor.ToolTipText = "Clear Custom Color"
        Else
            btnColor.ToolTipText = "Enable Custom Color"
        End If
    End Sub

#End Region
#Region " Settings"

    ''' <summary>
    ''' Reads the saved collapsed-field list for this table and applies it through the
    ''' CollapsedFields setter; an empty setting collapses nothing.
    ''' </summary>
    Friend Sub ReadSettings()
        Dim settings As String = ""
        Try
            If _isLoaded Then
                ' Collapsed fields are kept per table through gPrefs, in section
                ' "CollapsedFields", keyed by _tblName. Forms for tables with the same name share
                ' the entry.
                settings = gPrefs.ReadSetting("CollapsedFields", _tblName, False)
                If settings.Length > 0 Then CollapsedFields = settings
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Stores the current collapsed-field list for this table. An empty list is saved as well,
    ''' which overwrites a list saved earlier.
    ''' </summary>
    Private Sub SaveSettings()
        Dim settings As String = ""
        Try
            If _isLoaded Then
                settings = CollapsedFields
                gPrefs.SaveSetting("CollapsedFields", _tblName, settings, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#End Region
#Region " Other Procedures"

    ''' <summary>
    ''' Width of a full-width field: the panel width less the left margin on both sides and 12
    ''' pixels for the scroll bar. With pnlForm.Width 400 and _defLeft 20 this gives 400 - 52 = 348.
    ''' </summary>
    Private Function DefaultFieldWidth() As Integer
        On Error Resume Next

        Dim rtn As Integer = _defLeft * 2 'offset left and right
        rtn += 12                         'width of scroll bar
        DefaultFieldWidth = pnlForm.Width - rtn
    End Function
    ''' <summary>
    ''' Reads a group tag of the form "position-total", such as "2-3", and narrows and moves a label
    ''' or control so the group shares one row. Example: width 348 with "2-3" gives a share of
    ''' CInt(348 / 3) = 116, less 8 is 108; position 2 gives leftPos 20 + 108 + 3 = 131; position 3
    ''' gives 20 + 216 + 6 = 242; position 1 stays at 20 and sets _nextCtrlLeft to 132.
    ''' </summary>
    Private Sub AdjustByGroupTag(ByRef fldWidth As Integer,
                                 ByRef keepFullWidth As Boolean,
                                 ByRef leftPos As Integer,
                                 ByRef topPos As Integer,
                                 ByVal grpTag As String,
                                 ByVal lastItmTop As Integer,
                                 Optional ByVal ctrlWidth As String = "")
        Dim grpPosition As String = ""
        Dim grpTotal As String = ""
        Try
            ' An empty tag or one without "-" changes nothing, and the control keeps its
            ' full-width row.
            If grpTag.Length > 0 And grpTag.Contains("-") Then
                ' Any tag with "-" marks the control as not full width, even when the parts below
                ' are not numbers.
                keepFullWidth = False
                grpPosition = grpTag.Substring(0, grpTag.IndexOf("-"))
                grpTotal = grpTag.Substring(grpTag.IndexOf("-") + 1)
                If IsNumeric(grpPosition) And IsNumeric(grpTotal) Then
                    Dim ctrlTotalWidth As Integer = CInt(fldWidth / CInt(grpTotal))
                    Dim customWidth As Boolean = False
                    ' A numeric ctrlWidth above 1 means full width times its fraction: "1.25"
                    ' gives 348 x 0.25 = 87. Below 1 it scales the group share: "0.5" in "1-3"
                    ' gives 116 x 0.5 = 58. Exactly "1" changes nothing. Only the combo and text
                    ' boxes pass this; the other control kinds scale fldWidth themselves first.
                    If ctrlWidth.Length > 0 Then
                        If IsNumeric(ctrlWidth) Then
                            Dim tmpWidth As Double = CDbl(ctrlWidth) - 1
                            If tmpWidth > 0 Then
                                ctrlTotalWidth = CInt(fldWidth * tmpWidth)
                                customWidth = True
                            ElseIf CDbl(ctrlWidth) < 1 Then
                                ctrlTotalWidth = CInt(ctrlTotalWidth * CDbl(ctrlWidth))
                                customWidth = True
                            End If
                        End If
                    End If
                    fldWidth = ctrlTotalWidth

                    ' Eight pixels less than the share leave a gap between neighbours.
                    fldWidth -= 8
                    If grpPosition = "1" Then
                        leftPos = _defLeft
                        _nextCtrlLeft = _defLeft + (fldWidth + 4)
                    Else
                        ' Members with a custom width follow one another from _nextCtrlLeft,
                        ' because their left edges cannot be worked out from the position number.
                        If customWidth Then
                            leftPos = _nextCtrlLeft
                            _nextCtrlLeft = _nextCtrlLeft + (fldWidth + 4)
                        Else
                            Dim tmpPosition As Integer = CInt(grpPosition) - 1
                            leftPos = _defLeft + (fldWidth * tmpPosition) + (3 * tmpPosition)
                        End If
                    End If
                End If
                ' Members placed away from the left margin move up to the row of the previous
                ' label or control, and _nextTop follows, so the next member of the group lines up
                ' too; a first member stays in the normal flow.
                If leftPos <> _defLeft Then
                    topPos = lastItmTop 'create two columns, both starting at same location
                    _nextTop = topPos
                End If
            End If

        Catch ex As Exception
            ' Errors are logged, and the control keeps whatever values were set before the
            ' failure.
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Label"

    ''' <summary>
    ''' Adds the caption above a field, bold when the field is required ("x"), placed by its group
    ''' tag against the previous label's row. It records its row and moves _nextTop down by its
    ''' height plus 6, so a 13-pixel label at top 10 sets the next top to 29.
    ''' </summary>
    Private Sub AddFieldLabel(ByVal fldName As String, ByVal fldLabel As String, ByVal fldRequired As String, ByVal grpTag As String)
        Dim ctrl As New Label
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            ' Each call strips only its own character: "Name*^" becomes "Name", but "Name^*"
            ' becomes "Name^".
            fldLabel = fldLabel.TrimEnd("^")
            fldLabel = fldLabel.TrimEnd("*")
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastLblTop)

            ' The label is named "lbl" plus the field name; AddButtons, AddExpandCollapseBtns,
            ' RestackButtons and TextBoxLostFocus find it by that name.
            pnlForm.Controls.Add(ctrl)
            With ctrl
                .Left = leftPos
                .Top = topPos
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .BorderStyle = BorderStyle.None
                .TextAlign = ContentAlignment.TopLeft
                .AutoSize = True
                If fldRequired = "x" Then
                    .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold)
                Else
                    .Font = pnlForm.Font
                End If
                .Name = "lbl" & fldName
                .AccessibleDescription = fldLabel 'used by time sheets
                .Text = fldLabel
                .Visible = True
                ' Records the row this label ended on for the next grouped label.
                _lastLblTop = _nextTop
                _nextTop += .Height + _lblGap
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Section Labels"

    Private Sub AddSectionHeader(ByVal fldSection As String)
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim fldTitle As String = ""
        Dim fldBold As Boolean = True
        Dim fldItalic As Boolean = False
        Dim hasBorder As Boolean = True
        Dim alignLetter As String = "t"
        Dim alignText As String = ""
        Dim fieldTags As String = ""
        Try
            If fldSection.Length > 0 Then
                Dim ctrl As New Label
                pnlForm.Controls.Add(ctrl)
                If fldSection.Contains("-@") Then
                    fldTitle = fldSection.Substring(0, fldSection.IndexOf("-@"))
                    ' The tags start after the first "@" in the text, so a title should not
                    ' contain "@".
                    fieldTags = fldSection.Substring(fldSection.IndexOf("@") + 1)
                    fldBold = fieldTags.Substring(0, 1) = "b"
                    fldItalic = fieldTags.Substring(0, 1) = "i"
                    hasBorder = fieldTags.Substring(1, 1) = "y"
                    alignLetter = fieldTags.Substring(2, 1)
                    If fieldTags.Length = 4 Then
                        alignText = fieldTags.Substring(3, 1)
                    End If
                Else
                    fldTitle = fldSection
                End If
                With ctrl
                    .Left = _defLeft
                    .Top = _nextTop
                    .Text = fldTitle
                    .ForeColor = Color.Black
                    If _allowControlStretch Then
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    Else
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    End If
                    If hasBorder Then
                        .BorderStyle = BorderStyle.FixedSingle
                    Else
                        .BorderStyle = BorderStyle.None
                    End If
                    .AutoSize = False
                    .Width = fldWidth
                    ' Colour letters: t transparent, w white, y yellow, r red, o orange, and b, n
                    ' and p for blue, green and purple with white text; any other letter gives
                    ' light grey.
                    Select Case alignLetter.ToLower
                        Case "t" : .BackColor = Color.Transparent
                        Case "w" : .BackColor = Color.White
                        Case "y" : .BackColor = Color.Yellow
                        Case "r" : .BackColor = Color.Red
                        Case "o" : .BackColor = Color.Orange
                        Case "b" : .BackColor = Color.Blue : .ForeColor = Color.White
                        Case "n" : .BackColor = Color.Green : .ForeColor = Color.White
                        Case "p" : .BackColor = Color.Purple : .ForeColor = Color.White
                        Case Else : .BackColor = Color.LightGray 'blank or something else
                    End Select
                    If fldBold Then
                        If fldItalic Then
                            .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold Or FontStyle.Italic)
                        Else
                            .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold)
                        End If
                    Else
                        If fldItalic Then
                            .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Italic)
                        Else
                            .Font = pnlForm.Font
                        End If
                    End If
                    ' Alignment: l left, r right, and anything else (including no fourth letter)
                    ' centred, all vertically centred.
                    Select Case alignText
                        Case "l" : .TextAlign = ContentAlignment.MiddleLeft
                        Case "r" : .TextAlign = ContentAlignment.MiddleRight
                        Case Else : .TextAlign = ContentAlignment.MiddleCenter
                    End Select
                    .Visible = True
                    ' Moves on 2 pixels more than a label does, to leave space under the strip.
                    _nextTop += .Height + _lblGap + 2
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Buttons"

    ''' <summary>
    ''' Adds a row of same-width buttons beside a field's label from a ";"-separated list, named
    ''' field_0, field_1 and so on. A row wraps when the next button would pass the field width,
    ''' with 56 pixels reserved when expand and collapse buttons share the row. Example: width 348,
    ''' indent 116, buttons 60 wide: the fourth button would end at 308 + 66 = 374 &gt; 348, so it
    ''' wraps; with the 56 reserved the third wraps instead (244 + 66 + 56 = 366).
    ''' </summary>
    Private Sub AddButtons(ByVal fldButtons As String, ByVal fldName As String, ByVal hasCollExpBtns As Boolean)
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim addPlus As String = ""
        Try
            If fldButtons.Length > 0 Then
                Dim leftPos As Integer = _defLeftBtn
                Dim foundLabel As Control = FindMyControl("lbl" & fldName)
                If foundLabel IsNot Nothing Then
                    If foundLabel.Text.Length > 0 Then
                        ' With a label, the buttons start on the label's row and the label moves
                        ' down 8 to sit beside the taller buttons; its new top is recorded for
                        ' grouping.
                        _nextTop = foundLabel.Top + 2
                        foundLabel.Top += 8
                        _lastLblTop = foundLabel.Top
                    Else
                        ' A blank label puts the buttons on the row of the previous label, 6
                        ' pixels higher. Without any label, as for check boxes, _nextTop is kept
                        ' and the buttons go below the control.
                        _nextTop = _lastLblTop - 6  'same position on form
                    End If
                End If
                Dim btnList() As String = Nothing
                Dim btnMaxWidth As Integer = 0
                Dim btnHeight As Integer = _btnSize
                Dim btnFont As Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size - 1, FontStyle.Regular)

                Dim btnX As Integer = 0
                If fldButtons.Contains(";") Then
                    btnList = fldButtons.Split(";")
                Else
                    ReDim btnList(0)
                    btnList(0) = fldButtons
                End If
                For btnX = 0 To btnList.GetUpperBound(0)
                    ' Widths are measured in the panel font, though the buttons use a font one
                    ' point smaller, so each button has some spare width.
                    Dim btnSize As System.Drawing.Size = TextRenderer.MeasureText(btnList(btnX), pnlForm.Font)
                    If btnSize.Width > btnMaxWidth Then btnMaxWidth = btnSize.Width
                Next
                btnMaxWidth += 10     'add a little spacing
                For btnX = 0 To btnList.GetUpperBound(0)
                    addPlus = "" 'reset

                    ' The trailing "+" is removed from the text and kept in Tag, where
                    ' EnableButtons finds it and leaves this button enabled outside edit mode.
                    If btnList(btnX).EndsWith("+") Then
                        addPlus = "+"
                        btnList(btnX) = btnList(btnX).TrimEnd("+")
                    End If

                    Dim chkLeft As Integer = leftPos + btnMaxWidth + 6
                    If hasCollExpBtns Then chkLeft += 56
                    If chkLeft > fldWidth Then
                        leftPos = _defLeftBtn
                        _nextTop += btnHeight + 4
                    End If
                    Dim ctrl As New Button
                    pnlForm.Controls.Add(ctrl)
                    With ctrl
                        ' ButtonClick removes the suffix after the last "_" to tell the host which
                        ' field the button belongs to.
                        .Name = fldName & "_" & btnX.ToString
                        .Top = _nextTop
                        .Left = leftPos
                        .Text = btnList(btnX)
                        .Font = btnFont
                        .Height = btnHeight
                        .Width = btnMaxWidth
                        .FlatStyle = FlatStyle.Standard
                        .TabIndex = _tabCtr
                        .Tag = addPlus
                        _tabCtr += 1
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        ' Every field button reports through ButtonClick as _ButtonClicked with
                        ' its field name and text.
                        AddHandler ctrl.Click, AddressOf ButtonClick
                        .Visible = True
                    End With
                    leftPos += btnMaxWidth + 4
                Next
                btnList = Nothing
                ' The next control starts below the last button row.
                _nextTop += btnHeight + _lblGap
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills the More Options drop-down from _moreOptions, or hides the button when that string is
    ''' empty. Entries are named "Option-" plus their index in the split list, and separators count
    ''' too, so "A|-|B" gives Option-0 and Option-2.
    ''' </summary>
    Private Sub AddMoreOptionButtons()
        Dim btnList() As String = Nothing
        Try
            If _moreOptions.Length > 0 Then
                btnList = _moreOptions.Split("|")

                Dim btnFont As Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size - 1, FontStyle.Regular)
                Dim btnX As Integer = 0
                For btnX = 0 To btnList.GetUpperBound(0)
                    If btnList(btnX) = "-" Then
                        Dim sep As New ToolStripSeparator
                        btnOptions.DropDownItems.Add(sep)
                        sep.Visible = True
                    Else
                        Dim opt As New ToolStripMenuItem
                        btnOptions.DropDownItems.Add(opt)
                        With opt
                            .Name = "Option-" & btnX.ToString
                            .Text = btnList(btnX)
                            .Font = btnFont
                            .DisplayStyle = ToolStripItemDisplayStyle.Text
                            .ShowShortcutKeys = False
                            ' Menu entries report through OptionButtonClick, which raises the same
                            ' _ButtonClicked event as field buttons, with the "Option-n" name in
                            ' place of a field name.
                            AddHandler opt.Click, AddressOf OptionButtonClick
                            .Visible = True
                        End With
                    End If
                Next
                btnOptions.Visible = True
            Else
                btnOptions.Visible = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            btnList = Nothing
        End Try
    End Sub

#End Region
#Region " Add Checkbox"

    ''' <summary>
    ''' Adds a check box that carries its own caption. A numeric ctrlWidth scales the width first
    ''' ("0.5" of 348 is 174), and then the group tag places it. A caption wider than that turns off
    ''' AutoSize and makes the box one row taller for each wrap, counted by measuring the words as
    ''' they build up. Buttons, if any, go below the box.
    ''' </summary>
    Private Sub AddCheckBox(ByVal fldName As String,
                            ByVal fldLabel As String,
                            ByVal fldType As String,
                            ByVal fldRequired As String,
                            ByVal fldButtons As String,
                            ByVal ctrlType As String,
                            ByVal ctrlWidth As String,
                            ByVal grpTag As String)
        Dim ctrl As New CheckBox
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim ctrlHeight As Integer = 0
        Dim labelWidth As Integer = 0
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    ' Only a width of exactly 1 keeps the full-width flag.
                    keepFullWidth = CDbl(ctrlWidth) = 1
                    fldWidth = CInt(fldWidth * CDbl(ctrlWidth))
                End If
            End If
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop)
            labelWidth = TextRenderer.MeasureText(fldLabel, pnlForm.Font).Width

            pnlForm.Controls.Add(ctrl)
            With ctrl
                ctrlHeight = ctrl.Height
                If labelWidth > fldWidth Then
                    .AutoSize = False
                    Dim rowHeight As Integer = .Height
                    Dim rowCount As Integer = 1
                    Dim labelText() As String = fldLabel.Split(" ")
                    Dim tmpText As String = ""
                    ' Example: with width 174, when adding a word pushes the measured text past
                    ' 174, that word starts a new row and rowCount goes up; three such breaks give
                    ' four rows and a height of four single rows.
                    For txtX As Integer = 0 To labelText.GetUpperBound(0)
                        tmpText &= " " & labelText(txtX)
                        Dim txtWidth As Integer = TextRenderer.MeasureText(tmpText, pnlForm.Font).Width
                        If txtWidth > fldWidth Then
                            tmpText = labelText(txtX)
                            rowCount += 1
                        End If
                    Next
                    ' The caption text is not changed; the row count is used only to set the
                    ' height.
                    fldLabel = String.Join(" ", labelText)
                    labelText = Nothing
                    .Height = rowHeight * rowCount
                    If ctrlHeight < .Height Then ctrlHeight = .Height
                Else
                    .AutoSize = True
                End If
                .Name = fldName
                ' These accessibility properties carry the control kind and the required flag
                ' ("x") with the check box.
                .AccessibleName = ctrlType
                .AccessibleDescription = fldRequired
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                If fldRequired = "x" Then
                    .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold)
                Else
                    .Font = pnlForm.Font
                End If
                .Text = fldLabel
                ' Small offsets line the box up with the labelled controls beside it.
                .Top = topPos + 2
                .Left = leftPos + 3
                .TabStop = True
                .TabIndex = _tabCtr
                _tabCtr += 1
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Visible = True
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
                _nextTop -= 6 'override above control to move next control up a little
            End With
            ' MouseDown blocks clicks outside edit mode and offers default values on right-click;
            ' MouseUp reports "Yes" or "No" through _FieldValueChanged.
            AddHandler ctrl.MouseDown, AddressOf CheckBoxMouseDown
            AddHandler ctrl.MouseUp, AddressOf CheckBoxMouseUp

            If fldButtons.Length > 0 Then
                ' No "lbl" label exists for a check box, so AddButtons places the buttons at the
                ' current _nextTop, below the box.
                AddButtons(fldButtons, fldName, False)
                _nextTop += 8 'move next control down a little after buttons have been added
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add CheckListBox"

    ''' <summary>
    ''' Adds a checked list whose height is 24 pixels per row: 3 rows (72 pixels) by default, or the
    ''' number after "-", so "chklst-5" gives 120. Expand and collapse buttons come first, then
    ''' field buttons, because both move _nextTop to the label's row; topPos is read again after
    ''' them. The full height is kept in Tag for ExpandCollapseField.
    ''' </summary>
    Private Sub AddCheckedListbox(ByVal fldName As String,
                                  ByVal fldLabel As String,
                                  ByVal fldType As String,
                                  ByVal fldRequired As String,
                                  ByVal fldButtons As String,
                                  ByVal ctrlType As String,
                                  ByVal ctrlWidth As String,
                                  ByVal grpTag As String)
        Dim ctrl As New CheckedListBox
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim hasCollExpBtns As Boolean = False
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    keepFullWidth = CDbl(ctrlWidth) = 1
                    ' A numeric width scales the full width, for example "0.5" of 348 is 174.
                    fldWidth = CInt(fldWidth * CDbl(ctrlWidth))
                End If
            End If
            hasCollExpBtns = AddExpandCollapseBtns(fldName, (fldButtons.Length > 0))  'must be before AdjustByGroupTag
            If fldButtons.Length > 0 Then
                AddButtons(fldButtons, fldName, hasCollExpBtns)
            End If
            topPos = _nextTop
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop)

            pnlForm.Controls.Add(ctrl)
            With ctrl
                ' One click both selects and checks an item.
                .CheckOnClick = True
                .Sorted = True
                ' "-ns" turns off sorting and is removed, so "chklst-ns-5" still reads as 5 rows.
                If ctrlType.Contains("-ns") Then
                    .Sorted = False
                    ctrlType = ctrlType.Replace("-ns", "")
                End If
                .Name = fldName
                Dim fldSize As Integer = 24
                Dim fldRows As Integer = 3
                If ctrlType.Contains("-") Then
                    Dim fldString As String = ctrlType.Substring(ctrlType.IndexOf("-") + 1)
                    If IsNumeric(fldString) Then
                        fldRows = CInt(fldString)
                    End If
                End If
                .Height = fldSize * fldRows
                .Tag = .Height   'not adjusted by collapse
                .Width = fldWidth
                .Top = topPos
                .Left = leftPos
                .TabStop = True
                .TabIndex = _tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.White
                .BorderStyle = BorderStyle.FixedSingle
                If keepFullWidth And _allowControlStretch Then
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Else
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End If
                .BringToFront()
                .Visible = True
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
            End With
            AddHandler ctrl.MouseDown, AddressOf CheckedListBoxMouseDown
            ' Checking an item reports the field's checked values through FieldValueChanged, and
            ' Enter moves on to the next control.
            AddHandler ctrl.ItemCheck, AddressOf FieldValueChanged
            AddHandler ctrl.KeyUp, AddressOf EnterToTabForward
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add ComboBox"

    ''' <summary>
    ''' Adds a drop-down list. Unlike the list kinds, it applies ctrlWidth only through
    ''' AdjustByGroupTag, so the width matters only for a grouped combo; an ungrouped combo with a
    ''' width other than 1 keeps full width but anchors only left.
    ''' </summary>
    Private Sub AddComboBox(ByVal fldName As String,
                            ByVal fldLabel As String,
                            ByVal fldType As String,
                            ByVal fldRequired As String,
                            ByVal fldButtons As String,
                            ByVal ctrlType As String,
                            ByVal ctrlWidth As String,
                            ByVal grpTag As String)
        Dim ctrl As New ComboBox
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    keepFullWidth = CDbl(ctrlWidth) = 1
                End If
            End If
            If fldButtons.Length > 0 Then
                AddButtons(fldButtons, fldName, False)
            End If
            topPos = _nextTop
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop, ctrlWidth)

            pnlForm.Controls.Add(ctrl)
            With ctrl
                .Name = fldName
                ' DropDownList keeps the text to listed items, which is why SetFieldValue adds an
                ' unknown value to the list before selecting it.
                .DropDownStyle = ComboBoxStyle.DropDownList   'do not allow user to START TYPING without clicking first
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .ContextMenu = _blankContextMenu
                .AccessibleName = ctrlType
                .AccessibleDescription = fldRequired
                .BackColor = Color.White
                .ForeColor = Color.Black
                .FlatStyle = FlatStyle.Standard
                .DropDownStyle = ComboBoxStyle.DropDownList   'do not allow user to START TYPING without clicking first
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .ContextMenu = _blankContextMenu
                ' Sorted unless the kind contains "-ns".
                .Sorted = True
                If ctrlType.Contains("-ns") Then .Sorted = False
                .Width = fldWidth
                .Top = topPos
                .Left = leftPos
                .TabStop = True
                .TabIndex = _tabCtr
                _tabCtr += 1
                If keepFullWidth And _allowControlStretch Then
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Else
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End If
                .BringToFront()
                .Visible = True
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
            End With
            ' Typed letters jump between items, the mouse wheel is ignored while the list is
            ' closed, and MouseDown blocks clicks outside edit mode and offers default values on
            ' right-click; a new choice is reported, and Enter moves on without a beep.
            AddHandler ctrl.KeyPress, AddressOf ComboBoxKeyPress
            AddHandler ctrl.MouseDown, AddressOf ComboBoxMouseDown
            AddHandler ctrl.MouseWheel, AddressOf ComboBoxPreventScroll
            AddHandler ctrl.SelectedValueChanged, AddressOf FieldValueChanged
            AddHandler ctrl.KeyPress, AddressOf EnterToTabForwardKillBeep
            AddHandler ctrl.KeyUp, AddressOf EnterToTabForward
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Image Field"

    ''' <summary>
    ''' Adds an image field built like the list kinds, but 6 rows high by default (144 pixels), or
    ''' 24 times the number after "-", so "image-4" gives 96; the full height goes into Tag for
    ''' collapsing.
    ''' </summary>
    Private Sub AddImageFieldControl(ByVal fldName As String,
                                     ByVal fldLabel As String,
                                     ByVal fldType As String,
                                     ByVal fldRequired As String,
                                     ByVal fldButtons As String,
                                     ByVal ctrlType As String,
                                     ByVal ctrlWidth As String,
                                     ByVal grpTag As String)
        Dim ctrl As New ctrlImage
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim hasCollExpBtns As Boolean = False
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    keepFullWidth = CDbl(ctrlWidth) = 1
                    fldWidth = CInt(fldWidth * CDbl(ctrlWidth))
                End If
            End If
            hasCollExpBtns = AddExpandCollapseBtns(fldName, (fldButtons.Length > 0))  'must be before AdjustByGroupTag
            If fldButtons.Length > 0 Then
                AddButtons(fldButtons, fldName, hasCollExpBtns)
            End If
            topPos = _nextTop
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop)

            pnlForm.Controls.Add(ctrl)
            With ctrl
                .Name = fldName
                Dim fldSize As Integer = 24
                Dim fldRows As Integer = 6
                If ctrlType.Contains("-") Then
                    Dim fldString As String = ctrlType.Substring(ctrlType.IndexOf("-") + 1)
                    If IsNumeric(fldString) Then
                        fldRows = CInt(fldString)
                    End If
                End If
                .Height = fldSize * fldRows
                .Tag = .Height   'not adjusted by collapse
                .Width = fldWidth
                .Top = topPos
                .Left = leftPos
                .BackColor = Color.White
                .BorderStyle = BorderStyle.FixedSingle
                .TabStop = True
                .TabIndex = _tabCtr
                _tabCtr += 1
                If keepFullWidth And _allowControlStretch Then
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Else
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End If
                .BringToFront()
                .Visible = True
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
                ' The image control's own change event is reported through FieldValueChanged,
                ' which finds no matching type for it.
                AddHandler ctrl._ValueChanged, AddressOf FieldValueChanged
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add ListBox"

    ''' <summary>
    ''' Adds a single-choice list built like the checked list: 72 pixels by default, 24 per row
    ''' after "-", sorted unless "-ns" is given. A choice is reported on double-click, not on every
    ''' change of selection.
    ''' </summary>
    Private Sub AddListBox(ByVal fldName As String,
                           ByVal fldLabel As String,
                           ByVal fldType As String,
                           ByVal fldRequired As String,
                           ByVal fldButtons As String,
                           ByVal ctrlType As String,
                           ByVal ctrlWidth As String,
                           ByVal grpTag As String)
        Dim ctrl As New ListBox
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim hasCollExpBtns As Boolean = False
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    keepFullWidth = CDbl(ctrlWidth) = 1
                    fldWidth = CInt(fldWidth * CDbl(ctrlWidth))
                End If
            End If
            hasCollExpBtns = AddExpandCollapseBtns(fldName, (fldButtons.Length > 0))  'must be before AdjustByGroupTag
            If fldButtons.Length > 0 Then
                AddButtons(fldButtons, fldName, hasCollExpBtns)
            End If
            topPos = _nextTop
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop)

            pnlForm.Controls.Add(ctrl)
            With ctrl
                .Name = fldName
                .ContextMenu = _blankContextMenu
                .AccessibleName = ctrlType
                .AccessibleDescription = fldRequired
                .BackColor = Color.White
                .ForeColor = Color.Black
                .BorderStyle = BorderStyle.FixedSingle
                .ContextMenu = _blankContextMenu
                .Sorted = True
                If ctrlType.Contains("-ns") Then .Sorted = False
                Dim fldSize As Integer = 24
                Dim fldRows As Integer = 3
                If ctrlType.Contains("-") Then
                    Dim fldString As String = ctrlType.Substring(ctrlType.IndexOf("-") + 1)
                    If IsNumeric(fldString) Then
                        fldRows = CInt(fldString)
                    End If
                End If
                .Height = fldSize * fldRows
                .Tag = .Height  'not adjusted by collapse
                .Width = fldWidth
                .Top = topPos
                .Left = leftPos
                .TabStop = True
                .TabIndex = _tabCtr
                _tabCtr += 1
                If keepFullWidth And _allowControlStretch Then
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Else
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End If
                .BringToFront()
                .Visible = True
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
            End With
            ' Outside edit mode a mouse-down disables the list, so nothing can be picked;
            ' EnableButtons enables it again in edit mode.
            AddHandler ctrl.MouseDown, AddressOf ListBoxMouseDown
            AddHandler ctrl.DoubleClick, AddressOf FieldValueChanged
            AddHandler ctrl.KeyPress, AddressOf EnterToTabForwardKillBeep
            AddHandler ctrl.KeyUp, AddressOf EnterToTabForward

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add TextBox"

    ''' <summary>
    ''' Adds a text box whose kind can carry options: "-pwd" masks input, "-ro" makes it read-only,
    ''' and "-m" makes it a taller multi-line box with expand and collapse buttons. The field type
    ''' chooses the double-click helper and the alignment, and the format tag chooses the case
    ''' conversion and the link styling.
    ''' </summary>
    Private Sub AddTextBox(ByVal fldName As String,
                           ByVal fldLabel As String,
                           ByVal fldType As String,
                           ByVal fldRequired As String,
                           ByVal fldButtons As String,
                           ByVal fldLength As String,
                           ByVal ctrlType As String,
                           ByVal ctrlWidth As String,
                           ByVal grpTag As String,
                           ByVal formatTag As String)
        Dim ctrl As New TextBox
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim keepFullWidth As Boolean = True
        Dim ctrlHeight As Integer = 0
        Dim hasCollExpBtns As Boolean = False
        Dim fldPassword As Boolean = False
        Dim fldReadOnly As Boolean = False
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTop
        Try
            If ctrlWidth.Length > 0 Then
                If IsNumeric(ctrlWidth) Then
                    keepFullWidth = CDbl(ctrlWidth) = 1
                End If
            End If
            If ctrlType.Contains("-m") Then hasCollExpBtns = AddExpandCollapseBtns(fldName, (fldButtons.Length > 0))  'must be before AdjustByGroupTag
            If fldButtons.Length > 0 Then
                AddButtons(fldButtons, fldName, hasCollExpBtns)
            End If
            topPos = _nextTop
            ' Only combo and text boxes pass ctrlWidth here, so their custom widths take effect
            ' only inside a group.
            AdjustByGroupTag(fldWidth, keepFullWidth, leftPos, topPos, grpTag, _lastCtrlTop, ctrlWidth)

            pnlForm.Controls.Add(ctrl)
            With ctrl
                ctrlHeight = ctrl.Height
                ' The option is removed after use, so what remains in ctrlType is the plain kind
                ' with any "-m" and line marks.
                If ctrlType.Contains("-pwd") Then
                    fldPassword = True
                    ctrlType = ctrlType.Replace("-pwd", "")
                    .PasswordChar = "*"c
                End If
                If ctrlType.Contains("-ro") Then
                    fldReadOnly = True
                    ctrlType = ctrlType.Replace("-ro", "")
                End If
                ' Line count is the length of what remains after the known prefixes, plus one:
                ' "txt-m" leaves "m", giving 2 lines; "txt-mmm" gives 4; "txt-alert-m" gives 2.
                ' The height is the default box height times that.
                If ctrlType.Contains("-m") Then
                    Dim lineCount As String = ctrlType.Replace("txt-", "")
                    lineCount = lineCount.Replace("script-", "")
                    lineCount = lineCount.Replace("alert-", "")
                    Dim lineX As Integer = lineCount.Length + 1

                    ctrlHeight = ctrlHeight * lineX
                End If
                .ShortcutsEnabled = True    'this will maintain standard (copy, paste, etc.) keyboard shortcuts
                .ContextMenu = _blankContextMenu
                ' TEXT fields and "-m" boxes become real multi-line boxes with a vertical scroll
                ' bar, and Enter adds a new line; a TEXT field without "-m" keeps a single row
                ' height.
                If fldType = "TEXT" Or ctrlType.Contains("-m") Then
                    .ScrollBars = ScrollBars.Vertical
                    .WordWrap = True
                    .Multiline = True
                    .AcceptsTab = False       'leave this set to FALSE or else the scrollbar control will not operate with text input controls
                    .AcceptsReturn = True

                    .Height = ctrlHeight
                Else
                    .AcceptsReturn = False
                    ' Single-line boxes are still Multiline, with WordWrap off, except password
                    ' boxes: a multi-line box ignores PasswordChar.
                    ' ExpandCollapseField skips any box whose WordWrap is off.
                    .Multiline = Not fldPassword
                    .AcceptsTab = False
                    .WordWrap = False
                    If fldLength.Length > 0 Then
                        If IsNumeric(fldLength) Then
                            If CInt(fldLength) > 0 Then
                                ' Password boxes allow a third of the length: "60" gives 20, and
                                ' "50" gives 16.67, which CInt rounds to 17.
                                If fldPassword Then fldLength = CStr(CDbl(fldLength) / 3)
                                .MaxLength = CInt(fldLength)
                                ' The remaining-characters counter runs only when a positive
                                ' maximum length is set.
                                AddHandler ctrl.KeyDown, AddressOf TextBoxKeyDown
                                AddHandler ctrl.Leave, AddressOf TextBoxLostFocus
                            End If
                        End If
                    End If
                    ' Enter moves to the next control instead of beeping, for single-line boxes
                    ' only; multi-line boxes keep Enter for new lines.
                    AddHandler ctrl.KeyPress, AddressOf EnterToTabForwardKillBeep
                    AddHandler ctrl.KeyUp, AddressOf EnterToTabForward
                End If
                .Name = fldName
                .AccessibleName = ctrlType
                .AccessibleDescription = fldRequired
                ' The height is stored after the multi-line adjustment, so expanding restores the
                ' full multi-line height.
                .Tag = .Height  'not adjusted by collapse
                .Width = fldWidth
                .Top = topPos
                .Left = leftPos
                .TabIndex = _tabCtr
                _tabCtr += 1
                If keepFullWidth And _allowControlStretch Then
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                Else
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End If
                ' Number fields open a calculator and date fields a calendar on double-click;
                ' other fields open an email message, a web site, or the text editor, according to
                ' the format tag.
                Select Case fldType
                    Case gData.FLDTYPE_INT, gData.FLDTYPE_BIGINT, gData.FLDTYPE_NUMERIC
                        .TextAlign = HorizontalAlignment.Right
                        AddHandler ctrl.DoubleClick, AddressOf OpenCalculator
                    Case gData.FLDTYPE_DATE
                        .TextAlign = HorizontalAlignment.Left
                        AddHandler ctrl.DoubleClick, AddressOf OpenCalendar
                    Case Else
                        .TextAlign = HorizontalAlignment.Left
                        If formatTag.ToLower = "email" Then
                            AddHandler ctrl.DoubleClick, AddressOf SendEmailMessage
                        ElseIf formatTag.ToLower = "url" Then
                            AddHandler ctrl.DoubleClick, AddressOf OpenWebsite
                        Else
                            AddHandler ctrl.DoubleClick, AddressOf OpenTextEditor
                        End If
                End Select
                ' This comparison is case-sensitive, unlike the "email" and "url" checks, which
                ' use lower case.
                Select Case formatTag
                    Case "upper" : _upperFmt.Add(fldName)
                    Case "lower" : _lowerFmt.Add(fldName)
                    Case "proper" : _properFmt.Add(fldName)
                End Select
                .BorderStyle = BorderStyle.FixedSingle
                .Font = pnlForm.Font
                .ReadOnly = fldReadOnly
                If .ReadOnly Then
                    .BackColor = Color.WhiteSmoke
                Else
                    .BackColor = Color.White
                End If
                ' Alert boxes use red bold text and script boxes dark blue Courier New. Password
                ' boxes use Indigo Courier New, and SetFieldValue uses that colour to recognise a
                ' password box.
                If ctrlType = "txt-alert" Or ctrlType.Contains("txt-alert") Then
                    .ForeColor = Color.Red
                    .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Bold)
                ElseIf ctrlType = "txt-script" Or ctrlType.Contains("txt-script") Then
                    .ForeColor = Color.DarkBlue
                    .Font = New Font("Courier New", pnlForm.Font.Size, FontStyle.Regular)
                ElseIf fldPassword Then
                    .ForeColor = Color.Indigo
                    .Font = New Font("Courier New", pnlForm.Font.Size, FontStyle.Regular)
                Else
                    If formatTag.ToLower = "url" Or formatTag.ToLower = "email" Then
                        .ForeColor = Color.MediumBlue
                        .Font = New Font(pnlForm.Font.Name, pnlForm.Font.Size, FontStyle.Underline)
                    ElseIf formatTag.ToLower = "nowrap" Then
                        ' "nowrap" turns wrapping off, which also makes ExpandCollapseField skip
                        ' the box.
                        .WordWrap = False
                    Else
                        .ForeColor = Color.Black
                    End If
                End If
                .Visible = True
                ' Losing focus reports the text, after any case conversion, through
                ' FieldValueChanged; KeyPress blocks typing and right-click offers default values
                ' outside edit mode.
                AddHandler ctrl.LostFocus, AddressOf FieldValueChanged
                AddHandler ctrl.KeyPress, AddressOf TextboxKeyPress
                AddHandler ctrl.MouseDown, AddressOf TextBoxMouseDown
                _lastCtrlTop = _nextTop
                _nextTop += .Height + _rowGap
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Hidden TextBox"

    ''' <summary>
    ''' Adds an invisible text box that holds a non-visible field's value. Tag holds the field type
    ''' rather than a height, so ExpandCollapseField ignores it; GetFieldValue returns its text, or
    ''' the Tag when the type is "attach".
    ''' </summary>
    Private Sub AddHiddenTextBox(ByVal fldName As String, ByVal fldType As String)
        Dim ctrl As New TextBox
        Dim leftPos As Integer = _defLeft
        Dim topPos As Integer = _nextTopHidden
        Try
            pnlForm.Controls.Add(ctrl)
            With ctrl
                .ShortcutsEnabled = False
                .AcceptsReturn = False
                .Multiline = True
                .AcceptsTab = False
                .WordWrap = False
                .TabStop = False
                .Name = fldName
                .Tag = fldType  'not adjusted by collapse
                .Width = 20
                .Top = topPos
                .Left = leftPos
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .BackColor = Color.WhiteSmoke
                .BorderStyle = BorderStyle.FixedSingle
                .Font = pnlForm.Font
                .ReadOnly = False
                .Visible = False
                _nextTopHidden += .Height + _rowGap
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Add Collapse / Expand Buttons"

    ''' <summary>
    ''' Adds square expand (_E) and collapse (_C) buttons near the right edge of a field's label
    ''' row, both tagged with the field name, and registers the field as collapsible. With width 348
    ''' they sit at 296 and 324. It returns True only when the buttons were added, and callers pass
    ''' that on so AddButtons keeps 56 pixels free. A field whose format is "x", or one without a
    ''' label, gets no buttons.
    ''' </summary>
    Private Function AddExpandCollapseBtns(ByVal fldName As String, ByVal hasCustomButtons As Boolean) As Boolean
        Dim rtn As Boolean = False
        Dim btnWidth As Integer = DefaultFieldWidth()
        Try
            Dim fldFormat As String = FieldFormat(fldName)
            If fldFormat = "x" Then
                'REGION information form field must be a wrap but size does not need to be adjusted.
            Else
                Dim foundLabel As Control = FindMyControl("lbl" & fldName)
                If foundLabel IsNot Nothing Then
                    _nextTop = foundLabel.Top + 2
                    ' When field buttons follow, AddButtons moves the label down instead, so the
                    ' label moves 8 pixels only once.
                    If Not hasCustomButtons Then foundLabel.Top += 8
                    Dim topPos As Integer = _nextTop
                    Dim leftPos As Integer = btnWidth - 52
                    Dim buttonSize As Integer = _btnSize
                    Dim ctrl As Button

                    ctrl = New Button
                    pnlForm.Controls.Add(ctrl)
                    With ctrl
                        .Name = fldName & "_E"    'button used to Expand field
                        .Tag = fldName     'link button to field name
                        .Height = buttonSize
                        .Width = buttonSize
                        .Top = topPos
                        .Left = leftPos
                        leftPos += (.Width + 4)
                        .Text = ""
                        .BackgroundImage = picArrowDown.BackgroundImage
                        .BackgroundImageLayout = ImageLayout.Zoom
                        .TabStop = False
                        ' Anchored right so the pair follows the right edge when stretching is
                        ' allowed.
                        If _allowControlStretch Then
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                        Else
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        End If
                        AddHandler ctrl.Click, AddressOf ButtonClickExpand
                        .Visible = True
                    End With

                    ctrl = New Button
                    pnlForm.Controls.Add(ctrl)
                    With ctrl
                        .Name = fldName & "_C"    'button used to Collapse field
                        .Tag = fldName     'link button to field name
                        .Top = topPos
                        .Height = buttonSize
                        .Width = buttonSize
                        .Left = leftPos
                        leftPos += (.Width + 8)
                        .Text = ""
                        .BackgroundImage = picArrowUp.BackgroundImage
                        .BackgroundImageLayout = ImageLayout.Zoom
                        .TabStop = False
                        If _allowControlStretch Then
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Right
                        Else
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        End If
                        AddHandler ctrl.Click, AddressOf ButtonClickCollapse
                        .Visible = True
                    End With

                    ' Checked first, so that a field is listed only once.
                    If Not _collapseFlds.Contains(fldName) Then _collapseFlds.Add(fldName)

                    ' The field control starts below the button row.
                    _nextTop += buttonSize + _lblGap
                    rtn = True
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' The field name comes from the button's Tag, set by AddExpandCollapseBtns.
    ''' </summary>
    Private Sub ButtonClickCollapse(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim btn As Button = DirectCast(sender, Button)
        If btn.Tag IsNot Nothing Then
            Dim ctrlName As String = btn.Tag.ToString
            ExpandCollapseField(ctrlName, True)
        End If
    End Sub
    Private Sub ButtonClickExpand(ByVal sender As Object, ByVal e As EventArgs)
        On Error Resume Next

        Dim btn As Button = DirectCast(sender, Button)
        If btn.Tag IsNot Nothing Then
            Dim ctrlName As String = btn.Tag.ToString
            ExpandCollapseField(ctrlName, False)
        End If
    End Sub
    ''' <summary>
    ''' Collapses a field to _collapseHeight or restores the full height kept in its Tag, then moves
    ''' every control below it by the height difference and swaps which of its two buttons is
    ''' enabled. Only text boxes with wrapping on, lists, checked lists and image controls whose Tag
    ''' holds a positive number are resized; any other control type ends the method without touching
    ''' the buttons.
    ''' </summary>
    Friend Sub ExpandCollapseField(ByVal fldName As String, ByVal collapseIt As Boolean)
        Dim fldHeight As Integer = 0
        Dim colapseHeight As Integer = _collapseHeight
        Dim ctrlHeight As Integer = 0
        Dim ctrlTop As Integer = 0
        Dim diffHeight As Integer = 0
        Dim diffTop As Integer = 0
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If ctrl.Tag IsNot Nothing Then
                    If IsNumeric(ctrl.Tag) Then
                        fldHeight = CInt(ctrl.Tag)
                    End If
                End If
                If fldHeight > 0 Then
                    Dim tmpTxt As TextBox
                    ctrlTop = ctrl.Top
                    ctrlHeight = ctrl.Height
                    If TypeOf ctrl Is TextBox Then
                        tmpTxt = DirectCast(ctrl, TextBox)
                        If tmpTxt IsNot Nothing Then
                            If tmpTxt.WordWrap Then
                                If collapseIt Then
                                    tmpTxt.Height = colapseHeight
                                Else
                                    tmpTxt.Height = fldHeight
                                End If
                            End If
                        End If
                    ElseIf TypeOf ctrl Is CheckedListBox Then
                        If collapseIt Then
                            ctrl.Height = colapseHeight
                        Else
                            ctrl.Height = fldHeight
                        End If
                    ElseIf TypeOf ctrl Is ListBox Then
                        If collapseIt Then
                            ctrl.Height = colapseHeight
                        Else
                            ctrl.Height = fldHeight
                        End If
                    ElseIf TypeOf ctrl Is ctrlImage Then
                        If collapseIt Then
                            ctrl.Height = colapseHeight
                        Else
                            ctrl.Height = fldHeight
                        End If
                    Else
                        Exit Sub
                    End If
                    ' Example: collapsing a 72-pixel list at Top 100 gives a difference of 4 −
                    ' 72 = −68. Every control whose Top is above 104 moves up 68.
                    diffHeight = (ctrl.Height - ctrlHeight)
                    Dim controlPosition As Integer = 0
                    ' In both directions the threshold is the collapsed bottom: collapsing uses
                    ' Top + 4, and expanding from 4 uses Top + the old height of 4. So expanding a
                    ' 72-pixel list at Top 100 moves each control with Top above 104 down by 68.
                    If ctrl.Height = colapseHeight Then
                        controlPosition = ctrl.Top + colapseHeight
                    Else
                        controlPosition = ctrl.Top + ctrlHeight
                    End If
                    For Each otherCtrl As Control In pnlForm.Controls
                        If otherCtrl.Top > controlPosition Then
                            otherCtrl.Top += diffHeight
                        End If
                    Next
                    ' Redraws the panel and gives the field focus.
                    pnlForm.Refresh()
                    ctrl.Select()
                End If
                ' The two buttons are set even when the field could not be resized, so they always
                ' reflect the requested state.
                Dim ctrlCollapse As Control = FindMyControl(fldName & "_C")
                ctrlCollapse.Enabled = Not collapseIt
                Dim ctrlExpand As Control = FindMyControl(fldName & "_E")
                ctrlExpand.Enabled = collapseIt
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Fill Control List"

    ''' <summary>
    ''' Replaces the items of a combo, list or checked list with listItems, skipping duplicates. A
    ''' combo gets a leading empty item unless addEmptyValue is False, so "no choice" is one of its
    ''' options; other control kinds are left alone.
    ''' </summary>
    Friend Sub FillControlList(ByVal fldName As String, ByVal listItems() As String, Optional ByVal addEmptyValue As Boolean = True)
        Dim itmX As Integer = 0
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is ComboBox Then
                    Dim cbo As ComboBox = DirectCast(ctrl, ComboBox)
                    If cbo IsNot Nothing Then
                        cbo.Items.Clear()
                        If addEmptyValue Then cbo.Items.Add("")
                        For itmX = 0 To listItems.GetUpperBound(0)
                            If Not cbo.Items.Contains(listItems(itmX)) Then cbo.Items.Add(listItems(itmX))
                        Next
                    End If
                ElseIf TypeOf ctrl Is CheckedListBox Then
                    Dim clb As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                    If clb IsNot Nothing Then
                        clb.Items.Clear()
                        For itmX = 0 To listItems.GetUpperBound(0)
                            If Not clb.Items.Contains(listItems(itmX)) Then clb.Items.Add(listItems(itmX))
                        Next
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    Dim lst As ListBox = DirectCast(ctrl, ListBox)
                    If lst IsNot Nothing Then
                        lst.Items.Clear()
                        For itmX = 0 To listItems.GetUpperBound(0)
                            If Not lst.Items.Contains(listItems(itmX)) Then lst.Items.Add(listItems(itmX))
                        Next
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' For a checked list it returns only the checked items, or one empty string when none are
    ''' checked; for a plain list it returns every item, and an empty list gives a zero-length
    ''' array. Other control kinds give one empty string, and an unknown field name gives Nothing.
    ''' </summary>
    Friend Function ReadAllControlListItems(ByVal fldName As String) As String()
        Dim rtn() As String = Nothing
        Dim fldX As Integer = 0
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is CheckedListBox Then
                    Dim clb As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                    If clb IsNot Nothing Then
                        If clb.CheckedItems.Count > 0 Then
                            ReDim rtn(clb.CheckedItems.Count - 1)
                            For fldX = 0 To clb.CheckedItems.Count - 1
                                rtn(fldX) = clb.CheckedItems(fldX).ToString
                            Next
                        Else
                            ReDim rtn(0)
                            rtn(0) = ""
                        End If
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    Dim lst As ListBox = DirectCast(ctrl, ListBox)
                    If lst IsNot Nothing Then
                        ReDim rtn(lst.Items.Count - 1)
                        For fldX = 0 To lst.Items.Count - 1
                            rtn(fldX) = lst.Items.Item(fldX).ToString
                        Next
                    End If
                Else
                    ReDim rtn(0)
                    rtn(0) = ""
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Removes the first item equal to the value from a list or checked list; a value that is not
    ''' there changes nothing.
    ''' </summary>
    Friend Sub DeleteControlListItem(ByVal fldName As String, ByVal valueToDelete As String)
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is CheckedListBox Then
                    Dim clb As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                    If clb IsNot Nothing Then
                        If clb.Items.Contains(valueToDelete) Then
                            clb.Items.Remove(valueToDelete)
                        End If
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    Dim lst As ListBox = DirectCast(ctrl, ListBox)
                    If lst IsNot Nothing Then
                        If lst.Items.Contains(valueToDelete) Then
                            lst.Items.Remove(valueToDelete)
                        End If
                    End If
                Else
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " User Interface Review"

    Friend Shadows Event _ButtonClicked(ByVal fldName As String, ByVal btnText As String)
    ''' <summary>
    ''' Strips the text after the last "_" from the button name, so "Qty_2" reports field "Qty" and
    ''' "Due_Date_1" reports "Due_Date".
    ''' </summary>
    Private Sub ButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs)
        On Error Resume Next

        Dim btnCtrl As Button = DirectCast(sender, Button)
        Dim fldName As String = btnCtrl.Name
        Dim btnText As String = btnCtrl.Text
        If fldName.Contains("_") Then
            fldName = fldName.Substring(0, fldName.LastIndexOf("_")).Trim
        End If
        RaiseEvent _ButtonClicked(fldName, btnText)
    End Sub
    ''' <summary>
    ''' Option menu entries report their "Option-n" name in the field-name argument.
    ''' </summary>
    Private Sub OptionButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        On Error Resume Next

        Dim btnCtrl As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim fldName As String = btnCtrl.Name
        Dim btnText As String = btnCtrl.Text
        RaiseEvent _ButtonClicked(fldName, btnText)
    End Sub
    ''' <summary>
    ''' Enter in a list, combo or single-line text box moves focus to the next tab stop, wrapping at
    ''' the end, as if Tab had been pressed; the calls are late-bound through the Object sender.
    ''' </summary>
    Private Sub EnterToTabForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        On Error Resume Next

        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            sender.Parent.SelectNextControl(sender, True, True, False, True)    'hit the TAB key for the user
        End If
    End Sub
    Private Sub EnterToTabForwardKillBeep(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        On Error Resume Next

        ' Marks Enter as handled in KeyPress so the control does not beep; the move itself happens
        ' in EnterToTabForward on KeyUp.
        If e.KeyChar = Chr(13) Or e.KeyChar = ControlChars.Cr Then e.Handled = True
    End Sub

#Region " Allow Default Value to be Set"

    ''' <summary>
    ''' Outside edit mode a mouse-down disables the list, so the click cannot change its selection.
    ''' In edit mode a right-click remembers the field and opens the default-value menu, whose items
    ''' act on that field.
    ''' </summary>
    Private Sub ListBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If TypeOf (sender) Is ListBox Then
                Dim ctrl As ListBox = DirectCast(sender, ListBox)
                If _allowFieldEdit = False Then
                    ctrl.Enabled = False
                Else
                    ctrl.Enabled = True
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        _defaultValueField = ctrl.Name
                        mnuDefault.Show(ctrl, e.X, e.Y)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same blocking as the other lists, but checked lists have no default-value menu.
    ''' </summary>
    Private Sub CheckedListBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If TypeOf (sender) Is CheckedListBox Then
                Dim ctrl As CheckedListBox = DirectCast(sender, CheckedListBox)
                If _allowFieldEdit = False Then
                    ctrl.Enabled = False
                Else
                    ctrl.Enabled = True
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    Private Sub ComboBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If TypeOf (sender) Is ComboBox Then
                Dim ctrl As ComboBox = DirectCast(sender, ComboBox)
                If _allowFieldEdit = False Then
                    ctrl.Enabled = False
                Else
                    ctrl.Enabled = True
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        _defaultValueField = ctrl.Name
                        mnuDefault.Show(ctrl, e.X, e.Y)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Disabling the box on mouse-down outside edit mode keeps the click from toggling it.
    ''' </summary>
    Private Sub CheckBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Try
            If TypeOf (sender) Is CheckBox Then
                Dim ctrl As CheckBox = DirectCast(sender, CheckBox)
                If _allowFieldEdit = False Then
                    ctrl.Enabled = False
                Else
                    ctrl.Enabled = True
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        _defaultValueField = ctrl.Name
                        mnuDefault.Show(ctrl, e.X, e.Y)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' In edit mode, reports the box state as "Yes" or "No" when the mouse is released. Unlike
    ''' FieldValueChanged it checks _allowFieldEdit rather than _pageMode.
    ''' </summary>
    Private Sub CheckBoxMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim fldName As String = ""
        Dim fldValue As String = "No"
        Try
            If TypeOf (sender) Is CheckBox Then
                Dim ctrl As CheckBox = DirectCast(sender, CheckBox)
                If _allowFieldEdit = False Then
                    'do nothing
                Else
                    fldName = ctrl.Name
                    If ctrl.Checked Then fldValue = "Yes"

                    RaiseEvent _FieldValueChanged(fldName, fldValue)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region

    Friend Shadows Event _FieldValueChanged(ByVal fldName As String, ByVal fldValue As String)
    ''' <summary>
    ''' Common change handler for lists, checked lists, combos, text boxes and image controls. It
    ''' reports nothing when _pageMode is PGModeNone. Checked values are joined by "|", as in "A|C".
    ''' Text boxes tagged for case are converted first: "proper" turns "mary ann" into "Mary Ann". A
    ''' sender of any other type is reported with an empty name and value.
    ''' </summary>
    Private Sub FieldValueChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim fldName As String = ""
        Dim fldValue As String = ""
        Try
            If _pageMode <> gApp.PGModeNone Then
                ' CheckedListBox derives from ListBox, so it is excluded here and handled in the
                ' next branch.
                If TypeOf (sender) Is ListBox AndAlso Not TypeOf (sender) Is CheckedListBox Then
                    Dim ctrl As ListBox = DirectCast(sender, ListBox)
                    fldName = ctrl.Name
                    If ctrl.SelectedIndex > -1 Then fldValue = ctrl.SelectedItem.ToString
                ElseIf TypeOf (sender) Is CheckedListBox Then
                    Dim ctrl As CheckedListBox = DirectCast(sender, CheckedListBox)
                    If ctrl IsNot Nothing Then
                        fldName = ctrl.Name
                        If ctrl.CheckedItems.Count > 0 Then
                            For itmX As Integer = 0 To ctrl.CheckedItems.Count - 1
                                fldValue &= ctrl.CheckedItems(itmX).ToString & "|"
                            Next
                            fldValue = fldValue.TrimEnd("|")
                        End If
                    End If
                ElseIf TypeOf (sender) Is ComboBox Then
                    Dim ctrl As ComboBox = DirectCast(sender, ComboBox)
                    fldName = ctrl.Name
                    fldValue = ctrl.Text
                ElseIf TypeOf (sender) Is TextBox Then
                    Dim ctrl As TextBox = DirectCast(sender, TextBox)
                    fldName = ctrl.Name
                    fldValue = ctrl.Text
                    If fldValue.Length > 0 Then
                        If _upperFmt.Contains(fldName) Then fldValue = fldValue.ToUpper
                        If _lowerFmt.Contains(fldName) Then fldValue = fldValue.ToLower
                        If _properFmt.Contains(fldName) Then fldValue = StrConv(fldValue, vbProperCase)
                    End If
                End If
                RaiseEvent _FieldValueChanged(fldName, fldValue)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#Region " Non-Editable ComboBox - Disabling Scroll"

    Private Sub ComboBoxPreventScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next

        Dim cbo As ComboBox = DirectCast(sender, ComboBox)
        ' A closed combo marks wheel events as handled, so scrolling the panel cannot change its
        ' choice; WinForms passes HandledMouseEventArgs for MouseWheel, which makes the cast
        ' valid.
        If cbo.DroppedDown = False Then DirectCast(e, System.Windows.Forms.HandledMouseEventArgs).Handled = True
    End Sub
    ''' <summary>
    ''' Typing a printable character selects the next item that starts with it, searching forward
    ''' from the current item and then wrapping from the top. Example: items Apple, Banana, Blue,
    ''' Cherry with Banana selected; "b" picks Blue, and "b" again finds nothing after Blue, wraps,
    ''' and picks Banana. Control and non-ASCII characters pass through unchanged.
    ''' </summary>
    Private Sub ComboBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        On Error Resume Next

        Dim cbo As ComboBox = DirectCast(sender, ComboBox)
        Dim currentIX As Integer = cbo.SelectedIndex
        Dim lowerThreshold As Integer = Asc(e.KeyChar)
        Dim checkChar As String = e.KeyChar.ToString.ToLower
        Dim itemFound As Boolean = False
        Dim fldIX As Integer = 0

        Select Case True
            Case lowerThreshold < 32 Or lowerThreshold > 127  '< Space or > Del
                Exit Sub
            Case Else
                ' Handled stops the combo's own key search so that only this one runs.
                e.Handled = True
                'set control on next item that begins with key character pressed
                With cbo
                    For fldIX = currentIX + 1 To .Items.Count - 1
                        If .Items(fldIX).ToString.ToLower.StartsWith(checkChar) Then
                            .Text = .Items(fldIX).ToString
                            itemFound = True
                            Exit For
                        End If
                    Next
                    If Not itemFound Then
                        'set control on first item that begins with key character pressed
                        For fldIX = 0 To currentIX
                            If .Items(fldIX).ToString.ToLower.StartsWith(checkChar) Then
                                .Text = .Items(fldIX).ToString
                                itemFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If itemFound Then
                        .SelectAll()
                    End If
                End With
        End Select
    End Sub

#End Region
#Region " Counter for Field With Max Length"

    ''' <summary>
    ''' Shows how many characters are left and beeps at the limit. With MaxLength 50 and 47 typed it
    ''' shows 3; the count is taken before this key is applied.
    ''' </summary>
    Private Sub TextBoxKeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        If TypeOf (sender) Is TextBox Then
            Dim txt As TextBox = DirectCast(sender, TextBox)
            If txt.TextLength = txt.MaxLength Then
                Beep()
                e.Handled = True
            End If
            Dim ctrCnt As Integer = txt.MaxLength - txt.TextLength
            lblCtr.Text = ctrCnt.ToString
            lblCtr.Visible = True
            sepCtr.Visible = True
        End If
    End Sub

#End Region
#Region " TextBoxes - Prevent Outside Changes"

    ''' <summary>
    ''' Outside edit mode every typed character is swallowed.
    ''' </summary>
    Private Sub TextboxKeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs)
        Try
            If _allowFieldEdit = False Then e.Handled = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Hides the counter when a text box with a label loses focus.
    ''' </summary>
    Private Sub TextBoxLostFocus(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        Dim ctrlLabel As Control = FindMyControl("lbl" & txt.Name)
        If ctrlLabel IsNot Nothing Then
            lblCtr.Text = ""
            lblCtr.Visible = False
            sepCtr.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Starts an email to the address in the box when gApp.AppOutlookActive is True and the box is
    ''' not empty; otherwise it opens the text editor, which allows changes only in edit mode.
    ''' </summary>
    Private Sub SendEmailMessage(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        If txt IsNot Nothing Then
            If gApp.AppOutlookActive Then
                Dim email As String = txt.Text
                If email.Length > 0 Then
                    gOutlook.SendEmailMessage(email, "", "", Nothing, "", "", True, "HTML", "")
                End If
            Else
                gUtils.ShowTextEditor(txt, _allowFieldEdit)
            End If
        End If
    End Sub
    ''' <summary>
    ''' Unlike the other MouseDown handlers, this one never disables the box; outside edit mode it
    ''' simply opens no menu.
    ''' </summary>
    Private Sub TextBoxMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs)
        Try
            If TypeOf (sender) Is TextBox Then
                Dim txt As TextBox = DirectCast(sender, TextBox)
                If _allowFieldEdit = True Then
                    If e.Button = Windows.Forms.MouseButtons.Right Then
                        _defaultValueField = txt.Name
                        mnuDefault.Show(txt, e.X, e.Y)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    Private Sub OpenWebsite(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        If txt IsNot Nothing Then
            Dim url As String = txt.Text
            If url.Length > 0 Then
                gUtils.OpenWebSite(url)
            End If
        End If
    End Sub
    ''' <summary>
    ''' The editor allows changes only in edit mode and when the box is not read-only.
    ''' </summary>
    Private Sub OpenTextEditor(ByVal sender As Object, ByVal e As EventArgs)
        Dim txt As TextBox = DirectCast(sender, TextBox)
        If txt IsNot Nothing Then
            Dim allowChanges As Boolean = _allowFieldEdit And Not txt.ReadOnly
            gUtils.ShowTextEditor(txt, allowChanges)
        End If
    End Sub

#End Region
#Region " Show Popup when Field is Double Clicked"

    ''' <summary>
    ''' In edit mode, for a box that is not read-only, replaces the text with what the calculator
    ''' returns.
    ''' </summary>
    Friend Sub OpenCalculator(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim ctrl As TextBox = DirectCast(sender, TextBox)
            If ctrl IsNot Nothing Then
                If _allowFieldEdit And Not ctrl.ReadOnly Then
                    ctrl.Text = gUtils.ShowStdCalculator(ctrl.Text)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as OpenCalculator, with the calendar.
    ''' </summary>
    Friend Sub OpenCalendar(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            Dim ctrl As TextBox = DirectCast(sender, TextBox)
            If ctrl IsNot Nothing Then
                If _allowFieldEdit And Not ctrl.ReadOnly Then
                    ctrl.Text = gUtils.ShowCalendar(ctrl.Text, "")
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region
#Region " Find Control"

    ''' <summary>
    ''' Scans pnlForm's controls for the first one whose Name matches, with late-bound access
    ''' through Object; an empty name returns Nothing without scanning.
    ''' </summary>
    Friend Function FindMyControl(ByVal fldName As String) As Control
        Dim rtn As Control = Nothing
        Try
            If fldName.Length > 0 Then
                For Each ctrl As Object In pnlForm.Controls
                    If ctrl.name = fldName Then
                        rtn = ctrl
                        Exit For
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function

#End Region
#Region " Get and Set Field Values"

    ''' <summary>
    ''' Colour for enabled toolbar buttons, starting from the preferences' form back colour;
    ''' SetBackColor replaces it.
    ''' </summary>
    Private _onColor As Color = gPrefs.PrefsFormBackColor
    Private _offColor As Color = Color.White
    Private _allowFieldEdit As Boolean = False
    ''' <summary>
    ''' Field picked by the last right-click; SetDefaultValue clears it once used.
    ''' </summary>
    Private _defaultValueField As String = ""

    ''' <summary>
    ''' Returns the format entry of the named field, or an empty string when the name is not in
    ''' _flds.
    ''' </summary>
    Private Function FieldFormat(ByVal fldName As String) As String
        Dim rtn As String = ""
        Dim fldX As Integer = 0
        Try
            If fldName.Length > 0 Then
                For fldX = 0 To _flds.GetUpperBound(0)
                    If _flds(fldX) = fldName Then
                        rtn = _fmts(fldX)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Reads a field's value by control type: a check box gives "Yes" or "No"; a checked list gives
    ''' its checked items joined by "|"; a list gives the selected item; an image gives its binary
    ''' data; a combo or text box gives its text. No checks, no selection or an unknown field give
    ''' Nothing, which ReadDataRow turns into 0, DBNull or "".
    ''' </summary>
    Friend Function GetFieldValue(ByVal fldName As String, Optional ByVal getSelectedChecklistItem As Boolean = False) As Object
        Dim rtn As Object = Nothing
        Dim fldX As Integer = 0
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is CheckBox Then
                    Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                    rtn = "No"
                    If chk IsNot Nothing Then
                        If chk.Checked Then rtn = "Yes"
                    End If
                ElseIf TypeOf ctrl Is CheckedListBox Then
                    Dim chkLst As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                    If chkLst IsNot Nothing Then
                        If chkLst.CheckedItems.Count > 0 Then
                            ' With the flag, returns the highlighted item instead of the checked
                            ' ones, and only when at least one item is checked.
                            If getSelectedChecklistItem Then
                                If chkLst.SelectedIndex > -1 Then
                                    rtn = chkLst.SelectedItem.ToString
                                End If
                            Else
                                Dim fldData As String = ""
                                For fldX = 0 To chkLst.CheckedItems.Count - 1
                                    fldData &= chkLst.CheckedItems(fldX).ToString & "|"
                                Next
                                rtn = fldData.TrimEnd("|")
                            End If
                        End If
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    Dim lst As ListBox = DirectCast(ctrl, ListBox)
                    If lst IsNot Nothing Then
                        If lst.SelectedIndex > -1 Then
                            rtn = lst.SelectedItem.ToString
                        End If
                    End If
                ElseIf TypeOf ctrl Is ctrlImage Then
                    rtn = Nothing
                    Dim imgCtrl As ctrlImage = DirectCast(ctrl, ctrlImage)
                    If imgCtrl IsNot Nothing Then
                        rtn = imgCtrl.ImageBinary
                    End If
                ElseIf TypeOf ctrl Is ComboBox Then
                    rtn = ctrl.Text
                Else
                    If ctrl.Tag IsNot Nothing Then
                        ' A text box whose Tag is "attach" returns the Tag string instead of its
                        ' text.
                        If ctrl.Tag.ToString = "attach" Then
                            rtn = ctrl.Tag
                        Else
                            rtn = ctrl.Text
                        End If
                    Else
                        If ctrl.Text IsNot Nothing Then
                            rtn = ctrl.Text
                        Else
                            rtn = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return rtn
    End Function
    ''' <summary>
    ''' Shows a value in a field's control. Image controls take the value, even Nothing, before
    ''' Nothing is turned into "". A checked list adds any values it lacks and checks them, keeping
    ''' earlier checks. A list or combo adds an unknown value and selects it. Other controls get the
    ''' text, formatted by gUtils.FormatDisplayText when a format is given.
    ''' </summary>
    Friend Sub SetFieldValue(ByVal fldName As String, ByVal fldValue As Object, Optional ByVal fldFormat As String = "")
        Dim fldX As Integer = 0
        Try
            Dim ctrl As Control = FindMyControl(fldName)
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is ctrlImage Then
                    Dim imgCtrl As ctrlImage = DirectCast(ctrl, ctrlImage)
                    If imgCtrl IsNot Nothing Then
                        imgCtrl.ImageBinary = fldValue
                    End If
                    Exit Sub
                End If

                If fldValue Is Nothing Then fldValue = ""

                If TypeOf ctrl Is CheckBox Then
                    Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                    Dim chkValue As String = fldValue.ToString
                    If chk IsNot Nothing Then
                        chk.Checked = chkValue = "Yes"
                    End If
                ElseIf TypeOf ctrl Is CheckedListBox Then
                    Dim chkLst As CheckedListBox = DirectCast(ctrl, CheckedListBox)
                    If chkLst IsNot Nothing Then
                        Dim itmValue As String = fldValue.ToString
                        If itmValue.Length > 0 Then
                            Dim itmList() As String = Nothing
                            If fldValue.ToString.Contains("|") Then
                                itmList = itmValue.Split("|")
                            Else
                                ReDim itmList(0)
                                itmList(0) = itmValue
                            End If
                            For fldX = 0 To itmList.GetUpperBound(0)
                                If Not chkLst.Items.Contains(itmList(fldX)) Then chkLst.Items.Add(itmList(fldX))
                            Next
                            For fldX = 0 To chkLst.Items.Count - 1
                                Dim itmX As String = chkLst.Items(fldX).ToString
                                ' Example: "A|C" on a list holding A and B adds C, checks A and C,
                                ' and keeps B checked if it already was; this is why ShowDataRow
                                ' unchecks everything first.
                                If itmList.Contains(itmX) Or chkLst.CheckedItems.Contains(itmX) Then
                                    chkLst.SetItemChecked(fldX, True)
                                End If
                            Next
                            itmList = Nothing
                        End If
                    End If
                ElseIf TypeOf ctrl Is ListBox Then
                    ' An empty value leaves a plain list's selection unchanged.
                    If fldValue.ToString.Length > 0 Then
                        Dim lst As ListBox = DirectCast(ctrl, ListBox)
                        Dim itmValue As String = fldValue.ToString
                        If lst IsNot Nothing Then
                            If Not lst.Items.Contains(itmValue) Then lst.Items.Add(itmValue)
                            lst.SelectedItem = itmValue
                        End If
                    End If
                ElseIf TypeOf ctrl Is ComboBox Then
                    Dim cbo As ComboBox = DirectCast(ctrl, ComboBox)
                    Dim itmValue As String = fldValue.ToString
                    If cbo IsNot Nothing Then
                        If Not cbo.Items.Contains(itmValue) Then cbo.Items.Add(itmValue)
                        cbo.Text = itmValue
                    End If
                Else
                    Dim txtValue As String = fldValue.ToString
                    If fldFormat.Length > 0 Then
                        txtValue = gUtils.FormatDisplayText(txtValue, fldFormat)
                    End If
                    ctrl.Text = txtValue
                    ' Indigo text marks a password box from AddTextBox, so the mask is applied
                    ' again after the text is set.
                    If ctrl.ForeColor = Color.Indigo Then
                        Dim txt As TextBox = DirectCast(ctrl, TextBox)
                        txt.PasswordChar = "*"c
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Override the Default Values"

    ''' <summary>
    ''' Both menu items act on the field remembered by the last right-click.
    ''' </summary>
    Private Sub miDefSet_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miDefSet.Click
        On Error Resume Next
        mnuDefault.Close()
        If _defaultValueField.Length > 0 Then
            SetDefaultValue(_defaultValueField, False)
        End If
    End Sub
    Private Sub miDefClear_Click(ByVal sender As Object, ByVal e As EventArgs) Handles miDefClear.Click
        On Error Resume Next
        mnuDefault.Close()
        If _defaultValueField.Length > 0 Then
            SetDefaultValue(_defaultValueField, True)
        End If
    End Sub
    ''' <summary>
    ''' Raises _DefaultValueUpdated with the field's current value, or with "" when clearing. An
    ''' empty current value raises nothing, so only the clear path can set an empty default. Checked
    ''' lists take the ListBox branch and use their highlighted item.
    ''' </summary>
    Friend Sub SetDefaultValue(ByVal fldName As String, Optional ByVal clearDefault As Boolean = False)
        Dim fldValue As String = ""
        Try
            If clearDefault Then
                RaiseEvent _DefaultValueUpdated(fldName, "")

            Else
                Dim ctrl As Control = FindMyControl(fldName)
                If ctrl IsNot Nothing Then
                    If TypeOf ctrl Is CheckBox Then
                        fldValue = "No"
                        Dim chk As CheckBox = DirectCast(ctrl, CheckBox)
                        If chk IsNot Nothing Then
                            If chk.Checked Then fldValue = "Yes"
                        End If
                    ElseIf TypeOf ctrl Is ListBox Then
                        Dim lst As ListBox = DirectCast(ctrl, ListBox)
                        If lst IsNot Nothing Then
                            If lst.Items.Count > 0 Then
                                If lst.SelectedIndex > -1 Then
                                    fldValue = lst.SelectedItem.ToString
                                End If
                            End If
                        End If
                    ElseIf TypeOf ctrl Is ComboBox Then
                        fldValue = ctrl.Text
                    ElseIf TypeOf ctrl Is TextBox Then
                        fldValue = ctrl.Text
                    End If
                    If fldValue.Length > 0 Then
                        RaiseEvent _DefaultValueUpdated(fldName, fldValue)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            ' Cleared in every case, so a later menu click without a new right-click does nothing.
            _defaultValueField = ""
        End Try
    End Sub

#End Region
#Region " Control Resizing"

    ''' <summary>
    ''' Restacks the field buttons only after a load and only when the width has changed.
    ''' </summary>
    Private Sub ctrlForm_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        On Error Resume Next

        If _isLoaded Then
            If Me.Width <> _lastFormWidth Then
                RestackButtons()
                _lastFormWidth = Me.Width
            End If
        End If
    End Sub
    ''' <summary>
    ''' Lays each field's buttons out again for the current width, with the same wrap rule as
    ''' AddButtons but 6 pixels of padding and a 4-pixel gap. If the last button ends up on a
    ''' different row, every other control below its old bottom moves by the difference. Example:
    ''' buttons at 32, 24 high; if a narrower panel wraps the last button to 60, controls with Top
    ''' above 56 move down 28.
    ''' </summary>
    Friend Sub RestackButtons()
        Dim fldWidth As Integer = DefaultFieldWidth()
        Dim lblTop As Integer = 0
        Dim lastBtnTop As Integer = 0
        Dim btnTop As Integer = 0
        Dim itmX As Integer = 0
        Dim fldX As Integer = 0

        Try
            For fldX = 0 To _btns.GetUpperBound(0)
                Dim btns As String = _btns(fldX)
                Dim hasCollExpBtns As Boolean = False
                If btns.Length > 0 Then
                    Dim fldName As String = _flds(fldX)
                    Dim leftPos As Integer = _defLeftBtn
                    Dim btnList() As String = Nothing
                    Dim btnMaxWidth As Integer = 0
                    Dim btnBottom As Integer = 0
                    Dim ctrl As Control = FindMyControl(fldName & "_C")
                    If ctrl IsNot Nothing Then hasCollExpBtns = True
                    If btns.Contains(";") Then
                        btnList = btns.Split(";")
                    Else
                        ReDim btnList(0)
                        btnList(0) = btns
                    End If
                    Dim lblCtrl As Control = FindMyControl("lbl" & fldName)
                    If lblCtrl IsNot Nothing Then
                        ' AddButtons placed the first row 2 below the label's original top and
                        ' then moved the label down 8, so the label top less 6 finds that row
                        ' again: label at 30 gives buttons at 32, label at 38, and 38 - 6 = 32.
                        lblTop = lblCtrl.Top - 6
                    Else
                        Dim fldCtrl As Control = FindMyControl(fldName)
                        ' Without a label, as for check boxes, the rows start 2 pixels below the
                        ' field control.
                        If fldCtrl IsNot Nothing Then lblTop = fldCtrl.Top + fldCtrl.Height + 2
                    End If
                    itmX = btnList.GetUpperBound(0)
                    ' The last button's current top is the reference for how far the layout moves.
                    Dim controlX As Control = FindMyControl(fldName & "_" & itmX.ToString)
                    If controlX IsNot Nothing Then lastBtnTop = controlX.Top
                    btnTop = lastBtnTop
                    btnBottom = btnTop + _btnSize
                    For itmX = 0 To btnList.GetUpperBound(0)
                        Dim btnSize As System.Drawing.Size = TextRenderer.MeasureText(btnList(itmX), pnlForm.Font)
                        If btnSize.Width > btnMaxWidth Then btnMaxWidth = btnSize.Width
                    Next
                    btnMaxWidth += 6
                    For itmX = 0 To btnList.GetUpperBound(0)
                        Dim chkLeft As Integer = leftPos + btnMaxWidth + 4
                        If hasCollExpBtns Then chkLeft += 56
                        If chkLeft > fldWidth Then
                            leftPos = _defLeftBtn
                            lblTop += (_btnSize + 4)
                        End If
                        controlX = FindMyControl(fldName & "_" & itmX.ToString)
                        If controlX IsNot Nothing Then
                            controlX.Top = lblTop
                            controlX.Left = leftPos
                            btnTop = lblTop
                        End If
                        leftPos += btnMaxWidth + 4
                    Next
                    btnList = Nothing
                    If Not btnTop = lastBtnTop Then
                        Dim topDiff As Integer = btnTop - lastBtnTop
                        For Each otherCtrl As Control In pnlForm.Controls
                            ' This field's own buttons are skipped, because they have just been
                            ' placed.
                            If Not otherCtrl.Name.Contains(fldName & "_") Then
                                If otherCtrl.Top > btnBottom Then
                                    otherCtrl.Top += topDiff
                                End If
                            End If
                        Next
                        pnlForm.Refresh()
                    End If
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region " Timer Event"

    Friend Shadows Event _TimerStart(ByVal currentDate As String)
    ''' <summary>
    ''' The parameters are ByRef, so values that handlers assign come back to the caller of
    ''' TimerStop.
    ''' </summary>
    Friend Shadows Event _TimerEnd(ByRef taskDate As String, ByRef startTime As String, ByRef endTime As String, ByRef dateText As String, ByRef timeText As String)
    ''' <summary>
    ''' Raised by the Request* methods; the host reloads, resaves, recalculates, starts the
    ''' clipboard timer or opens the link.
    ''' </summary>
    Friend Event _RequestReloadData(ByVal filterText As String)
    Friend Event _RequestRecalculateData()
    Friend Event _RequestStartClipboardTimer()
    Friend Event _RequestResaveAllRecords(ByVal filterText As String)
    Friend Event _RequestOpenLink()
    Friend Shadows Event _DefaultValueUpdated(ByVal fldName As String, ByVal fldValue As String)
    ''' <summary>
    ''' Raised for every toolbar action with the action word, the text of the KeyID control and the
    ''' new-record flag.
    ''' </summary>
    Friend Shadows Event _DataButtonClicked(ByVal requestedAction As String, ByVal recordKeyID As String, ByVal isNewRecord As Boolean)
    Friend Event _FillListData()
    Friend Shadows Event _ToggleColor()
    ''' <summary>
    ''' The running flag is set after _TimerStart is raised. EnableButtons then locks New, Edit and More
    ''' Options but Stop Timer, or Save and Cancel in add or edit mode, until TimerStop.
    ''' </summary>
    Friend Sub TimerStart(ByVal taskDate As String)
        On Error Resume Next
        ' The start event is raised before the flag is set and the buttons are locked, so handlers
        ' still see the unlocked state.
        RaiseEvent _TimerStart(taskDate)
        _timerIsRunning = True
        EnableButtons()

        ' Also reports the step to gApp.CustomButtonClicked as "Timer" / "TimerStart"; TimerStop
        ' and TimerTicked make the same call with their own step names.
        gApp.CustomButtonClicked(Me, "Timer", "TimerStart", "")
    End Sub
    Friend Sub TimerStop(ByRef taskDate As String, ByRef startTime As String, ByRef endTime As String, ByRef dateText As String, ByRef timeText As String)
        On Error Resume Next
        ' The flag is cleared and the buttons unlocked before _TimerEnd is raised, so handlers see
        ' the normal state; the ByRef arguments carry their values back to the caller.
        _timerIsRunning = False
        EnableButtons()
        RaiseEvent _TimerEnd(taskDate, startTime, endTime, dateText, timeText)

        gApp.CustomButtonClicked(Me, "Timer", "TimerStop", "")
    End Sub
    ''' <summary>
    ''' Each tick is only passed on to gApp.CustomButtonClicked; this control keeps no tick state.
    ''' </summary>
    Friend Sub TimerTicked()
        On Error Resume Next

        gApp.CustomButtonClicked(Me, "Timer", "TimerTicked", "")
    End Sub

#End Region
#End Region

End Class
