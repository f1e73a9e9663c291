' Stand-in for the vendor's licence order service, a billing service that is not rebuilt here. It
' listens on 127.0.0.1 as the HTTP proxy that the start names in http_proxy, so the order that
' frmVAT posts to the vendor's address arrives here. Every request is recorded in the log file and
' answered that the order is received and nothing is paid; no licence is granted.
' Start: mono OrderService.exe <port> <log file>
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module OrderService
    Sub Main(ByVal args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("Order service stand-in on 127.0.0.1:" & args(0) & ", orders in " & args(1))
        Do
            Try
                Serve(listener.AcceptTcpClient(), args(1))
            Catch ex As IOException
                Console.WriteLine(ex.Message)
            End Try
        Loop
    End Sub

    Private Sub Serve(ByVal connection As TcpClient, ByVal log As String)
        Using client As TcpClient = connection, stream As NetworkStream = client.GetStream()
            Dim reader As New StreamReader(stream, Encoding.ASCII)
            Dim requestLine As String = reader.ReadLine()
            If requestLine Is Nothing Then Return
            Dim length As Integer = 0
            Dim header As String = reader.ReadLine()
            Do While Not String.IsNullOrEmpty(header)
                If header.StartsWith("Content-Length:", StringComparison.OrdinalIgnoreCase) Then length = CInt(header.Substring(15).Trim())
                header = reader.ReadLine()
            Loop
            Dim body(length - 1) As Char
            Dim read As Integer = 0
            Do While read < length
                read += reader.Read(body, read, length - read)
            Loop
            File.AppendAllText(log, "[" & DateTime.Now.ToString("s") & "] " & requestLine & " " & New String(body) & Environment.NewLine)

            Dim answer As Byte() = Encoding.UTF8.GetBytes("Order received. Nothing is paid and no licence is granted.")
            Dim head As Byte() = Encoding.ASCII.GetBytes("HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain; charset=utf-8" & vbCrLf & "Content-Length: " & answer.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
            stream.Write(head, 0, head.Length)
            stream.Write(answer, 0, answer.Length)
        End Using
    End Sub
End Module
