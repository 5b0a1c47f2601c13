' Stand-in for the GPS module that FrmGPS reads (a device that can't be had here). It works on one
' end of a pty pair that socat makes (the other end linked at a /dev/ttyUSB name, so that
' SerialPort.GetPortNames lists it):
'   socat pty,raw,echo=0,link=/dev/ttyUSB9 pty,raw,echo=0,link=/tmp/gps-module &
'   mono GpsModule.exe /tmp/gps-module 3114.5678 N 12128.1234 E 12.5 7
' Arguments: its end of the pair, latitude (ddmm.mmmm) and N/S, longitude (dddmm.mmmm) and E/W,
' altitude in metres, satellites in use. Each AT command is answered "OK", and a GGA and an RMC
' sentence (valid checksums, the current UTC time) go out every second. They go out whether or not
' AT+CGPS=1 was sent: Mono's SerialPort.ReadExisting waits for data when none is pending, and
' FrmGPS reads before its first command and after its last. It writes "ready" once the port is
' open.
Imports System.IO
Imports System.Text

Module GpsModule
    Private m_Port As FileStream
    Private ReadOnly m_Lock As New Object

    Sub Main(args As String())
        m_Port = New FileStream(args(0), FileMode.Open, FileAccess.ReadWrite)
        Dim sender As New Threading.Thread(Sub() SendSentences(args))
        sender.IsBackground = True
        sender.Start()
        Console.WriteLine("ready")
        Dim line As New StringBuilder
        Do
            Dim b As Integer = m_Port.ReadByte()
            If b < 0 Then Exit Sub
            If b = 13 OrElse b = 10 Then
                Dim command As String = line.ToString().Trim().ToUpperInvariant()
                line.Clear()
                If command.StartsWith("AT") Then
                    Write("OK" & vbCrLf)
                End If
            Else
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    Private Sub Write(text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        SyncLock m_Lock
            m_Port.Write(bytes, 0, bytes.Length)
            m_Port.Flush()
        End SyncLock
    End Sub

    Private Function Sentence(body As String) As String
        Dim sum As Integer = 0
        For Each c As Char In body
            sum = sum Xor AscW(c)
        Next
        Return "$" & body & "*" & sum.ToString("X2") & vbCrLf
    End Function

    Private Sub SendSentences(args As String())
        Do
            Threading.Thread.Sleep(1000)
            Dim utc As Date = Date.UtcNow
            Dim time As String = utc.ToString("HHmmss") & ".00"
            Write(Sentence("GPGGA," & time & "," & args(1) & "," & args(2) & "," & args(3) & "," & args(4) & ",1," & args(6) & ",0.9," & args(5) & ",M,0.0,M,,"))
            Write(Sentence("GPRMC," & time & ",A," & args(1) & "," & args(2) & "," & args(3) & "," & args(4) & ",0.0,0.0," & utc.ToString("ddMMyy") & ",,,A"))
        Loop
    End Sub
End Module
