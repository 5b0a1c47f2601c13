' Stand-in for the network devices ("aids") that FrmAid drives: the real hosts can't be had here.
' It simulates one device per argument "MAC,IP" (mask 255.255.255.0, gateway and dns the .1 of the
' IP's network, port 17166), binds 0.0.0.0:17166 and answers each command to its sender as a
' device would, in the frame that ClsAid describes. A line "silence MAC" on standard input makes
' that device stop answering. It writes "ready" when it listens.
Imports System.Net
Imports System.Net.Sockets
Imports System.Text

''' <summary>
''' Each datagram on port 17166 first passes FrameOK, which checks the header, that the length byte
''' plus 16 equals the frame size, and the same UInt16 sum ClsAid uses. Then, under the lock shared
''' with the standard-input thread, each device that is not silent and whose MAC matches the target
''' (or the target is all FF) gets its data passed to Answer. A reply that is not Nothing is framed
''' with that device's current IP and MAC and sent back to the sender's endpoint, so several devices
''' can answer one search. After start-up, device state changes only through Answer and the silence
''' command.
''' </summary>
Module AidDevice

    Private Class Device
        Public MAC As Byte()
        Public IP, Mask, Gateway, Dns As Byte()
        Public Port As Integer = 17166
        Public Silent As Boolean
        Public Version As Byte() = {1, 0}
        ' The set-up values now and as last saved; restart goes back to the saved ones.
        Public Brightness As Byte = 50, SavedBrightness As Byte = 50
        Public Period As Integer = 1000, SavedPeriod As Integer = 1000
        Public Name As String = "AID", SavedName As String = "AID"
        ' The upgrade under way.
        Public UpLength, UpPages As Integer
        Public UpBody As New List(Of Byte)
        Public UpReceivedPages As Integer
        Public UpSumError As Boolean
    End Class

    Private ReadOnly Devices As New List(Of Device)
    Private ReadOnly Lock As New Object

    Sub Main(args As String())
        For Each arg In args
            Dim parts = arg.Split(","c)
            Dim d As New Device
            d.MAC = parts(0).Split(":"c).Select(Function(h) Convert.ToByte(h, 16)).ToArray()
            d.IP = IPAddress.Parse(parts(1)).GetAddressBytes()
            d.Mask = {255, 255, 255, 0}
            d.Gateway = {d.IP(0), d.IP(1), d.IP(2), 1}
            d.Dns = d.Gateway
            Devices.Add(d)
        Next
        Dim udp As New UdpClient(New IPEndPoint(IPAddress.Any, 17166))
        udp.EnableBroadcast = True
        Dim stdin As New Threading.Thread(AddressOf ReadCommands)
        stdin.IsBackground = True
        stdin.Start()
        Console.WriteLine("ready")
        Do
            Dim sender As New IPEndPoint(IPAddress.Any, 0)
            Dim frame As Byte() = udp.Receive(sender)
            If Not FrameOK(frame) Then Continue Do
            Dim target As Byte() = frame.Skip(6).Take(6).ToArray()
            SyncLock Lock
                For Each d In Devices
                    If d.Silent Then Continue For
                    If target.All(Function(b) b = &HFF) OrElse target.SequenceEqual(d.MAC) Then
                        Dim reply As Byte() = Answer(d, frame(13), frame.Skip(14).Take(frame(12)).ToArray())
                        If reply IsNot Nothing Then
                            Dim out As Byte() = BuildFrame(d, frame(13), reply)
                            udp.Send(out, out.Length, sender)
                        End If
                    End If
                Next
            End SyncLock
        Loop
    End Sub

    Private Sub ReadCommands()
        Do
            Dim line As String = Console.ReadLine()
            If line Is Nothing Then Exit Sub
            If line.StartsWith("silence ") Then
                SyncLock Lock
                    For Each d In Devices
                        If BitConverter.ToString(d.MAC).Replace("-", ":") = line.Substring(8).Trim().ToUpper() Then d.Silent = True
                    Next
                End SyncLock
            End If
        Loop
    End Sub

    Private Function Sum(frame As Byte()) As Integer
        Dim total As Integer = 0
        For i As Integer = 2 To frame.Length - 3
            total = (total + frame(i)) And &HFFFF
        Next
        Return total
    End Function

    Private Function FrameOK(frame As Byte()) As Boolean
        If frame.Length < 16 OrElse frame(0) <> &HAA OrElse frame(1) <> &H55 OrElse frame(12) + 16 <> frame.Length Then Return False
        Return frame(frame.Length - 2) * 256 + frame(frame.Length - 1) = Sum(frame)
    End Function

    Private Function BuildFrame(d As Device, cmd As Byte, data As Byte()) As Byte()
        Dim frame As New List(Of Byte) From {&HAA, &H55}
        frame.AddRange(d.IP)
        frame.AddRange(d.MAC)
        frame.Add(CByte(data.Length))
        frame.Add(cmd)
        frame.AddRange(data)
        frame.AddRange({0, 0})
        Dim bytes As Byte() = frame.ToArray()
        Dim total As Integer = Sum(bytes)
        bytes(bytes.Length - 2) = CByte(total >> 8)
        bytes(bytes.Length - 1) = CByte(total And &HFF)
        Return bytes
    End Function

    Private Function Word(value As Integer) As Byte()
        Return {CByte((value >> 8) And &HFF), CByte(value And &HFF)}
    End Function

    ''' <summary>The reply's data for one command, or Nothing for a command the device doesn't know.</summary>
    Private Function Answer(d As Device, cmd As Byte, data As Byte()) As Byte()
        Select Case cmd
            Case &H10 ' search
                Return d.IP.Concat(d.Mask).Concat(d.Gateway).Concat(d.Dns).Concat(Word(d.Port)).ToArray()
            Case &H20 ' info
                Return d.Version.Concat({d.Brightness}).Concat(Word(d.Period)).Concat(Encoding.ASCII.GetBytes(d.Name)).ToArray()
            Case &H21 ' verify
                Return {0}
            Case &H22 ' set-up
                If data.Length < 3 OrElse data.Length > 19 Then Return {1}
                d.Brightness = data(0)
                d.Period = data(1) * 256 + data(2)
                d.Name = Encoding.ASCII.GetString(data, 3, data.Length - 3)
                Return {0}
            Case &H30 ' recover default
                d.Brightness = 50
                d.Period = 1000
                d.Name = "AID"
                Return {0}
            Case &H31 ' save parameters
                d.SavedBrightness = d.Brightness
                d.SavedPeriod = d.Period
                d.SavedName = d.Name
                Return {0}
            Case &H33 ' network modify
                If data.Length <> 12 Then Return {1}
                d.IP = data.Take(4).ToArray()
                d.Mask = data.Skip(4).Take(4).ToArray()
                d.Gateway = data.Skip(8).Take(4).ToArray()
                Return {0}
            Case &H35 ' restart: unsaved set-up values are lost
                d.Brightness = d.SavedBrightness
                d.Period = d.SavedPeriod
                d.Name = d.SavedName
                Return {0}
            Case &H60 ' upgrade start: declared length, page count
                If data.Length <> 6 Then Return {1}
                d.UpLength = (CInt(data(0)) << 24) Or (CInt(data(1)) << 16) Or (CInt(data(2)) << 8) Or data(3)
                d.UpPages = data(4) * 256 + data(5)
                d.UpBody.Clear()
                d.UpReceivedPages = 0
                d.UpSumError = False
                Return {0}
            Case &H61 ' one page, in order
                If data.Length < 3 OrElse data(0) * 256 + data(1) <> d.UpReceivedPages Then Return {1}
                d.UpBody.AddRange(data.Skip(2))
                d.UpReceivedPages += 1
                Return {0}
            Case &H62 ' check the sum of what was received
                Dim total As Integer = d.UpBody.Sum(Function(b) CInt(b)) And &HFFFF
                d.UpSumError = data.Length <> 2 OrElse data(0) * 256 + data(1) <> total
                Return {If(d.UpSumError, CByte(1), CByte(0))}.Concat(Word(d.UpReceivedPages)).ToArray()
            Case &H63 ' the result
                Dim result As Byte = 0
                If d.UpSumError Then
                    result = 1
                ElseIf d.UpReceivedPages <> d.UpPages Then
                    result = 2
                ElseIf d.UpBody.Count <> d.UpLength Then
                    result = 3
                Else
                    d.Version = {d.Version(0), CByte(d.Version(1) + 1)}
                End If
                Return {result}
        End Select
        Return Nothing
    End Function
End Module
