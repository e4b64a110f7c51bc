' Stand-in for the two servers that ComputerInfo reaches, listening on this machine only
' (127.0.0.1): the public-address service on port 10180, which answers each HTTP GET with the
' caller's address (the program reaches it through its http_proxy setting), and the licence server
' on port 10102, which always refuses. The README says how it starts.
Module Servers

    Sub Main()
        Dim addressService As New Threading.Thread(Sub() Serve(10180, AddressOf AnswerAddress))
        addressService.IsBackground = True
        addressService.Start()
        Serve(10102, AddressOf RefuseLicence)
    End Sub

    ' Takes one connection after another.
    Private Sub Serve(port As Integer, answer As Action(Of NetworkStream, IPAddress))
        Dim listener As New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Console.WriteLine("Listening on 127.0.0.1:" & port)
        Do
            Using client = listener.AcceptTcpClient()
                client.ReceiveTimeout = 10000
                Try
                    answer(client.GetStream(), CType(client.Client.RemoteEndPoint, IPEndPoint).Address)
                Catch ex As Exception
                    Console.WriteLine(port & ": " & ex.Message)
                End Try
            End Using
        Loop
    End Sub

    ' The caller's address as plain text, whatever it asked for.
    Private Sub AnswerAddress(stream As NetworkStream, caller As IPAddress)
        ReadUntil(stream, vbCrLf & vbCrLf)
        Dim body = caller.ToString() & vbLf
        Send(stream, "HTTP/1.1 200 OK" & vbCrLf & "Content-Type: text/plain" & vbCrLf & "Content-Length: " & body.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf & body)
    End Sub

    ' The client writes its SendingClass and waits for the answer without closing, so the request
    ' is read up to its closing tag. The answer names no licence and refuses the computer named.
    Private Sub RefuseLicence(stream As NetworkStream, caller As IPAddress)
        Dim request = XDocument.Parse(ReadUntil(stream, "</SendingClass>")).Root
        Dim refusal = "No licence for computer " & CStr(request.Element("ComputerName"))
        Send(stream, New XElement("ResponseClass", New XElement("LicencesList"), New XElement("Description", refusal)).ToString())
        Console.WriteLine(refusal)
    End Sub

    Private Function ReadUntil(stream As NetworkStream, ending As String) As String
        Dim received As New IO.MemoryStream
        Dim buffer(1023) As Byte
        Dim text = ""
        Do Until text.Contains(ending)
            Dim count = stream.Read(buffer, 0, buffer.Length)
            If count = 0 Then Throw New IO.EndOfStreamException("closed before " & ending)
            received.Write(buffer, 0, count)
            text = Encoding.UTF8.GetString(received.ToArray())
        Loop
        Return text
    End Function

    Private Sub Send(stream As NetworkStream, text As String)
        Dim bytes = Encoding.UTF8.GetBytes(text)
        stream.Write(bytes, 0, bytes.Length)
    End Sub

End Module
