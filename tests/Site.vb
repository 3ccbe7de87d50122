Imports System.IO
Imports System.Net
Imports System.Net.Sockets

' Starts the stand-in video site (stubs.exe) on a folder of its own, as the README does.
Public Class Site
    Implements IDisposable

    Public ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly port As Integer
    Public ReadOnly Server As Process

    Public Sub New()
        Directory.CreateDirectory(Folder)
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        port = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
        Dim stubs As String = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "stubs.exe")
        Server = Process.Start(New ProcessStartInfo("mono", """" & stubs & """ """ & Folder & """ " & port) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Server.StandardOutput.ReadLine()
    End Sub

    ' Puts a video with the given title on the site and returns its page's address.
    Public Function Add(ByVal id As String, ByVal title As String, ByVal bytes As Byte()) As String
        File.WriteAllBytes(Path.Combine(Folder, id & ".flv"), bytes)
        File.WriteAllText(Path.Combine(Folder, id & ".title"), title)
        Return "http://127.0.0.1:" & port & "/watch?v=" & id
    End Function

    Public Shared Function RandomBytes(ByVal size As Integer) As Byte()
        Dim bytes(size - 1) As Byte
        Call New Random(size).NextBytes(bytes)
        Return bytes
    End Function

    Public Function Video(ByVal id As String) As Byte()
        Return File.ReadAllBytes(Path.Combine(Folder, id & ".flv"))
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        If Not Server.HasExited Then Server.Kill()
        Server.WaitForExit(10000)
        Directory.Delete(Folder, True)
    End Sub
End Class

' A window of Form1 beside a stand-in site, for the tests that download.
Public MustInherit Class WithSite
    Implements IDisposable

    Protected ReadOnly site As New Site()
    Protected ReadOnly window As New Window()

    Public Sub Dispose() Implements IDisposable.Dispose
        window.Dispose()
        site.Dispose()
    End Sub
End Class
