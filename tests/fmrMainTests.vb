Imports System.Reflection

''' <summary>
''' Drives the real fmrMain: each test makes its own clips with ffmpeg's lavfi sources in a temp
''' folder, sets the options through the form's controls and hands the files to RunBatch as
''' btnOpenFile_Click does after its file dialog.
''' </summary>
Public Class fmrMainTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets its own random folder under the system temp path. Clips, the Converted output
    ''' folder and any blocking files all live here, so one test's outputs never meet another's.
    ''' </summary>
    Private ReadOnly sDir As String = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    ''' <summary>
    ''' This is the form under test, and every helper below drives or reads this same instance.
    ''' </summary>
    Private ReadOnly frm As New fmrMain()

    Public Sub New()
        ' Showing the form lets its startup work fill the log before any test runs. The first test
        ' expects exactly one line there.
        frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        frm.Dispose()
        ' The form is disposed first, then the recursive delete removes every clip and everything
        ' under Converted.
        Directory.Delete(sDir, True)
    End Sub

    <Fact>
    Public Sub StartFindsTheEncoderOrDisablesNewJob()
        ' Single throws if the log holds anything else, so startup must write exactly this one
        ' line.
        Assert.Equal("Select one or more files to convert. Multiple files are processed as a batch.", Log.Single())
        Assert.Equal("New Job...", frm.btnOpenFile.Text)
        Assert.True(frm.btnOpenFile.Enabled)

        ' The encoder is looked for beside the test binaries under Resources. Renaming it makes a
        ' second form start without one.
        Dim sEncoder As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources", "ffmpeg-20240811.exe")
        File.Move(sEncoder, sEncoder & ".away")
        Try
            Using frmNoEncoder As New fmrMain()
                frmNoEncoder.Show()
                Assert.Equal("[ERROR] Cannot find FFMPEG in app directory.", frmNoEncoder.lstStatus.Items.Cast(Of String)().Single())
                Assert.False(frmNoEncoder.btnOpenFile.Enabled)
            End Using
        Finally
            ' Finally puts the encoder back even when an assert fails; otherwise later tests
            ' sharing these binaries would find none.
            File.Move(sEncoder & ".away", sEncoder)
        End Try
    End Sub

    <Fact>
    Public Sub BatchToH265KeepsNameAndExtensionAndSetsQuality()
        ' The quality text reaches the command line as the -crf value. "30" passes through
        ' unchanged, while "best" is expected to become 15 further down.
        frm.cbQuality.Text = "30"
        ' Outputs keep each source's name and extension under Converted but are re-encoded to
        ' hevc.
        RunBatch(Clip("a.mp4"), Clip("b.mkv"))
        Assert.Equal("hevc", Probe(Converted("a.mp4"), "codec_name"))
        Assert.Equal("hevc", Probe(Converted("b.mkv"), "codec_name"))
        Assert.Contains(Log, Function(s) s.Contains(" -crf 30 "))
        Assert.Equal("===== BATCH COMPLETE - 2 converted, 0 failed =====", Log.Last())

        frm.cbQuality.Text = "best"
        RunBatch(Clip("c.mp4"))
        Assert.Contains(Log, Function(s) s.Contains(" -crf 15 "))
    End Sub

    <Fact>
    Public Sub TransparencyOptionsWriteMovWithAlpha()
        Dim sClip As String = Clip("a.mp4")
        ' Each pair links a transparency radio button to the codec ffprobe should report. The
        ' output is a.mov even though the source is a.mp4.
        For Each opt In {(frm.rbtnYesTransparency_RLE, "qtrle"), (frm.rbtnYesTransparency_PNG, "png"), (frm.rbtnYesTransparency_FFV1, "ffv1")}
            opt.Item1.Checked = True
            ' Checking any transparency option must disable the quality box.
            Assert.False(frm.cbQuality.Enabled)
            RunBatch(sClip)
            ' The pixel format must carry alpha, so the pattern accepts three channel orders after
            ' the codec.
            Assert.Matches("^" & opt.Item2 & ",(argb|rgba|bgra)$", Probe(Converted("a.mov"), "codec_name,pix_fmt"))
        Next
        ' Sources that differ only in extension keep an output each.
        RunBatch(sClip, Clip("a.avi"))
        ' Both sources would map to a.mov, so the second keeps its own extension before .mov. FFV1
        ' is still checked from the last loop pass.
        Assert.Equal("ffv1", Probe(Converted("a.avi.mov"), "codec_name"))
        frm.rbtnNoTransparency.Checked = True
        Assert.True(frm.cbQuality.Enabled)
    End Sub

    <Fact>
    Public Sub ResizeAndFramerateReachTheOutput()
        Dim sClip As String = Clip("a.mp4")
        frm.chkResize.Checked = True
        frm.txtResize.Text = "320x240"
        frm.chkConvertFramerate.Checked = True
        frm.txtFramerate.Text = "12"
        RunBatch(sClip)
        ' Worked example: the 640x360 clip at 25 fps should become 320x240 at 12 fps, which the
        ' csv probe reports as "320,240,12/1".
        Assert.Equal("320,240,12/1", Probe(Converted("a.mp4"), "width,height,r_frame_rate"))

        frm.txtResize.Text = "1920 x 1080"
        frm.txtFramerate.Text = "Keep"
        RunBatch(sClip)
        ' With "1920 x 1080" written with spaces and "Keep" as the rate, the output is expected to
        ' keep the source's 640x360 at 25/1.
        Assert.Equal("640,360,25/1", Probe(Converted("a.mp4"), "width,height,r_frame_rate"))
    End Sub

    <Fact>
    Public Sub CancelKillsTheEncoderAndEndsTheBatch()
        ' A 30-second clip is still encoding when the click lands after one second, so b.mp4
        ' should never start.
        Dim sFiles() As String = {Clip("long.avi", 30), Clip("b.mp4")}
        After(1000, Sub() frm.btnOpenFile.PerformClick())
        RunBatch(sFiles)
        Assert.DoesNotContain("Exit = 0", Log)
        Assert.Contains("CANCELLED: long.avi", Log)
        Assert.Contains(Log, Function(s) s.StartsWith("[WARNING] Partial output file may be incomplete: "))
        ' Both files count as not processed, including the one that was cancelled partway.
        Assert.Equal("===== BATCH CANCELLED - 0 converted, 0 failed, 2 not processed =====", Log.Last())
        Assert.Equal("New Job...", frm.btnOpenFile.Text)
        Assert.True(frm.btnOpenFile.Enabled)
    End Sub

    <Fact>
    Public Sub ClosingMidBatchCancelsItThenCloses()
        Dim sLong As String = Clip("long.avi", 30)
        Dim bHeldOpen As Boolean = False
        After(1000, Sub()
                        frm.Close()
                        ' Visible is read right after Close; staying True shows the close was held
                        ' back while the batch ran.
                        bHeldOpen = frm.Visible
                    End Sub)
        RunBatch(sLong)
        Assert.True(bHeldOpen)
        ' Once the batch returns, the deferred close has gone through and the form is disposed.
        Assert.True(frm.IsDisposed)
    End Sub

    <Fact>
    Public Sub ProgressLineIsUpdatedInPlace()
        RunBatch(Clip("long.avi", 30))
        Dim sWorking As String = Log.Where(Function(s) s.StartsWith("Working..")).Single()
        ' Two ticks or more have passed, so the line was updated rather than added again.
        Assert.Matches("^Working\.\. \[1 of 1\] long\.avi  \(00:00:(0[2-9]|[1-5]\d) elapsed\)$", sWorking)
    End Sub

    <Fact>
    Public Sub CtrlCCopiesTheSelectedLogLine()
        frm.lstStatus.SelectedIndex = 0
        ' OnKeyDown is protected, so reflection calls it directly to simulate Ctrl+C without focus
        ' or real keyboard input.
        GetType(Control).GetMethod("OnKeyDown", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm.lstStatus, {New KeyEventArgs(Keys.Control Or Keys.C)})
        Assert.Equal(Log(0), Clipboard.GetText())
    End Sub

    <Fact>
    Public Sub MissingUnreadableAndUnwritableFilesFailWhileTheRestConverts()
        Dim sText As String = Path.Combine(sDir, "notes.txt")
        File.WriteAllText(sText, "not a video")
        ' A file named Converted stops the output folder from being made.
        Dim sBlocked As String = Path.Combine(Directory.CreateDirectory(Path.Combine(sDir, "blocked")).FullName, "c.mp4")
        File.Copy(Clip("c.mp4"), sBlocked)
        ' A plain file named Converted blocks creating a folder of that name.
        File.WriteAllText(Path.Combine(sDir, "blocked", "Converted"), "")
        ' The four inputs are missing, not a video, blocked, and valid, which should give 1
        ' converted and 3 failed.
        RunBatch(Path.Combine(sDir, "gone.mp4"), sText, sBlocked, Clip("a.mp4"))
        Assert.Contains("[ERROR] File not found, skipping: " & Path.Combine(sDir, "gone.mp4"), Log)
        Assert.Contains("ERROR Converting: notes.txt", Log)
        Assert.Contains("[ERROR] Cannot create output folder, skipping: " & Path.Combine(sDir, "blocked", "Converted"), Log)
        Assert.Equal("hevc", Probe(Converted("a.mp4"), "codec_name"))
        Assert.Equal("===== BATCH COMPLETE - 1 converted, 3 failed =====", Log.Last())
    End Sub

    Private Function Clip(sName As String, Optional iSeconds As Integer = 1) As String
        Dim sPath As String = Path.Combine(sDir, sName)
        ' lavfi supplies a 640x360 test pattern at 25 fps plus a sine tone, both iSeconds long.
        ' The extension picks the container, and -y lets a name be reused.
        Run("ffmpeg", "-v error -y -f lavfi -i testsrc=size=640x360:rate=25:duration=" & iSeconds & " -f lavfi -i sine=duration=" & iSeconds & " """ & sPath & """")
        Return sPath
    End Function

    Private Function Converted(sName As String) As String
        Return Path.Combine(sDir, "Converted", sName)
    End Function

    Private Shared Function Probe(sFile As String, sEntries As String) As String
        ' With csv=p=0, the chosen fields come back comma-joined without a section prefix.
        Return Run("ffprobe", "-v error -select_streams v -show_entries stream=" & sEntries & " -of csv=p=0 """ & sFile & """")
    End Function

    Private Shared Function Run(sExe As String, sArguments As String) As String
        Using p As Process = Process.Start(New ProcessStartInfo(sExe, sArguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' Standard output is read to the end before waiting, so a full pipe buffer cannot
            ' stall the child process.
            Dim sOut As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return sOut.Trim()
        End Using
    End Function

    Private Sub RunBatch(ParamArray sFiles() As String)
        ' Clearing first means Log() shows only this batch, so Last() is its summary line.
        frm.lstStatus.Items.Clear()
        ' RunBatch is non-public. The file array is wrapped as its single argument, and the call
        ' returns only when the batch ends.
        GetType(fmrMain).GetMethod("RunBatch", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {sFiles})
    End Sub

    Private Function Log() As List(Of String)
        Return frm.lstStatus.Items.Cast(Of String)().ToList()
    End Function

    ''' <summary>Runs the action once from a form timer, which ticks while the batch pumps messages.</summary>
    Private Sub After(iMilliseconds As Integer, aAction As Action)
        Dim tmr As New Timer() With {.Interval = iMilliseconds}
        AddHandler tmr.Tick, Sub()
                                 ' Stopping on the first tick makes the action run exactly once.
                                 tmr.Stop()
                                 aAction()
                             End Sub
        tmr.Start()
    End Sub
End Class
