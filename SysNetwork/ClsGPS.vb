Imports System.Globalization
Imports SysUtility

''' <summary>
''' Reads the NMEA sentences a GPS module sends. ParseGPSInfo takes each piece the port gave; a
''' sentence cut between two pieces is kept until its line ends. A sentence whose checksum fails is
''' dropped. GGA gives position, altitude and satellites in use; RMC gives position, date and time.
''' </summary>
Public Class ClsGPS

    Public Class ClsGPSDateTime
        Public Property yyyyMMddHHmmss As String = ""
    End Class

    Public Class ClsGPSInfo
        Public Property LatitudeDMS As String = ""
        Public Property LongitudeDMS As String = ""
        Public Property Altitude As Decimal
        Public Property SatsUsed As Integer
        Public Property DT As New ClsGPSDateTime
    End Class

    Public ReadOnly Property GPSInfo As New ClsGPSInfo
    ''' <summary>
    ''' Holds any text after the last line feed until a later call brings the rest of that sentence.
    ''' </summary>
    Private m_Pending As String = ""

    Public Sub ParseGPSInfo(ByVal text As String)
        m_Pending &= text
        Dim lineEnd As Integer = m_Pending.IndexOf(vbLf)
        While lineEnd >= 0
            ' Trim drops the carriage return of CR LF line ends.
            ParseSentence(m_Pending.Substring(0, lineEnd).Trim())
            m_Pending = m_Pending.Substring(lineEnd + 1)
            lineEnd = m_Pending.IndexOf(vbLf)
        End While
    End Sub

    Private Sub ParseSentence(ByVal line As String)
        ' If a line holds a broken fragment before a full sentence, only the part from the last
        ' "$" is kept.
        Dim start As Integer = line.LastIndexOf("$"c)
        If start < 0 Then Exit Sub
        line = line.Substring(start)
        Dim star As Integer = line.IndexOf("*"c)
        ' Two checksum characters must follow the "*".
        If star < 0 OrElse line.Length < star + 3 Then Exit Sub
        Dim sum As Integer = 0
        ' The checksum is the XOR of every character between "$" and "*". A sum of 10, for
        ' example, must match "0A" or "0a".
        For Each c As Char In line.Substring(1, star - 1)
            sum = sum Xor AscW(c)
        Next
        If Not String.Equals(sum.ToString("X2"), line.Substring(star + 1, 2), StringComparison.OrdinalIgnoreCase) Then Exit Sub

        Dim f() As String = line.Substring(1, star - 1).Split(","c)
        ' The first field is the talker plus the sentence type, so only its last three letters
        ' choose the case.
        If f(0).Length < 5 Then Exit Sub
        Select Case f(0).Substring(f(0).Length - 3)
            Case "GGA"
                ' Field 6 is the fix quality. An empty field or 0 means no fix, and nothing is
                ' updated.
                If f.Length < 10 OrElse f(6) = "0" OrElse f(6) = "" Then Exit Sub
                SetPosition(f(2), f(3), f(4), f(5))
                If f(7) <> "" Then GPSInfo.SatsUsed = CInt(f(7))
                If f(9) <> "" Then GPSInfo.Altitude = Decimal.Parse(f(9), CultureInfo.InvariantCulture)
            Case "RMC"
                ' Only status "A" is used.
                If f.Length < 10 OrElse f(2) <> "A" Then Exit Sub
                SetPosition(f(3), f(4), f(5), f(6))
                ' The date turns from day-month-year into "20" plus year-month-day. Only the first
                ' six time characters are kept, so fractional seconds are dropped.
                If f(1).Length >= 6 AndAlso f(9).Length = 6 Then
                    ' ddmmyy and hhmmss(.ss) become yyyyMMddHHmmss.
                    GPSInfo.DT.yyyyMMddHHmmss = "20" & f(9).Substring(4, 2) & f(9).Substring(2, 2) & f(9).Substring(0, 2) & f(1).Substring(0, 6)
                End If
        End Select
    End Sub

    Private Sub SetPosition(ByVal lat As String, ByVal ns As String, ByVal lon As String, ByVal ew As String)
        ' When either coordinate is empty, both keep their previous values. The hemisphere letter
        ' is appended to each DMS text.
        If lat = "" OrElse lon = "" Then Exit Sub
        GPSInfo.LatitudeDMS = ClsUtility.ConvertToDMS(Double.Parse(lat, CultureInfo.InvariantCulture)) & ns
        GPSInfo.LongitudeDMS = ClsUtility.ConvertToDMS(Double.Parse(lon, CultureInfo.InvariantCulture)) & ew
    End Sub
End Class
