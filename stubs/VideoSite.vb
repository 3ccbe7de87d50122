' Stand-in for the video site that Video_Downloader_DLL reads: `mono stubs.exe FOLDER PORT` serves
' FOLDER on 127.0.0.1:PORT until stopped. /watch?v=ID is the page of FOLDER/ID.flv, titled with
' the text of FOLDER/ID.title (else ID); /video/ID is that file's bytes, from N on with Range: bytes=N-.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Threading

''' <summary>
''' Serves each request on a background thread of its own. A request for /watch builds a page whose
''' title is the video's title and whose video source is /video/ID. A request for /video/ID streams
''' the FLV file and honours an open-ended byte range with a 206 answer, or with a 416 answer when
''' the range starts past the end. An unknown id gives a 404. The response is closed even when the
''' client has gone away.
''' </summary>
Module VideoSite

    Private folder As String

    Sub Main(ByVal args As String())
        folder = args(0)
        Dim listener As New HttpListener()
        listener.Prefixes.Add("http://127.0.0.1:" & args(1) & "/")
        listener.Start()
        Console.WriteLine("Serving " & folder & " on http://127.0.0.1:" & args(1) & "/")
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim worker As New Thread(Sub() Answer(context))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub Answer(ByVal context As HttpListenerContext)
        Dim response As HttpListenerResponse = context.Response
        Try
            Dim request As HttpListenerRequest = context.Request
            Dim id As String = Path.GetFileName(If(request.QueryString("v"), request.Url.AbsolutePath))
            Dim video As String = Path.Combine(folder, id & ".flv")
            If id = "" OrElse Not File.Exists(video) Then
                response.StatusCode = 404
            ElseIf request.Url.AbsolutePath = "/watch" Then
                Dim titleFile As String = Path.Combine(folder, id & ".title")
                Dim title As String = If(File.Exists(titleFile), File.ReadAllText(titleFile).Trim(), id)
                Dim page As Byte() = Encoding.UTF8.GetBytes("<html><head><title>" & WebUtility.HtmlEncode(title) & "</title></head><body><video src=""/video/" & Uri.EscapeDataString(id) & """></video></body></html>")
                response.ContentType = "text/html; charset=utf-8"
                response.ContentLength64 = page.Length
                response.OutputStream.Write(page, 0, page.Length)
            ElseIf request.Url.AbsolutePath.StartsWith("/video/") Then
                SendVideo(request.Headers("Range"), video, response)
            Else
                response.StatusCode = 404
            End If
        Catch ex As Exception
            ' The client went away during the answer (an aborted download).
        Finally
            Try
                response.Close()
            Catch ex As Exception
            End Try
        End Try
    End Sub

    Private Sub SendVideo(ByVal range As String, ByVal video As String, ByVal response As HttpListenerResponse)
        Using data As FileStream = File.OpenRead(video)
            Dim start As Long = 0
            If range IsNot Nothing AndAlso range.StartsWith("bytes=") Then
                start = Long.Parse(range.Substring(6).Split("-"c)(0))
                If start >= data.Length Then
                    response.StatusCode = 416
                    response.AddHeader("Content-Range", "bytes */" & data.Length)
                    Return
                End If
                response.StatusCode = 206
                response.AddHeader("Content-Range", "bytes " & start & "-" & (data.Length - 1) & "/" & data.Length)
            End If
            response.ContentType = "video/x-flv"
            response.ContentLength64 = data.Length - start
            data.Seek(start, SeekOrigin.Begin)
            data.CopyTo(response.OutputStream)
        End Using
    End Sub
End Module
