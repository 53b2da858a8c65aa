' Converts a user-chosen video with an ffmpeg executable expected in the Resources folder under
' the application directory. The load handler resolves that executable's path into exePath. If the
' file is missing, it disables the open button. A click asks for a file and builds an output path
' beside it with "-Converted" appended. It then checks the optional resize text and hands
' everything to CallFFMPEG, which builds the command line from the transparency radio button and
' runs ffmpeg while keeping the form responsive. All progress goes through LOG into lstStatus, and
' tmrWorking adds "Working.." lines while ffmpeg runs.
Imports System.IO
Imports System.Text.RegularExpressions

Public Class fmrMain
    Dim exePath As String = String.Empty


    ''' <summary>
    ''' Runs before any click, so exePath is set before btnOpenFile_Click uses it; if the file is
    ''' missing, the button stays disabled for the session.
    ''' </summary>
    Private Sub fmrMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'look for the executable in the Resources folder
        exePath = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Resources\ffmpeg-20240811.exe")
        If Not File.Exists(exePath) Then
            btnOpenFile.Enabled = False
            LOG("[ERROR] Cannot find FFMPEG in app directory.")
        End If

    End Sub

    Private Sub btnOpenFile_Click(sender As Object, e As EventArgs) Handles btnOpenFile.Click

        btnOpenFile.Enabled = False 'prevent multi-calls

        lstStatus.Items.Clear()
        Dim sInputFilePath As String = String.Empty
        Dim sInputFileName As String = String.Empty
        Dim sInputEXT As String = String.Empty
        Dim sInputDirectory As String = String.Empty
        OpenSourceFile(sInputFilePath, sInputFileName, sInputEXT, sInputDirectory)
        ' OpenSourceFile leaves sPath empty on cancel or when the chosen file does not exist,
        ' which ends the click here.
        If String.IsNullOrEmpty(sInputFilePath) Then
            btnOpenFile.Enabled = True
            Return
        End If

        Dim sOutputFileName = sInputFileName & "-Converted"
        Dim sOutputFilePath As String = String.Empty
        ' The output container follows the same radio button CallFFMPEG checks. Example:
        ' C:\v\clip.mp4 becomes C:\v\clip-Converted.mp4 for H.265, or C:\v\clip-Converted.mov for
        ' qtrle.
        If rbtnNoTransparency.Checked Then
            sOutputFilePath = sInputDirectory & "\" & sOutputFileName & sInputEXT
        Else
            sOutputFilePath = sInputDirectory & "\" & sOutputFileName & ".mov"
        End If

        ' This value remains only if CallFFMPEG never assigns the exit code; any nonzero value is
        ' reported as an error.
        Dim iExitCode As Integer = -2222
        Dim sResizeTo As String = txtResize.Text.ToLower
        ' Only digits, x, digits survive, such as "1280X720" lowered to "1280x720"; "1280 x 720"
        ' or "720p" become empty, so no resize option is passed.
        If Regex.IsMatch(sResizeTo, "^\d+x\d+$") = False Then sResizeTo = String.Empty
        LOG("Open File: " & sInputFilePath)
        LOG("Convert To: " & sOutputFilePath)
        CallFFMPEG(exePath, sInputFilePath, sOutputFilePath, iExitCode, sResizeTo)

        If iExitCode = 0 Then
            LOG("Success")
        Else
            LOG("ERROR Converting")
        End If


        btnOpenFile.Enabled = True
    End Sub

    ''' <summary>
    ''' Results come back through ByRef arguments; on failure only sPath is cleared, and the other
    ''' outputs keep the caller's values.
    ''' </summary>
    Private Sub OpenSourceFile(ByRef sPath As String,
                                             ByRef sFileNameOnly As String,
                                             ByRef sEXT As String,
                                             ByRef sDir_NoSlash As String)
        Dim FileDialogState As DialogResult
        FileDialogState = ofdOpenFile.ShowDialog(Me)
        ' A Yes result is accepted alongside OK.
        If FileDialogState = DialogResult.OK Or FileDialogState = DialogResult.Yes Then
            Dim sFilePath As String = ofdOpenFile.FileName
            ofdOpenFile.Dispose()
            If IO.File.Exists(sFilePath) Then
                sPath = sFilePath
                sDir_NoSlash = IO.Path.GetDirectoryName(sFilePath)
                sFileNameOnly = IO.Path.GetFileNameWithoutExtension(sFilePath)
                sEXT = IO.Path.GetExtension(sFilePath)
                Return
            Else
                sPath = String.Empty
            End If
        Else
            sPath = String.Empty
        End If
    End Sub


    Private Sub CallFFMPEG(FFMPEGPath As String,
                           sInputPath As String,
                           sOutputPath As String,
                           ByRef iExitCode As Integer,
                           sResizeTo As String)
        LOG("Starting FFMPEG")
        ' Example: "1280x720" becomes "-s 1280x720 ", inserted before the quoted output path; an
        ' empty value just leaves extra spaces.
        If String.IsNullOrEmpty(sResizeTo) = False Then
            If sResizeTo.ToLower.Contains("x") Then 'not a valid dimension without an Xsomething
                sResizeTo = "-s " & sResizeTo & " "
                LOG("Use resize option " & sResizeTo)
            End If
        End If

        Dim sArguments As String = String.Empty

        If rbtnNoTransparency.Checked Then
            LOG("Convert to H.265 (No Alpha Transparency)")
            ' Paths are wrapped in Chr(34) quotes so spaces in them survive, and -y overwrites an
            ' existing output without prompting.
            sArguments = "-y -i " & Chr(34) & sInputPath & Chr(34) & " -c:v libx265 -preset fast -crf 20 " & sResizeTo & " " & Chr(34) & sOutputPath & Chr(34)
        Else
            LOG("Convert to RLE (Preserve Alpha Transparency)")
            ' The rgba pixel format keeps the alpha channel that the qtrle codec can store in a
            ' .mov file.
            sArguments = "-y -i " & Chr(34) & sInputPath & Chr(34) & " -c:v qtrle -pix_fmt rgba " & sResizeTo & " " & Chr(34) & sOutputPath & Chr(34) & " "
        End If

        LOG(sArguments)

        LOG("Starting Conversion. This may take some time based on original file size.")
        tmrWorking.Start()
        Using ffmpegProcess As New Process()
            ffmpegProcess.StartInfo.FileName = FFMPEGPath
            ffmpegProcess.StartInfo.Arguments = sArguments
            ' With UseShellExecute set to False, .NET starts the executable directly, and
            ' CreateNoWindow only takes effect in this mode.
            ffmpegProcess.StartInfo.UseShellExecute = False
            ffmpegProcess.StartInfo.RedirectStandardOutput = False
            ffmpegProcess.StartInfo.RedirectStandardError = False
            ffmpegProcess.StartInfo.CreateNoWindow = True 'disable popup window 
            ffmpegProcess.Start() 'start the process
            'keep the form and the Working.. timer running while it works
            While Not ffmpegProcess.HasExited
                Application.DoEvents()
                System.Threading.Thread.Sleep(100)
            End While
            ffmpegProcess.WaitForExit() 'wait for it to end
            LOG("Finished")
            iExitCode = ffmpegProcess.ExitCode
        End Using
        tmrWorking.Stop()
        LOG("Exit = " & iExitCode.ToString)
    End Sub

    Private Sub LOG(sMessage As String)
        lstStatus.Items.Add(sMessage)
        ' Selecting the last item scrolls the list to the newest message.
        lstStatus.SelectedIndex = lstStatus.Items.Count - 1
    End Sub

    Private Sub lblTransparency_Click(sender As Object, e As EventArgs) Handles lblTransparency.Click

    End Sub

    ''' <summary>
    ''' Fires only between tmrWorking.Start and Stop in CallFFMPEG, while DoEvents pumps messages.
    ''' </summary>
    Private Sub tmrWorking_Tick(sender As Object, e As EventArgs) Handles tmrWorking.Tick
        LOG("Working..")
    End Sub
End Class
