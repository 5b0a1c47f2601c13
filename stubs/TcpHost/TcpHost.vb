' Stand-in for the TCP host that ClsTcpClient talks to (the real server can't be had here). It
' listens on 127.0.0.1 at the port given as its argument and writes "ready". A connection whose
' first frame is ClsTcpClient.CustomSend's ENQ (action "05" at characters 16-17) gets the host's
' side of that handshake: ACK to ENQ and to STX, the data packets collected up to EOT, then ENQ,
' and after the client's ACK, STX, its reply in 1024-byte data packets (each acknowledged by the
' client), and EOT. The reply is the received data upper-cased and repeated three times. Any
' other connection is echoed back as it arrives (Normal mode).
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

Module TcpHost
    Private Const PACKET As Integer = 1024
    Private Const PAYLOAD As Integer = 1024 - 30

    Sub Main(args As String())
        Dim listener As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        listener.Start()
        Console.WriteLine("ready")
        Do
            Dim client As Socket = listener.AcceptSocket()
            Dim worker As New Threading.Thread(Sub() Serve(client))
            worker.IsBackground = True
            worker.Start()
        Loop
    End Sub

    Private Sub Serve(client As Socket)
        Try
            Dim buffer(PACKET - 1) As Byte
            Dim count As Integer = client.Receive(buffer)
            If count >= 18 AndAlso Encoding.UTF8.GetString(buffer, 16, 2) = "05" Then
                Custom(client, Encoding.UTF8.GetString(buffer, 0, 16))
            Else
                While count > 0
                    client.Send(buffer, count, SocketFlags.None)
                    count = client.Receive(buffer)
                End While
            End If
        Catch ex As SocketException
        Finally
            client.Close()
        End Try
    End Sub

    ''' <summary>Reads exactly count bytes.</summary>
    Private Function ReadExactly(client As Socket, count As Integer) As Byte()
        Dim data(count - 1) As Byte
        Dim got As Integer = 0
        While got < count
            Dim n As Integer = client.Receive(data, got, count - got, SocketFlags.None)
            If n = 0 Then Throw New SocketException(10054)
            got += n
        End While
        Return data
    End Function

    Private Function Frame(prefix As String, action As String) As Byte()
        Return Encoding.UTF8.GetBytes(prefix & action & "".PadLeft(12, "0"c))
    End Function

    Private Function Action(header As Byte()) As String
        Return Encoding.UTF8.GetString(header, 16, 2)
    End Function

    Private Sub Custom(client As Socket, prefix As String)
        ' ENQ (already read) -> ACK; STX -> ACK.
        client.Send(Frame(prefix, "06"))
        If Action(ReadExactly(client, 30)) <> "02" Then Exit Sub
        client.Send(Frame(prefix, "06"))

        ' Data packets ("00", 1024 bytes) until EOT ("04", 30 bytes).
        Dim received As New List(Of Byte)
        Do
            Dim header As Byte() = ReadExactly(client, 18)
            If Action(header) = "04" Then
                ReadExactly(client, 12)
                Exit Do
            End If
            Dim rest As Byte() = ReadExactly(client, PACKET - 18)
            Dim endOffset As Integer = Convert.ToInt32(Encoding.UTF8.GetString(rest, 6, 6), 16)
            received.AddRange(rest.Skip(12).Take(endOffset - received.Count))
        Loop

        Dim reply As Byte() = Encoding.UTF8.GetBytes(String.Concat(Enumerable.Repeat(Encoding.UTF8.GetString(received.ToArray()).ToUpperInvariant(), 3)))

        ' ENQ -> the client's ACK -> STX, then each packet waits for its ACK, then EOT.
        client.Send(Frame(prefix, "05"))
        If Action(ReadExactly(client, 30)) <> "06" Then Exit Sub
        client.Send(Frame(prefix, "02"))
        Dim offset As Integer = 0
        While offset < reply.Length
            Dim take As Integer = Math.Min(PAYLOAD, reply.Length - offset)
            Dim pkg(PACKET - 1) As Byte
            Encoding.UTF8.GetBytes(prefix & "00" & Hex(reply.Length).PadLeft(6, "0"c) & Hex(offset + take).PadLeft(6, "0"c)).CopyTo(pkg, 0)
            Array.Copy(reply, offset, pkg, 30, take)
            client.Send(pkg)
            offset += take
            If Action(ReadExactly(client, 30)) <> "06" Then Exit Sub
        End While
        client.Send(Frame(prefix, "04"))
        ' The client ends with its own EOT and closes.
        ReadExactly(client, 30)
    End Sub
End Module
