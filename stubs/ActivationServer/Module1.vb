' Stand-in for the activation server (not to be had here): answers every request with a refusal, and prints each request it gets.
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module Module1
    Private Const Refusal As String = "<key><status>1</status><activation></activation><owner></owner></key>"

    Sub Main(ByVal args As String())
        Dim port As Integer = 8080
        If args.Length > 0 Then port = Integer.Parse(args(0))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Say("Activation stand-in listening on 127.0.0.1:" & port)
        Do
            Dim client As TcpClient = listener.AcceptTcpClient()
            Try
                Serve(client)
            Catch ex As Exception
                Console.Error.WriteLine("Connection failed: " & ex.Message)
            Finally
                client.Close()
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Reads one request (request line, headers, Content-Length bytes of body), prints it and answers with the refusal.
    ''' </summary>
    Private Sub Serve(ByVal client As TcpClient)
        client.ReceiveTimeout = 10000
        Dim stream As NetworkStream = client.GetStream()
        Say(ReadLine(stream))
        Dim length As Integer = 0
        Dim expectContinue As Boolean = False
        Dim header As String = ReadLine(stream)
        Do While header.Length > 0
            Dim colon As Integer = Math.Max(header.IndexOf(":"c), 0)
            Dim name As String = header.Substring(0, colon).Trim().ToLowerInvariant()
            Dim value As String = header.Substring(colon + 1).Trim()
            If name = "content-length" Then length = Integer.Parse(value)
            If name = "expect" AndAlso value.ToLowerInvariant() = "100-continue" Then expectContinue = True
            header = ReadLine(stream)
        Loop
        If expectContinue Then Send(stream, "HTTP/1.1 100 Continue" & vbCrLf & vbCrLf)
        Dim body(length - 1) As Byte
        Dim got As Integer = 0
        Do While got < length
            Dim n As Integer = stream.Read(body, got, length - got)
            If n <= 0 Then Throw New IOException("connection closed in the body")
            got += n
        Loop
        Say(Encoding.UTF8.GetString(body))
        Send(stream, "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & Refusal.Length & vbCrLf &
            "Connection: close" & vbCrLf & vbCrLf & Refusal)
    End Sub

    ''' <summary>One line of the request head, without its CR LF.</summary>
    Private Function ReadLine(ByVal stream As Stream) As String
        Dim line As New StringBuilder()
        Do
            Dim b As Integer = stream.ReadByte()
            If b < 0 Then Throw New IOException("connection closed in the request head")
            If b = 10 Then Return line.ToString().TrimEnd(ChrW(13))
            line.Append(ChrW(b))
        Loop
    End Function

    Private Sub Send(ByVal stream As Stream, ByVal text As String)
        Dim data As Byte() = Encoding.ASCII.GetBytes(text)
        stream.Write(data, 0, data.Length)
        stream.Flush()
    End Sub

    Private Sub Say(ByVal text As String)
        Console.WriteLine(text)
        Console.Out.Flush()
    End Sub
End Module
