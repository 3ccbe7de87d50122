Imports System.IO
Imports Xunit

Public Class DownloadTests
    Inherits WithSite

    Private ReadOnly target As String = Directory.CreateDirectory(Path.Combine(site.Folder, "downloads")).FullName

    Private Function StartDownload(ByVal url As String) As String
        window.Text("TextBox2") = url
        window.Text("txtlc") = target
        window.Click("Button1")
        ' Every test here uses the title Live/Studio, which the form is expected to save with its
        ' slash made an underscore.
        Return Path.Combine(target, "Live_Studio.flv")
    End Function

    ' A video under 50 bytes has no whole percent for the bar. A second click while the download runs is ignored.
    <Theory>
    <InlineData(300000)>
    <InlineData(40)>
    Public Sub DownloadsTheVideoUnderItsTitle(ByVal size As Integer)
        ' RandomBytes is seeded with the size, so the content is the same on every run.
        Dim saved As String = StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(size)))
        window.Click("Button1")
        Assert.Equal("Successfully Downloaded the file!", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.Equal("Live/Studio", window.Text("txttt"))
        Assert.Equal(site.Video("live"), File.ReadAllBytes(saved))
        ' After success the URL box is cleared, Button1 is enabled again and Button2 is disabled.
        Assert.Equal("", window.Text("TextBox2"))
        Assert.True(window.Control("Button1").Enabled)
        Assert.False(window.Control("Button2").Enabled)
    End Sub

    <Fact>
    Public Sub SaysWhatIsMissing()
        StartDownload("")
        Assert.Equal("URL needed", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        ' The only "live" in the address is the id, so this asks for watch?v=gone, which the site
        ' answers with 404.
        StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(1000)).Replace("live", "gone"))
        Assert.Equal("This isn't a valid YouTube URL", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.Empty(Directory.GetFiles(target))
    End Sub

    <Fact>
    Public Sub ResumesAPartialFile()
        Dim url As String = site.Add("live", "Live/Studio", Site.RandomBytes(300000))
        ' This 100000-byte prefix makes the form ask for bytes=100000-. The site then answers 206
        ' with the remaining 300000 - 100000 = 200000 bytes, which is what Label4 reports.
        File.WriteAllBytes(Path.Combine(target, "Live_Studio.flv"), site.Video("live").Take(100000).ToArray())
        Dim saved As String = StartDownload(url)
        Assert.Equal("Successfully Downloaded the file!", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.EndsWith("\ 200000 bytes.", window.Text("Label4"))
        Assert.Equal(site.Video("live"), File.ReadAllBytes(saved))
        ' Now the file is complete, so the range starts at 300000, which is not below the length.
        ' The site therefore answers 416, and the saved file must stay unchanged.
        StartDownload(url)
        Assert.Contains("(416)", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.True(window.Control("Button1").Enabled)
        Assert.Equal(site.Video("live"), File.ReadAllBytes(saved))
    End Sub

    ' Starts a long download, waits for its first bytes, stops it as given and checks the partial file.
    <Theory>
    <InlineData("abort")>
    <InlineData("close")>
    <InlineData("drop")>
    Public Sub StopsDuringTheDownload(ByVal how As String)
        ' The 50,000,000 bytes keep the download running long enough to be stopped part-way.
        Dim saved As String = StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(50000000)))
        Dim deadline As Date = Date.Now.AddSeconds(30)
        ' While the label still reads only "Downloaded: " no bytes have arrived. It is polled
        ' every 20 ms for up to 30 s.
        Do While window.Text("Label4") = "Downloaded: " AndAlso Date.Now < deadline
            Threading.Thread.Sleep(20)
        Loop
        If how = "abort" Then window.Click("Button2")
        If how = "close" Then window.OnWindow(Sub() window.Form.Close())
        If how = "drop" Then
            ' Killing the server process cuts the connection in the middle of the transfer.
            site.Server.Kill()
            Assert.Equal("The connection closed before the whole file arrived.", Window.TakeMessage())
        End If
        Assert.True(window.DownloadThread().Join(30000))
        ' After a close the form no longer exists, so its buttons cannot be read.
        If how <> "close" Then Assert.True(window.Control("Button1").Enabled)
        ' Opening with FileShare.None succeeds only once the form has released the file. The
        ' length range then proves a partial file was kept.
        Using left As New FileStream(saved, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.InRange(left.Length, 1, 50000000 - 1)
        End Using
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub GenerateLinkFetchesTheLinkAndTitle()
        window.Text("TextBox2") = site.Add("live", "Live/Studio", Site.RandomBytes(1000))
        ' Runs on the window thread. TextBox1 should get the absolute /video/live address built
        ' from the page's video source.
        window.OnWindow(Sub() window.Form.GenerateLink())
        Assert.EndsWith("/video/live", window.Text("TextBox1"))
        Assert.Equal("Live/Studio", window.Text("txttt"))
        window.Text("TextBox2") = ""
        ' BeginInvoke is used because an empty URL opens a modal MsgBox that would block Invoke.
        ' TakeMessage closes that box, and then EndInvoke waits for GenerateLink to return.
        Dim pending As IAsyncResult = window.Form.BeginInvoke(New Windows.Forms.MethodInvoker(AddressOf window.Form.GenerateLink))
        Assert.Equal("URL needed", Window.TakeMessage())
        window.Form.EndInvoke(pending)
    End Sub
End Class
