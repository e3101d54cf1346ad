Imports Img2ZPL

Public Class Img2ZPLTests

    ''' <summary>
    ''' Images are drawn into Input and GRF files land in Output; Start points the output setting
    ''' there.
    ''' </summary>
    Private Shared ReadOnly Input As String = IO.Path.Combine(UI.Temp, "zpl-in")
    Private Shared ReadOnly Output As String = IO.Path.Combine(UI.Temp, "zpl-out")

    ''' <summary>
    ''' Draws an image: each row a string, "#" black and "." white, or one colour for all.
    ''' </summary>
    Private Shared Function MakeImage(Name As String, Rows() As String, Optional Format As Imaging.ImageFormat = Nothing) As String
        IO.Directory.CreateDirectory(Input)
        Dim PathName = IO.Path.Combine(Input, Name)
        ' The width comes from the first row, so every row must be as long; a shorter row throws
        ' on indexing. "#" is black, "g" is grey 153,153,153, and anything else is white.
        Using BM As New Bitmap(Rows(0).Length, Rows.Length)
            For Y = 0 To Rows.Length - 1
                For X = 0 To Rows(0).Length - 1
                    BM.SetPixel(X, Y, If(Rows(Y)(X) = "#"c, Color.Black, If(Rows(Y)(X) = "g"c, Color.FromArgb(153, 153, 153), Color.White)))
                Next
            Next
            ' With no format given, the image is saved as PNG.
            BM.Save(PathName, If(Format, Imaging.ImageFormat.Png))
        End Using
        Return PathName
    End Function

    ''' <summary>
    ''' 16 by 4 pixels, so two bytes per row and 8 in all. The rows read as hex 8000, FF00, 0080 and
    ''' 0000.
    ''' </summary>
    Private Shared ReadOnly Logo() As String = {"#" & New String("."c, 15), New String("#"c, 8) & New String("."c, 8), New String("."c, 8) & "#" & New String("."c, 7), New String("."c, 16)}

    Private Shared Function Start(Optional Files() As String = Nothing, Optional KeepSettings As Boolean = False) As Form1
        IO.Directory.CreateDirectory(Output)
        With Global.Img2ZPL.My.MySettings.Default
            .OutputFolder = Output & "\"
            ' Unless KeepSettings is set, the verify options are turned off, so a run neither
            ' prints nor uses the clipboard.
            If Not KeepSettings Then .VerifyPrint = False : .VerifyClipBoard = False : .VerifyCropMark = False
        End With
        Dim F = Global.Img2ZPL.My.MyProject.Forms.Form1
        F.Show()
        Pump(100)
        ' Files go straight into the private InputFiles list instead of through the file dialog.
        If Files IsNot Nothing Then CType(GetPrivate(F, "InputFiles"), List(Of String)).AddRange(Files)
        Return F
    End Function

    ''' <summary>
    ''' The image data of a GRF file: what follows the ~DG header line, without line breaks.
    ''' </summary>
    Private Shared Function GRF(Name As String) As (Header As String, Data As String, Text As String)
        Dim Text = IO.File.ReadAllText(IO.Path.Combine(Output, Name & ".GRF"))
        ' Everything before ~DG is the ^FX comment header. The data lines are joined so compressed
        ' data can be compared as one string.
        Dim Body = Text.Substring(Text.IndexOf("~DG"))
        Dim Lines = Body.Split({vbCrLf}, StringSplitOptions.None)
        Return (Lines(0), String.Concat(Lines.Skip(1)), Text)
    End Function

    <Fact>
    Public Sub StartRestoresTheLastSettingsAndSavesThemOnClose()
        ' These are set before Start with KeepSettings, so the form shows restored values and not
        ' the test defaults.
        With Global.Img2ZPL.My.MySettings.Default
            .PrinterQueue = "127.0.0.1"
            .VerifyPrint = True
            .VerifyCropMark = False
        End With
        UI.Run(
            Sub()
                Dim F = Start(KeepSettings:=True)
                Assert.Equal("Img2ZPL", F.Text)
                Assert.StartsWith("Jane Doe - 2011 - Release build: 2026-11-06", F.TB_Results.Text)
                Assert.Contains($"Saving in {Output}\", F.TB_Results.Text)
                Assert.Equal("127.0.0.1", F.TB_PrinterQueue.Text)
                Assert.True(F.CB_VerifyPrint.Checked)
                F.CB_CropMark.Checked = True
                F.Close()
            End Sub)
        ' Closing the form saved the checked crop mark box as VerifyCropMark.
        Assert.True(Global.Img2ZPL.My.MySettings.Default.VerifyCropMark)
    End Sub

    <Fact>
    Public Sub FilesAndOutputFolderAreSelectedInTheirDialogs()
        Dim Logo = MakeImage("LOGO.png", Img2ZPLTests.Logo)
        UI.Run(
            Sub()
                Dim F = Start()
                UI.FileName = Logo
                F.BT_SelectBitmaps.PerformClick()
                Assert.Contains("Input files:" & vbCrLf & Logo & vbCrLf & "End", F.TB_Results.Text)
                ' The input folder setting becomes the chosen file's folder.
                Assert.Equal(Input, Global.Img2ZPL.My.MySettings.Default.InputFolder)
                UI.FileName = String.Empty
                F.BT_SelectOutputFolder.PerformClick()
                Assert.Contains($"New output folder: {Output}\", F.TB_Results.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub RunWritesCompressedGRFFilesForEachRotation()
        ' WIDE is 208 by 4, 26 bytes per row; CHECK is a 64 by 8 checkerboard; GRAY is one row of
        ' mid grey.
        Dim Files = {MakeImage("LOGO.png", Logo),
                     MakeImage("WIDE.bmp", {New String("."c, 207) & "#", New String("#"c, 207) & ".", New String("#"c, 207) & ".", New String("#"c, 208)}, Imaging.ImageFormat.Bmp),
                     MakeImage("CHECK.png", Enumerable.Range(0, 8).Select(Function(Y) String.Concat(Enumerable.Repeat(If(Y Mod 2 = 0, "#.", ".#"), 32))).ToArray),
                     MakeImage("GRAY.png", {"gggggggg"})}
        UI.Run(
            Sub()
                Dim F = Start(Files)
                F.BT_Run.PerformClick()
                Assert.Empty(Messages)
                Assert.Contains("4 files converted OK", F.TB_Results.Text)
                Assert.Equal("4/4", F.LBL_Progress.Text)

                Dim Logo = GRF("LOGO")
                ' ~DG gives the name, the total bytes and the bytes per row: 8 and 2. In
                ' compressed data a comma ends a row whose rest is zero, so 8000 becomes "8,",
                ' FF00 becomes "FF,", 0080 stays as it is and 0000 becomes ",".
                Assert.Equal(("~DGLOGO,8,2,", "8,FF,0080,"), (Logo.Header, Logo.Data))
                Assert.StartsWith($"^FX Precompiled GRF file from {Files(0)} ^FS{vbCrLf}^FX 20", Logo.Text)
                Assert.Contains($"^FX Username {My.User.Name} ^FS{vbCrLf}^FX GRFname LOGO ^FS{vbCrLf}^FX Size {{Width=16, Height=4}} ^FS{vbCrLf}~DG", Logo.Text)
                ' Letters are repeat counts, with g for 20 and P for 10, so g0g0P0 gives 50 zeros
                ' before 01: row 0 with its last pixel black. ":" repeats the previous row, and
                ' "!" fills a row with F.
                Assert.Equal(("~DGWIDE,104,26,", "g0g0P001gFgFPFFE:!"), (GRF("WIDE").Header, GRF("WIDE").Data))
                Dim Check = GRF("CHECK").Text.Split({vbCrLf}, StringSplitOptions.None)
                ' The 6 header lines are skipped. The 128 hex digits, 8 rows of 16, come as lines
                ' of 40, 40, 40 and 8.
                Assert.Equal({40, 40, 40, 8}, Check.Skip(6).Select(Function(L) L.Length))
                ' At the default threshold grey 153 is white, a single "," row; at threshold 70,
                ' GRAY0 below is "!", all black.
                Assert.Equal(",", GRF("GRAY").Data)

                ' Rotations 0-3 and two boxes of the other columns; a higher threshold, no comment.
                F.NUD_Threshold.Value = 70
                F.AddCommentUI.Checked = False
                ' Each checked box adds a file whose name has its own suffix: 0 to 3, 7 and A, as
                ' the assertions below show.
                For Each Box In {F.CheckBox1, F.CheckBox2, F.CheckBox3, F.CheckBox4, F.CheckBox8, F.CheckBox9}
                    Box.Checked = True
                Next
                CType(GetPrivate(F, "InputFiles"), List(Of String)).Remove(Files(2))
                F.BT_Run.PerformClick()
                Assert.StartsWith("~DGLOGO0,8,2,", GRF("LOGO0").Text)
                ' Turned a quarter, the 16 by 4 image becomes 4 wide and 16 tall: one byte per
                ' row, 16 bytes in all.
                Assert.Equal(("~DGLOGO1,16,1,", "3020::::::40,::::::"), (GRF("LOGO1").Header, GRF("LOGO1").Data))
                Assert.Equal(",01,00!0001", GRF("LOGO2").Data)
                Assert.Equal(",::::::2040::::::C0", GRF("LOGO3").Data)
                ' LOGO7 matches LOGO3, and LOGOA matches the unrotated LOGO.
                Assert.Equal(GRF("LOGO3").Data, GRF("LOGO7").Data)
                Assert.Equal(("~DGLOGOA,8,2,", "8,FF,0080,"), (GRF("LOGOA").Header, GRF("LOGOA").Data))
                Assert.Equal("!", GRF("GRAY0").Data)
            End Sub)
    End Sub

    <Fact>
    Public Sub BadNamesAreReportedAndTheRunWarns()
        ' SEVENCH has 7 characters and converts; NOFILE.png is never drawn, so reading it fails.
        Dim Files = {MakeImage("TOOLONGNAME.png", {"#"}), MakeImage("A B.png", {"#"}), MakeImage("A.B.png", {"#"}), MakeImage("ÅB.png", {"#"}), MakeImage("SEVENCH.png", {"#"}), IO.Path.Combine(Input, "NOFILE.png")}
        UI.Run(
            Sub()
                Dim F = Start(Files)
                F.BT_Run.PerformClick()
                Assert.Contains("Filename must be less than 8 characters - " & Files(0), F.TB_Results.Text)
                Assert.Contains("Filename may not contain SPACE or . - " & Files(1), F.TB_Results.Text)
                Assert.Contains("Filename may not contain SPACE or . - " & Files(2), F.TB_Results.Text)
                Assert.Contains("Filename contains (other) illegal characters - " & Files(3), F.TB_Results.Text)
                Assert.Contains("Error - " & Files(5), F.TB_Results.Text)
                Assert.True(IO.File.Exists(IO.Path.Combine(Output, "SEVENCH.GRF")))
                ' One warning covers the whole run, with the details in the results box.
                Assert.Contains("Something did not go entirely as planned. See Result Window.", Messages.Single)
                Assert.DoesNotContain("files converted OK", F.TB_Results.Text)

                F.CheckBox2.Checked = True
                CType(GetPrivate(F, "InputFiles"), List(Of String)).Remove(Files(0))
                F.BT_Run.PerformClick()
                ' With a rotation the suffix makes SEVENCH1 eight characters, and it is still
                ' written; EIGHTCHR leaves no room for a suffix and is refused.
                Assert.True(IO.File.Exists(IO.Path.Combine(Output, "SEVENCH1.GRF")))
                F.TB_Results.Clear()
                CType(GetPrivate(F, "InputFiles"), List(Of String)).Add(MakeImage("EIGHTCHR.png", {"#"}))
                F.BT_Run.PerformClick()
                Assert.Contains("Filename must be less than 7 characters with rotation - ", F.TB_Results.Text)
            End Sub)
    End Sub

    <Fact>
    Public Sub VerifyPrintSendsTheLabelToPort9100()
        Dim Logo = MakeImage("LOGO.png", Img2ZPLTests.Logo)
        Dim Labels As New List(Of String)
        ' Stands in as a printer on loopback port 9100. The thread accepts two connections and
        ' reads each to its end, one label per run.
        Dim Printer As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 9100)
        Printer.Start()
        Dim Receiver As New Threading.Thread(
            Sub()
                For i = 1 To 2
                    Using Client = Printer.AcceptTcpClient(), Reader As New IO.StreamReader(Client.GetStream)
                        Labels.Add(Reader.ReadToEnd)
                    End Using
                Next
            End Sub)
        Receiver.Start()
        Try
            UI.Run(
                Sub()
                    Dim F = Start({Logo})
                    F.TB_PrinterQueue.Text = "127.0.0.1"
                    F.CB_VerifyPrint.Checked = True
                    F.CB_CropMark.Checked = False
                    F.BT_Run.PerformClick()
                    Assert.Contains("Verify print to 127.0.0.1", F.TB_Results.Text)
                    F.CB_CropMark.Checked = True
                    F.BT_Run.PerformClick()
                    Assert.Empty(Messages)
                End Sub)
            ' Join waits for both labels before the listener is stopped and they are checked.
            Assert.True(Receiver.Join(10000))
        Finally
            Printer.Stop()
        End Try
        Dim NL = Environment.NewLine
        Assert.StartsWith("^XA" & NL & NL & "^FX Precompiled GRF file from ", Labels(0))
        Assert.Contains("~DGLOGO,8,2," & vbCrLf & "8,FF,0080," & NL & NL & "^FO0,0^IMLOGO^FS" & NL & "^IDLOGO" & NL & "^XZ" & NL, Labels(0))
        ' With the crop mark, the label draws a 48 by 36 box, which is 16 dots of margin around
        ' the 16 by 4 image, and places the image at 16,16. ^ID deletes the stored graphic after
        ' printing.
        Assert.Contains(NL & "^FO0,0^GB48,36,2,B,1^FS" & NL & "^FO16,16^IMLOGO^FS" & NL & "^IDLOGO" & NL & "^XZ" & NL, Labels(1))
    End Sub

    <Fact>
    Public Sub VerifyToClipboardPutsTheLabelThere()
        Dim Logo = MakeImage("LOGO.png", Img2ZPLTests.Logo)
        UI.Run(
            Sub()
                Dim F = Start({Logo})
                F.CB_VerifyPrint.Checked = False
                F.CB_VerifyToClip.Checked = True
                F.BT_Run.PerformClick()
                Assert.Contains("Verify print to clipboard.", F.TB_Results.Text)
                Dim Label = Clipboard.GetText
                Assert.StartsWith("^XA", Label)
                Assert.Contains("^IMLOGO^FS", Label)
                Assert.EndsWith("^XZ" & Environment.NewLine, Label)
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpShowsAllToolTipsAndStopEndsARunBetweenFiles()
        Dim Files = {MakeImage("ONE.png", {"#"}), MakeImage("TWO.png", {"#"}), MakeImage("THREE.png", {"#"})}
        UI.Run(
            Sub()
                Dim F = Start(Files)
                F.BT_Help.PerformClick()
                Pump(200)
                ' The tooltips kept in this private shared list are filtered to those of this form
                ' whose window is visible.
                Dim Tips = CType(GetType(hForms).GetField("RememberedToolTips", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing), IList)
                Dim Shown = 0
                For Each R In Tips
                    If R.Form Is F AndAlso CType(GetPrivate(R.ToolTip, "tooltip_window"), Control).Visible Then Shown += 1
                Next
                Assert.Equal(25, Shown)

                ' Stop is clicked as the progress shows the first file, so the run ends after it.
                AddHandler F.LBL_Progress.TextChanged, Sub() F.BT_Stop.PerformClick()
                F.BT_Run.PerformClick()
                Assert.True(IO.File.Exists(IO.Path.Combine(Output, "ONE.GRF")))
                Assert.False(IO.File.Exists(IO.Path.Combine(Output, "TWO.GRF")))
                Assert.DoesNotContain("files converted OK", F.TB_Results.Text)
                ' After a stop, Run and the verify box are enabled again.
                Assert.True(F.BT_Run.Enabled)
                Assert.True(F.CB_VerifyPrint.Enabled)
            End Sub)
    End Sub

End Class
