Imports SysNetwork
Imports SysUtility
Imports Xunit

Public Class LogAndGpsTests
    <Fact>
    Public Sub ClsLogMakesItsFolderAndAppendsTimeStampedLines()
        ' The folder sits inside a new, uniquely named directory, so Init must create both levels.
        ' The whole directory is removed at the end.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), "uwvms-log-" & Guid.NewGuid().ToString("N"), "Logs")
        Dim log As New ClsLog
        log.Init(folder, "Program")
        log.WriteLog("first")
        log.WriteLog("second" & vbTab & "line")
        Dim files = IO.Directory.GetFiles(folder)
        Assert.Equal("Program_" & Format(Now, "yyyyMMdd") & ".log", IO.Path.GetFileName(files.Single()))
        Dim lines = IO.File.ReadAllLines(files.Single())
        Assert.Equal(2, lines.Length)
        ' Each line is a millisecond time stamp, a tab and the message, and the message keeps its
        ' own tabs.
        Assert.Matches("^\d{4}-\d\d-\d\d \d\d:\d\d:\d\d\.\d{3}" & vbTab & "first$", lines(0))
        Assert.EndsWith(vbTab & "second" & vbTab & "line", lines(1))
        IO.Directory.Delete(IO.Path.GetDirectoryName(folder), True)
    End Sub

    Private Shared Function Sentence(body As String) As String
        ' The checksum XORs the character codes of everything between "$" and "*" and prints the
        ' result as two hex digits; a body of "A" gives "41".
        Dim sum = body.Aggregate(0, Function(acc, c) acc Xor AscW(c))
        Return "$" & body & "*" & sum.ToString("X2") & vbCrLf
    End Function

    <Fact>
    Public Sub SentencesSplitAcrossReadsAreJoinedAndBothKindsRead()
        Dim gps As New ClsGPS
        Dim text = Sentence("GPGGA,074203.00,3114.5678,N,12128.1234,E,1,7,0.9,12.5,M,0.0,M,,") & Sentence("GPRMC,074203.00,A,3114.5678,N,12128.1234,E,0.0,0.0,151226,,,A")
        ' The GGA sentence is 69 characters long. The cut at 20 falls inside it, and the cut at 70
        ' falls just after the RMC sentence's "$", so ParseGPSInfo must keep unfinished text
        ' between calls.
        For Each piece In {text.Substring(0, 20), text.Substring(20, 50), text.Substring(70)}
            gps.ParseGPSInfo(piece)
        Next
        Assert.Equal(ClsUtility.ConvertToDMS(3114.5678) & "N", gps.GPSInfo.LatitudeDMS)
        Assert.Equal(ClsUtility.ConvertToDMS(12128.1234) & "E", gps.GPSInfo.LongitudeDMS)
        Assert.Equal(12.5D, gps.GPSInfo.Altitude)
        Assert.Equal(7, gps.GPSInfo.SatsUsed)
        Assert.Equal("20261215074203", gps.GPSInfo.DT.yyyyMMddHHmmss)
    End Sub

    <Fact>
    Public Sub ACorruptOrCutSentenceIsDropped()
        Dim gps As New ClsGPS
        Dim good = Sentence("GPGGA,074203.00,3114.5678,N,12128.1234,E,1,7,0.9,12.5,M,0.0,M,,")
        ' Changing a field without its checksum makes the sentence fail the check, and the next
        ' one is cut before its "*". Neither may change GPSInfo.
        gps.ParseGPSInfo(good.Replace(",7,", ",9,"))
        gps.ParseGPSInfo("$GPGGA,074203.00,3114.5678,N,121" & vbCrLf)
        Assert.Equal(0, gps.GPSInfo.SatsUsed)
        Assert.Equal("", gps.GPSInfo.LatitudeDMS)
        ' The cut sentence ends with a line break, so the good sentence that follows still parses.
        gps.ParseGPSInfo(good)
        Assert.Equal(7, gps.GPSInfo.SatsUsed)
    End Sub
End Class
