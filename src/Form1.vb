Imports System
Imports System.Collections.Generic
Imports System.Net
Imports System.IO
Imports System.Threading
Imports System.Diagnostics
Imports System.Windows.Forms
Imports Video_Downloader_DLL

Public Class Form1

    Dim fs As FileStream

    Private WithEvents httpRequest As HttpWebRequest

    Private WithEvents httpResponse As HttpWebResponse

    Private WithEvents receivedStream As Stream

    Public WithEvents convertThread As Thread

    ''' <summary>
    ''' This first thread is never started. It only gives IsAlive and Abort a target before the
    ''' first download, and IsAlive is False until Start.
    ''' </summary>
    Dim downLoadThread As New System.Threading.Thread(AddressOf DownLoad)
    Dim tts As String
    Dim videoTitle As String
    Dim url As String
    Dim ext As String
    Dim inputName As String
    Dim outputFolder As String
    Dim downloadedFile As String
    Dim downloadmaker As New Video_Downloader_DLL.VideoDownloader

    ''' <summary>
    ''' Replaces each character Windows rejects in file names with an underscore, so "a/b:c" becomes
    ''' "a_b_c". A null title gives an empty name.
    ''' </summary>
    Private Function TitleToFileName(ByVal title As String) As String
        Dim invalid As Char() = Path.GetInvalidFileNameChars()
        Dim chars As Char() = If(title, "").ToCharArray()
        For i As Integer = 0 To chars.Length - 1
            If Array.IndexOf(invalid, chars(i)) >= 0 Then chars(i) = "_"c
        Next
        Return New String(chars)
    End Function

    Private Function GetFileSize(ByVal MyFilePath As String) As Long
        Dim MyFileInfo As IO.FileInfo
        MyFileInfo = New IO.FileInfo(MyFilePath)
        GetFileSize = MyFileInfo.Length
    End Function

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If downLoadThread.IsAlive = True Then
            downLoadThread.Abort()
        End If
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If downLoadThread.IsAlive = True Then
            downLoadThread.Abort()
        End If
    End Sub


    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtlc.Text = fbd.SelectedPath
        txtclc.Text = fbd2.SelectedPath
        LinkLabel1.Links.Add(0, 20)
        Button2.Enabled = False
    End Sub


    Public Sub GenerateLink()
        Dim link As String
        link = ""
        Dim title As String
        title = ""
        If TextBox2.Text = Nothing Then
            MsgBox("URL needed")
        Else
            downloadmaker.MakeDownloadURL(TextBox2.Text, link, "", 0)
            downloadmaker.GetVideoTitle(TextBox2.Text, title)
            videoTitle = title
            TextBox1.Text = link
            txttt.Text = videoTitle
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' A finished thread cannot be restarted, so every click builds a new one. A click while a
        ' download runs is ignored, as two downloads would share fs and the file.
        If downLoadThread.IsAlive = True Then Exit Sub
        downLoadThread = New System.Threading.Thread(AddressOf DownLoad)
        downLoadThread.Start()
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ' Abort raises ThreadAbortException inside DownLoad. Its Finally then closes the file,
        ' leaving the partial bytes on disk for a later resume with Start Download.
        downLoadThread.Abort()
        Button2.Enabled = False
        Button1.Enabled = True

    End Sub
    ''' <summary>
    ''' Output keeps the downloaded file's base name with the chosen extension, and -y overwrites an
    ''' existing output. Both paths are wrapped in quotes so folders with spaces work.
    ''' </summary>
    Public Sub ConvertVideo()

        Dim arguments As String

        If TextOf(cbofmt) = "" Then
            Me.Invoke(New MethodInvoker(Sub() MsgBox("Please select an output format first!!")))
        ElseIf TextOf(txtclc) = "" Then
            Me.Invoke(New MethodInvoker(Sub() MsgBox("Select conversion output location!")))
        Else

            ext = "." & TextOf(cbofmt)
            inputName = Path.GetFileNameWithoutExtension(downloadedFile)
            outputFolder = TextOf(txtclc)
            If TextOf(cbofmt) = "wmv" Then
                arguments = "  -i " & Chr(34) & downloadedFile & Chr(34) & " -vcodec wmv2  -acodec wmav2 -b 1000k -ab 160k -r 25   -y  " & Chr(34) & Path.Combine(outputFolder, inputName & ext) & Chr(34)

            Else
                arguments = "  -i " & Chr(34) & downloadedFile & Chr(34) & " -b 1000k -ab 320k -r 25   -y  " & Chr(34) & Path.Combine(outputFolder, inputName & ext) & Chr(34)

            End If
            Dim ffmpeg As Process
            ffmpeg = New Process
            ' ffmpeg.exe must sit in the application's startup folder.
            ffmpeg.StartInfo = New ProcessStartInfo(Application.StartupPath & "\" & "ffmpeg.exe", arguments)
            ffmpeg.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
            ffmpeg.Start()
            Me.Invoke(New MethodInvoker(Sub() stlabel.Text = "Converting..."))
            ffmpeg.WaitForExit()
            Me.Invoke(New MethodInvoker(Sub() stlabel.Text = "Conversion Finished."))

        End If

    End Sub
    Public Sub DownLoad()

        Dim link As String
        link = ""
        Dim title As String
        title = ""
        If TextOf(TextBox2) = Nothing Then
            Me.Invoke(New MethodInvoker(Sub() MsgBox("URL needed")))
        Else
            downloadmaker.MakeDownloadURL(TextOf(TextBox2), link, "", 0)
            downloadmaker.GetVideoTitle(TextOf(TextBox2), title)
            videoTitle = title
            Me.Invoke(New MethodInvoker(Sub() TextBox1.Text = link))
            Me.Invoke(New MethodInvoker(Sub() txttt.Text = videoTitle))

            Do
            Loop Until TextOf(TextBox1) IsNot Nothing

            If TextOf(TextBox1) = Nothing Then
                Me.Invoke(New MethodInvoker(Sub() MsgBox("This isn't a valid YouTube URL")))
            Else

                Me.Invoke(New MethodInvoker(Sub() Button2.Enabled = True))
                Me.Invoke(New MethodInvoker(Sub() Button1.Enabled = False))


                url = TextOf(TextBox1)
                ' The name comes only from the title and always ends in .flv. The same title maps
                ' to the same path, which is what lets a later run resume it.
                downloadedFile = Path.Combine(TextOf(txtlc), TitleToFileName(videoTitle) & ".flv")

                Dim existingLength As Long
                If File.Exists(downloadedFile) = True Then

                    fs = File.OpenWrite(downloadedFile)

                    existingLength = fs.Length
                    ' The stream starts at 0, so seeking existingLength from Current lands at the
                    ' end and new bytes are appended.
                    fs.Seek(existingLength, SeekOrigin.Current)
                Else
                    fs = New FileStream(downloadedFile, FileMode.Create)
                    existingLength = 0
                End If
                Try


                    httpRequest = WebRequest.Create(url)

                    If existingLength > 0 Then
                        ' Asks the server only for bytes from existingLength onward. Without it the
                        ' body would restart at zero and repeat data after the existing bytes.
                        httpRequest.AddRange(existingLength)
                    End If

                    httpResponse = httpRequest.GetResponse()
                    receivedStream = httpResponse.GetResponseStream()
                    ' A server that ignores the range sends the whole file (200, not 206) from byte 0.
                    If httpResponse.StatusCode = HttpStatusCode.OK Then fs.SetLength(0)

                    ' When resuming, this is the length of the requested range, not of the whole
                    ' file.
                    Dim totalDownloadSize As Long = httpResponse.ContentLength

                    ' VB array bounds are upper indexes, so this buffer holds 1025 bytes.
                    Dim buffer As Byte() = New Byte(1024) {} : Dim iSize As Integer = receivedStream.Read(buffer, 0, buffer.Length)


                    ' div is one percent of the total. 5,000,000 bytes gives 50,000, so received /
                    ' div is a value from 0 to 100 for the bar. With no length given (-1), it stays
                    ' at 0.
                    Dim received As Integer = iSize : Dim div As Double = totalDownloadSize / 100
                    Me.Invoke(New MethodInvoker(Sub() ProgressBar1.Maximum = 100))
                    Me.Invoke(New MethodInvoker(AddressOf ProgressBar1.Update))
                    While iSize > 0


                        fs.Write(buffer, 0, iSize) : iSize = receivedStream.Read(buffer, 0, buffer.Length)
                        received += iSize

                        Dim percent As Long
                        percent = If(div > 0, received / div, 0)


                        Me.Invoke(New Action(Of Integer, Long, Long)(AddressOf ShowProgress), received, totalDownloadSize, percent)


                    End While
                    If received < totalDownloadSize Then Throw New IOException("The connection closed before the whole file arrived.")
                    Me.Invoke(New MethodInvoker(Sub() MsgBox("Successfully Downloaded the file!")))
                    Me.Invoke(New MethodInvoker(Sub() TextBox2.Text = ""))
                    Me.Invoke(New MethodInvoker(Sub() TextBox1.Text = ""))
                    Me.Invoke(New MethodInvoker(Sub() Button2.Enabled = False))
                    Me.Invoke(New MethodInvoker(Sub() Button1.Enabled = True))
                    If CheckBox1.Checked = True Then

                        ' ConvertVideo blocks in WaitForExit until ffmpeg ends, so it runs on its own
                        ' thread.
                        convertThread = New System.Threading.Thread(AddressOf ConvertVideo)
                        convertThread.Start()
                    End If


                Catch ex As Exception When TypeOf ex Is WebException OrElse TypeOf ex Is IOException
                    ' A refused, broken or cut-off request. The bytes so far stay for a later resume.
                    Me.Invoke(New MethodInvoker(Sub() MsgBox(ex.Message)))
                    Me.Invoke(New MethodInvoker(Sub() Button2.Enabled = False))
                    Me.Invoke(New MethodInvoker(Sub() Button1.Enabled = True))
                Finally

                    ' Runs on success, on error and on Abort. receivedStream is Nothing when the
                    ' first request fails.
                    fs.Close() : If receivedStream IsNot Nothing Then receivedStream.Close()


                End Try
            End If
        End If
    End Sub

    ' The window's controls are read and written on the window's own thread, not on the download
    ' or convert thread.
    Private Function TextOf(ByVal box As Control) As String
        Return Me.Invoke(New Func(Of String)(Function() box.Text))
    End Function

    Private Sub ShowProgress(ByVal received As Integer, ByVal totalDownloadSize As Long, ByVal percent As Long)
        Label4.Text = "Downloaded: " & received & " bytes. \ " & totalDownloadSize & " bytes."
        ProgressBar1.Value = percent
        ProgressBar1.Update()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        GenerateLink()
    End Sub



    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        If fbd.ShowDialog = Windows.Forms.DialogResult.OK Then

            txtlc.Text = fbd.SelectedPath

        End If

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        If fbd2.ShowDialog = Windows.Forms.DialogResult.OK Then

            txtclc.Text = fbd2.SelectedPath

        End If

    End Sub


    Private Sub LinkLabel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LinkLabel1.Click
        Try
            Process.Start("www.videodownloads.example")
        Catch ex As System.ComponentModel.Win32Exception
            ' Mono on Linux hands no address to xdg-open by itself, and xdg-open needs its scheme.
            Process.Start("xdg-open", "http://www.videodownloads.example")
        End Try
    End Sub

End Class
