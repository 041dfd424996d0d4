''' <summary>
''' A launcher window that reads commands.cfg for its title, background and up to five button
''' images, each tied to a command to run. It then downloads a banner list and falls back to the
''' local one if the download yields nothing. Banners rotate on a timer: each pick is random and
''' stays for its configured seconds, with online images fetched to the temp folder and local ones
''' read from the banners folder. fill_commands and fill_baners must run before set_baner, since all
''' three share the 1-based arrays. Clicking the banner opens its link only while online.
''' </summary>
Public Class Form1
    Const local_baners_dir = "banners"
    Const local_baners_cfg = "banners.cfg"
    Const commands_cfg = "commands.cfg"
    Dim internet_baners_cfg = "http://banners.example/files/launcher/banners.cfg"
    ''' <summary>
    ''' commands(1, i) holds a button image path and commands(2, i) the command it runs. Index 0 of
    ''' both dimensions is unused, leaving slots 1 to 10.
    ''' </summary>
    Dim commands(2, 10) As String
    ''' <summary>
    ''' Next free slot, so the filled count is num_commands - 1.
    ''' </summary>
    Dim num_commands = 1
    ''' <summary>
    ''' baners(1, i) is the image URL or path, baners(2, i) the click link, and baners(3, i) the
    ''' display time in seconds.
    ''' </summary>
    Dim baners(3, 10) As String
    ''' <summary>
    ''' Next free slot. With three entries read it is 4, so r.Next(1, 4) picks an id from 1 to 3.
    ''' </summary>
    Dim num_baners = 1
    Dim r As Random
    Dim ban_id As Integer
    Dim isInternet As Boolean

    Sub set_baner()
        ' The first call has no image yet, so errors while disposing the old one are ignored.
        On Error Resume Next
        PictureBox1.BackgroundImage.Dispose()
        On Error GoTo 0

        ban_id = r.Next(1, num_baners)
        Timer1.Enabled = False
        Dim tmp_bg_url As String = ""
        If isInternet Then
            tmp_bg_url = get_file(baners(1, ban_id))
            ' A failed image download switches to offline mode for good. The count is reset before
            ' the local list is reloaded, so stale online entries beyond it are never picked.
            If tmp_bg_url = "" Then
                isInternet = False
                PictureBox1.Cursor = Cursors.Default
                num_baners = 1
                fill_baners(local_baners_cfg)
                ban_id = r.Next(1, num_baners)
            End If
        End If

        If tmp_bg_url = "" Then
            tmp_bg_url = System.IO.Path.Combine(local_baners_dir, file_name_of(baners(1, ban_id)))
        End If
        PictureBox1.BackgroundImage = New System.Drawing.Bitmap(tmp_bg_url)
        ' A value of "5" gives 5000 ms before the next tick calls set_baner again.
        Timer1.Interval = CInt(baners(3, ban_id)) * 1000
        Timer1.Enabled = True
    End Sub

    Sub fill_baners(ByVal cfg_file As String)
        FileOpen(1, cfg_file, OpenMode.Input, OpenAccess.Read)
        ' Each entry is three lines, and reading stops at end of file or once slot 10 is filled.
        ' File number 1 is reused by every routine here, so each one closes it before returning.
        Do Until EOF(1) = True OrElse num_baners > UBound(baners, 2)
            baners(1, num_baners) = LineInput(1)
            baners(2, num_baners) = LineInput(1)
            baners(3, num_baners) = LineInput(1)
            num_baners += 1
        Loop
        FileClose(1)
    End Sub

    Sub fill_commands(ByVal cfg_file As String)
        FileOpen(1, cfg_file, OpenMode.Input, OpenAccess.Read)
        ' The first three lines are the banner list URL, the window title and the background
        ' image, followed by image/command line pairs.
        internet_baners_cfg = LineInput(1)
        Me.Text = LineInput(1)
        Me.BackgroundImage = New System.Drawing.Bitmap(LineInput(1))
        Do Until EOF(1) = True OrElse num_commands > UBound(commands, 2)
            commands(1, num_commands) = LineInput(1)
            commands(2, num_commands) = LineInput(1)
            num_commands += 1
        Loop
        FileClose(1)

        ' Only the first five slots map to buttons, and a button is made visible only when its
        ' slot has an image path.
        If commands(1, 1) <> "" Then
            Button1.BackgroundImage = New System.Drawing.Bitmap(commands(1, 1))
            Button1.Visible = True
        End If
        If commands(1, 2) <> "" Then
            Button2.BackgroundImage = New System.Drawing.Bitmap(commands(1, 2))
            Button2.Visible = True
        End If
        If commands(1, 3) <> "" Then
            Button3.BackgroundImage = New System.Drawing.Bitmap(commands(1, 3))
            Button3.Visible = True
        End If
        If commands(1, 4) <> "" Then
            Button4.BackgroundImage = New System.Drawing.Bitmap(commands(1, 4))
            Button4.Visible = True
        End If
        If commands(1, 5) <> "" Then
            Button5.BackgroundImage = New System.Drawing.Bitmap(commands(1, 5))
            Button5.Visible = True
        End If
    End Sub

    Sub run_command(ByVal cmd As String)
        Dim p As New Process
        p.StartInfo.FileName = cmd
        p.StartInfo.Arguments = " "
        ' On Unix, http and https targets go to xdg-open as its argument. Anything else is started
        ' directly.
        If Environment.OSVersion.Platform = PlatformID.Unix AndAlso (LCase(cmd) Like "http://*" OrElse LCase(cmd) Like "https://*") Then
            p.StartInfo.FileName = "xdg-open"
            p.StartInfo.Arguments = cmd
        End If
        p.Start()
    End Sub

    Private Function file_name_of(ByVal url As String) As String
        ' Each step keeps the text after the last separator. InStrRev returns 0 when the separator
        ' is absent, so Mid keeps the whole string: "C:\x\y.jpg" becomes "y.jpg".
        Dim name As String = Mid(url, InStrRev(url, "/") + 1)
        name = Mid(name, InStrRev(name, "\") + 1)
        Return Mid(name, InStrRev(name, ":") + 1)
    End Function

    Function get_file(ByVal url As String) As String
        Dim myFileBytes As Byte()
        ' The temp path depends only on the file name, so any stale copy is deleted first, and a
        ' missing file is ignored.
        Dim filepath As String = Environ("temp") + "\" + file_name_of(url)
        On Error Resume Next
        Kill(filepath)
        On Error GoTo 0

        On Error GoTo err_exit
        Dim myFileStream As System.IO.Stream
        Dim myWebRequest As System.Net.WebRequest

        myWebRequest = System.Net.WebRequest.Create(url)

        myWebRequest.ContentType = "application/x-www-form-urlencoded"

        Dim myWebResponse As System.Net.WebResponse = myWebRequest.GetResponse()

        myFileStream = myWebResponse.GetResponseStream()

        Dim myMemoryStream As New System.IO.MemoryStream
        myFileStream.CopyTo(myMemoryStream)
        myFileBytes = myMemoryStream.ToArray()

        myFileStream.Close()

        ' An empty body is reported like an error, and callers read "" as the signal to use local
        ' files.
        If myFileBytes.Count = 0 Then
            get_file = ""
            Exit Function
        End If

        FileOpen(1, filepath, OpenMode.Binary)
        FilePut(1, myFileBytes)
        FileClose(1)
        get_file = filepath

        On Error GoTo 0
        Exit Function
err_exit:
        If myWebResponse IsNot Nothing Then myWebResponse.Close()
        get_file = ""
    End Function

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        run_command(commands(2, 1))
        ' Buttons 1 and 2 close the launcher after starting their command; buttons 3 to 5 leave it
        ' open.
        Application.Exit()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        run_command(commands(2, 2))
        Application.Exit()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        run_command(commands(2, 3))
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        run_command(commands(2, 4))
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        run_command(commands(2, 5))
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        set_baner()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        If isInternet Then
            Dim link As Uri = Nothing
            ' Only absolute http or https links are launched.
            If Uri.TryCreate(baners(2, ban_id), UriKind.Absolute, link) AndAlso (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
                run_command(baners(2, ban_id))
            End If
        End If
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        r = New Random
        fill_commands(commands_cfg)

        ' This uses the URL read from commands.cfg, so it must come after fill_commands.
        Dim tpath As String = get_file(internet_baners_cfg)
        isInternet = True
        If tpath = "" Then
            isInternet = False
            ' The default cursor shows the banner is not clickable offline.
            PictureBox1.Cursor = Cursors.Default
            tpath = local_baners_cfg
        End If

        fill_baners(tpath)

        set_baner()
    End Sub

    Private Sub Button1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.MouseEnter

    End Sub
End Class
