Imports System.IO
Imports Xunit

''' <summary>
''' Checks the conversion that follows a download. Each test makes a one-second FLV with ffmpeg,
''' puts it on the site, ticks convert, picks a format and an output folder, and clicks Start
''' Download. The helper first waits for the download thread and then for the form's convertThread,
''' so every assertion runs after the conversion has ended. It takes a second message box only when
''' the format or the folder is missing, because only those cases are expected to show one. ffprobe
''' then reads the codec of the converted file.
''' </summary>
Public Class ConvertTests
    Inherits WithSite

    ''' <summary>
    ''' This initializer runs after WithSite has built site, so the folder lies inside the site's
    ''' temporary folder and is deleted with it.
    ''' </summary>
    Private ReadOnly output As String = Directory.CreateDirectory(Path.Combine(site.Folder, "converted")).FullName

    ' Downloads a small real FLV titled title with convert ticked, and returns the conversion's message, if any.
    Private Function DownloadAndConvert(ByVal title As String, ByVal format As String, ByVal saveTo As String) As String
        Dim clip As String = Path.Combine(site.Folder, "clip.flv")
        ' -y overwrites clip.flv, which NeedsAFormatAndAFolder needs because it calls this helper
        ' twice.
        Run("ffmpeg", "-v error -f lavfi -i testsrc=duration=1:size=64x48:rate=10 -y """ & clip & """")
        ' The title doubles as the video id, so each call puts a separate video on the site.
        window.Text("TextBox2") = site.Add(title, title, File.ReadAllBytes(clip))
        window.Text("txtlc") = Directory.CreateDirectory(Path.Combine(site.Folder, "downloads")).FullName
        window.Text("txtclc") = saveTo
        ' A null format leaves no item selected, which is the case that must be refused.
        window.OnWindow(Sub()
                            CType(window.Control("CheckBox1"), Windows.Forms.CheckBox).Checked = True
                            CType(window.Control("cbofmt"), Windows.Forms.ComboBox).SelectedItem = format
                        End Sub)
        window.Click("Button1")
        Assert.Equal("Successfully Downloaded the file!", Window.TakeMessage())
        Assert.True(window.DownloadThread().Join(30000))
        Dim message As String = Nothing
        ' In every other case message stays Nothing, and ConvertsToAviInTheChosenFolder asserts
        ' exactly that.
        If format Is Nothing OrElse saveTo = "" Then message = Window.TakeMessage()
        Assert.True(window.Form.convertThread.Join(60000))
        Return message
    End Function

    Private Shared Function Run(ByVal program As String, ByVal arguments As String) As String
        ' Standard output is read to the end before WaitForExit so that a full pipe cannot stall
        ' the child process.
        Using started As Process = Process.Start(New ProcessStartInfo(program, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim printed As String = started.StandardOutput.ReadToEnd()
            Assert.True(started.WaitForExit(60000))
            Return printed.Trim()
        End Using
    End Function

    Private Shared Function VideoCodec(ByVal video As String) As String
        ' Prints only the codec name of the first video stream. Errors go to the unredirected
        ' standard error, so a missing or unreadable file gives "".
        Return Run("ffprobe", "-v error -select_streams v:0 -show_entries stream=codec_name -of csv=p=0 """ & video & """")
    End Function

    <Fact>
    Public Sub ConvertsToAviInTheChosenFolder()
        Assert.Null(DownloadAndConvert("Clip", "avi", output))
        Assert.NotEqual("", VideoCodec(Path.Combine(output, "Clip.avi")))
        Assert.Equal("Conversion Finished.", window.Text("stlabel"))
    End Sub

    <Fact>
    Public Sub ConvertsToWmv2()
        DownloadAndConvert("Clip", "wmv", output)
        Assert.Equal("wmv2", VideoCodec(Path.Combine(output, "Clip.wmv")))
    End Sub

    <Fact>
    Public Sub NeedsAFormatAndAFolder()
        Assert.Equal("Please select an output format first!!", DownloadAndConvert("First", Nothing, output))
        Assert.Empty(Directory.GetFiles(output))
        ' The new id gives this second attempt a fresh video, and the empty saveTo is what
        ' triggers the folder message.
        Assert.Equal("Select conversion output location!", DownloadAndConvert("Second", "avi", ""))
    End Sub
End Class
