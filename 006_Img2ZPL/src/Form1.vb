' Converts the picked image files into ZPL graphic files, one per selected rotation, and can
' test-print or copy each result to the clipboard. BT_Run_Click walks InputFiles and passes each
' path to ConvertOneFile. ConvertOneFile checks the name, loads the bitmap and, for each rotation,
' calls BitmapToZPL and then SaveZPLFile and TestPrint. BitmapToZPL builds each image line with
' OneImageLineAsHex, compresses it against the previous line with OptimizeLine and prepends the
' ~DG header. Errors are written to TB_Results and set the shared ConversionWarning flag, which
' BT_Run_Click clears at the start of a run and checks at its end.
Option Explicit On
Option Infer Off

Imports System
Imports System.IO
Imports System.Collections.Generic
Imports System.Text
Imports System.Net.Sockets


Public Class Form1

	''' <summary>
	''' Set by the Stop button; the run loop sees it because it calls Application.DoEvents after
	''' each file.
	''' </summary>
	Private DoStop As Boolean = False
	''' <summary>
	''' Set by any failed step (name check, load, save, test print) so the run can end with one
	''' summary warning instead of a message per file.
	''' </summary>
	Private ConversionWarning As Boolean = False
	'--------------------------------------------------------------------------------------
	Private InputFiles As New List(Of String)
	'--------------------------------------------------------------------------------------
	Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
		Me.Text = "Img2ZPL"
		' The size at load becomes the minimum, so the window can only grow.
		Me.MinimumSize = Me.Size
		Me.Icon = GetApplicationIcon(Me.Icon)

		SetStartMenuLinkSolreVex(True, True)

		'Main window display
		TB_Results.AppendText("Jane Doe - 2011 - ")
		TB_Results.AppendText(GetBuildInfo)
		TB_Results.AppendText(ControlChars.NewLine)
		TB_Results.AppendText("――――――――――――――――――――――――――")
		TB_Results.AppendText(ControlChars.NewLine)

		TB_Results.AppendText("Saving in ")
		TB_Results.AppendText(OutputFolder)
		TB_Results.AppendText(ControlChars.NewLine)
		' Main window display

		SetToolTips()

		' Load last use
		TB_PrinterQueue.Text = My.Settings.PrinterQueue
		' Restores the last session's verify options; Form1_FormClosing writes the same four
		' settings back.
		CB_VerifyPrint.Checked = My.Settings.VerifyPrint
		CB_VerifyToClip.Checked = My.Settings.VerifyClipBoard
		CB_CropMark.Checked = My.Settings.VerifyCropMark
		' Load last use

	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub Form1_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

		' Save last state
		My.Settings.PrinterQueue = TB_PrinterQueue.Text
		' Mirrors Form1_Load, so the checkboxes and queue text come back as they were left.
		My.Settings.VerifyPrint = CB_VerifyPrint.Checked
		My.Settings.VerifyClipBoard = CB_VerifyToClip.Checked
		My.Settings.VerifyCropMark = CB_CropMark.Checked
		My.Settings.Save()
		' Save last state

	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub SetToolTips()
		' The 8 and 7 character limits in these texts match the checks in ConvertOneFile.
		SetToolTip(BT_SelectBitmaps, "Input files.", "Can be in formats" & vbCrLf & "bmp, emf, gif, ico, icon, jpg, jpeg, png, tif, tiff, wmf" & vbCrLf & "Filenames can be 8 chars + extension. (7 chars with rotation.)", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(BT_SelectOutputFolder, "All output files are sent here.", "Existing files are overwritten with no warning!", System.Windows.Forms.ToolTipIcon.Warning, Me)
		SetToolTip(BT_Run, "What it says.", "", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(BT_Stop, "What it says.", "", System.Windows.Forms.ToolTipIcon.Info, Me)

		SetToolTip(GB_Rotations, "Rotate output.", "0-3 are as you would expect. 4-D are for a specific application. If you know, you know." & vbCrLf & "Filename can be 7 characters with rotation, 8 without.", ToolTipIcon.Info, Me)
		For Each C As Control In GB_Rotations.Controls
			SetToolTip(C, "Rotate output.", "0-3 are as you would expect. 4-D are for a specific application. If you know, you know." & vbCrLf & "Filename can be 7 characters with rotation, 8 without.", ToolTipIcon.Info, Me)
		Next
		SetToolTip(AddCommentUI, "Comment output file.", "Insert Source name, Date, User name and Size as comment at start of output file.", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(NUD_Threshold, "The brightnes level that switches black to white.", "Zebras only support 1 bit images, not greyscale.", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(CB_VerifyPrint, "Verify by printing.", "Destination can be \\Server\Queue or IP address or hostname (using port 9100).", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(TB_PrinterQueue, "Verify by printing.", "Destination can be \\Server\Queue or IP address or hostname (using port 9100).", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(CB_VerifyToClip, "Verify in Zebras web interface.", "Test print is added to clipboard." & vbCrLf & "Open web interface → Folders → Create script → Edit → Paste → Show Label.", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(CB_CropMark, "Crop mark.", "Adds crop mark around image. 16pix (2mm @ 203DPI).", System.Windows.Forms.ToolTipIcon.Info, Me)

		SetToolTip(PrB_1, "What it says.", "", System.Windows.Forms.ToolTipIcon.Info, Me)
		SetToolTip(TB_Results, "Shows results.", "", System.Windows.Forms.ToolTipIcon.Info, Me)

	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub BT_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Help.Click
		ShowToolTipsAtOnce(Me, 8000, New Point(0, 0))
	End Sub
	'--------------------------------------------------------------------------------------
	Private Function OneImageLineAsHex(ByRef BM As Bitmap, ByVal LineNumber As Integer, ByVal Rotation As Integer, ByVal Threshold As Single) As String
		' Basic structure posted here (with flawed functional code):
		' http://www.tek-tips.com/viewthread.cfm?qid=1599088
		Dim Sb As New StringBuilder(512)

		' Find BitmapXStart/Y, BitmapXStep/Y, PageY, PageXStep/Y
		Dim BitmapXStart As Integer
		Dim BitmapXEnd As Integer
		Dim BitmapXStep As Integer

		Dim BitmapYStart As Integer
		Dim BitmapYEnd As Integer
		Dim BitmapYStep As Integer

		' The four branches decide which pixels make up output line LineNumber and in what order.
		' Rotation 0 reads row LineNumber left to right, 2 reads row H-1-LineNumber right to left
		' (180°), 1 reads column LineNumber bottom to top, and 3 reads column W-1-LineNumber top
		' to bottom.
		If Rotation = 0 Then
			BitmapXStart = 0
			BitmapXEnd = BM.Width - 1
			BitmapXStep = 1

			BitmapYStart = LineNumber
			BitmapYEnd = LineNumber
			BitmapYStep = 1

		ElseIf Rotation = 2 Then
			' Walking X downward from the last row up gives the image turned upside down.
			BitmapXStart = BM.Width - 1
			BitmapXEnd = 0
			BitmapXStep = -1

			BitmapYStart = BM.Height - LineNumber - 1
			BitmapYEnd = BM.Height - LineNumber - 1
			BitmapYStep = 1

		ElseIf Rotation = 1 Then
			' A single column is read, so the outer X loop runs once and the inner Y loop supplies
			' the pixels.
			BitmapXStart = LineNumber
			BitmapXEnd = LineNumber
			BitmapXStep = 1

			BitmapYStart = BM.Height - 1
			BitmapYEnd = 0
			BitmapYStep = -1

		ElseIf Rotation = 3 Then
			' Mirrors rotation 1: columns are taken from the right edge and read top to bottom.
			BitmapXStart = BM.Width - LineNumber - 1
			BitmapXEnd = BM.Width - LineNumber - 1
			BitmapXStep = 1

			BitmapYStart = 0
			BitmapYEnd = BM.Height - 1
			BitmapYStep = 1

		Else
			Throw New ApplicationException("Rotation must be 0-3")
		End If

		' Pixels are packed eight per byte, first pixel in the highest bit. A byte is flushed only
		' when a ninth bit arrives, so the last byte is always left over for the padding step
		' below.
		Dim iPos As Byte = 0
		Dim Accumulator As Byte = 0
		For BitmapX As Integer = BitmapXStart To BitmapXEnd Step BitmapXStep
			For BitmapY As Integer = BitmapYStart To BitmapYEnd Step BitmapYStep
				' Example: a 10-pixel line flushes its first byte when the 9th pixel starts,
				' leaving iPos = 2 after the loop.
				If iPos = 8 Then
					' When an output byte is completed append it as string<00>....<FF>
					Sb.Append(Hex(Accumulator).PadLeft(2, "0"c))
					iPos = 0
					Accumulator = 0
				End If

				Accumulator = CByte(Accumulator << 1)
				iPos += CByte(1)

				' GetBrightness is 0.0-1.0, so Threshold must use the same scale. Pixels darker
				' than it set the lowest bit, just made free by the shift, and print black.
				If BM.GetPixel(BitmapX, BitmapY).GetBrightness < Threshold Then Accumulator = Accumulator Or CByte(1)
			Next
		Next

		' Shifts in zero (white) bits until the last byte is full; with the 10-pixel line, 6
		' shifts left-align the 2 remaining bits. When the pixel count is a multiple of 8, iPos is
		' already 8 and only the append runs. Every line is therefore a whole number of bytes, an
		' even number of hex chars.
		While iPos <> 8
			Accumulator = CByte(Accumulator << 1)
			iPos += CByte(1)
		End While
		Sb.Append(Hex(Accumulator).PadLeft(2, "0"c))

		Return Sb.ToString
	End Function
	'--------------------------------------------------------------------------------------
	Private Function OptimizeLine(ByVal CurrentLine As String, ByVal LastLine As String) As String
		' Returns either compressed data or ":" which translates to repeat last step
		Dim RetVal As String = String.Empty

		'------------------------------------------
		' One step compression
		If String.CompareOrdinal(CurrentLine, LastLine) = 0 Then
			' Two dubl lines
			RetVal = ":"
		Else

			' ends with 0
			If CurrentLine.EndsWith("00") Then
				' Scans back from the end to the last non-'0' char; pEnd ends at -1 when the whole
				' line is zeros.
				Dim pEnd As Integer = CurrentLine.Length - 1
				Do
					pEnd -= 1
				Loop While (pEnd >= 0 AndAlso CurrentLine.Substring(pEnd, 1) = "0")
				' Example: "A300" stops at '3' and gives "A3,"; "0000" gives just ",". In ZPL, a
				' comma fills the rest of the line with zeros.
				RetVal = CurrentLine.Substring(0, pEnd + 1) & ","

				' ends with F
			ElseIf CurrentLine.EndsWith("FF") Then
				Dim pEnd As Integer = CurrentLine.Length - 1
				Do
					pEnd -= 1
				Loop While (pEnd >= 0 AndAlso CurrentLine.Substring(pEnd, 1) = "F")
				RetVal = CurrentLine.Substring(0, pEnd + 1) & "!"
			Else
				RetVal = CurrentLine
			End If

		End If

		'------------------------------------------
		' Two step compression
		' We just do repeated sections, not counting (nor requires) section order or length.
		' Combinations: 00000, 00000, FFFFF, FFFFF, 0K0K0 0P0P0 0g0g0, FKFKF 0PFPF 0gFgF
		If RetVal.Length > 1 Then
			' ZPL repeat letters: K means five of the next char, P ten, g twenty. Example: fifteen
			' zeros become "K0K0K0", then "P0K0", i.e. 10 + 5. The Length > 1 guard keeps ":" and
			' "," as they are.
			RetVal = RetVal.Replace("00000", "K0")
			RetVal = RetVal.Replace("K0K0", "P0")
			RetVal = RetVal.Replace("P0P0", "g0")

			' Same scheme for runs of F (black). Hex data never contains K, P or g, so these
			' replacements cannot clash with the image data.
			RetVal = RetVal.Replace("FFFFF", "KF")
			RetVal = RetVal.Replace("KFKF", "PF")
			RetVal = RetVal.Replace("PFPF", "gF")
		End If

		Return RetVal
	End Function
	'--------------------------------------------------------------------------------------
	Private Function BitmapToZPL(ByVal BM As Bitmap, ByVal Rotation As Integer, ByVal Threshold As Single, ByVal GRFname As String, ByVal PathNameInformational As String, ByVal UserName As String) As String
		Dim Sb As New StringBuilder(32768)

		' We need the length of a hexdump before starting..
		Dim LineCount As Integer = 0
		' The number of output lines follows the rotated height: image rows for 0 and 2, image
		' columns for 1 and 3.
		If Rotation = 0 Or Rotation = 2 Then
			LineCount = BM.Height
		Else
			LineCount = BM.Width
		End If

		' Dump as HEX with line compression
		Dim CurrentLine As String = ""
		Dim LastLine As String = ""

		Dim TotalHexChars As Integer = 0

		' LastLine starts empty, so the first line is never turned into ":".
		For LineNumber As Integer = 0 To LineCount - 1
			CurrentLine = OneImageLineAsHex(BM, LineNumber, Rotation, Threshold)

			' Counts the uncompressed hex, since the ~DG header needs the real byte count, not the
			' compressed length.
			TotalHexChars += CurrentLine.Length
			Sb.Append(OptimizeLine(CurrentLine, LastLine))

			LastLine = CurrentLine
		Next

		' Add<CRLF> in output every 40 chars
		Dim InsertPos As Integer = -2 ' -2 adjust for removed first 2 bytes
		' Breaks the data every 40 chars. Each inserted NewLine adds 2 chars, so the positions are
		' 40, 82, 124, and so on. An output of exactly 40 chars gets a trailing line break,
		' because the test is <=.
		Do
			InsertPos += 42

			If InsertPos <= Sb.Length Then
				Sb.Insert(InsertPos, ControlChars.NewLine)
			Else
				Exit Do
			End If

		Loop

		' Header fields are the total bytes and the bytes per line. Every line has the same
		' length, so the last CurrentLine serves. Example: a 10x3 image at rotation 0 has 4 hex
		' chars per line and 12 in total, giving "~DGNAME,6,2,".
		Sb.Insert(0, "~DG" & GRFname & "," & (TotalHexChars / 2).ToString & "," & (CurrentLine.Length / 2).ToString & "," & ControlChars.CrLf)


		If AddCommentUI.Checked = True Then
			' The ^FX comment lines go before ~DG. Each value passes through ZPLSafeText, so a
			' path or user name cannot inject a ~ or ^ command prefix.
			Sb.Insert(0, "^FX Precompiled GRF file from " & ZPLSafeText(PathNameInformational) & " ^FS" & ControlChars.NewLine & _
			"^FX " & DateTimeString() & " ^FS" & ControlChars.NewLine & _
			"^FX Username " & ZPLSafeText(UserName) & " ^FS" & ControlChars.NewLine & _
			"^FX GRFname " & ZPLSafeText(GRFname) & " ^FS" & ControlChars.NewLine & _
			"^FX Size " & ZPLSafeText(BM.Size.ToString) & " ^FS" & ControlChars.NewLine)
		End If

		Return Sb.ToString
	End Function
	'--------------------------------------------------------------------------------------
	Private Function ZPLSafeText(ByVal StringToClean As String) As String
		' Keeps only printable ASCII, then drops ~ and ^, the two chars that start ZPL commands.
		StringToClean = ASCIIPrintableOnly(StringToClean)

		Dim Sb As New Text.StringBuilder(StringToClean.Length)
		For Each c As Char In StringToClean
			If c <> "~"c And c <> "^"c Then Sb.Append(c)
		Next
		Return Sb.ToString
	End Function
	'--------------------------------------------------------------------------------------
	Private Function ASCIIPrintableOnly(ByVal StringToClean As String) As String
		Dim Sb As New Text.StringBuilder(StringToClean.Length)

		For Each c As Char In StringToClean
			' Keeps chars whose Asc code is 32 to 127. Control characters such as tabs and line
			' breaks are removed.
			If Asc(c) > 31 And Asc(c) < 128 Then Sb.Append(c)
		Next
		Return Sb.ToString
	End Function
	'--------------------------------------------------------------------------------------
	Private Function FileNameWithoutExtension(ByVal PathName As String) As String
		' Works for strings like "My.bmp" (without the path)
		Dim FI As New FileInfo(PathName)
		' Strips only the last extension: "a.b.png" gives "a.b", which ConvertOneFile then rejects
		' because it contains a dot.
		Return FI.Name.Substring(0, FI.Name.Length - FI.Extension.Length)
	End Function
	'--------------------------------------------------------------------------------------
	Private Function DateTimeString() As String
		Return System.DateTime.Now.ToString("yyyy-MM-dd - HH:mm:ss")
	End Function
	'--------------------------------------------------------------------------------------
	Private Sub BT_Stop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Stop.Click
		DoStop = True
	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub BT_Run_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Run.Click
		' Resets both flags so a stop or a warning from the previous run does not carry over.
		DoStop = False
		Working(True, Me, New String() {"BT_Stop", "PrB_1", "LBL_Progress"}, True)
		TB_Results.AppendText(ControlChars.NewLine)
		TB_Results.AppendText("――――――――――――――――――――――――――")
		TB_Results.AppendText(ControlChars.NewLine)

		ConversionWarning = False
		' FOR EACH
		If InputFiles.Count > 0 Then
			TB_Results.AppendText("Saving in " & OutputFolder & ControlChars.NewLine)

			PrB_1.Maximum = InputFiles.Count
			PrB_1.Value = 0

			' DoStop is checked at the top of each pass, so a Stop click takes effect before the
			' next file starts, not in the middle of one.
			For Each name As String In InputFiles
				If DoStop = True Then
					Working(False, Me, New String() {"BT_Stop", "PrB_1", "LBL_Progress"}, True)
					Exit Sub
				End If

				TB_Results.AppendText("Reading " & FileNameWithoutExtension(name) & ControlChars.NewLine)
				ConvertOneFile(name)

				PrB_1.Increment(1)
				LBL_Progress.Text = PrB_1.Value.ToString & "/" & PrB_1.Maximum.ToString

				' The loop runs on the UI thread. Pumping messages here is what lets the Stop
				' button's click handler run at all.
				Application.DoEvents()
				Me.Refresh()
				If DoStop = True Then Continue For
			Next name
			' FOR EACH
		Else
			MsgBox("No input files selected.", vbExclamation, "Nothing to do")
		End If

		If ConversionWarning = True Then
			MsgBox("Something did not go entirely as planned. See Result Window.", vbExclamation, ":(")
		Else
			TB_Results.AppendText(InputFiles.Count.ToString & " files converted OK" & ControlChars.NewLine)
			Console.Beep(1000, 200)
		End If
		Working(False, Me, New String() {"BT_Stop", "PrB_1", "LBL_Progress"}, True)
	End Sub
	'--------------------------------------------------------------------------------------
	Private Function IsRotationSelected() As Boolean
		' Every control in GB_Rotations is cast to CheckBox, so the group box must hold only
		' checkboxes.
		For Each CB As CheckBox In GB_Rotations.Controls
			If CB.Checked = True Then
				Return True
			End If
		Next
		Return False
	End Function
	'--------------------------------------------------------------------------------------
	Private Sub ConvertOneFile(ByVal PathName As String)
		' The name is uppercased and becomes the graphic name stored on the printer.
		Dim GRFName As String = FileNameWithoutExtension(PathName).ToUpper

		' With rotations, the rotation checkbox Text is appended to the name, so the limit is one
		' char shorter.
		If GRFName.Length > 8 AndAlso Not IsRotationSelected() Then
			TB_Results.AppendText("Filename must be less than 8 characters - " & PathName & ControlChars.NewLine)
			ConversionWarning = True
			Exit Sub
		ElseIf GRFName.Length > 7 AndAlso IsRotationSelected() Then
			TB_Results.AppendText("Filename must be less than 7 characters with rotation - " & PathName & ControlChars.NewLine)
			ConversionWarning = True
			Exit Sub
		End If

		' Space and dot are rejected here. The ZPLSafeText comparison below catches non-printable
		' chars, ~ and ^.
		If GRFName.Contains(" ") Or GRFName.Contains(".") Then
			TB_Results.AppendText("Filename may not contain SPACE or . - " & PathName & ControlChars.NewLine)
			ConversionWarning = True
			Exit Sub
		End If

		If GRFName <> ZPLSafeText(GRFName) Then
			TB_Results.AppendText("Filename contains (other) illegal characters - " & PathName & ControlChars.NewLine)
			ConversionWarning = True
			Exit Sub
		End If

		Try
			' Load image from pathname
			Using BM As Bitmap = CType(Bitmap.FromFile(PathName), Bitmap)

				' The bitmap is loaded once and reused for every checked rotation; Using releases
				' the file when all are done.
				If IsRotationSelected() = True Then
					' We convert as many times as we have rotations checked
					For Each RotateCB As CheckBox In GB_Rotations.Controls

						If RotateCB.Checked = True Then
							Dim Rotation As Integer = 0
							Try
								' The rotation number comes from the checkbox Tag. If parsing
								' fails, Rotation stays 0, a warning is logged and conversion
								' continues.
								Rotation = Int32.Parse(CStr(RotateCB.Tag))
							Catch ex As Exception
								TB_Results.AppendText("Internal Error - " & ex.Message & ControlChars.NewLine)
								ConversionWarning = True
							End Try

							' Each rotation gets its own graphic and file name, e.g. "LOGO" plus
							' the checkbox Text.
							Dim GRFnameR As String = GRFName & RotateCB.Text
							Dim GRFPathnameR As String = OutputFolder & GRFnameR & ".GRF"

							' NUD_Threshold is a percentage; times 0.01 gives the 0.0-1.0 scale
							' that GetBrightness uses, e.g. 50 becomes 0.5.
							SaveZPLFile(GRFnameR, GRFPathnameR, BitmapToZPL(BM, Rotation, CSng(Convert.ToDouble(NUD_Threshold.Value) * 0.01), GRFnameR, PathName, My.User.Name))

							' Rotations 1 and 3 swap width and height.
							TestPrint(GRFnameR, GRFPathnameR, If(Rotation Mod 2 = 0, BM.Size, New Size(BM.Height, BM.Width)))
						End If

					Next RotateCB

				Else
					' We convert only one time 

					' No code repeat, but makes debugging easier
					Dim GRFnameR As String = GRFName
					Dim GRFPathnameR As String = OutputFolder & GRFnameR & ".GRF"

					' Without a checked rotation, one file at rotation 0 is written under the
					' plain name.
					SaveZPLFile(GRFnameR, GRFPathnameR, BitmapToZPL(BM, 0, CSng(Convert.ToDouble(NUD_Threshold.Value) * 0.01), GRFnameR, PathName, My.User.Name))

					TestPrint(GRFnameR, GRFPathnameR, BM.Size)

				End If 'IsRotationSelected() = True

			End Using 'BM

		Catch ex As Exception
			TB_Results.AppendText("Error - " & PathName & " - " & ex.Message & ControlChars.NewLine)
			ConversionWarning = True
		End Try
	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub SaveZPLFile(ByVal GRFName As String, ByVal GRFPathname As String, ByVal Content As String)
		Try
			Using GRFWriter As New StreamWriter(GRFPathname, False, New System.Text.ASCIIEncoding)
				GRFWriter.Write(Content)
			End Using
		Catch ex As Exception
			ConversionWarning = True
			TB_Results.AppendText(ex.Message & ControlChars.NewLine)
			Exit Sub
		End Try
	End Sub
	'--------------------------------------------------------------------------------------
	Private Sub TestPrint(ByVal GRFName As String, ByVal GRFPathname As String, ByVal BMSize As Size)
		' Only builds the test label when at least one verify option is on.
		If CB_VerifyPrint.Checked = False AndAlso CB_VerifyToClip.Checked = False Then Exit Sub

		Try
			' The temp label is named after the graphic, so each rotation gets its own file.
			Dim TempFile As String = My.Computer.FileSystem.SpecialDirectories.Temp.TrimEnd("\"c) & "\" & GRFName & ".zpl"
			File.Delete(TempFile)

			'---------------------------------
			' Save outfile
			'---------------------------------
			Using LabelWriter As New StreamWriter(TempFile, False, Encoding.ASCII)
				' The label wraps the GRF text, including its ~DG download, in ^XA...^XZ, so the
				' graphic is sent and printed in one job.
				LabelWriter.WriteLine("^XA")
				LabelWriter.WriteLine()
				Using GRFReader As New StreamReader(GRFPathname, Encoding.ASCII)
					LabelWriter.WriteLine(GRFReader.ReadToEnd)
				End Using

				LabelWriter.WriteLine()
				If CB_CropMark.Checked = True Then
					' The crop mark is a box 16 pixels larger on each side, with a border of 2.
					' Example: a 100x50 image gives a 132x82 box, and the image is recalled at
					' 16,16 inside it.
					LabelWriter.Write("^FO0,0^GB")
					LabelWriter.Write(BMSize.Width + (16 * 2))
					LabelWriter.Write(",")
					LabelWriter.Write(BMSize.Height + (16 * 2))
					LabelWriter.WriteLine(",2,B,1^FS")

					LabelWriter.Write("^FO16,16^IM")
					LabelWriter.Write(GRFName)
					LabelWriter.WriteLine("^FS")
				Else
					LabelWriter.Write("^FO0,0^IM")
					LabelWriter.Write(GRFName)
					LabelWriter.WriteLine("^FS")
				End If

				' ^ID deletes the graphic from printer memory after the label, so test prints do
				' not leave it stored.
				LabelWriter.Write("^ID")
				LabelWriter.WriteLine(GRFName)
				LabelWriter.WriteLine("^XZ")
			End Using
			'---------------------------------

			If CB_VerifyPrint.Checked = True Then
				' Send to specified printerqueue
				TB_Results.AppendText("Verify print to " & TB_PrinterQueue.Text & ControlChars.NewLine)

				' A path starting with "\\" is treated as a shared print queue and the file is
				' copied to it; anything else is used as a host name or IP for raw printing on TCP
				' port 9100.
				If TB_PrinterQueue.Text.StartsWith("\\") Then
					File.Copy(TempFile, TB_PrinterQueue.Text)
				Else
					' TCP/IP port 9100 print
					Using client As New TcpClient(TB_PrinterQueue.Text, 9100)

						' The label's bytes are copied unchanged from the temp file to the printer
						' socket.
						Using fs As New FileStream(TempFile, FileMode.Open)
							fs.CopyTo(client.GetStream)
						End Using

					End Using
				End If
			End If


			' The label text goes to the clipboard so it can be pasted into the printer's web
			' interface.
			If CB_VerifyToClip.Checked = True Then
				TB_Results.AppendText("Verify print to clipboard." & ControlChars.NewLine)
				Using LabelReader As New StreamReader(TempFile, Encoding.ASCII)
					System.Windows.Forms.Clipboard.SetText(LabelReader.ReadToEnd, System.Windows.Forms.TextDataFormat.Text)
				End Using
			End If

			' Delete whatever.
			File.Delete(TempFile)
		Catch ex As Exception
			TB_Results.AppendText("Verify print - " & ex.Message & ControlChars.NewLine)
			ConversionWarning = True
		End Try
	End Sub
	'--------------------------------------------------------------------------------------
	Private Property InputFolder() As String
		Get
			' An empty setting falls back to the desktop, with exactly one trailing backslash.
			If My.Settings.InputFolder.Length = 0 Then
				Return My.Computer.FileSystem.SpecialDirectories.Desktop.TrimEnd("\"c) & "\"
			Else
				Return My.Settings.InputFolder
			End If
		End Get
		Set(ByVal value As String)
			My.Settings.InputFolder = value
		End Set
	End Property
	'--------------------------------------------------------------------------------------
	Private Sub BT_SelectBitmaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_SelectBitmaps.Click
		' Static keeps the dialog, and so its last state, between clicks.
		Static OFD As New OpenFileDialog

		OFD.InitialDirectory = InputFolder
		OFD.Multiselect = True
		OFD.ValidateNames = True

		OFD.Title = "Select as MANY FILES as you want."
		If OFD.ShowDialog = DialogResult.OK Then
			' The list is replaced only on OK. After Cancel, the previous selection stays and is
			' listed again below.
			InputFiles.Clear()
			InputFiles.AddRange(OFD.FileNames)

			Try
				' The first file's folder becomes the next starting folder; if this fails, the
				' stored folder stays as it was.
				Dim fi As New FileInfo(InputFiles.Item(0))
				InputFolder = fi.DirectoryName
			Catch FIException As Exception
			End Try

		End If
		'-------------------------

		'---------------------------------------------------------
		' Selected files output
		'---------------------------------------------------------
		If InputFiles.Count > 0 Then
			TB_Results.AppendText("Input files:" & ControlChars.CrLf)
			For Each name As String In InputFiles
				TB_Results.AppendText(name & ControlChars.CrLf)
			Next
			TB_Results.AppendText("End" & ControlChars.CrLf)
		Else
			TB_Results.AppendText("No files selected" & ControlChars.CrLf)
		End If
	End Sub
	'--------------------------------------------------------------------------------------
	Private Property OutputFolder() As String
		Get
			' Same desktop fallback as InputFolder. Callers append file names directly, so the
			' value must end in a backslash.
			If My.Settings.OutputFolder.Length = 0 Then
				Return My.Computer.FileSystem.SpecialDirectories.Desktop.TrimEnd("\"c) & "\"
			Else
				Return My.Settings.OutputFolder
			End If
		End Get
		Set(ByVal value As String)
			My.Settings.OutputFolder = value
		End Set
	End Property
	'--------------------------------------------------------------------------------------
	Private Sub BT_SelectOutputFolder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_SelectOutputFolder.Click
		Static FBD As New System.Windows.Forms.FolderBrowserDialog

		FBD.SelectedPath = OutputFolder
		FBD.ShowNewFolderButton = True
		FBD.Description = "Select or create output folder. Existing files may be OVERWRITTEN."

		If FBD.ShowDialog = DialogResult.OK Then
			' Trimming and then adding one backslash keeps exactly one at the end, even for a root
			' path such as "C:\".
			OutputFolder = FBD.SelectedPath.TrimEnd("\"c) & "\"
			TB_Results.AppendText("New output folder: " & OutputFolder & ControlChars.NewLine)
		Else
			TB_Results.AppendText("No change to output folder: " & OutputFolder & ControlChars.NewLine)
		End If
	End Sub
	'--------------------------------------------------------------------------------------

End Class
