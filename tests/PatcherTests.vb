<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

' Each test runs Form1 in a new game folder, against the stand-in site of stubs/PatchServer.
Public Class PatcherTests
    Implements IDisposable

    ''' <summary>
    ''' Every test instance gets its own randomly named folder under the temp path, which the
    ''' constructor creates and Dispose deletes with all its contents.
    ''' </summary>
    Private ReadOnly Game As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Saved so that Dispose can restore the working directory after the constructor moves it into
    ''' Game.
    ''' </summary>
    Private ReadOnly Home As String = Environment.CurrentDirectory
    ''' <summary>
    ''' Field initializers run before the body of New, so the form is built while the working
    ''' directory is still Home and before Game exists.
    ''' </summary>
    Private ReadOnly Patcher As New SyteTra.Form1
    ''' <summary>
    ''' Stays Nothing unless Serve is given files, so Dispose only closes a listener that was
    ''' started.
    ''' </summary>
    Private Site As HttpListener

    Public Sub New()
        Directory.CreateDirectory(Game)
        ' An empty art.mul is enough for the patcher to accept the folder; the first test deletes
        ' it to get the installation error.
        File.WriteAllText(Path.Combine(Game, "art.mul"), "")
        ' The patcher works in its current directory, so pointing it at Game lets GameFile read
        ' what it wrote.
        Environment.CurrentDirectory = Game
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The form is disposed before the directory is restored and deleted, while its files may
        ' still be in use.
        Patcher.Dispose()
        If Site IsNot Nothing Then Site.Close()
        Environment.CurrentDirectory = Home
        Directory.Delete(Game, True)
    End Sub

    ' Points the web proxy at a free local port; with files, the stand-in site serves there each
    ' file (a name, then its content) zipped and listed in patchlist.txt with its MD5.
    Private Sub Serve(ByVal ParamArray files() As String)
        ' Binding to port 0 lets the system choose a free port; stopping the probe at once frees
        ' that port for the HttpListener.
        Dim Probe As New Sockets.TcpListener(IPAddress.Loopback, 0)
        Probe.Start()
        Dim Port As Integer = CType(Probe.LocalEndpoint, IPEndPoint).Port
        Probe.Stop()
        WebRequest.DefaultWebProxy = New WebProxy("http://127.0.0.1:" & Port & "/")
        ' With no files, nothing listens on the chosen port, so every request through the proxy
        ' fails, as if there were no internet.
        If files.Length = 0 Then Return
        Dim Folder As String = Path.Combine(Game, "site")
        Directory.CreateDirectory(Folder & "/patchclient")
        File.WriteAllText(Folder & "/index.html", "")
        Dim List As String = ""
        ' Arguments come in pairs of name and content, so Serve("a.mul", "x", "b.mul", "y") writes
        ' a.mul.zip and b.mul.zip and lists two lines.
        For i As Integer = 0 To files.Length - 1 Step 2
            Dim Data() As Byte = Text.Encoding.ASCII.GetBytes(files(i + 1))
            Using Zip As New ZipOutputStream(File.Create(Folder & "/patchclient/" & files(i) & ".zip"))
                Zip.PutNextEntry(New ZipEntry(files(i)))
                Zip.Write(Data, 0, Data.Length)
            End Using
            ' Each list line is the lowercase hex MD5 of the unzipped content, two spaces, then
            ' the name, ending in a bare LF.
            List &= BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(Data)).Replace("-", "").ToLower() & "  " & files(i) & vbLf
        Next
        File.WriteAllText(Folder & "/patchclient/patchlist.txt", List)
        ' The site starts only after every zip and the list exist, so no request can see a partial
        ' folder.
        Site = PatchServer.Start(Folder, Port)
    End Sub

    Private Function Run() As List(Of Form)
        ' An enabled OK button marks the end of the update session, whatever its outcome.
        Return Watch(AddressOf Patcher.Show, Function() Patcher.OK_Button.Enabled)
    End Function

    Private Function GameFile(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(Game, name))
    End Function

    <Fact>
    Public Sub StartOutsideTheGameFolderShowsTheInstallationErrorAndCloses()
        File.Delete(Path.Combine(Game, "art.mul"))
        ' The patcher closes itself here, so waiting for IsDisposed replaces waiting for the OK
        ' button.
        Dim Dialogs = Watch(AddressOf Patcher.Show, Function() Patcher.IsDisposed)
        Assert.Equal("Installation Error!", Dialogs.Single().Text)
        Assert.True(Patcher.IsDisposed)
    End Sub

    <Fact>
    Public Sub UpdateReplacesMissingAndOutOfDateFilesAndLogsTheSession()
        File.WriteAllText(Path.Combine(Game, "old.mul"), "old")
        File.WriteAllText(Path.Combine(Game, "same.mul"), "same")
        ' same.mul already matches its listed MD5, so only two downloads occur and the summary
        ' counts 2.
        Serve("new.mul", "new content", "old.mul", "patched", "same.mul", "same")
        Assert.Empty(Run())
        Assert.Equal("new content", GameFile("new.mul"))
        Assert.Equal("patched", GameFile("old.mul"))
        Assert.Equal("Verifying internet connection..." & vbCrLf & "Internet connection detected." & vbCrLf & _
            "Checking for updates..." & vbCrLf & "Downloading new.mul..." & vbCrLf & "Downloading old.mul..." & vbCrLf & _
            "2 file(s) updated.", Patcher.StatusBox.Text)
        Assert.False(File.Exists(Path.Combine(Game, "ns~temp.tmp")))
        Dim Log As String = GameFile("ns~patcher.log")
        Assert.StartsWith("Starting patch session [", Log)
        Assert.Contains("2 file(s) updated." & vbCrLf & "Closing Patch Session." & vbCrLf, Log)
    End Sub

    <Fact>
    Public Sub SelfUpdateMovesTheRunningPatcherAside()
        Dim Exe As String = Path.GetFileName(Application.ExecutablePath)
        File.WriteAllText(Path.Combine(Game, Exe), "old patcher")
        ' The listed name equals the test host's own executable name, which makes the patcher
        ' treat the download as a replacement of itself.
        Serve(Exe, "new patcher")
        Run()
        Assert.Equal("old patcher", GameFile("ns~patcher.old"))
        Assert.Equal("new patcher", GameFile(Exe))
        Assert.Contains("The new version runs from its next start.", Patcher.StatusBox.Text)
    End Sub

    <Fact>
    Public Sub WithoutTheSiteUpdatesAreSkippedAndLaunchIsEnabled()
        ' Only the proxy is set, so the connection check fails.
        Serve()
        Dim Dialogs = Run()
        Assert.EndsWith("No internet connection detected!" & vbCrLf & "Cancelled!", Patcher.StatusBox.Text)
        Assert.Empty(Dialogs)
        Assert.True(Patcher.OK_Button.Enabled)
        Assert.Contains("Closing Patch Session.", GameFile("ns~patcher.log"))
    End Sub

    <Fact>
    Public Sub CancelStopsTheUpdate()
        Serve("new.mul", "new content")
        ' Cancel is clicked right after Show, before any message is pumped, so the download never
        ' begins.
        Watch(Sub()
                  Patcher.Show()
                  Patcher.Cancel_Button.PerformClick()
              End Sub, Function() Patcher.OK_Button.Enabled)
        Assert.Contains("Cancelled!" & vbCrLf & "Operation cancelled!", Patcher.StatusBox.Text)
        Assert.False(File.Exists(Path.Combine(Game, "new.mul")))
    End Sub

    <Theory>
    <InlineData(1073741824L, "1.00 GBs")>
    <InlineData(1048576L, "1.00 MBs")>
    <InlineData(1536L, "1.50 KBs")>
    <InlineData(1023L, "1023 Bytes")>
    <InlineData(0L, "0 Bytes")>
    <InlineData(-1L, "0 Bytes")>
    Public Sub ConvertBytesPicksTheLargestUnit(ByVal bytes As Long, ByVal shown As String)
        ' Negative sizes come out like zero, as the last case shows.
        Assert.Equal(shown, Patcher.ConvertBytes(bytes))
    End Sub

    <Fact>
    Public Sub HelpButtonOpensTheAboutBox()
        ' The protected handler is reached by reflection; since done is already true, the AboutBox
        ' is caught by the timer while its own modal loop runs inside the action.
        Dim Dialogs = Watch(Sub() GetType(Form).GetMethod("OnHelpButtonClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance) _
            .Invoke(Patcher, {New ComponentModel.CancelEventArgs}), Function() True)
        Dim Box = CType(Dialogs.Single(), SyteTra.AboutBox1)
        Assert.Equal("About SyteTra", Box.Text)
        Assert.Equal("SyteTra", Box.LabelProductName.Text)
        Assert.Equal("Version 1.0.0.0", Box.LabelVersion.Text)
    End Sub

    <Fact>
    Public Sub LaunchStartsTheClientAndClosesThePatcher()
        ' The client executable is taken from the test output folder, where the build places it.
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "nsclient.exe"), Path.Combine(Game, "nsclient.exe"))
        Serve("same.mul", "")
        Run()
        Assert.Empty(Watch(AddressOf Patcher.OK_Button.PerformClick, Function() Patcher.IsDisposed))
        ' The process is found through /proc/<id>/cmdline, which exists only on Linux-like
        ' systems; Single fails unless exactly one match is running.
        Dim Client = Process.GetProcesses().Where(Function(p) File.Exists("/proc/" & p.Id & "/cmdline") AndAlso _
            File.ReadAllText("/proc/" & p.Id & "/cmdline").Contains("nsclient.exe")).Single()
        Client.Kill()
        Assert.True(Patcher.IsDisposed)
    End Sub

    <Fact>
    Public Sub LaunchWithoutTheClientShowsTheError()
        Serve("same.mul", "")
        Run()
        ' Without nsclient.exe in Game, the launch shows one dialog titled Error! and leaves the
        ' patcher open.
        Assert.Equal("Error!", Watch(AddressOf Patcher.OK_Button.PerformClick, Function() True).Single().Text)
        Assert.False(Patcher.IsDisposed)
    End Sub

    <Fact>
    Public Sub HeaderFadesFromTopColorToBottomColor()
        Dim Colors As New ProfessionalColorTable
        ' Colours count as near when their R, G and B differences add up to less than 10, allowing
        ' for rounding in the gradient.
        Dim Near As Func(Of Drawing.Color, Drawing.Color, Boolean) = Function(a, b) _
            Math.Abs(CInt(a.R) - b.R) + Math.Abs(CInt(a.G) - b.G) + Math.Abs(CInt(a.B) - b.B) < 10
        Using Header As New Drawing.Bitmap(Patcher.Panel2.Width, Patcher.Panel2.Height)
            Patcher.Panel2.DrawToBitmap(Header, New Drawing.Rectangle(Drawing.Point.Empty, Header.Size))
            ' Column 400 is sampled at the top and bottom rows, the two ends of the vertical fade.
            Assert.True(Near(Header.GetPixel(400, 0), Colors.ImageMarginGradientEnd))
            Assert.True(Near(Header.GetPixel(400, Header.Height - 1), Colors.GripDark))
        End Using
    End Sub
End Class
