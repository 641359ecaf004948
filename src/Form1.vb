Imports System.Net
Imports System.IO
Imports System.IO.File
Imports System.Security.Cryptography
Imports System.net.sockets
Imports ICSharpCode.SharpZipLib
Imports System.Drawing.Drawing2D
Imports System.ComponentModel
Imports Microsoft.VisualBasic

Public Class Form1

    Private Sub Form1_HelpButtonClicked(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.HelpButtonClicked
        Me.Cursor = Cursors.Arrow
        'Instantiate new About box form
        Dim box As New AboutBox1
        ' ShowDialog does not dispose the form, so it is disposed here once it closes.
        With box
            .ShowDialog()
            .Dispose()
        End With
        Me.Cursor = Cursors.Arrow
    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint
        Dim Panel2Rectangle As Rectangle
        Dim topColor As Color
        Dim bottomColor As Color

        Panel2.SuspendLayout()

        Dim Renderer As ToolStripProfessionalRenderer = New ToolStripProfessionalRenderer()
        Panel2Rectangle = New Rectangle(System.Drawing.Point.Empty, Panel2.Size)
        topColor = Renderer.ColorTable.ImageMarginGradientEnd
        bottomColor = Renderer.ColorTable.GripDark
        ' LinearGradientBrush throws on a rectangle with zero width or height, for example while
        ' the panel is collapsed.
        If (Panel2Rectangle.Width > 0 And Panel2Rectangle.Height > 0) Then
            ' The first colour starts at the top edge, so ImageMarginGradientEnd is at the top and
            ' fades to GripDark at the bottom.
            Using Linear_Brush = New LinearGradientBrush(Panel2Rectangle, topColor, _
                bottomColor, LinearGradientMode.Vertical)
                e.Graphics.FillRectangle(Linear_Brush, Panel2Rectangle)
            End Using
        End If
        Renderer = Nothing
        Panel2Rectangle = Nothing
        Panel2.ResumeLayout()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The header applies to every later request made through this WebClient.
        WebClient.Headers.Add("user-agent", "Mozilla/4.0 (compatible; MSIE 6.0; Windows NT 5.2; .NET CLR 1.0.3705;)")

        'Necessary in the case where the name of a text box on a form is passed
        'to a sub routine and written to.
        Control.CheckForIllegalCrossThreadCalls = False

        ' art.mul in the current directory is the only check that the patcher is in the game
        ' folder.
        If (File.Exists(My.Computer.FileSystem.CurrentDirectory & "\art.mul") = False) Then
            'Show an error to the user and close the patcher
            MessageBox.Show("It appears you did not install the SyteTra to the Ultima Online directory." & vbNewLine & vbNewLine & "Please reinstall the SyteTra to the proper directory.", _
            "Installation Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Me.Close()
        Else
            'Create the needed local files before starting
            My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.CurrentDirectory & "\ns~patcher.log", "Starting patch session [" & DateTime.Now.ToString & "]" & vbCrLf, True)
            My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.CurrentDirectory & "\ns~patcher.log", "------------------------------------------------" & vbCrLf, True)

            'Write out the status text and start working on the files
            WriteText("Verifying internet connection...")

            'Check if there is a connection. Disable updates if there is none...
            If IsConnectionAvailable() Then
                'Connection detected
                WriteText("Internet connection detected.")
            Else
                'No Connection detected...
                WriteText("No internet connection detected!")
                BackgroundWorker1.CancelAsync()
            End If
            'Start the update checker asynchronously. RunWorkerAsync clears a cancel requested
            'above, so the request is handed to the worker as its argument.
            BackgroundWorker1.RunWorkerAsync(BackgroundWorker1.CancellationPending)
        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Dim BackgroundWorkerObject As BackgroundWorker = CType(sender, BackgroundWorker)
        Me.UseWaitCursor = True
        e.Result = CheckAndDownloadUpdates(BackgroundWorkerObject, e)
    End Sub

    Private Sub webClient_DownloadProgressChanged(ByVal sender As System.Object, ByVal e As System.Net.DownloadProgressChangedEventArgs) Handles WebClient.DownloadProgressChanged
        ' ProgressPercentage runs from 0 to 100, which matches the bar's default range because the
        ' designer sets no Minimum or Maximum.
        ProgressBar.Value = e.ProgressPercentage

        ToolTip.SetToolTip(ProgressBar, e.ProgressPercentage)
        ProgressText.Visible = True
        ' TotalBytesToReceive is -1 when the server sends no length, which ConvertBytes shows as
        ' "0 Bytes".
        ProgressText.Text = "Downloaded " & ConvertBytes(e.BytesReceived) & " out of " & ConvertBytes(e.TotalBytesToReceive) & "."
    End Sub

    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted
        ' Both an error and a cancel still enable Launch below, so the client can be started
        ' without a finished update.
        If Not (e.Error Is Nothing) Then
            MessageBox.Show(e.Error.Message)
            WriteText("Finished.")
        ElseIf e.Cancelled Then
            WriteText("Cancelled!")
        End If
        'Enable the OK button, disable the cancel button
        OK_Button.Enabled = True
        Cancel_Button.Enabled = False
        'Set the cursor back to arrow
        Me.UseWaitCursor = False
        'Delete the text file used by the selfupdater to rename files.
        'This has to be done out here, otherwise it won't work :)
        If My.Computer.FileSystem.FileExists(My.Computer.FileSystem.CurrentDirectory & "\ns~temp.tmp") = True Then
            My.Computer.FileSystem.DeleteFile(My.Computer.FileSystem.CurrentDirectory & "\ns~temp.tmp")
        End If

        ' The trailing blank lines separate this session from the next one in the log.
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.CurrentDirectory & "\ns~patcher.log", "Closing Patch Session." & vbCrLf & vbCrLf & vbCrLf, True)
    End Sub

    Function CheckAndDownloadUpdates(ByVal worker As BackgroundWorker, ByVal e As DoWorkEventArgs) As Integer
        Dim GameFolder As String = My.Computer.FileSystem.CurrentDirectory
        Dim Updated As Integer = 0
        If CBool(e.Argument) Then
            e.Cancel = True
            Return Updated
        End If
        WriteText("Checking for updates...")
        'Each line of the patch list is a file's MD5 in hex and then its name, as md5sum prints it
        Dim PatchList As String = WebClient.DownloadString("http://www.shardsite.example/patchclient/patchlist.txt")
        For Each Line As String In PatchList.Split(vbCrLf.ToCharArray(), StringSplitOptions.RemoveEmptyEntries)
            If worker.CancellationPending Then
                e.Cancel = True
                Return Updated
            End If
            Dim FileName As String = Line.Substring(32).Trim(" "c, "*"c)
            Dim LocalFile As String = GameFolder & "\" & FileName
            Dim LocalHash As String = ""
            If File.Exists(LocalFile) Then
                Using Hasher As MD5 = MD5.Create(), Stream As FileStream = File.OpenRead(LocalFile)
                    LocalHash = BitConverter.ToString(Hasher.ComputeHash(Stream)).Replace("-", "")
                End Using
            End If
            If String.Compare(LocalHash, Line.Substring(0, 32), True) <> 0 Then
                WriteText("Downloading " & FileName & "...")
                'Download asynchronously, started on the form's thread so that the progress events
                'move the bar there, and stop it on a cancel
                Dim Download As Task = CType(Me.Invoke(New Func(Of Task)(Function() WebClient.DownloadFileTaskAsync( _
                    "http://www.shardsite.example/patchclient/" & FileName & ".zip", GameFolder & "\ns~temp.tmp"))), Task)
                Do Until Download.IsCompleted
                    If worker.CancellationPending Then WebClient.CancelAsync()
                    Threading.Thread.Sleep(100)
                Loop
                If worker.CancellationPending Or Download.IsCanceled Then
                    e.Cancel = True
                    Return Updated
                End If
                If Download.IsFaulted Then Throw Download.Exception.InnerException
                If FileName = Path.GetFileName(Application.ExecutablePath) And LocalHash <> "" Then PerformSelfUpdate()
                Dim Unzipper As New Zip.FastZip
                Unzipper.ExtractZip(GameFolder & "\ns~temp.tmp", GameFolder, Nothing)
                Updated += 1
            End If
        Next
        If Updated = 0 Then
            WriteText("All files are up to date.")
        Else
            WriteText(Updated & " file(s) updated.")
        End If
        Return Updated
    End Function

    Function PerformSelfUpdate()
        'The running patcher is moved aside so that the new one can be written under its name;
        'the new version runs from the next start.
        My.Computer.FileSystem.MoveFile(My.Computer.FileSystem.CurrentDirectory & "\" & Path.GetFileName(Application.ExecutablePath), _
            My.Computer.FileSystem.CurrentDirectory & "\ns~patcher.old", True)
        WriteText("The patch client was updated. The new version runs from its next start.")
        Return (1)
    End Function

    Public Function WriteText(ByVal text As String)
        ' Only the first status line is appended without a leading newline, so the box does not
        ' start with a blank line. Every message is also appended to the session log with a line
        ' ending.
        If text = "Verifying internet connection..." Then
            StatusBox.AppendText(text)
        Else
            StatusBox.AppendText(vbCrLf + text)
        End If
        My.Computer.FileSystem.WriteAllText(My.Computer.FileSystem.CurrentDirectory & "\ns~patcher.log", text & vbCrLf, True)
        Return (1)
    End Function

    Function ConvertBytes(ByVal Bytes As Long) As String
        ' Select Case takes the first matching branch, so the largest threshold must come first.
        ' For example, 1536 bytes gives "1.50 KBs" and 1048576 gives "1.00 MBs". Zero or negative
        ' counts fall to "0 Bytes".
        Select Case Bytes
            Case Is >= 1073741824
                Return Format((Bytes / 1024) / 1024 / 1024, "#0.00") & " GBs"
            Case Is >= 1048576
                Return Format((Bytes / 1024) / 1024, "#0.00") & " MBs"
            Case Is >= 1024
                Return Format(Bytes / 1024, "#0.00") & " KBs"
            Case 1 To 1023
                Return Fix(Bytes) & " Bytes"
            Case Else
                Return "0 Bytes"
        End Select
    End Function

    Function IsConnectionAvailable() As Boolean
        'Check if there is an internet connection
        Dim objUrl As New System.Uri("http://www.shardsite.example/") ' URL of the web page to check
        Dim objWebReq As System.Net.WebRequest
        objWebReq = System.Net.WebRequest.Create(objUrl)

        Dim objResp As System.Net.WebResponse = Nothing
        ' GetResponse also throws for HTTP error statuses, so any non-success response counts as
        ' no connection.
        Try
            'If connection is OK return TRUE
            objResp = objWebReq.GetResponse
            ' The response is closed so its connection is released.
            objResp.Close()
            objWebReq = Nothing
            Return True
        Catch ex As Exception
            'If the connection has failed then we do this
            If objResp IsNot Nothing Then objResp.Close()
            objWebReq = Nothing
            Return False
        End Try
    End Function

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        'A method to cancel the update operations
        WebClient.CancelAsync()
        'Cancel the remaining async updates
        If BackgroundWorker1.IsBusy() Then
            BackgroundWorker1.CancelAsync()
            While BackgroundWorker1.CancellationPending
                Application.DoEvents()
            End While
        End If
        WriteText("Operation cancelled!" & vbNewLine & vbNewLine & "You may not have the most recent version of the Mitavan Client and may be unable to login.")
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        'This button will launch the NS client and close the patcher
        'Disable this button
        OK_Button.Enabled = False
        StatusBox.AppendText("Loading the Mitavan Client..." + vbNewLine)
        'Start the mitavan client
        Dim oClientProcess As New Process
        'Add the process filename.
        oClientProcess.StartInfo.FileName = "nsclient.exe"
        'Use shall execute to add the correct working dir when the program runs
        oClientProcess.StartInfo.UseShellExecute = True
        'Make sure the working directory is the current directory
        oClientProcess.StartInfo.WorkingDirectory = My.Computer.FileSystem.CurrentDirectory
        Try
            oClientProcess.Start()
            ' This waits for the client's message loop before the patcher closes. Exceptions from
            ' starting or waiting both end in the error box.
            oClientProcess.WaitForInputIdle()
            'Close the patcher when the client is loaded
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("There was a problem loading the Mitavan Client.", "Error!", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
End Class
