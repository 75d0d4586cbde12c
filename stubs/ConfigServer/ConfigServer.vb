'Stand-in for the servers that the config file is downloaded from. The program reaches it as
'its HTTP proxy (http_proxy): for a GET of http://HOST/PATH it answers with the file HOST/PATH
'in the folder it serves, else 404. Arguments: the port on 127.0.0.1, then that folder.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Module ConfigServer
    Sub Main(ByVal args() As String)
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Do
            Using client As TcpClient = listener.AcceptTcpClient()
                Dim stream As NetworkStream = client.GetStream()
                Dim reader As New StreamReader(stream)
                Dim request() As String = reader.ReadLine().Split(" "c)
                Do While reader.ReadLine() <> ""
                Loop
                Dim url As New Uri(request(1))
                Dim file As String = Path.Combine(args(1), url.Host & url.AbsolutePath)
                Dim status As String = "404 Not Found"
                Dim body() As Byte = {}
                If request(0) = "GET" AndAlso System.IO.File.Exists(file) Then
                    status = "200 OK"
                    body = System.IO.File.ReadAllBytes(file)
                End If
                Dim head() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub
End Module
