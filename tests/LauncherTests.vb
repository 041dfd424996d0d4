'Runs Form1 as the program does, from a copy of the folder that holds its settings, on an X display.
'The button programs and xdg-open are scripts on PATH that log their start to started.log; the banner
'server is stubs/banner-server served by Python on a free port of 127.0.0.1. Online banners are blue, local ones green.
Public Class LauncherTests
    Implements IDisposable

    ''' <summary>
    ''' Folder the test runner loads from. The constructor copies it so each test edits its own
    ''' commands.cfg and started.log, and Dispose makes it the working directory again.
    ''' </summary>
    Shared ReadOnly Shipped As String = AppDomain.CurrentDomain.BaseDirectory
    ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    ''' <summary>
    ''' Saved so Dispose can restore PATH after the constructor puts Dir in front of it.
    ''' </summary>
    ReadOnly OldPath As String = Environment.GetEnvironmentVariable("PATH")
    ''' <summary>
    ''' Free port found by the constructor; it replaces every "8765" in commands.cfg and in the
    ''' server's banners.cfg.
    ''' </summary>
    ReadOnly Port As String
    Dim Server As Process
    Dim Launcher As Form1

    ''' <summary>
    ''' The working directory becomes Dir first because every file name below is relative. PATH is
    ''' changed last, so the stub scripts are found before any real programs of the same names.
    ''' </summary>
    Public Sub New()
        FileIO.FileSystem.CopyDirectory(Shipped, Dir)
        Environment.CurrentDirectory = Dir
        ' Binding to port 0 lets the OS pick a free port. LocalEndpoint then gives its number, for
        ' example 41237, which is written into commands.cfg.
        Dim probe As New Net.Sockets.TcpListener(Net.IPAddress.Loopback, 0)
        probe.Start()
        Port = CType(probe.LocalEndpoint, Net.IPEndPoint).Port.ToString()
        probe.Stop()
        Rewrite("commands.cfg", "8765", Port)
        Dim programs = {"program1", "program2", "program3", "program4", "program5", "xdg-open"}
        For Each name In programs
            ' Each script appends its own name and arguments, so Button2 logs "program2" and
            ' opening a link logs "xdg-open" followed by the link.
            File.WriteAllText(name, "#!/bin/sh" & vbLf & "echo $(basename $0) $* >> started.log" & vbLf)
        Next
        ' WriteAllText gives no execute bit. WaitForExit keeps the test from clicking before chmod
        ' has finished.
        Process.Start("chmod", "+x " & String.Join(" ", programs)).WaitForExit()
        Environment.SetEnvironmentVariable("PATH", Dir & ":" & OldPath)
    End Sub

    ''' <summary>
    ''' The server may already be gone after a test killed it, hence the HasExited check.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        If Launcher IsNot Nothing Then Launcher.Dispose()
        If Server IsNot Nothing AndAlso Not Server.HasExited Then Server.Kill()
        Environment.SetEnvironmentVariable("PATH", OldPath)
        Environment.CurrentDirectory = Shipped
        Directory.Delete(Dir, True)
    End Sub

    ''' <summary>
    ''' Replace changes every occurrence, not only the first.
    ''' </summary>
    Shared Sub Rewrite(ByVal file_name As String, ByVal text As String, ByVal replacement As String)
        File.WriteAllText(file_name, File.ReadAllText(file_name).Replace(text, replacement))
    End Sub

    ''' <summary>
    ''' The stub is taken from the source tree four levels above the build output. A link_scheme
    ''' other than "https:" is swapped into every link in banners.cfg.
    ''' </summary>
    Sub StartServer(Optional ByVal link_scheme As String = "https:")
        FileIO.FileSystem.CopyDirectory(Path.Combine(Shipped, "..", "..", "..", "..", "stubs", "banner-server"), "server")
        Rewrite("server/banners.cfg", "8765", Port)
        Rewrite("server/banners.cfg", "https:", link_scheme)
        Server = Process.Start(New ProcessStartInfo("python3", "-u -m http.server " & Port & " --bind 127.0.0.1 --directory server") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' With -u the output is unbuffered, so the line arrives as soon as the server listens and
        ' the form finds it running.
        Server.StandardOutput.ReadLine() 'printed once it listens
    End Sub

    ''' <summary>
    ''' Tests that edit commands.cfg do so before calling this.
    ''' </summary>
    Sub Launch()
        Launcher = New Form1()
        Launcher.Show()
    End Sub

    Sub Click(ByVal control_name As String)
        ' OnClick is Protected, so reflection raises Click on a button or the PictureBox without a
        ' real mouse.
        Dim on_click = GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        on_click.Invoke(Launcher.Controls(control_name), {EventArgs.Empty})
    End Sub

    ReadOnly Property PictureBox As Control
        Get
            Return Launcher.Controls("PictureBox1")
        End Get
    End Property

    ''' <summary>
    ''' Only the top-left pixel is read, so a banner's colour must hold at that corner.
    ''' </summary>
    Function Banner() As Color
        Return CType(PictureBox.BackgroundImage, Bitmap).GetPixel(0, 0)
    End Function

    ''' <summary>
    ''' DoEvents lets the form's timers and events run on this thread between polls, about 100 of
    ''' them in 5 seconds. The final check reports the state at the deadline.
    ''' </summary>
    Shared Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Double = 5) As Boolean
        Dim deadline = Now.AddSeconds(seconds)
        Do Until condition() OrElse Now > deadline
            Application.DoEvents()
            Threading.Thread.Sleep(50)
        Loop
        Return condition()
    End Function

    ''' <summary>
    ''' Returns whatever lines exist once count is reached or time runs out. If nothing started, it
    ''' returns an empty array.
    ''' </summary>
    Shared Function Started(ByVal count As Integer, Optional ByVal seconds As Double = 5) As String()
        WaitFor(Function() File.Exists("started.log") AndAlso File.ReadAllLines("started.log").Length >= count, seconds)
        Return If(File.Exists("started.log"), File.ReadAllLines("started.log"), New String() {})
    End Function

    <Fact>
    Public Sub StartShowsTitleBackgroundAndEachButtonWithItsImage()
        ' Title is lines(1), background lines(2), and Button i's image lines(1 + 2 * i): Button1
        ' uses lines(3), Button5 lines(11).
        Dim lines = File.ReadAllLines("commands.cfg")
        Launch()
        Assert.Equal(lines(1), Launcher.Text)
        Assert.Equal(New Bitmap(lines(2)).Size, Launcher.BackgroundImage.Size)
        For i = 1 To 5
            Assert.True(Launcher.Controls("Button" & i).Visible)
            Assert.Equal(New Bitmap(lines(1 + 2 * i)).Size, Launcher.Controls("Button" & i).BackgroundImage.Size)
        Next
    End Sub

    <Fact>
    Public Sub EmptyImageLineLeavesItsButtonHidden()
        Dim lines = File.ReadAllLines("commands.cfg")
        lines(7) = "" 'the image of Button3
        File.WriteAllLines("commands.cfg", lines)
        Launch()
        Assert.False(Launcher.Controls("Button3").Visible)
        Assert.True(Launcher.Controls("Button4").Visible)
    End Sub

    <Fact>
    Public Sub Buttons1And2StartTheirCommandAndCloseTheLauncher()
        ' Both runs share started.log, so Started(i) waits for the i-th line and Last is this
        ' click's program.
        For i = 1 To 2
            Launch()
            Click("Button" & i)
            Assert.Equal("program" & i, Started(i).Last())
            Assert.False(Launcher.Visible)
        Next
    End Sub

    <Fact>
    Public Sub Buttons3To5StartTheirCommandAndLeaveTheLauncherOpen()
        Launch()
        Click("Button3")
        Click("Button4")
        Click("Button5")
        ' Sorted because three separate processes may log in any order.
        Assert.Equal({"program3", "program4", "program5"}, Started(3).OrderBy(Function(line) line))
        Assert.True(Launcher.Visible)
    End Sub

    <Fact>
    Public Sub OnlineBannersComeFromTheServerAndRotate()
        StartServer()
        Launch()
        Dim first = PictureBox.BackgroundImage
        Assert.Equal(Cursors.Hand, PictureBox.Cursor)
        Assert.True(Banner().B > Banner().G)
        ' The check holds only once the form assigns a different Image object.
        Assert.True(WaitFor(Function() PictureBox.BackgroundImage IsNot first))
        Assert.True(Banner().B > Banner().G)
    End Sub

    <Fact>
    Public Sub WithoutTheServerBannersComeFromTheLocalFolderAndRotate()
        Launch()
        Dim first = PictureBox.BackgroundImage
        Assert.Equal(Cursors.Default, PictureBox.Cursor)
        Assert.True(Banner().G > Banner().B)
        Assert.True(WaitFor(Function() PictureBox.BackgroundImage IsNot first))
        Assert.True(Banner().G > Banner().B)
    End Sub

    <Fact>
    Public Sub BannerImageThatCannotBeDownloadedLaterFallsBackToTheLocalFolder()
        StartServer()
        Launch()
        ' WaitForExit makes sure later downloads find no server.
        Server.Kill()
        Server.WaitForExit()
        Assert.True(WaitFor(Function() PictureBox.Cursor Is Cursors.Default))
        Assert.True(Banner().G > Banner().B)
        Click("PictureBox1")
        ' A one-second wait is enough to show that nothing was logged.
        Assert.Empty(Started(1, 1))
    End Sub

    <Fact>
    Public Sub OnlineBannerClickOpensItsLink()
        StartServer()
        Launch()
        Click("PictureBox1")
        ' A red channel of &H20 marks the first stub banner; any other value is taken as the
        ' second.
        Assert.Equal("xdg-open https://example.com/" & If(Banner().R = &H20, "online1", "online2"), Started(1).Single())
    End Sub

    <Fact>
    Public Sub BannerClickOpensNothingOfflineOrForALinkThatIsNotHttp()
        Launch()
        Click("PictureBox1")
        ' Launch overwrites Launcher, and Dispose frees only the last form, so the first is
        ' disposed here.
        Launcher.Dispose()
        StartServer("ftp:")
        Launch()
        Assert.Equal(Cursors.Hand, PictureBox.Cursor)
        Click("PictureBox1")
        ' The hand cursor shows the banner is online, yet its ftp: link starts nothing.
        Assert.Empty(Started(1, 1))
    End Sub
End Class
