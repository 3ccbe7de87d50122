' Stand-in for the outside library Video_Downloader_DLL, written from renvato's calls to it.
' It reads a video page at an http address that holds a v= id: the page's <title> is the video's
' title, and its <video src="..."> names the video file. Every failure gives "".
Imports System.Net
Imports System.Text
Imports System.Text.RegularExpressions

Namespace Video_Downloader_DLL
    Public Class VideoDownloader

        ' Sets link to the absolute address of the video file that the page names. The last two
        ' arguments are taken and not used.
        Public Sub MakeDownloadURL(ByVal url As String, ByRef link As String, ByVal unused As String, ByVal unusedToo As Integer)
            link = ""
            Dim m As Match = Regex.Match(FetchPage(url), "<video[^>]*\ssrc=""([^""]*)""", RegexOptions.IgnoreCase)
            If m.Success Then link = New Uri(New Uri(url), WebUtility.HtmlDecode(m.Groups(1).Value)).AbsoluteUri
        End Sub

        ' Sets title to the page's <title> text, HTML-decoded.
        Public Sub GetVideoTitle(ByVal url As String, ByRef title As String)
            title = ""
            Dim m As Match = Regex.Match(FetchPage(url), "<title>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If m.Success Then title = WebUtility.HtmlDecode(m.Groups(1).Value.Trim())
        End Sub

        Private Function FetchPage(ByVal url As String) As String
            Dim address As Uri = Nothing
            If Not Uri.TryCreate(url, UriKind.Absolute, address) OrElse Not address.Scheme.StartsWith("http") _
                OrElse Not Regex.IsMatch(address.Query, "[?&]v=[^&]") Then Return ""
            Try
                Using client As New WebClient()
                    client.Encoding = Encoding.UTF8
                    Return client.DownloadString(address)
                End Using
            Catch ex As Exception
                Return ""
            End Try
        End Function
    End Class
End Namespace
