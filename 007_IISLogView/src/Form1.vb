' Loads IIS or Apache web server access logs into one shared list of parsed entries, filters them
' by a date range and user search terms, and shows the result in a list view. Picking a folder or
' files reads each chosen file into memory and parses its lines through EntryClass, where IIS
' lines need a #Fields header first to set the column positions; then all entries are sorted by
' time and numbered. Filter builds a new list that FillResultUI displays, and F5 or the filter
' button reruns only that step. Search terms are kept in settings as text lines, parsed into
' SearchTermClass objects and written back in normalized form. Client host names are resolved on
' demand through a shared DNS cache that is saved to settings on close and reloaded at start, and
' HTTP status help comes from two embedded tab-separated tables.
Imports System.IO
Imports System.Net
Imports System.Text

Public Class Form1
	''' <summary>
	''' Set by the Stop button and polled while loading; Working(True) resets it before each run,
	''' and Working(False) reports an incomplete run while it is still set.
	''' </summary>
	Private DoStop As Boolean = False
	''' <summary>
	''' Fires once, about 100 ms after load, so saved settings reach the controls only after the
	''' form has finished its own startup.
	''' </summary>
	Private WithEvents OneShotUITimer As New Timer
	''' <summary>
	''' Stays False until the timer tick; until then checkbox changes update the label but are not
	''' saved to settings.
	''' </summary>
	Private FormLoaded As Boolean = False

	''' <summary>
	''' Shared so that EntryClass and ReverseDNSLookup reach the same data; after each load it is
	''' sorted oldest first and each entry's Index equals its position.
	''' </summary>
	Private Shared Entries As New List(Of EntryClass)
	''' <summary>
	''' Rebuilt from settings by SetSearchTerms; Filter skips the terms marked Ignore.
	''' </summary>
	Private Shared SearchTerms As New List(Of SearchTermClass)
	''' <summary>
	''' Maps a client IP to its joined host names, or to "-" when the lookup found none; ClearDNSUI
	''' and EntryClass.ClearIfUnResolved rely on that "-" marker.
	''' </summary>
	Private Shared DNSCache As New Dictionary(Of IPAddress, String)
	''' <summary>
	''' Filled once at load in table order, so GetBestHTTPStatus returns the first matching line.
	''' </summary>
	Private HTTPStatusList As New List(Of HTTPStatusClass)

	Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' The designer size becomes the smallest size allowed.
		MinimumSize = Size
		Text = ApplicationName()
		StatusUI.Text = $"Release build: 2026-11-25{vbCrLf}"

		Icon = hIcons.GetApplicationIcon(Icon)
		hFileSystem.SetStartMenuLinkSolreVex(True, True)

		StartDTUI.Format = DateTimePickerFormat.Custom
		StartDTUI.CustomFormat = hDateAndTime.DatePickerFormatB
		EndDTUI.Format = DateTimePickerFormat.Custom
		EndDTUI.CustomFormat = hDateAndTime.DatePickerFormatB
		' The default window runs from ten days before today to ten days after it, so recent logs
		' show without touching the pickers.
		StartDTUI.Value = Date.Today - TimeSpan.FromDays(10)
		EndDTUI.Value = StartDTUI.Value + TimeSpan.FromDays(20)

		hViews.ClearListView(ResultUI)
		' Passes Entries itself, so any in-place change made by FillResultUI acts on the shared
		' list; while it is empty, only the column headers are built.
		FillResultUI(Entries)
		SetToolTips()

		LoadHTTPStatusList()
		' Runs after StatusUI exists, because it reports the loaded count or the error there.
		DNSCacheFromSettings

		Speech.SpeechSynthesizer("en-", Nothing, Nothing, 16384)

		OneShotUITimer.Interval = 100
		OneShotUITimer.Start()

		KeyPreview = True ' To allow for/get window key events instead of just control key press.
	End Sub

	Private Sub StartForm_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
		' F5 reruns the filter on the loaded entries without reading the files again.
		If e.KeyCode = Keys.F5 Then Refilter()
	End Sub

	Private Sub StopUI_Click(sender As Object, e As EventArgs) Handles StopUI.Click
		DoStop = True
	End Sub

	Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
		' The DNS cache is persisted so reverse lookups are not repeated on the next run.
		DNSCacheToSettings()
	End Sub

	Private Sub SetToolTips()
		hForms.SetToolTip(
				StartDTUI,
				"Filter start.",
				$"IIS logs are normally UTC.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				EndDTUI,
				"Filter end.",
				$"IIS logs are normally UTC.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				SelectFolderUI,
				"Read all files in folder.",
				$"Not subfolders.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				SelectFilesUI,
				"Select one or more files.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				SearchTermsUI,
				"Search terms.",
				$"Line starting with ' is ignored.{vbCrLf}Examples:{vbCrLf}" &
				$"Not C_IP 192.168.{vbCrLf}" &
				$"Status 404{vbCrLf}" &
				$"UserAgent ""Mozilla/5.0 (Windows NT 10.0""",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				NotWinsUI,
				"Search terms.",
				"Decides if a normal or NOT term wins on an entry.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ReFilterUI,
				"Filter. [F5]",
				"Filters all without loading files again.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				StatusUI,
				"Info, warnings and errors.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ToClipUI,
				"Selected entries to clipboard in TSV format.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ToFileUI,
				"All entries to TSV file.",
				"That is all loaded and before filtering.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ResolveClientNotUI,
				"Do not resolve client IP to host names.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ResolveClient100DaysUI,
				"Resolve client IP to host names if entry newer than 100 days.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ResolveClientUI,
				"Resolve client IP to host names.",
				$"Can take a long time.",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ClearDNSUI,
				"Clears current and saved DNS cache.",
				"",
				ToolTipIcon.Warning,
				Nothing)

		hForms.SetToolTip(
				ViewDNSUI,
				"Shows current DNS cache in browser.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				DNSCountUI,
				"Number of DNS entries in cache.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				ToggleViewsUI,
				"Switch views.",
				"",
				ToolTipIcon.Info,
				Nothing)

		hForms.SetToolTip(
				AutoSizeResultsUI,
				"Autosize columns.",
				"Can slow down long views.",
				ToolTipIcon.Info,
				Nothing)
	End Sub

	Private Sub OneShotUITimer_Tick(sender As Object, e As EventArgs) Handles OneShotUITimer.Tick
		' Static keeps the flag across ticks, so the body runs once even if another tick arrives
		' before Stop takes effect.
		Static Once As Boolean = True
		If Once Then
			OneShotUITimer.Stop

			Once = False
			FormLoaded = True

			' FormLoaded is already True here, so setting IISApacheUI.Checked writes the same
			' value back to settings.
			SettingsToUI
		End If
	End Sub

	Private Sub SettingsToUI()
		SearchTermsUI.Clear
		If My.Settings.SearchTerms IsNot Nothing Then
			For i = 0 To My.Settings.SearchTerms.Count - 1
				' Blank saved lines add no text but still add a line break, which keeps the number
				' of lines.
				If My.Settings.SearchTerms(i).Trim.Length Then SearchTermsUI.AppendText(My.Settings.SearchTerms(i)) ' if not empty.
				If i < My.Settings.SearchTerms.Count - 1 Then SearchTermsUI.AppendText($"{vbCrLf}")
			Next
		End If
		' Parses the loaded lines and, when all of them parse, rewrites the text box with each
		' term's normalized form.
		SetSearchTerms()

		IISApacheUI.Checked = My.Settings.IIS
	End Sub

	Private Sub SettingsFromUI()
		' Replaces the saved list with the non-blank lines of the text box; lines starting with '
		' are kept, so they survive as ignored terms.
		My.Settings.SearchTerms = New Specialized.StringCollection
		For Each Line In SearchTermsUI.Lines
			If Line.Trim.Length Then My.Settings.SearchTerms.Add(Line)
		Next
		' Reparses straight away, so a bad line is reported when focus leaves the box and not only
		' at the next load.
		SetSearchTerms()
	End Sub

	Private Sub IISApacheUI_CheckedChanged(sender As Object, e As EventArgs) Handles IISApacheUI.CheckedChanged
		If IISApacheUI.Checked Then
			IISApacheUI.Text = "IIS"
		Else
			IISApacheUI.Text = "Apache"
		End If

		' Before the first timer tick a change comes from startup, not from the user, so the saved
		' choice is kept.
		If Not FormLoaded Then Exit Sub
		My.Settings.IIS = IISApacheUI.Checked ' Do not save before fully initialized.
	End Sub

	Private Sub SearchTermsUI_LostFocus(sender As Object, e As EventArgs) Handles SearchTermsUI.LostFocus
		SettingsFromUI()
	End Sub

	''' <summary>
	''' Yes starts a run: it clears any earlier stop request and moves focus to the status box. No
	''' ends it with a spoken notice and warns when the user stopped it.
	''' </summary>
	Public Sub Working(Yes As Boolean)
		hForms.Working(Yes, Me, {"StopUI"}, True)
		GC.Collect()
		If Yes Then DoStop = False
		If Yes Then StatusUI.Focus()

		If Not Yes Then Speech.SpeakAsync($"IIS log finished.")
		If Not Yes AndAlso DoStop Then MsgBox($"User stop requested, work incomplete.", MsgBoxStyle.Exclamation)
	End Sub

	Private Sub SelectFolderUI_Click(sender As Object, e As EventArgs) Handles SelectFolderUI.Click
		' Bad search terms abort before any dialog, so a folder is never loaded with a filter that
		' cannot be built.
		If Not SetSearchTerms() Then Exit Sub

		StatusUI.AppendText($"{vbCrLf}--------------------")
		' Lets the separator paint before the dialog and the long load begin.
		Application.DoEvents()

		Dim FolderBrowser As New FolderBrowserDialog
		FolderBrowser.Reset()
		FolderBrowser.SelectedPath = My.Settings.SourceFolder
		If FolderBrowser.ShowDialog <> DialogResult.OK Then Exit Sub
		' Remembered so the next folder or file dialog opens there.
		My.Settings.SourceFolder = FolderBrowser.SelectedPath

		Working(True)

		hViews.ClearListView(ResultUI)
		' Replaces Entries entirely; Filter then returns a new list, so the 50,000 row limit in
		' FillResultUI never trims the loaded set itself.
		FillEntriesFromFolder()
		StatusUI.AppendText($"{vbCrLf}Entries: {Entries.Count:N0}")
		Application.DoEvents()
		FillResultUI(Filter(Entries))

		Working(False)
	End Sub

	Private Sub SelectFilesUI_Click(sender As Object, e As EventArgs) Handles SelectFilesUI.Click
		If Not SetSearchTerms() Then Exit Sub

		StatusUI.AppendText($"{vbCrLf}--------------------")
		Application.DoEvents()

		Dim FilesBrowser As New OpenFileDialog
		FilesBrowser.InitialDirectory = My.Settings.SourceFolder
		FilesBrowser.Multiselect = True
		If FilesBrowser.ShowDialog <> DialogResult.OK Then Exit Sub

		Try
			If FilesBrowser.FileNames.Length > 0 Then
				' Each path is wrapped in a FileInfo so both the folder and the file routes share
				' FillEntriesFromFiles, which needs each file's length.
				Dim Files(FilesBrowser.FileNames.Length - 1) As FileInfo
				For i = 0 To FilesBrowser.FileNames.Length - 1
					Files(i) = New FileInfo(FilesBrowser.FileNames(i))
				Next
				' The first file's folder becomes the start folder for next time.
				My.Settings.SourceFolder = Files(0).DirectoryName

				Working(True)

				hViews.ClearListView(ResultUI)
				FillEntriesFromFiles(Files)
				StatusUI.AppendText($"{vbCrLf}Entries : {Entries.Count:N0}")
				Application.DoEvents()
				FillResultUI(Filter(Entries))

				Working(False)
			End If
		Catch ex As Exception
			MsgBox($"Error getting files.{vbCrLf}{ex}", MsgBoxStyle.Critical)
		End Try
	End Sub

	Private Sub FillEntriesFromFolder()
		Try
			' TopDirectoryOnly leaves subfolders out, and *.* takes every file whatever its name.
			FillEntriesFromFiles(New DirectoryInfo(My.Settings.SourceFolder).GetFiles("*.*", SearchOption.TopDirectoryOnly))

		Catch ex As Exception
			MsgBox($"Error getting files.{vbCrLf}{ex}", MsgBoxStyle.Critical)
		End Try
	End Sub

	''' <summary>
	''' Reads each file whole into memory and parses it as IIS or Apache according to the checkbox,
	''' collecting file and line errors instead of stopping at the first one. Afterwards all entries
	''' are sorted by time and renumbered. A stop request leaves the file loop early, but the
	''' entries read so far are still sorted and numbered.
	''' </summary>
	Private Sub FillEntriesFromFiles(Files() As FileInfo)
		Dim TotalBytes As Long
		For Each File In Files
			TotalBytes += File.Length
		Next
		StatusUI.AppendText($"{vbCrLf}Files: {Files.Count:N0}")
		' Example: 3,145,728 bytes in total gives 3,145,728 / 1024 / 1024 = 3 MB.
		StatusUI.AppendText($"{vbCrLf}MB: {TotalBytes / 1024R / 1024R:N0}")
		Application.DoEvents()

		' Earlier loads are discarded, and entries from all the given files are merged into this
		' one list.
		Entries.Clear

		GC.Collect()
		Dim Errors As New List(Of String)
		' The entry count at which to force a collection; each time it is passed it moves 10,000
		' past the current count, so 12,000 entries after a file move it to 22,000.
		Dim CapacitySentinel = 10000
		For Each FileI In Files
			' Declared outside the Try so the outer Catch can report where a file failed.
			Dim LineNr As Integer = 0
			Dim Line As String = String.Empty

			Try
				' The file is copied into memory so its handle is released before parsing; the
				' size goes through CInt, so a file too long for Integer fails here and is
				' reported for that file only.
				Using FMS As New MemoryStream(CInt(FileI.Length + 256)), FS As New FileStream(FileI.FullName, FileMode.Open, FileAccess.Read)
					FS.CopyTo(FMS)
					FMS.Position = 0
					FS.Close

					If IISApacheUI.Checked Then
						' True lets the reader pick the encoding from a byte order mark.
						Using SR As New StreamReader(FMS, True)
							While Not SR.EndOfStream
								LineNr += 1
								Line = SR.ReadLine
								If Line IsNot Nothing Then
									' A #Fields header sets the column positions for the lines
									' after it; any other line starting with # is skipped.
									If Line.StartsWith($"#Field", StringComparison.InvariantCultureIgnoreCase) Then
										EntryClass.SetFieldOrder(Line)
									ElseIf Not Line.StartsWith($"#", StringComparison.InvariantCultureIgnoreCase) Then
										' A parse failure here jumps to the file's Catch, so the
										' rest of that file is skipped and the error names the
										' line number and text.
										Entries.Add(EntryClass.ParseEntryIIS(Line))
									End If
								End If
								' Exit For leaves the loop over files, not just this file's lines,
								' so the whole load ends.
								If hForms.DoEvents(False, 1000) Then If DoStop Then Exit For
							End While
						End Using
					Else
						' TextFieldParser reads the lines itself, so the outer Catch can only
						' report this text instead of the failing line.
						Line = $"Unknown, and linenumber may be off when parsing Apache log."
						Using TFP As New FileIO.TextFieldParser(FMS, Encoding.UTF8)
							With TFP
								.CommentTokens = {"#"}
								.SetDelimiters(" ")
								' Quoted fields such as the request line, referrer and agent stay
								' one field even though they contain spaces.
								.HasFieldsEnclosedInQuotes = True
							End With
							While Not TFP.EndOfData
								LineNr += 1
								Try
									' A failure for one line is caught here, so parsing goes on
									' with the next line; TextFieldParser supplies that line's
									' number and text.
									Entries.Add(EntryClass.ParseEntryApache(TFP.ReadFields))
								Catch Ex As Exception
									Errors.Add($"{FileI.Name} ~ Line# (1-indexed):{TFP.ErrorLineNumber:N0}{vbCrLf}Line:{TFP.ErrorLine}{vbCrLf}{Ex.Message}{vbCrLf}")
								End Try
								If hForms.DoEvents(False, 1000) Then If DoStop Then Exit For
							End While
						End Using
					End If
				End Using

			Catch Ex As Exception
				Errors.Add($"{FileI.Name} ~ Line# (1-indexed):{LineNr:N0}{vbCrLf}Line:{Line}{vbCrLf}{Ex.Message}{vbCrLf}")
			End Try

			If Entries.Count > CapacitySentinel Then
				CapacitySentinel = Entries.Count + 10000
				GC.Collect
			End If
			If hForms.DoEvents(False, 1000) Then If DoStop Then Exit For
		Next
		GC.Collect()

		' Sorted oldest first; FillResultUI relies on that order when it keeps only the last rows.
		Entries.Sort(AddressOf EntryClass.SortByDatetime)

		' Index is renumbered after sorting so it equals the entry's position in Entries, which
		' lets a list row be mapped back to its entry.
		For E = 0 To Entries.Count - 1
			Entries(E).Index = E
		Next

		' Nonzero when any file or line failed; all the messages are shown in one box after the
		' load.
		If Errors.Count Then
			Speech.SpeakAsync($"IIS log Erros parsing files.")
			MsgBox(ListToLines(Errors), MsgBoxStyle.Critical, $"Errors parsing files.")
		End If
	End Sub

	Private Sub ReFilterUI_Click(sender As Object, e As EventArgs) Handles ReFilterUI.Click
		Refilter
	End Sub

	Private Sub Refilter()
		StatusUI.AppendText($"{vbCrLf}--------------------")
		Application.DoEvents()

		Working(True)

		hViews.ClearListView(ResultUI)
		FillResultUI(Filter(Entries))

		Working(False)
	End Sub

	''' <summary>
	''' Shows the given list in ResultUI. The list may be changed in place: an empty list briefly
	''' gets one blank entry so the headers are built, and a list over 50,000 entries loses its
	''' oldest items.
	''' </summary>
	Private Sub FillResultUI(EntriesToFill As List(Of EntryClass))
		StatusUI.AppendText($"{vbCrLf}Entries filtered: {EntriesToFill.Count:N0}")
		Application.DoEvents()

		Dim Filtered As Boolean = False
		Dim Placeholder As Boolean = False
		If EntriesToFill.Count = 0 Then
			EntriesToFill.Add(New EntryClass) ' To get header even if empty. Remove later below.
			Placeholder = True
		ElseIf EntriesToFill.Count > 50000 Then ' Trim list.
			' Example: 60,000 entries lose items 0 to 9,999; since the lists are sorted by time,
			' those are the oldest.
			EntriesToFill.RemoveRange(0, EntriesToFill.Count - 50000) ' keep only newest.
			Filtered = True
			StatusUI.AppendText($"{vbCrLf}Too many to list, only listing newest {EntriesToFill.Count:N0} !")
			Application.DoEvents()
		End If

		Try
			ResultUI.BeginUpdate()

			hViews.AddToLV(ResultUI, EntriesToFill, True, True, New String() {}, False, New String() {}, "Index", 1000, DoStop, 0)
			' Autosizing is skipped at 5,000 rows or more.
			If EntriesToFill.Count < 5000 AndAlso AutoSizeResultsUI.Checked Then hViews.AutoSizeListView(ResultUI)

			If ResultUI.Items.Count > 0 Then ResultUI.EnsureVisible(ResultUI.Items.Count - 1) ' scroll to bottom.

			ResultUI.EndUpdate()
		Catch Ex As Exception
			MsgBox($"Error filling ResultUI{vbCrLf}{Ex}", MsgBoxStyle.Critical)
		End Try

		If Placeholder Then EntriesToFill.Clear() : ResultUI.Items.Clear() ' The header placeholder is no entry, nor a row.

		If Filtered Then Speech.Speak($"Too many entries, only newest {EntriesToFill.Count} shown.")
	End Sub

	''' <summary>
	''' Keeps the entries whose TimeStamp lies inside the picker range, both ends included, then
	''' applies the search terms. Each active term is matched against the entry field it names:
	''' positive matches set TermsAdd and NOT matches set TermsDrop. If any positive term exists, an
	''' entry needs at least one positive match; with only NOT terms every entry starts wanted. When
	''' both flags are set, NotWinsUI decides.
	''' </summary>
	Private Function Filter(EntriesToFilter As List(Of EntryClass)) As List(Of EntryClass)
		Dim Filtered As New List(Of EntryClass)

		Dim TermsToUse As New List(Of SearchTermClass)
		For Each SearchTerm In SearchTerms
			If Not SearchTerm.Ignore Then TermsToUse.Add(SearchTerm)
		Next

		' Only whether any positive term exists matters; it decides the start value of TermsAdd
		' for each entry.
		Dim OnlyNotTerms As Boolean = True
		For Each SearchTerm In TermsToUse
			If SearchTerm.MustContain Then OnlyNotTerms = False
		Next

		For Each Entry In EntriesToFilter
			If Entry.TimeStamp <= EndDTUI.Value AndAlso Entry.TimeStamp >= StartDTUI.Value Then

				If TermsToUse.Count > 0 Then ' Process rules term by term.
					Dim TermsAdd As Boolean = False
					If OnlyNotTerms Then TermsAdd = True ' So filter will not need to start with a non-NOT term.
					Dim TermsDrop As Boolean = False

					For Each SearchTerm In TermsToUse
						' The field is read by name through reflection, so a C_Hostnames term goes
						' through its getter and may start a DNS lookup for each entry checked.
						If IsPartOf(SearchTerm.Contains, GetPublicFieldOrPropertyValue(Entry, SearchTerm.FieldName).ToString, True) Then
							If SearchTerm.MustContain Then
								TermsAdd = True ' This item is not NOT.
							Else
								TermsDrop = True ' This item is NOT.
							End If
						End If
					Next

					' Example: the terms "Not C_IP 192.168." and "Status 404", applied to a 404
					' entry from an address starting 192.168., set both flags; the entry is kept
					' unless NotWinsUI is checked.
					If TermsAdd Then ' Item wants it; check which wins.
						If Not NotWinsUI.Checked Then
							Filtered.Add(Entry) ' Adds win
						ElseIf Not TermsDrop Then ' No NOT wanted to drop it.
							Filtered.Add(Entry)
						End If
					End If

				Else ' No filter; take all given datetime range.
					Filtered.Add(Entry)
				End If
			End If ' else datetime out of range.
		Next

		Return Filtered
	End Function

	''' <summary>
	''' Rebuilds SearchTerms from the saved lines and returns False after showing all parse errors
	''' together. On error the text box is left as typed; otherwise it is rewritten from the parsed
	''' terms, so names and quoting appear normalized.
	''' </summary>
	Private Function SetSearchTerms() As Boolean
		SearchTerms.Clear
		Dim Errors As String = String.Empty

		For Each SearchTerm In My.Settings.SearchTerms
			Try
				' Blank lines are skipped rather than raising a parse error.
				If SearchTerm.Trim.Length Then SearchTerms.Add(New SearchTermClass(SearchTerm))
			Catch ex As Exception
				Errors &= ex.Message & vbCrLf
			End Try
		Next

		If Errors.Length Then
			MsgBox(Errors, MsgBoxStyle.Critical, $"Error parsing SearchTerms.")
			Return False
		Else
			SearchTermsUI.Clear
			For i = 0 To SearchTerms.Count - 1
				SearchTermsUI.AppendText(SearchTerms(i).ToString)
				If i < SearchTerms.Count - 1 Then SearchTermsUI.AppendText($"{vbCrLf}")
			Next
		End If

		Return True
	End Function

	Private Sub ToClipUI_Click(sender As Object, e As EventArgs) Handles ToClipUI.Click
		Try
			' Copies what ResultUI shows, not the loaded entries.
			My.Computer.Clipboard.SetText(hViews.ListViewToText(ResultUI, True), TextDataFormat.UnicodeText)
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub

	Private Sub ToFileUI_Click(sender As Object, e As EventArgs) Handles ToFileUI.Click
		' Static keeps the dialog, so it reopens at the last chosen file.
		Static SaveDialog As New SaveFileDialog
		SaveDialog.DefaultExt = ".tsv"
		SaveDialog.AddExtension = True
		Try
			If SaveDialog.ShowDialog = DialogResult.OK Then
				Using SW As New StreamWriter(SaveDialog.FileName, False, Encoding.UTF8)
					' Writes every loaded entry, not only the filtered or listed ones.
					SW.Write(ListToTSV(Entries, False, True, New String() {}, -1, vbTab, " "))
				End Using
			End If
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical)
		End Try
	End Sub

	''' <summary>
	''' Returns the cached name for an IP, or does one reverse lookup and caches it. An empty result
	''' is stored as "-", so failed addresses are not looked up again until the cache is cleared.
	''' Being Shared, it updates the counter through the default Form1 instance.
	''' </summary>
	Public Shared Function ReverseDNSLookup(Target As IPAddress) As String
		Dim Result As String = Nothing
		If DNSCache.TryGetValue(Target, Result) Then Return Result

		Result = ListToLine(DNSReverseLookup(Target))
		If Result.Length = 0 Then Result = $"-"
		DNSCache.Add(Target, Result)

		Form1.DNSCountUI.Text = $"{DNSCache.Count:N0}"
		Return Result
	End Function

	Private Sub DNSCacheToSettings()
		My.Settings.DNSCache = ObjectToBase64Bin(DNSCache)
	End Sub

	Private Sub DNSCacheFromSettings()
		' An empty setting means nothing has been saved yet.
		If My.Settings.DNSCache.Length = 0 Then Exit Sub

		Try
			Base64ToObjectBin(My.Settings.DNSCache, DNSCache)
			StatusUI.AppendText($"{vbCrLf}DNSCache has {DNSCache.Count:N0} entries loaded.")

		Catch ex As Exception
			StatusUI.AppendText($"{vbCrLf}Error loading DNSCache: {ex.Message}")
			' A cache that cannot be read is dropped and refilled by lookups as they are needed.
			DNSCache = New Dictionary(Of IPAddress, String)
		End Try
	End Sub

	Private Sub ViewDNSUI_Click(sender As Object, e As EventArgs) Handles ViewDNSUI.Click
		Try
			' Writes the cache to an HTML page in the temp folder, then opens it with the program
			' registered for that file type.
			Directory.CreateDirectory(UserProcessTempFolder)
			Using SW As New StreamWriter(UserProcessTempFolder & $"DNSCache.html", False, Encoding.UTF8)
				SW.WriteLine($"<!DOCTYPE html> <html lang=""en""> <head> <title>DNS cache from IISLogView.</title> </head> <pre>")
				SW.Write($"DNS entries count: ")
				SW.WriteLine($"{DNSCache.Count:N0}")
				SW.WriteLine()
				For Each cache As KeyValuePair(Of IPAddress, String) In DNSCache
					SW.Write(cache.Key.ToString)
					SW.Write($"{vbTab}")
					SW.WriteLine(cache.Value)
				Next
				SW.Write($"</pre> </html>")
			End Using
			Process.Start(UserProcessTempFolder & $"DNSCache.html")
		Catch ex As Exception
			MsgBox(ex.Message)
		End Try
	End Sub

	Private Sub ClearDNSUI_Click(sender As Object, e As EventArgs) Handles ClearDNSUI.Click
		' In both branches, entries lose the host names that were dropped from the cache, so the
		' getter looks them up again.
		If MsgBox($"Really?", MsgBoxStyle.YesNo, $"Clearing cache will slow down next runs.") = MsgBoxResult.Yes Then
			If MsgBox($"Only clear unresolved?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				Dim LeaveResolved As New Dictionary(Of IPAddress, String)
				For Each cache As KeyValuePair(Of IPAddress, String) In DNSCache
					If cache.Value = $"-" Then Continue For ' Forget those unresolved.
					LeaveResolved.Add(cache.Key, cache.Value) ' Keep resolved.
				Next
				DNSCache = LeaveResolved
				For Each Entry In Entries
					Entry.ClearIfUnResolved() ' So that they will be retried.
				Next
			Else
				DNSCache = New Dictionary(Of IPAddress, String)
				For Each Entry In Entries
					' An empty value makes the getter resolve the address again on its next read.
					Entry.C_Hostnames = String.Empty
				Next
			End If
		End If
		DNSCountUI.Text = $"{DNSCache.Count:N0}"
	End Sub

	Private Sub ResultUI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ResultUI.SelectedIndexChanged
		' Only rows whose Tag is an Integer are looked up; that integer is used as the position in
		' Entries, which matches Index after loading.
		If ResultUI.SelectedItems.Count < 1 Then Exit Sub
		If ResultUI.SelectedItems(0).Tag Is Nothing Then Exit Sub
		If ResultUI.SelectedItems(0).Tag.GetType <> GetType(Integer) Then Exit Sub

		Dim Report As New StringBuilder(1024)
		Report.AppendLine()
		Report.AppendLine("--------------------")
		Dim HTTPStatus = GetBestHTTPStatus(Entries(CInt(ResultUI.SelectedItems(0).Tag)))
		Report.Append($"Status: ")
		Report.Append(HTTPStatus.CodeMain.ToString) ' Main for many searches.
		Report.Append($", StatusSub: ")
		Report.Append(HTTPStatus.CodeIIS.ToString)
		Report.Append($" - ")
		Report.Append(HTTPStatus.Message)
		Report.Append($" - ")
		Report.AppendLine(HTTPStatus.Explanation)
		Report.Append($"WinStatus: ")
		' StatusWin is passed as it is, including -1 when the log had no such column.
		Report.Append(hWin32.GetErrorMessage(Entries(CInt(ResultUI.SelectedItems(0).Tag)).StatusWin))
		StatusUI.AppendText(Report.ToString)
	End Sub

	''' <summary>
	''' Prefers a line matching both the code and the sub-code, then the first line with the same
	''' main code, and otherwise builds an Unknown entry. Example: 404 with sub-status 7 returns the
	''' 404.7 line if one exists, otherwise the first 404 line.
	''' </summary>
	Private Function GetBestHTTPStatus(Entry As EntryClass) As HTTPStatusClass
		For Each HTTPStatus In HTTPStatusList
			If HTTPStatus.CodeMain = Entry.Status AndAlso HTTPStatus.CodeIIS = Entry.StatusSub Then Return HTTPStatus
		Next
		For Each HTTPStatus In HTTPStatusList
			If HTTPStatus.CodeMain = Entry.Status Then Return HTTPStatus
		Next
		Return New HTTPStatusClass With {.CodeMain = CInt(Entry.Status), .CodeIIS = CInt(Entry.StatusSub), .Message = $"Unknown Status."}
	End Function

	Private Class HTTPStatusClass
		Public CodeMain As Integer = 0 ' According to RFC 2068.
		Public CodeIIS As Integer = 0 ' According to IIS Microsoft.
		Public Message As String = String.Empty ' At least one of them.
		Public Explanation As String = String.Empty ' Most of the times.
	End Class

	Private Sub LoadHTTPStatusList()
		' Add definitions from the file https://learn.microsoft.com/en-us/troubleshoot/developer/webapps/iis/www-administration-management/http-status-code
		AddToHTTPStatusList(Embedded.HTTP_Status_IIS_2_txt)
		' Add definitions from https://en.wikipedia.org/wiki/List_of_HTTP_status_codes as it is well maintained with improvements not found at Microsoft.
		AddToHTTPStatusList(Embedded.HTTP_Status_WikiP_txt) ' Version saved 2023-08-05.
	End Sub

	''' <summary>
	''' Each resource line is "code[.sub]&lt;tab&gt;message&lt;tab&gt;explanation"; blank lines and
	''' lines starting with ' are skipped. Example: "404.7&lt;tab&gt;Not found" gives CodeMain 404,
	''' CodeIIS 7 and an empty explanation. A line that fails to parse stops the rest of that
	''' resource, and the lines already added are kept.
	''' </summary>
	Private Sub AddToHTTPStatusList(Bytes() As Byte)
		Dim Line As String = String.Empty
		Try
			Using MS As New MemoryStream(Bytes), SR As New StreamReader(MS, True)
				While Not SR.EndOfStream
					Line = SR.ReadLine.Trim
					If Line.Length > 0 AndAlso Not Line.StartsWith($"'", StringComparison.Ordinal) Then
						Dim HTTPStatus As New HTTPStatusClass
						Dim fields = Line.Split(ControlChars.Tab)
						If fields.Length > 0 Then
							Dim Codes = fields(0).Split("."c)
							HTTPStatus.CodeMain = Integer.Parse(Codes(0).Trim)
							If Codes.Length > 1 Then HTTPStatus.CodeIIS = Integer.Parse(Codes(1).Trim)
						End If
						If fields.Length > 1 Then HTTPStatus.Message = fields(1).Trim
						If fields.Length > 2 Then HTTPStatus.Explanation = fields(2).Trim
						HTTPStatusList.Add(HTTPStatus)
					End If
				End While
			End Using
		Catch ex As Exception
			MsgBox(ex.ToString & $"{vbCrLf}{vbCrLf}Line: {Line}", MsgBoxStyle.Exclamation, $"Could not load HTTP status code help.")
		End Try
	End Sub

	Private Sub ToggleViewsUI_Click(sender As Object, e As EventArgs) Handles ToggleViewsUI.Click
		' Static starts True, so the first click makes the status box full height and narrows the
		' result list to the search box's right edge; the next click restores the layout.
		Static Expanded As Boolean = True
		Expanded = Not Expanded

		If Expanded Then
			StatusUI.Anchor = AnchorStyles.Top Or AnchorStyles.Right
			StatusUI.Height = SearchTermsUI.Height
			ResultUI.Width = StatusUI.Location.X + StatusUI.Width - ResultUI.Location.X
		Else
			StatusUI.Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Right
			StatusUI.Height = ResultUI.Location.Y + ResultUI.Height - StatusUI.Location.Y
			ResultUI.Width = SearchTermsUI.Location.X + SearchTermsUI.Width - ResultUI.Location.X
		End If
	End Sub

	''' <summary>
	''' One parsed log line. Fields that were not parsed keep their defaults, -1 for numbers and
	''' IPAddress.Any for addresses, so those values mean the column was missing from the log.
	''' </summary>
	Public Class EntryClass
		Public Index As Integer = -1
		Public TimeStamp As Date = Nothing
		Public S_IP As IPAddress = IPAddress.Any
		Public Host As String = String.Empty
		Public S_HostName As String = String.Empty
		Public SiteName As String = String.Empty
		Public Method As String = String.Empty
		Public HTTP_V As String = String.Empty
		Public URIStem As String = String.Empty
		Public URIQuery As String = String.Empty
		Public S_Port As Long
		Public C_UserName As String = String.Empty
		Public Cookie As String = String.Empty
		Public C_IP As IPAddress = IPAddress.Any
		''' <summary>
		''' Empty means not yet resolved; "-" means resolved without a name.
		''' </summary>
		Private hC_HostNames As String = String.Empty ' Use get instead.
		Public UserAgent As String = String.Empty
		Public Referrer As String = String.Empty
		Public Status As Long = -1
		Public StatusSub As Long = -1
		Public StatusWin As Long = -1
		Public Time_ms As Long = -1
		Public SentBytes As Long = -1
		Public RecBytes As Long = -1

		Private Shared FieldIndexes As FieldIndexesClass

		Public Sub ClearIfUnResolved()
			' Only the "-" marker is cleared; resolved names stay.
			If hC_HostNames <> $"-" Then Exit Sub ' Only clear unresolved.
			hC_HostNames = String.Empty ' Mark to retry next time.
		End Sub

		''' <summary>
		''' Resolves on the first read according to the resolve options. When resolving is off it
		''' returns "-" without storing it, so a later run with resolving on still looks the address
		''' up.
		''' </summary>
		Public Property C_Hostnames As String
			Get
				If hC_HostNames.Length = 0 Then
					If Form1.ResolveClientUI.Checked Then
						hC_HostNames = ReverseDNSLookup(C_IP)
					ElseIf Form1.ResolveClient100DaysUI.Checked AndAlso TimeStamp > (Date.UtcNow.Date - TimeSpan.FromDays(100)) Then
						hC_HostNames = ReverseDNSLookup(C_IP)
					Else
						Return $"-"
					End If
				End If
				Return hC_HostNames
			End Get
			Set
				hC_HostNames = Value
			End Set
		End Property

		''' <summary>
		''' Splits the line on single spaces and reads each column at the position set by the last
		''' #Fields header; a column missing from that header keeps its default. Any parse error
		''' goes to the caller.
		''' </summary>
		Public Shared Function ParseEntryIIS(Line As String) As EntryClass
			Dim Entry As New EntryClass
			Dim fields = Line.Split(" "c)

			' Date and time are separate columns, joined with a space before parsing.
			If FieldIndexes.hDate <> -1 AndAlso FieldIndexes.hTime <> -1 Then Entry.TimeStamp = Date.Parse(fields(FieldIndexes.hDate) & $" " & fields(FieldIndexes.hTime))
			If FieldIndexes.S_IP <> -1 Then Entry.S_IP = IPAddress.Parse(fields(FieldIndexes.S_IP))
			If FieldIndexes.Method <> -1 Then Entry.Method = fields(FieldIndexes.Method)
			If FieldIndexes.URIStem <> -1 Then Entry.URIStem = fields(FieldIndexes.URIStem)
			If FieldIndexes.URIQuery <> -1 Then Entry.URIQuery = fields(FieldIndexes.URIQuery)
			If FieldIndexes.S_Port <> -1 Then Entry.S_Port = Long.Parse(fields(FieldIndexes.S_Port))
			If FieldIndexes.C_UserName <> -1 Then Entry.C_UserName = fields(FieldIndexes.C_UserName)
			If FieldIndexes.C_IP <> -1 Then Entry.C_IP = IPAddress.Parse(fields(FieldIndexes.C_IP))
			' Each '+' in the agent column is turned back into a space.
			If FieldIndexes.UserAgent <> -1 Then Entry.UserAgent = fields(FieldIndexes.UserAgent).Replace("+"c, " "c)
			If FieldIndexes.Referrer <> -1 Then Entry.Referrer = fields(FieldIndexes.Referrer)
			If FieldIndexes.Status <> -1 Then Entry.Status = Long.Parse(fields(FieldIndexes.Status))
			If FieldIndexes.StatusSub <> -1 Then Entry.StatusSub = Long.Parse(fields(FieldIndexes.StatusSub))
			If FieldIndexes.StatusWin <> -1 Then Entry.StatusWin = Long.Parse(fields(FieldIndexes.StatusWin))
			If FieldIndexes.Time_ms <> -1 Then Entry.Time_ms = Long.Parse(fields(FieldIndexes.Time_ms))
			If FieldIndexes.SiteName <> -1 Then Entry.SiteName = fields(FieldIndexes.SiteName)
			If FieldIndexes.S_HostName <> -1 Then Entry.S_HostName = fields(FieldIndexes.S_HostName)
			If FieldIndexes.HTTP_V <> -1 Then Entry.HTTP_V = fields(FieldIndexes.HTTP_V)
			If FieldIndexes.Cookie <> -1 Then Entry.Cookie = fields(FieldIndexes.Cookie)
			If FieldIndexes.Host <> -1 Then Entry.Host = fields(FieldIndexes.Host)
			If FieldIndexes.SentBytes <> -1 Then Entry.SentBytes = Long.Parse(fields(FieldIndexes.SentBytes))
			If FieldIndexes.RecBytes <> -1 Then Entry.RecBytes = Long.Parse(fields(FieldIndexes.RecBytes))

			Return Entry
		End Function

		''' <summary>
		''' Expects the fields of one line as split by TextFieldParser: 0 client IP, 2 user, 3 and 4
		''' the bracketed time and offset, 5 the quoted request, 6 status, 7 bytes, 8 referrer and 9
		''' agent; index 1 is not read. A non-numeric status or byte count throws to the caller.
		''' </summary>
		Public Shared Function ParseEntryApache(Parts() As String) As EntryClass
			Dim Entry As New EntryClass

			Try
				Entry.C_IP = IPAddress.Parse(Parts(0))
			Catch ex As Exception
				Entry.C_IP = IPAddress.Any
				Entry.C_Hostnames = $"-"
			End Try
			Entry.C_UserName = Parts(2)
			' The two time halves lose their brackets and are joined with a space to match the
			' exact pattern.
			Entry.TimeStamp = Date.ParseExact(Parts(3).TrimStart("["c) & " " & Parts(4).TrimEnd("]"c), $"dd/MMM/yyyy:HH:mm:ss zzz", System.Globalization.CultureInfo.InvariantCulture)
			' The request "METHOD path version" is split on spaces; any missing parts keep their
			' defaults.
			Dim MethodURIVersion = Parts(5).Split(" "c)
			If MethodURIVersion.Length > 0 Then Entry.Method = MethodURIVersion(0)
			If MethodURIVersion.Length > 1 Then Entry.URIStem = MethodURIVersion(1)
			If MethodURIVersion.Length > 2 Then Entry.HTTP_V = MethodURIVersion(2)
			Entry.Status = Long.Parse(Parts(6))
			Entry.SentBytes = Long.Parse(Parts(7))
			Entry.Referrer = Parts(8)
			Entry.UserAgent = Parts(9)

			Return Entry
		End Function

		''' <summary>
		''' Column positions for the current IIS header; -1 means the column is absent.
		''' </summary>
		Private Class FieldIndexesClass

			Public hDate As Integer = -1
			Public hTime As Integer = -1
			Public SiteName As Integer = -1
			Public Host As Integer = -1
			Public S_HostName As Integer = -1
			Public S_IP As Integer = -1
			Public HTTP_V As Integer = -1
			Public Method As Integer = -1
			Public URIStem As Integer = -1
			Public URIQuery As Integer = -1
			Public S_Port As Integer = -1
			Public C_UserName As Integer = -1
			Public C_IP As Integer = -1
			Public UserAgent As Integer = -1
			Public Referrer As Integer = -1
			Public Cookie As Integer = -1
			Public Status As Integer = -1
			Public StatusWin As Integer = -1
			Public Time_ms As Integer = -1
			Public StatusSub As Integer = -1
			Public SentBytes As Integer = -1
			Public RecBytes As Integer = -1

		End Class

		''' <summary>
		''' Maps each known #Fields name to its column. Parts(0) is the "#Fields:" token itself, so
		''' position pi maps to column pi - 1; "#Fields: date time c-ip" gives date 0, time 1 and
		''' C_IP 2. A header equal to the last one seen is skipped, since files can repeat it.
		''' </summary>
		Public Shared Sub SetFieldOrder(OrderLine As String)
			Static Current As String = String.Empty
			If Current = OrderLine Then Exit Sub
			Current = OrderLine
			' A new instance resets every position to -1, so columns missing from the new header
			' are not read.
			FieldIndexes = New FieldIndexesClass

			Dim Parts = OrderLine.Split({" "c}, StringSplitOptions.RemoveEmptyEntries)
			For pi = 1 To Parts.Length - 1
				' https://learn.microsoft.com/en-gb/windows-server/troubleshoot/iis-format-log-files
				If Parts(pi) = $"date" Then FieldIndexes.hDate = pi - 1
				If Parts(pi) = $"time" Then FieldIndexes.hTime = pi - 1
				If Parts(pi) = $"s-sitename" Then FieldIndexes.SiteName = pi - 1
				If Parts(pi) = $"s-computername" Then FieldIndexes.S_HostName = pi - 1
				If Parts(pi) = $"s-ip" Then FieldIndexes.S_IP = pi - 1
				If Parts(pi) = $"cs-method" Then FieldIndexes.Method = pi - 1
				If Parts(pi) = $"cs-uri-stem" Then FieldIndexes.URIStem = pi - 1
				If Parts(pi) = $"cs-uri-query" Then FieldIndexes.URIQuery = pi - 1
				If Parts(pi) = $"s-port" Then FieldIndexes.S_Port = pi - 1
				If Parts(pi) = $"cs-username" Then FieldIndexes.C_UserName = pi - 1
				If Parts(pi) = $"c-ip" Then FieldIndexes.C_IP = pi - 1
				If Parts(pi) = $"cs-version" Then FieldIndexes.HTTP_V = pi - 1
				If Parts(pi) = $"cs(User-Agent)" Then FieldIndexes.UserAgent = pi - 1
				If Parts(pi) = $"cs(Cookie)" Then FieldIndexes.Cookie = pi - 1
				If Parts(pi) = $"cs(Referer)" Then FieldIndexes.Referrer = pi - 1
				If Parts(pi) = $"cs-host" Then FieldIndexes.Host = pi - 1
				If Parts(pi) = $"sc-status" Then FieldIndexes.Status = pi - 1
				If Parts(pi) = $"sc-substatus" Then FieldIndexes.StatusSub = pi - 1
				If Parts(pi) = $"sc-win32-status" Then FieldIndexes.StatusWin = pi - 1
				If Parts(pi) = $"sc-bytes" Then FieldIndexes.SentBytes = pi - 1
				If Parts(pi) = $"cs-bytes" Then FieldIndexes.RecBytes = pi - 1
				If Parts(pi) = $"time-taken" Then FieldIndexes.Time_ms = pi - 1
			Next
		End Sub

		''' <summary>
		''' Comparison for List.Sort, putting the oldest first.
		''' </summary>
		Public Shared Function SortByDatetime(First As EntryClass, Second As EntryClass) As Integer
			Return First.TimeStamp.CompareTo(Second.TimeStamp)
		End Function

	End Class

	''' <summary>
	''' One search line of the form [not] field text, parsed from settings.
	''' </summary>
	Public Class SearchTermClass
		''' <summary>
		''' False for a NOT term, whose match drops the entry.
		''' </summary>
		Public MustContain As Boolean = True
		Public FieldName As String = String.Empty
		Public Contains As String = String.Empty
		''' <summary>
		''' Set by a leading '; the line is still parsed, so its errors show and ToString writes it
		''' back with the '.
		''' </summary>
		Public Ignore As Boolean = False

		Public Sub New([String] As String)
			[String] = [String].Trim
			If [String].StartsWith($"'") Then ' Ignore. If you change temporarily just once for debugging, change it back [to ignore].
				Ignore = True
				[String] = [String].TrimStart("'"c)
			End If

			' Splits on spaces, with the double quote passed as the grouping character, so quoted
			' text containing spaces can form one part.
			Dim Parts = SplitConditional([String], " "c, """"c)

			' Two parts are a field and a text; three add a leading word, which makes a NOT term
			' only when it is "not" in any case.
			If Parts.Count < 2 OrElse Parts.Count > 3 Then Throw New ArgumentException($"{[String]} must have 2 or 3 parts separated by space.")
			If Parts.Count = 3 Then
				If String.Compare(Parts(0), $"not", True) = 0 Then MustContain = False
				FieldName = GetPublicFieldName(GetType(Form1.EntryClass), Parts(1))
				If FieldName.Length = 0 Then Throw New ArgumentException($"{Parts(1)} is not recognized as a field name.")
				Contains = Parts(2)
			Else ' Parts.count = 2.
				FieldName = GetPublicFieldName(GetType(Form1.EntryClass), Parts(0))
				' Only the two-part form also accepts a property name such as C_Hostnames.
				If FieldName.Length = 0 Then FieldName = GetPublicPropertyName(GetType(Form1.EntryClass), Parts(0))
				If FieldName.Length = 0 Then Throw New ArgumentException($"{Parts(0)} is not recognized as a field name.")
				Contains = Parts(1)
			End If
		End Sub

		''' <summary>
		''' Writes the term back in the form the constructor reads, with NOT in capitals and quotes
		''' only when the text contains a space, so parsing the result gives the same term.
		''' </summary>
		Public Overrides Function ToString() As String
			Dim Result As New StringBuilder(128)
			If Ignore Then Result.Append("'")
			If Not MustContain Then Result.Append($"NOT ")
			Result.Append(FieldName)
			Result.Append($" ")
			If Contains.Contains(" ") Then
				Result.Append($"""")
				Result.Append(Contains)
				Result.Append($"""")
			Else
				Result.Append(Contains)
			End If
			Return Result.ToString
		End Function
	End Class
End Class
