Imports System.Threading
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Diagnostics
Public Class fmrMain

    Dim exePath As String = String.Empty
    Private bBatchRunning As Boolean = False
    Private bCancelRequested As Boolean = False
    Private bCloseWhenDone As Boolean = False   'set when the user tries to close mid-batch
    Private RunningProcess As Process = Nothing  'currently running ffmpeg process, used for cancel

    'batch tracking
    Private iCurrentFileNumber As Integer = 0
    Private iTotalFileCount As Integer = 0
    Private sCurrentFileName As String = String.Empty
    Private dtCurrentFileStart As DateTime = DateTime.Now
    Private iWorkingLineIndex As Integer = -1  'index of the last "Working.." line in the listbox, -1 means not set

    ' Buttons
    Const BUTTON_TEXT_NEW As String = "New Job..."
    Const BUTTON_TEXT_CANCEL As String = "Cancel Job"

    Const CONVERTED_FOLDER_NAME As String = "Converted"

    Private Sub fmrMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        exePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources\ffmpeg-20240811.exe")
        If Not File.Exists(exePath) Then
            ' Without the encoder, no job can be started.
            btnOpenFile.Enabled = False
            LOG("[ERROR] Cannot find FFMPEG in app directory.")
        Else
            btnOpenFile.Text = BUTTON_TEXT_NEW
            LOG("Select one or more files to convert. Multiple files are processed as a batch.")
        End If
    End Sub

    Private Sub btnOpenFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpenFile.Click
        'if batch is running, treat this as a cancel
        If bBatchRunning Then
            CancelBatch()
            Return
        End If

        Dim sSourceFiles() As String = OpenSourceFiles()
        If sSourceFiles Is Nothing OrElse sSourceFiles.Length = 0 Then Return

        lstStatus.Items.Clear()
        iWorkingLineIndex = -1
        RunBatch(sSourceFiles)
    End Sub

    Private Sub CancelBatch()
        If Not bBatchRunning Then Return
        bCancelRequested = True
        ' The button stays disabled until the Finally block in RunBatch re-enables it, so a second
        ' cancel cannot be queued.
        btnOpenFile.Enabled = False
        btnOpenFile.Text = "Cancelling..."
        LOG("*** CANCEL REQUESTED - stopping batch ***")

        'kill the current ffmpeg process if one is running
        Try
            ' Kill can still throw if the process exits between the HasExited check and the call,
            ' which is why the exception is ignored.
            If RunningProcess IsNot Nothing AndAlso Not RunningProcess.HasExited Then
                RunningProcess.Kill()
            End If
        Catch ex As Exception
            'process may have already exited, that's fine
        End Try
    End Sub

    Private Sub RunBatch(ByVal sSourceFiles() As String)
        bBatchRunning = True
        bCancelRequested = False

        iTotalFileCount = sSourceFiles.Length
        iCurrentFileNumber = 0
        btnOpenFile.Text = BUTTON_TEXT_CANCEL
        btnOpenFile.Enabled = True
        gbxOptions.Enabled = False

        'pull options once, they apply to every file in the batch
        Dim sResizeTo As String = String.Empty
        If chkResize.Checked Then
            sResizeTo = txtResize.Text.ToLower()
        End If
        ' Keeps the size only if it contains "x" and is letters or digits with optional spaces at
        ' either end. "1920x1080" passes; "1920 x 1080" is dropped and no -s is passed.
        If Not sResizeTo.Contains("x") OrElse Not System.Text.RegularExpressions.Regex.IsMatch(sResizeTo, "^\s*[0-9a-z]+\s*$") Then sResizeTo = String.Empty

        Dim sFramerate As String = String.Empty
        ' "keep" in any case or a non-numeric entry means no -r is passed and the source rate is
        ' kept.
        If chkConvertFramerate.Checked AndAlso txtFramerate.Text.Trim().ToLower() <> "keep" AndAlso IsNumeric(txtFramerate.Text.Trim().ToLower()) Then
            sFramerate = txtFramerate.Text.Trim().ToLower()
        End If

        Dim iSuccessCount As Integer = 0
        Dim iFailCount As Integer = 0
        Dim iSkippedCount As Integer = 0
        Dim sUsedOutputFiles As New List(Of String)  'outputs already taken in this batch

        LOG("===== BATCH STARTED - " & iTotalFileCount.ToString() & " file(s) =====")

        Try
            For iIdx As Integer = 0 To sSourceFiles.Length - 1
                If bCancelRequested Then
                    ' Cancel seen between files. Example: 5 files, cancel seen before iIdx = 3
                    ' gives 2 not processed.
                    iSkippedCount = sSourceFiles.Length - iIdx
                    ' Exit Try leaves both the loop and the Try, so the Finally block always
                    ' restores the UI and writes the summary.
                    Exit Try
                End If

                Dim sSourceFile As String = sSourceFiles(iIdx)
                iCurrentFileNumber = iIdx + 1
                sCurrentFileName = Path.GetFileName(sSourceFile)

                LOG(String.Empty)
                LOG("--- [" & iCurrentFileNumber.ToString() & " of " & iTotalFileCount.ToString() & "] " & sCurrentFileName & " ---")

                'skip if the file somehow went missing
                If Not File.Exists(sSourceFile) Then
                    LOG("[ERROR] File not found, skipping: " & sSourceFile)
                    iFailCount += 1
                    Continue For
                End If

                Dim sOutputFile As String = BuildOutputPath(sSourceFile)
                ' Sources that differ only in extension map to the same .mov or .avi, so a later one keeps
                ' its source extension in the name. Example: a.mp4 then a.avi give a.mov and a.avi.mov.
                If sUsedOutputFiles.Contains(sOutputFile.ToLower()) Then sOutputFile = sOutputFile.Insert(sOutputFile.Length - Path.GetExtension(sOutputFile).Length, Path.GetExtension(sSourceFile))
                sUsedOutputFiles.Add(sOutputFile.ToLower())

                'make the output folder if it doesn't exist
                Try
                    Directory.CreateDirectory(Path.GetDirectoryName(sOutputFile))
                Catch ex As Exception
                    LOG("[ERROR] Cannot create output folder, skipping: " & Path.GetDirectoryName(sOutputFile))
                    LOG("[ERROR] " & ex.Message)
                    iFailCount += 1
                    Continue For
                End Try

                LOG("Open File: " & sSourceFile)
                LOG("Convert To: " & sOutputFile)

                ' If CallFFMPEG returns early without running the encoder, this value stays as set
                ' and the file is counted as failed.
                Dim iExitCode As Integer = -2222
                CallFFMPEG(exePath, sSourceFile, sOutputFile, iExitCode, sResizeTo, sFramerate)

                'if cancelled mid-file the process was killed, warn them the partial file may be broken
                If bCancelRequested Then
                    LOG("CANCELLED: " & sCurrentFileName)
                    LOG("[WARNING] Partial output file may be incomplete: " & sOutputFile)
                    ' The current file counts as not processed. Example: 5 files, cancel during
                    ' the 2nd (iIdx = 1) gives 4 not processed.
                    iSkippedCount = sSourceFiles.Length - iIdx
                    Exit Try
                End If

                If iExitCode = 0 Then
                    LOG("Success: " & sCurrentFileName)
                    iSuccessCount += 1
                Else
                    LOG("ERROR Converting: " & sCurrentFileName)
                    iFailCount += 1
                End If
            Next
        Finally
            tmrWorking.Stop()
            RunningProcess = Nothing
            bBatchRunning = False

            LOG(String.Empty)
            If bCancelRequested Then
                LOG("===== BATCH CANCELLED - " & iSuccessCount.ToString() & " converted, " & iFailCount.ToString() & " failed, " & iSkippedCount.ToString() & " not processed =====")
            Else
                LOG("===== BATCH COMPLETE - " & iSuccessCount.ToString() & " converted, " & iFailCount.ToString() & " failed =====")
            End If

            bCancelRequested = False
            gbxOptions.Enabled = True
            btnOpenFile.Text = BUTTON_TEXT_NEW
            btnOpenFile.Enabled = True

            ' bBatchRunning is already False here, so this second Close gets past the FormClosing
            ' handler instead of being cancelled again. Keep this step after the reset.
            If bCloseWhenDone Then
                Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds the output file path, puts it in a Converted subfolder next to the source.
    ''' keeps the same filename so batch conversions are easier to track.
    ''' </summary>
    Private Function BuildOutputPath(ByVal sSourceFileFullPath As String) As String
        Dim sSourceDir As String = Path.GetDirectoryName(sSourceFileFullPath)
        Dim sBaseName As String = Path.GetFileNameWithoutExtension(sSourceFileFullPath)
        Dim sOriginalExt As String = Path.GetExtension(sSourceFileFullPath)

        Dim sOutputFolder As String = Path.Combine(sSourceDir, CONVERTED_FOLDER_NAME)

        ' Output goes to a Converted subfolder next to the source with the same base name. H.265
        ' keeps the source extension, HAP uses .avi and every other option uses .mov. Example:
        ' C:\clips\a.mp4 with H.265 gives C:\clips\Converted\a.mp4.
        If rbtnNoTransparency.Checked Then
            Return sOutputFolder & "\" & sBaseName & sOriginalExt
        ElseIf rbtnYesTransparency_HAP.Checked Then
            Return sOutputFolder & "\" & sBaseName & ".avi"
        Else
            Return sOutputFolder & "\" & sBaseName & ".mov"
        End If
    End Function

    Private Function OpenSourceFiles() As String()
        Dim dRslt As DialogResult = ofdOpenFile.ShowDialog(Me)
        'grab the file names if the user didn't just cancel.
        If dRslt = Windows.Forms.DialogResult.OK Or dRslt = Windows.Forms.DialogResult.Yes Then
            Return ofdOpenFile.FileNames
        End If
        ' A cancelled dialog gives an empty array, which the caller treats as nothing to do.
        Return New String() {}
    End Function

    Private Sub CallFFMPEG(ByVal FFMPEGPath As String, ByVal sInputPath As String, ByVal sOutputPath As String, ByRef iExitCode As Integer, ByVal sResizeTo As String, ByVal sFramerate As String)
        LOG("Starting FFMPEG")

        'parse resize string, expected format is something like "1920x1080"
        If Not String.IsNullOrEmpty(sResizeTo) AndAlso sResizeTo.ToLower().Contains("x") Then
            ' Example: "1920x1080" becomes "-s 1920x1080 ", placed before any " -r" part and the
            ' quoted output path.
            sResizeTo = "-s " & sResizeTo & " "
            LOG("Use resize option " & sResizeTo)
        End If

        Dim sConvertFrameRateTo As String = String.Empty
        If Not String.IsNullOrEmpty(sFramerate) Then
            sConvertFrameRateTo = " -r " & sFramerate
        End If

        Dim ffmpegArguments As String = String.Empty
        If rbtnNoTransparency.Checked Then
            'use H.265 as it's a great all around codec, but no transparancy option. 
            'preset fast gives a good balance of quality and encoding speed
            LOG("Convert to H.265 (No Alpha Transparency)")
            ffmpegArguments = "-y -i """ & sInputPath & """ -c:v libx265 -preset fast -crf [Q] -c:a aac " & sResizeTo & sConvertFrameRateTo & " """ & sOutputPath & """"
        ElseIf rbtnYesTransparency_RLE.Checked Then
            'use QT RLE as it's a great all around codec with high compatibility for editing.
            LOG("Convert to RLE (Preserve Alpha Transparency)")
            ffmpegArguments = "-y -i """ & sInputPath & """ -c:v qtrle -pix_fmt rgba -crf [Q] -c:a aac " & sResizeTo & sConvertFrameRateTo & " """ & sOutputPath & """ "
        ElseIf rbtnYesTransparency_PNG.Checked Then
            'use PNG Codec which has high compatability for editing.
            LOG("Convert to PNG Codec (Preserve Alpha Transparency)")
            ffmpegArguments = "-y -i """ & sInputPath & """ -c:v png -pix_fmt rgba -crf [Q] -c:a aac " & sResizeTo & sConvertFrameRateTo & " """ & sOutputPath & """ "
        ElseIf rbtnYesTransparency_FFV1.Checked Then
            ffmpegArguments = "-y -i """ & sInputPath & """ -c:v ffv1 -pix_fmt rgba -crf [Q] -c:a aac " & sResizeTo & sConvertFrameRateTo & " """ & sOutputPath & """ "
        ElseIf rbtnYesTransparency_HAP.Checked Then
            'fastest encoding, almost always powers through the job in 30 seconds-1 minute even for large 4k timelapse sequences. 
            'unfortunately cannot save as MOV it must be a AVI at this time or crashes
            ffmpegArguments = "-y -i """ & sInputPath & """ -c:v hap -format hap_alpha -pix_fmt rgba -c:a aac " & sResizeTo & sConvertFrameRateTo & " """ & sOutputPath & """ "
        Else
            ' No codec option matched, so the encoder is not started, the timer is not started and
            ' iExitCode is left unchanged.
            Exit Sub
        End If

        Dim Q As Integer = 15
        ' Empty or non-numeric quality falls back to 15. The Catch covers values that pass
        ' IsNumeric but fail CInt, such as a number too large for Integer.
        If IsNumeric(cbQuality.Text) Then
            Try
                Q = CInt(cbQuality.Text.Trim())
            Catch ex As Exception
                Q = 15
            End Try
        End If
        ' [Q] becomes the quality number. The HAP string has no [Q], so this leaves it unchanged.
        ffmpegArguments = ffmpegArguments.Replace("[Q]", Q.ToString().Trim())
        LOG(ffmpegArguments)

        LOG("Starting Conversion. This may take some time based on original file size.")
        dtCurrentFileStart = DateTime.Now
        tmrWorking.Start()
        Using ffmpegProcess As New Process() 'create the ffmpeg process
            ffmpegProcess.StartInfo.FileName = FFMPEGPath
            ffmpegProcess.StartInfo.Arguments = ffmpegArguments
            ffmpegProcess.StartInfo.UseShellExecute = False
            ' Encoder output is not captured, so the exit code is the only result signal.
            ffmpegProcess.StartInfo.RedirectStandardOutput = False
            ffmpegProcess.StartInfo.RedirectStandardError = False
            ffmpegProcess.StartInfo.CreateNoWindow = True
            ffmpegProcess.Start()
            ' Set only after Start succeeds. It is cleared before the Using block disposes the
            ' process, so CancelBatch never sees a disposed process.
            RunningProcess = ffmpegProcess  'store reference so CancelBatch can kill it

            'so the program can still respond to user clicks etc (cancel button)
            While Not ffmpegProcess.HasExited
                Application.DoEvents() 'windows is multi-threaded. 
                System.Threading.Thread.Sleep(100) ' Use milliseconds
            End While

            ' HasExited is already true here; this waits for exit handling to finish before
            ' ExitCode is read.
            ffmpegProcess.WaitForExit()
            RunningProcess = Nothing
            LOG("Finished")

            iExitCode = ffmpegProcess.ExitCode
        End Using
        tmrWorking.Stop()
        LOG("Exit = " & iExitCode.ToString())
    End Sub

    Private Sub LOG(ByVal sMessage As String)
        ' Skips logging once the form is being torn down, so late calls from the batch do not
        ' touch a disposed list box.
        If Me.IsDisposed OrElse Me.Disposing Then Return
        ' A real message (status change, completion) so stop reusing the working line
        iWorkingLineIndex = -1
        lstStatus.Items.Add(sMessage)
        lstStatus.SelectedIndex = lstStatus.Items.Count - 1
        lstStatus.Refresh()
    End Sub

    ''' <summary>
    ''' Updates the same listbox line in place with the current long-running progress message.
    ''' Keeps the log clean instead of spamming a new “Working..” line every tick.
    ''' </summary>
    Private Sub LOGWorking(ByVal sMessage As String)
        If Me.IsDisposed OrElse Me.Disposing Then Return
        ' The bounds check covers a list that was cleared since the index was stored.
        If iWorkingLineIndex >= 0 AndAlso iWorkingLineIndex < lstStatus.Items.Count Then
            lstStatus.Items(iWorkingLineIndex) = sMessage
        Else
            lstStatus.Items.Add(sMessage)
            iWorkingLineIndex = lstStatus.Items.Count - 1
        End If
        lstStatus.SelectedIndex = iWorkingLineIndex
        lstStatus.Refresh()
    End Sub

    Private Sub lblTransparency_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub tmrWorking_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrWorking.Tick
        If bBatchRunning Then
            ' Tick interval is one second. Example: 75 seconds elapsed shows as 00:01:15.
            Dim elapsed As TimeSpan = DateTime.Now.Subtract(dtCurrentFileStart)
            LOGWorking("Working.. [" & iCurrentFileNumber.ToString() & " of " & iTotalFileCount.ToString() & "] " & sCurrentFileName & "  (" & elapsed.ToString("hh\:mm\:ss") & " elapsed)")
        Else
            LOGWorking("Working..")
        End If
    End Sub

    Private Sub rbtnNoTransparency_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnNoTransparency.CheckedChanged, rbtnYesTransparency_RLE.CheckedChanged, rbtnYesTransparency_PNG.CheckedChanged, rbtnYesTransparency_FFV1.CheckedChanged
        ' Quality is editable only for the H.265 option.
        cbQuality.Enabled = rbtnNoTransparency.Checked
    End Sub

    Private Sub lstStatus_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstStatus.KeyDown
        If Not e.Control OrElse e.KeyCode <> Keys.C OrElse lstStatus.SelectedItem Is Nothing Then Return
        Clipboard.SetText(lstStatus.SelectedItem.ToString())
    End Sub

    Private Sub chkResize_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkResize.CheckedChanged
        If chkResize.Checked Then
            txtResize.Enabled = True
        End If
    End Sub

    Private Sub chkConvertFramerate_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConvertFramerate.CheckedChanged
        If chkConvertFramerate.Checked Then
            txtFramerate.Enabled = True
        End If
    End Sub

    Private Sub fmrMain_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles MyBase.FormClosing
        If bBatchRunning Then
            ' The first close is cancelled. RunBatch closes the form again from its Finally block
            ' once the killed file returns.
            e.Cancel = True        'hold off closing until the current file wraps up
            bCloseWhenDone = True
            CancelBatch()        'try to stop the current ffmpeg process
        End If
    End Sub

End Class
