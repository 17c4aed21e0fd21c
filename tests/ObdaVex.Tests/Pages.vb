Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Web pages for the jobs, from this machine only: files behind file:// URLs, and a small HTTP server on
''' 127.0.0.1 that serves Served by path, to a direct request or through it as a proxy.
''' </summary>
Friend Class Pages
    Implements IDisposable
    Public ReadOnly Served As New Dictionary(Of String, Byte())
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly Url As String
    Private ReadOnly Listener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New()
        Listener.Start()
        Url = "http://127.0.0.1:" & DirectCast(Listener.LocalEndpoint, IPEndPoint).Port & "/"
        Listener.BeginAcceptTcpClient(AddressOf Answer, Nothing)
    End Sub

    ''' <summary>Writes a page as a file and gives its file:// URL.</summary>
    Public Shared Function FileUrl(name As String, body As String, Optional encoding As String = "utf-8") As String
        Dim p = Ui.Dir & "Pages/" & name
        Directory.CreateDirectory(Ui.Dir & "Pages")
        File.WriteAllBytes(p, Text.Encoding.GetEncoding(encoding).GetBytes(body))
        Return New Uri(p).AbsoluteUri
    End Function

    Public Sub Serve(path As String, body As String)
        SyncLock Served
            Served(path) = Encoding.UTF8.GetBytes(body)
        End SyncLock
    End Sub

    Private Sub Answer(ar As IAsyncResult)
        Dim client As TcpClient
        Try
            client = Listener.EndAcceptTcpClient(ar)
        Catch ex As ObjectDisposedException
            Return
        End Try
        Listener.BeginAcceptTcpClient(AddressOf Answer, Nothing)
        Using client
            Dim s = client.GetStream()
            Dim r As New StreamReader(s, Encoding.ASCII)
            Dim line = r.ReadLine()
            Do While r.ReadLine() <> ""
            Loop
            Dim body As Byte() = Nothing
            SyncLock Served
                Requests.Add(line)
                Served.TryGetValue(New Uri(New Uri(Url), line.Split(" "c)(1)).AbsolutePath, body)
            End SyncLock
            Dim head = If(body Is Nothing, "HTTP/1.0 404 Not Found", "HTTP/1.0 200 OK") & vbCrLf &
                       "Content-Length: " & If(body Is Nothing, 0, body.Length) & vbCrLf & "Connection: close" & vbCrLf & vbCrLf
            s.Write(Encoding.ASCII.GetBytes(head), 0, head.Length)
            If body IsNot Nothing Then s.Write(body, 0, body.Length)
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Listener.Stop()
    End Sub
End Class
