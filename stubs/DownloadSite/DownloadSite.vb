' Stands in for the web site that SELNENEX's Decompiler (Module) downloads its zip from
' (downloadfile.aspx). It listens on 127.0.0.1 at the port given as its argument (8716 when none
' is given) and is reached as the HTTP proxy (http_proxy=http://127.0.0.1:8716). It answers a
' request for downloadfile.aspx with a zip holding the DecompileMSAgent.exe stand-in beside it,
' and any other request with 404. (Mono's HttpListener answers a proxied request only on a
' wildcard prefix, which it binds to every address, so this reads the request itself.)
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module DownloadSite

    Sub Main(args As String())
        Dim port = If(args.Length > 0, CInt(args(0)), 8716)
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Download site stand-in on http://127.0.0.1:" & port & "/")
        Do
            Using client = listener.AcceptTcpClient(), stream = client.GetStream()
                Dim reader As New StreamReader(stream, Encoding.ASCII)
                Dim requestLine = reader.ReadLine()
                Do While Not String.IsNullOrEmpty(reader.ReadLine())
                Loop
                Console.WriteLine(requestLine)
                ' "GET target HTTP/1.1", the target a whole URL when asked as a proxy.
                Dim target = If(requestLine, "").Split(" "c).ElementAtOrDefault(1)
                Dim found = target IsNot Nothing AndAlso target.Split("?"c)(0).EndsWith("/downloadfile.aspx", StringComparison.OrdinalIgnoreCase)
                Dim body = If(found, ZipOfDecompiler(), New Byte() {})
                Dim head = Encoding.ASCII.GetBytes(If(found, "HTTP/1.0 200 OK", "HTTP/1.0 404 Not Found") & vbCrLf &
                    "Content-Type: application/zip" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & vbCrLf)
                stream.Write(head, 0, head.Length)
                stream.Write(body, 0, body.Length)
            End Using
        Loop
    End Sub

    Private Function ZipOfDecompiler() As Byte()
        Dim exe = Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "DecompileMSAgent.exe")
        Using buffer As New MemoryStream()
            Using zip As New ZipArchive(buffer, ZipArchiveMode.Create)
                zip.CreateEntryFromFile(exe, "DecompileMSAgent.exe")
            End Using
            Return buffer.ToArray()
        End Using
    End Function

End Module
