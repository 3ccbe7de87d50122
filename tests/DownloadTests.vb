Imports System.IO
Imports Xunit

Public Class DownloadTests
    Inherits WithSite

    Private ReadOnly target As String = Directory.CreateDirectory(Path.Combine(site.Folder, "downloads")).FullName

    Private Function StartDownload(ByVal url As String) As String
        window.Text("TextBox2") = url
        window.Text("txtlc") = target
        window.Click("Button1")
        Return Path.Combine(target, "Live_Studio.flv")
    End Function

    <Fact>
    Public Sub DownloadsTheVideoUnderItsTitle()
        Dim saved As String = StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(300000)))
        Assert.Equal("Successfully Downloaded the file!", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.Equal("Live/Studio", window.Text("txttt"))
        Assert.Equal(site.Video("live"), File.ReadAllBytes(saved))
        Assert.Equal("", window.Text("TextBox2"))
        Assert.True(window.Control("Button1").Enabled)
        Assert.False(window.Control("Button2").Enabled)
    End Sub

    <Fact>
    Public Sub SaysWhatIsMissing()
        StartDownload("")
        Assert.Equal("URL needed", Window.TakeMessage())
        Dim saved As String = StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(1000)).Replace("live", "gone"))
        Assert.Equal("This isn't a valid YouTube URL", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.Empty(Directory.GetFiles(target))
    End Sub

    <Fact>
    Public Sub ResumesAPartialFile()
        Dim url As String = site.Add("live", "Live/Studio", Site.RandomBytes(300000))
        File.WriteAllBytes(Path.Combine(target, "Live_Studio.flv"), site.Video("live").Take(100000).ToArray())
        Dim saved As String = StartDownload(url)
        Assert.Equal("Successfully Downloaded the file!", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Assert.EndsWith("\ 200000 bytes.", window.Text("Label4"))
        Assert.Equal(site.Video("live"), File.ReadAllBytes(saved))
    End Sub

    ' Starts a long download, waits for its first bytes, stops it as given and checks the partial file.
    <Theory>
    <InlineData("abort")>
    <InlineData("close")>
    Public Sub StopsDuringTheDownload(ByVal how As String)
        Dim saved As String = StartDownload(site.Add("live", "Live/Studio", Site.RandomBytes(50000000)))
        Dim deadline As Date = Date.Now.AddSeconds(30)
        Do While window.Text("Label4") = "Downloaded: " AndAlso Date.Now < deadline
            Threading.Thread.Sleep(20)
        Loop
        If how = "abort" Then window.Click("Button2") Else window.OnWindow(Sub() window.Form.Close())
        Assert.True(window.DownloadThread().Join(30000))
        Using left As New FileStream(saved, FileMode.Open, FileAccess.ReadWrite, FileShare.None)
            Assert.InRange(left.Length, 1, 50000000 - 1)
        End Using
        File.Delete(saved)
    End Sub

    <Fact>
    Public Sub LgnFetchesTheLinkAndTitle()
        window.Text("TextBox2") = site.Add("live", "Live/Studio", Site.RandomBytes(1000))
        window.OnWindow(Sub() window.Form.lgn())
        Assert.EndsWith("/video/live", window.Text("TextBox1"))
        Assert.Equal("Live/Studio", window.Text("txttt"))
        window.Text("TextBox2") = ""
        window.Form.BeginInvoke(New Windows.Forms.MethodInvoker(AddressOf window.Form.lgn))
        Assert.Equal("URL needed", Window.TakeMessage())
    End Sub
End Class
