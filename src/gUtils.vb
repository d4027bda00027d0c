' Wraps the Windows Forms common dialogs for opening files, saving files, picking a folder, a
' color and a font, and maps a style name back to a Font, alongside dialog filter strings and
' lookup tables. The open, save and folder dialogs remember the chosen path in process-level
' environment variables ("lastpathopen-", "lastpathsave-", "lastpath"), so a later call in the
' same session can start in that folder. Each dialog method creates its dialog, configures it,
' shows it and disposes it in Finally. On an exception it logs through gLogs and returns a
' fallback value. ShowOpenDialog also retries itself through the shared counter i.
Option Strict Off
Option Explicit On
Imports System.IO
Imports Microsoft.VisualBasic.FileIO
Partial Friend NotInheritable Class gUtils

	''' <summary>
	''' Each constant is a "description|pattern" pair in the form the dialog Filter property
	''' expects. Joining pairs with "|" yields a multi-entry filter, and _filterExcel already holds
	''' two pairs.
	''' </summary>
	Private Const _filterAllFiles As String = "All Files (*.*)|*.*"
	Friend Const _filterPDF As String = "PDF Documents (*.pdf)|*.pdf"
	Friend Const _filterWord As String = "Word Documents (*.docx)|*.docx"
	Private Const _filterWord2010 As String = "Word 2007 - 2010 Documents (*.doc)|*.doc"
	Private Const _filterExcel2010 As String = "Excel 2007-2010 Spreadsheets (*.xls)|*.xls"
	Private Const _filterExcel As String = "Excel Spreadsheets (*.xlsx)|*.xlsx|Excel Macro-Enabled Workbooks (*.xlsm)|*.xlsm"
	Private Const _filterAccess As String = "Access Databases (*.mdb)|*.mdb"
	Private Const _filterAccess7 As String = "Access 2007/2010 Database (*.accdb)|*.accdb"
	Private Const _filterSQLCE As String = "SQL Compact Edition Databases (*.sdf)|*.sdf"
	Private Const _filterDBF As String = "DBF Files (*.dbf)|*.dbf"
	Private Const _filterBDF As String = "Basic Database Files (*.bdf)|*.bdf"
	Private Const _filterText As String = "Text Files (*.txt)|*.txt"
	Private Const _filterTSV As String = "Tab Separated Values (*.tsv)|*.tsv"
	Private Const _filterCSV As String = "Comma Separated Values (*.csv)|*.csv"
	Private Const _filterXML As String = "XML Documents (*.xml)|*.xml"
	Private Const _filterRTF As String = "Rich Text Documents (*.rtf)|*.rtf"
	Private Const _filterINI As String = "Configuration Files (*.ini)|*.ini"
	Private Const _filterBAK As String = "Backup Files (*.bak)|*.bak"
	Private Const _filterSQLite As String = "SQLite Database (*.sdb)|*.sdb"
	Private Const _filterBMP As String = "Bitmap Image Files (*.bmp)|*.bmp"
	Private Const _filterJPG As String = "JPG Image Files (*.jpg)|*.jpg"
	Private Const _filterGIF As String = "GIF Image Files (*.gif)|*.gif"
	Private Const _filterPNG As String = "PNG Image Files (*.png)|*.png"
	Private Const _filterTIFF As String = "TIFF Image Files (*.tiff)|*.tiff"
	Private Const _filterWMF As String = "WMF Image Files (*.wmf)|*.wmf"
	Private Const _filterICON As String = "ICON Image Files (*.ico)|*.ico"
	Private Const _filterZIP As String = "ZIP Files (*.zip)|*.zip"

	''' <summary>
	''' Seven image filters, one after another, so the resulting filter list offers seven choices.
	''' </summary>
	Friend Const AllImageExtensions As String = _filterBMP & "|" & _filterJPG & "|" & _filterGIF & "|" & _filterPNG & "|" & _filterICON & "|" & _filterTIFF & "|" & _filterWMF
	''' <summary>
	''' The same image filters as above minus the icon entry, giving six choices.
	''' </summary>
	Friend Const AllImageExtensionsForConversion As String = _filterBMP & "|" & _filterJPG & "|" & _filterGIF & "|" & _filterPNG & "|" & _filterTIFF & "|" & _filterWMF

	Private Shared _myName As String = "gUtils."
	Private Shared _sectionKey As String = "General"
	Private Shared _appNamespace As String = "baseJB26"
	Private Shared _delimPipe As String = "|"
	Private Shared _defaultTempFolder As String = "_temp\"
	Private Shared _defaultTempFileExt As String = ".tmp"

	Private Shared _userFolder As String = ""

	''' <summary>
	''' _breakMajor is a line break, 60 "=" characters and a line break. _breakMinor is 60 "-"
	''' characters followed by three line breaks.
	''' </summary>
	Private Shared _breakMajor As String = vbCrLf & StrDup(60, "=") & vbCrLf
	Private Shared _breakMinor As String = StrDup(60, "-") & vbCrLf & vbCrLf & vbCrLf
	Private Shared _padSpace As Integer = 30

	Private Shared _byteDiv As Long = 1024
	''' <summary>
	''' The short and full lists are parallel, with 52 entries each in the same order, so split
	''' index 0 pairs "AL" with "Alabama" and index 51 pairs "DC" with "Washington DC".
	''' </summary>
	Private Shared _statesNameShort As String = "AL|AK|AZ|AR|CA|CO|CT|DE|FL|GA|HI|ID|IL|IN|IA|KS|KY|LA|ME|MD|MA|MI|MN|MS|MO|MT|NE|NV|NH|NJ|NM|NY|NC|ND|OH|OK|OR|PA|PR|RI|SC|SD|TN|TX|UT|VT|VA|WA|WV|WI|WY|DC"
	Private Shared _statesNameFull As String = "Alabama|Alaska|Arizona|Arkansas|California|Colorado|Connecticut|Delaware|Florida|Georgia|Hawaii|Idaho|Illinois|Indiana|Iowa|Kansas|Kentucky|Louisiana|Maine|Maryland|Massachusetts|Michigan|Minnesota|Mississippi|Missouri|Montana|Nebraska|Nevada|New Hampshire|New Jersey|New Mexico|New York|North Carolina|North Dakota|Ohio|Oklahoma|Oregon|Pennsylvania|Puerto Rico|Rhode Island|South Carolina|South Dakota|Tennessee|Texas|Utah|Vermont|Virginia|Washington|West Virginia|Wisconsin|Wyoming|Washington DC"

#Region "Dialogs"
	''' <summary>
	''' Shared retry counter for ShowOpenDialog. It counts failed attempts across the recursive
	''' retries and is reset to 0 when a call returns.
	''' </summary>
	Shared i As Integer
	Friend Shared Function ShowOpenDialog(Optional ByVal userPrompt As String = "Open File",
	 Optional ByVal fileExtensions As String = "*.*", Optional ByVal currentPath As String = "",
	 Optional ByVal allowSelectMultiple As Boolean = False) As String
		Dim xFD As OpenFileDialog = New OpenFileDialog
		Dim xReturn As String = ""
		Dim xExt As String = ""
		Try
			' A usable current path must be longer than four characters and contain a dot.
			' Otherwise the start folder is looked up from the path remembered for this extension.
			If currentPath.Length > 4 And currentPath.Contains(".") Then
				xExt = System.IO.Path.GetExtension(currentPath)
				If xExt.Substring(0, 1) = "." Then
					xExt = xExt.TrimStart(".")
				Else
					currentPath = currentPath & "*.*"
				End If
				' Whichever way the extension check went, xExt ends up as fileExtensions, and only
				' currentPath is carried forward as the start location.
				xExt = fileExtensions
			Else
				' The first pipe segment with its dots removed forms the lookup key: "pdf|docx"
				' gives "pdf", and ".pdf" gives "pdf", so the key becomes "lastpathopen-pdf".
				xExt = fileExtensions
				If fileExtensions.Contains(_delimPipe) Then
					xExt = fileExtensions.Substring(0, fileExtensions.IndexOf("|"c))
				End If
				xExt = xExt.Replace(".", "")
				currentPath = Environment.GetEnvironmentVariable("lastpathopen-" & xExt)
			End If
			' GetEnvironmentVariable returns Nothing when no path was stored yet, and the Length
			' checks below need a string.
			If currentPath Is Nothing Then currentPath = ""

			If userPrompt.Length = 0 Then userPrompt = "Open File"
			With xFD

				.FileName = ""
				If currentPath.Length > 0 Then
					' The stored value is a full file path, so only its directory is used as the
					' start folder.
					.InitialDirectory = System.IO.Path.GetDirectoryName(currentPath)
				End If
				.Title = userPrompt
				If fileExtensions.Length > 0 Then
					If fileExtensions.Contains(_delimPipe) Then
						' The dialog's default extension is the first entry of the list, e.g.
						' "pdf" for "pdf|docx".
						.DefaultExt = fileExtensions.Substring(0, fileExtensions.IndexOf("|"c))
					Else
						.DefaultExt = fileExtensions
					End If
					.Filter = GetFilterFromExtensions(fileExtensions)
				Else
					.DefaultExt = ".*"
					.Filter = _filterAllFiles
				End If
				.Multiselect = allowSelectMultiple
				If .ShowDialog = Windows.Forms.DialogResult.OK Then
					If allowSelectMultiple Then
						' Several selected files are returned as one pipe-joined string, e.g.
						' "C:\a.pdf|C:\b.pdf", which callers must split on "|".
						If .FileNames IsNot Nothing Then If .FileNames.Length > 0 Then xReturn = String.Join(_delimPipe, .FileNames)
					Else
						xReturn = .FileName
					End If
				End If
			End With

			If xReturn.Length > 0 Then
				' The key is the last three characters of the result. "C:\docs\a.pdf" stores
				' "lastpathopen-pdf". With multiselect the key and the path come from the last file in
				' the joined string. Two-argument SetEnvironmentVariable affects only this process, so
				' the path lasts for the session.
				xExt = Right(xReturn, 3)
				' Save the path of this file into the user environment
				' to save the user from having to select it again.
				Environment.SetEnvironmentVariable("lastpathopen-" & xExt, xReturn.Substring(xReturn.LastIndexOf(_delimPipe) + 1))
			End If

		Catch ex As Exception
			xReturn = ""
			gLogs.WriteToLog(ex, True, "")
			' After a failure the call repeats without currentPath, so the retry starts from the
			' remembered path. Because i must stay under 3, a top-level call makes at most three
			' attempts.
			i += 1
			If i < 3 Then
				xReturn = ShowOpenDialog(userPrompt, fileExtensions, , allowSelectMultiple)
			End If
		Finally
			xFD.Dispose()
		End Try
		' xReturn is never Nothing at this point, so every return resets the counter, including
		' after the third failure, when "" is returned.
		If xReturn Is Nothing Then xReturn = "" Else i = 0
		Return xReturn
	End Function

	''' <summary>
	''' True only for a non-empty path to an existing file. A Nothing path throws on Length and is
	''' caught, giving False.
	''' </summary>
	Private Shared Function IsValidFile(filePath As String) As Boolean
		Dim xReturn As Boolean = False
		Try
			If filePath.Length > 0 Then
				If System.IO.File.Exists(filePath) Then xReturn = True
			End If
		Catch ex As Exception
			xReturn = False
		End Try
		Return xReturn
	End Function


	Friend Shared Function ShowSaveDialog(Optional ByVal userPrompt As String = "Save File As",
	 Optional ByVal fileExtensions As String = "*.*", Optional ByVal currentPath As String = "",
	 Optional ByVal saveFileName As String = "", Optional ByVal promptToOverwrite As Boolean = True,
	 Optional defaultSaveAsTypeExt As String = "") As String
		Dim xFD As SaveFileDialog = New SaveFileDialog
		Dim xSaveAsFileType As String = ""
		Dim j As Integer = 0
		' An explicit defaultSaveAsTypeExt wins. Otherwise the default type is the first extension
		' in fileExtensions, and only when that is empty is it taken from currentPath.
		If defaultSaveAsTypeExt.Length = 0 Then
			If fileExtensions.Length > 0 Then
				' Get the default extension from the fileExtensions filter
				xSaveAsFileType = fileExtensions
				' Now, look for embedded extensions
				If fileExtensions.Contains(_delimPipe) Then
					' For "csv|txt" this gives "csv" once the dots are removed.
					xSaveAsFileType = fileExtensions.Substring(0, fileExtensions.IndexOf("|"c))
				End If
				xSaveAsFileType = xSaveAsFileType.Replace(".", "")
			Else
				If System.IO.Path.HasExtension(currentPath) Then
					xSaveAsFileType = currentPath.Substring(currentPath.LastIndexOf("."))
					If xSaveAsFileType.Substring(0, 1) = "." Then
						xSaveAsFileType = xSaveAsFileType.TrimStart(".")
					Else
						currentPath = currentPath & "*.*"
					End If
				End If
			End If
		Else
			xSaveAsFileType = defaultSaveAsTypeExt
		End If

		Dim xReturn As String = ""
		If userPrompt.Length = 0 Then userPrompt = "Save File As..."
		Try
			With xFD
				.FileName = saveFileName
				If currentPath IsNot Nothing Then
					If currentPath.Length > 0 Then .InitialDirectory = System.IO.Path.GetDirectoryName(currentPath)
				End If
				.Title = userPrompt
				.OverwritePrompt = promptToOverwrite
				.Filter = GetFilterFromExtensions(fileExtensions)
				.DefaultExt = xSaveAsFileType
				If Not fileExtensions.Contains("|") Then
					' One or less filter in the list
				Else
					' There are at least two filters in the list
					Dim aExt As String() = fileExtensions.Split("|"c)
					' Picks the first split entry containing the default type; the filter index
					' counts from 1.
					For j = 0 To aExt.GetUpperBound(0)
						' Contains matches substrings: with "xlsx|xls" and a default of "xls",
						' entry 0 already matches, so FilterIndex is 1.
						If aExt(j).Contains(xSaveAsFileType) Then
							.FilterIndex = j + 1
							Exit For
						End If
					Next
				End If
				If .ShowDialog = Windows.Forms.DialogResult.OK Then xReturn = .FileName
			End With

			If xReturn.Length > 0 Then
				' Save the path of this file into the user environment
				' to save the user from having to select it again.
				xSaveAsFileType = System.IO.Path.GetExtension(xReturn)
				' GetExtension keeps the dot, so a file "C:\out\r.csv" is stored under
				' "lastpathsave-.csv" with its full path as the value.
				Environment.SetEnvironmentVariable("lastpathsave-" & xSaveAsFileType, xReturn)
			End If

		Catch ex As Exception
			' A failed save dialog returns "", which callers see the same as a cancelled one.
			xReturn = ""
			gLogs.WriteErrorLog("gDialogs.ShowSaveDialog: Failed:" & vbCrLf & ex.Message, ex.ToString(), False)
		Finally
			xFD.Dispose()
		End Try
		If xReturn Is Nothing Then xReturn = ""
		Return xReturn
	End Function

	Friend Shared Function ShowOpenFolder(Optional ByVal userPrompt As String = "Open Folder",
	 Optional ByVal currentPath As String = "") As String
		Dim xFolder As FolderBrowserDialog = New FolderBrowserDialog
		' A given folder that no longer exists, or no folder at all, falls back to the last folder
		' picked this session. That lookup may still return Nothing.
		If currentPath.Length > 0 Then
			If Not System.IO.Directory.Exists(currentPath) Then
				' This path doesn't exist, so maybe we
				' failed to correctly save a multi-field string
				' Try, the last given path before we trash it
				currentPath = Environment.GetEnvironmentVariable("lastpath")
			End If
		Else
			currentPath = Environment.GetEnvironmentVariable("lastpath")
		End If
		' xReturn starts as the start folder, so the Catch branch can hand it back.
		Dim xReturn As String = currentPath

		Try
			With xFolder
				.ShowNewFolderButton = True
				.SelectedPath = currentPath
				If .ShowDialog = Windows.Forms.DialogResult.OK Then
					xReturn = xFolder.SelectedPath
					' A chosen folder always ends with "\" so callers can append a file name
					' directly; "C:\data" becomes "C:\data\".
					If Not xReturn.EndsWith("\") Then xReturn &= "\"
				Else
					xReturn = ""
				End If
			End With
			If xReturn Is Nothing Then xReturn = ""
			If xReturn.Length > 0 Then
				' Save the path of this file into the user environment
				' to save the user from having to select it again.
				Environment.SetEnvironmentVariable("lastpath", xReturn)
			End If
		Catch ex As Exception
			' On error the start folder, the caller's or the remembered one, is returned instead
			' of "".
			xReturn = currentPath
			gLogs.WriteToLog(ex, True, "")
		Finally
			xFolder.Dispose()
		End Try
		Return xReturn
	End Function

	Friend Shared Function ShowColorDialog(ByVal currentColor As Color, Optional ByVal showFullDialog As Boolean = True) As Color
		Dim xCD As ColorDialog = New ColorDialog
		' Cancelling or an error returns the color that was passed in, so the caller's value is
		' unchanged.
		Dim xReturn As Color = currentColor
		Try
			With xCD
				.AllowFullOpen = True
				.FullOpen = showFullDialog
				.AnyColor = True
				.Color = currentColor
				If .ShowDialog = Windows.Forms.DialogResult.OK Then
					xReturn = .Color
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			xCD.Dispose()
		End Try
		Return xReturn
	End Function

	' Called before a grid's rows are filtered or replaced, or it is unbound: Mono's grid keeps the
	' column it scrolled to when its columns go, and then fails to paint; making the first column's
	' cell current scrolls it back while there are still rows.
	Friend Shared Sub ScrollGridToFirstColumn(ByVal grid As DataGridView)
		If grid.Rows.Count > 0 Then
			' WinForms refuses to make a cell in a hidden column current, so the first column is
			' shown before its cell is selected.
			grid.Columns(0).Visible = True
			grid.CurrentCell = grid(0, 0)
		End If
	End Sub

	''' <summary>
	''' The text box gets the chosen font and color only when OK is pressed. The result is True in
	''' that case and False on cancel or error.
	''' </summary>
	Friend Shared Function ShowFontDialog(ByRef txtBox As TextBox) As Boolean
		Dim xFD As FontDialog = New FontDialog
		Dim xReturn As Boolean = False
		Try
			With xFD
				.ShowColor = True
				.Font = txtBox.Font
				.Color = txtBox.ForeColor
				If .ShowDialog = Windows.Forms.DialogResult.OK Then
					txtBox.Font = .Font
					txtBox.ForeColor = .Color
					xReturn = True
				End If
			End With
		Catch ex As Exception
			xReturn = False
			gLogs.WriteToLog(ex, True, "")
		Finally
			xFD.Dispose()
		End Try
		Return xReturn
	End Function

	Friend Shared Function TranslateFontStyle(fontName As String, fontSize As Single, fontStyleName As String) As Font
		Dim xReturn As Font = New Font(fontName, fontSize, FontStyle.Regular)
		Try
			fontStyleName = fontStyleName.ToLower
			' The case labels use the ", " separator and the Bold, Italic, Underline, Strikeout
			' order that FontStyle.ToString gives for combined flags, so lowercased ToString
			' output maps back. "bold, italic" becomes Bold Or Italic.
			Select Case fontStyleName
				Case "regular"
					Return New Font(fontName, fontSize, FontStyle.Regular)
				Case "underline"
					Return New Font(fontName, fontSize, FontStyle.Underline)
				Case "strikeout"
					Return New Font(fontName, fontSize, FontStyle.Strikeout)
				Case "underline, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Underline Or FontStyle.Strikeout)
				Case "italic"
					Return New Font(fontName, fontSize, FontStyle.Italic)
				Case "italic, underline"
					Return New Font(fontName, fontSize, FontStyle.Italic Or FontStyle.Underline)
				Case "italic, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Strikeout _
					 Or FontStyle.Italic)
				Case "italic, underline, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Italic Or FontStyle.Underline _
					 Or FontStyle.Strikeout)
				Case "bold"
					Return New Font(fontName, fontSize, FontStyle.Bold)
				Case "bold, underline"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Underline)
				Case "bold, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Strikeout)
				Case "bold, underline, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Underline _
					 Or FontStyle.Strikeout)
				Case "bold, italic"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic)
				Case "bold, italic, underline"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic _
					 Or FontStyle.Underline)
				Case "bold, italic, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic _
					 Or FontStyle.Strikeout)
				Case "bold, italic, underline, strikeout"
					Return New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic _
					 Or FontStyle.Underline Or FontStyle.Strikeout)
				' Unlisted names, including the same styles in another order such as "underline,
				' bold", fall back to a regular font.
				Case Else
					Return New Font(fontName, fontSize, FontStyle.Regular)
			End Select
		Catch ex As Exception
			' Any failure inside the Try, such as a Nothing style name failing at ToLower, returns
			' a regular Arial 9 font instead.
			xReturn = New Font("Arial", 9, FontStyle.Regular)
			gLogs.WriteErrorLog("TranlateFontStyle: " & vbCrLf & ex.Message, ex.ToString(), False)
		End Try
		Return xReturn
	End Function

#End Region

End Class
