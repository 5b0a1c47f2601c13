' Shared helpers that convert between display text, database values, dates, numbers, colours,
' Base64 and raw memory. The database-value helpers turn DBNull into fixed defaults (0, empty text
' or a fixed date) before returning. The date parsers cut fixed-width digit strings with Mid and
' check the result with IsDate, so bad input gives Nothing or a fixed date instead of an
' exception. The memory helpers split a copy into four parallel chunks; the unmanaged-to-unmanaged
' copy goes through the CopyMemory import. The colour helpers work with hue in degrees and
' saturation and lightness from 0 to 1.
Imports System.Drawing
Imports System.IO
Imports System.Runtime.InteropServices

''' <summary>
''' The utility function.
''' </summary>
Public Class ClsUtility

#Region " Utility Function "

#Region "  Memory Copy Function "

    ''' <summary>
    ''' Maps to RtlMoveMemory, which copies count bytes from src to dest, so the destination comes
    ''' first. IntPtrToIntPtr calls it once per chunk.
    ''' </summary>
    <DllImport("kernel32.dll", EntryPoint:="RtlMoveMemory", SetLastError:=True)>
    Public Shared Function CopyMemory(ByVal dest As IntPtr, ByVal src As IntPtr, ByVal count As UInt32) As Boolean
    End Function

#End Region

#Region "  Format Number "

    ''' <summary>
    ''' Fewer than one decimal gives no fractional part. Nothing or empty input counts as 0. Without
    ''' a separator and with no decimals, Math.Round rounds half to even, so 2.5 gives "2".
    ''' </summary>
    Public Shared Function NumberFormat(value As Object, Optional decimals As Integer = 2, Optional separator As Boolean = False) As String
        ' Builds one "0" per requested decimal, so decimals 3 gives "000". Zero or negative
        ' decimals leave it empty, and that empty value selects the integer formats below.
        Dim str As String = ""
        For ii As Integer = 0 To decimals - 1
            str = str & "0"
        Next

        ' Nothing or "" becomes 0; any other non-numeric value makes CDec throw.
        If String.IsNullOrEmpty(value) Then value = 0
        If separator Then
            If String.IsNullOrEmpty(str) Then
                ' Group separators follow the current culture, e.g. 1234567 gives "1,234,567"
                ' under an en-US culture.
                Return Format(CDec(value), "#,##0")
            Else
                Return Format(CDec(value), "#,##0." & str)
            End If
        Else
            If String.IsNullOrEmpty(str) Then
                Return Math.Round(CDec(value))
            Else
                ' e.g. 1234.567 with the default two decimals gives "1234.57".
                Return Format(CDec(value), "0." & str)
            End If
        End If
    End Function

#End Region

#Region "  Database Transform Function "

    Public Shared Function DBNum2Disp(ByVal value As Object) As String
        ' DBNull and non-numeric values both come back as "0". Numeric values pass through and are
        ' turned into text by the String return type.
        If IsDBNull(value) Then Return 0
        If IsNumeric(value) Then
            Return value
        Else
            Return 0
        End If
    End Function

    Public Shared Function DBStr2Disp(ByVal value As Object) As String
        ' DBNull becomes empty text; any other value is converted to a string with its leading and
        ' trailing spaces removed.
        If IsDBNull(value) Then Return ""
        Return Trim(value)
    End Function

    Public Shared Function DBDate2Disp(ByVal value As Object) As Date
        ' DBNull becomes a fixed sentinel date parsed from the literal. Any other value must
        ' already convert to Date, or the implicit conversion throws.
        If IsDBNull(value) Then Return "1900-01-01"
        Return value
    End Function

#End Region

#Region "  Date Format Function "

    Public Shared Function Date2yyyyMMdd(ByVal value As Date) As String
        Return Format(value, "yyyyMMdd")
    End Function

    Public Shared Function Date2HHmmss(ByVal value As Date) As String
        Return Format(value, "HHmmss")
    End Function

    Public Shared Function Date2yyyyMMddHHmmss(ByVal value As Date) As String
        Return Format(value, "yyyyMMddHHmmss")
    End Function

    Public Shared Function Date2yyyyMMdd000000(ByVal value As Date) As String
        ' Keeps only the date part and appends a zero time, so the result has the same width as
        ' Date2yyyyMMddHHmmss.
        Return Format(value, "yyyyMMdd") + "000000"
    End Function

    ''' <summary>
    ''' In these custom formats "/" is the culture's date separator and ":" its time separator, so
    ''' the display text can differ between cultures.
    ''' </summary>
    Public Shared Function Date2yyyyMMddDisplay(ByVal value As Date) As String
        Return Format(value, "yyyy/MM/dd")
    End Function

    Public Shared Function Date2yyyyMMddHHmmssDisplay(ByVal value As Date) As String
        Return Format(value, "yyyy/MM/dd HH:mm:ss")
    End Function

    ''' <summary>
    ''' Expects 14 digits. Each field is cut by fixed position and rejoined as "y-M-d H:mi:s" for
    ''' IsDate. Short or invalid input returns Nothing, which for Date is the type's minimum value,
    ''' so the display function below shows that minimum instead of failing.
    ''' </summary>
    Public Shared Function yyyyMMddHHmmss2Date(ByVal value As String) As Date
        Dim str As String = value
        Dim y As String = Mid(str, 1, 4)
        Dim M As String = Mid(str, 5, 2)
        Dim d As String = Mid(str, 7, 2)
        Dim H As String = Mid(str, 9, 2)
        Dim mi As String = Mid(str, 11, 2)
        Dim s As String = Mid(str, 13, 2)

        str = y + "-" + M + "-" + d + " " + H + ":" + mi + ":" + s
        If IsDate(str) Then
            Return CDate(str)
        Else
            Return Nothing
        End If
    End Function

    Public Shared Function yyyyMMddHHmmss2DateDisplay(ByVal value As String) As String
        Return Format(yyyyMMddHHmmss2Date(value), "yyyy/MM/dd HH:mm:ss")
    End Function

    ''' <summary>
    ''' Reads only the first eight characters. Anything that does not form a valid date, or that
    ''' throws while being cut, gives the fixed fallback date instead of an error.
    ''' </summary>
    Public Shared Function yyyyMMdd2Date(ByVal value As String) As Date
        Try
            Dim y As String = Mid(value, 1, 4)
            Dim M As String = Mid(value, 5, 2)
            Dim d As String = Mid(value, 7, 2)

            Dim str As String = String.Format("{0}-{1}-{2} 00:00:00", y, M, d)
            If IsDate(str) Then
                yyyyMMdd2Date = str
            Else
                yyyyMMdd2Date = "1900-01-01"
            End If
        Catch ex As Exception
            yyyyMMdd2Date = "1900-01-01"
        End Try
    End Function

    Public Shared Function yyyyMMdd2DateDisplay(ByVal value As String) As String
        Try
            yyyyMMdd2DateDisplay = Format(yyyyMMdd2Date(value), "yyyy/MM/dd")
        Catch ex As Exception
            ' Reached only if formatting fails. The fallback is assigned as a Date and returned in
            ' its default string form, not as yyyy/MM/dd.
            yyyyMMdd2DateDisplay = CDate("1900-01-01")
        End Try
    End Function

    Public Shared Function HHmmss2Date(ByVal value As String) As Date
        ' Exactly six characters are required. The time is attached to a fixed date, so only the
        ' time of day is meaningful. Invalid input returns Nothing, the Date minimum.
        If value IsNot Nothing AndAlso value.Length = 6 Then
            Dim HH As String = Mid(value, 1, 2)
            Dim mm As String = Mid(value, 3, 2)
            Dim ss As String = Mid(value, 5, 2)
            Dim str = "1900-01-01" + " " + HH + ":" + mm + ":" + ss
            If IsDate(str) Then
                Return CDate(str)
            Else
                Return Nothing
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Does no checking: Mid returns empty text past the end, so "0930" gives "09:30:".
    ''' </summary>
    Public Shared Function HHmmss2TimeDisplay(ByVal value As String) As String
        Dim HH As String = Mid(value, 1, 2)
        Dim mm As String = Mid(value, 3, 2)
        Dim ss As String = Mid(value, 5, 2)
        HHmmss2TimeDisplay = HH + ":" + mm + ":" + ss
    End Function

    Public Shared Function HHmmss2Seconds(ByVal value As String) As Integer
        ' value must not be Nothing. For example, "013005" gives 1*3600 + 30*60 + 5 = 5405. Any
        ' other length gives 0, and non-digit parts make CDbl throw.
        If value.Length = 6 Then
            Dim HH As String = Mid(value, 1, 2)
            Dim mm As String = Mid(value, 3, 2)
            Dim ss As String = Mid(value, 5, 2)
            Return CDbl(HH) * 3600 + CDbl(mm) * 60 + CDbl(ss)
        Else
            Return 0
        End If
    End Function

#End Region

#Region "  Decimal / Integer Parser "

    Public Shared Function DecimalParse(ByVal value As Object) As Decimal
        ' DBNull, Nothing, empty or blank text all give 0. Other text is parsed with the current
        ' culture and throws FormatException if it is not a number.
        If IsDBNull(value) OrElse String.IsNullOrWhiteSpace(value) Then Return 0
        Return Decimal.Parse(value)
    End Function

    Public Shared Function IntegerParse(ByVal value As Object) As Integer
        If IsDBNull(value) OrElse String.IsNullOrWhiteSpace(value) Then Return 0
        Return Integer.Parse(value)
    End Function

#End Region

#Region "  Debug Log "

    ''' <summary>
    ''' Appends one line of the form timestamp-ModuleName-FuncName-StoredProc:MsgStr to debug.log in
    ''' a Logs folder under the current working directory. It uses the system default encoding and
    ''' reopens and closes the file on every call.
    ''' </summary>
    Public Shared Sub DebugLog(ByVal ModuleName As String, ByVal FuncName As String, StoredProc As String, ByVal MsgStr As String)
        Dim DebugPath As String = Environment.CurrentDirectory + "\Logs"
        If Not Directory.Exists("") Then Directory.CreateDirectory(DebugPath)
        Dim SW = New StreamWriter(DebugPath + "\debug.log", True, System.Text.Encoding.Default)
        SW.WriteLine(Date2yyyyMMddHHmmss(Now) + "-" + ModuleName + "-" + FuncName + "-" + StoredProc + ":" + MsgStr)
        SW.Flush()
        SW.Close()
        SW = Nothing
    End Sub

#End Region

#Region "  Transfer Seconds to DD:HH:MM:SS "

    ''' <summary>
    ''' Splits a second count into days, hours, minutes and seconds. Days appear only when non-zero,
    ''' and hours only when there are days or hours. So 75 gives "01:15", and 90061 (1 day, 1 hour,
    ''' 1 minute, 1 second) gives "1:01:01:01". Days are not padded.
    ''' </summary>
    Public Shared Function SecondsToDDHHMMSS(ByVal seconds As Long) As String
        Dim days, hours, minutes, mins, secs As Integer
        SecondsToDDHHMMSS = ""

        days = seconds \ 86400 ' 1 day = 86400 seconds
        mins = seconds Mod 86400
        hours = mins \ 3600   ' 1 hour = 3600 seconds
        secs = mins Mod 3600
        minutes = secs \ 60    ' 1 minute = 60 seconds
        ' The seconds parameter is reused to hold the leftover seconds.
        seconds = secs Mod 60

        If days > 0 Then SecondsToDDHHMMSS = days.ToString()
        If hours > 0 OrElse days > 0 Then
            If String.IsNullOrEmpty(SecondsToDDHHMMSS) Then
                SecondsToDDHHMMSS = hours.ToString().PadLeft(2, "0")
            Else
                SecondsToDDHHMMSS = SecondsToDDHHMMSS + ":" + hours.ToString().PadLeft(2, "0")
            End If
        End If
        If String.IsNullOrEmpty(SecondsToDDHHMMSS) Then
            SecondsToDDHHMMSS = minutes.ToString().PadLeft(2, "0")
        Else
            SecondsToDDHHMMSS = SecondsToDDHHMMSS + ":" + minutes.ToString().PadLeft(2, "0")
        End If
        SecondsToDDHHMMSS = SecondsToDDHHMMSS + ":" + seconds.ToString().PadLeft(2, "0")
    End Function

#End Region

#Region "  Dec to Bin, Bin to Dec "

    ''' <summary>
    ''' Builds the binary digits most significant first, then left-pads with zeros to a whole number
    ''' of bytes. So 5 gives "101", padded to "00000101", and 256 gives nine digits, padded to 16.
    ''' Zero or negative input skips the loop and gives "00000000".
    ''' </summary>
    Public Shared Function Dec2Bin(ByVal num As Long) As String
        Dec2Bin = ""
        Do While (num > 0)
            Dec2Bin = CStr(num Mod 2) + Dec2Bin
            num = num \ 2
        Loop

        If String.IsNullOrEmpty(Dec2Bin) = True Then
            Return "".PadLeft(8, "0")
        ElseIf Dec2Bin.Length Mod 8 = 0 Then
            Return Dec2Bin
        Else
            Return Dec2Bin.PadLeft(Dec2Bin.Length + (8 - (Dec2Bin.Length Mod 8)), "0")
        End If
    End Function

    ''' <summary>
    ''' Folds the digits left to right by doubling, so "101" gives ((1*2)+0)*2+1 = 5. Val turns any
    ''' non-digit character into 0, and digits are not checked to be 0 or 1.
    ''' </summary>
    Public Shared Function Bin2Dec(ByVal bin As String) As Long
        Dim tmpbin As Long = 0
        For ii As Long = 1 To bin.Length
            tmpbin = tmpbin * 2 + Val(Mid(bin, ii, 1))
        Next

        Return tmpbin
    End Function

#End Region

#Region "  Color To HSL Or HSL To Color "

    ''' <summary>
    ''' Returns hue in degrees, from 0 up to 360, with saturation and lightness from 0 to 1. Greys,
    ''' where max equals min, keep hue and saturation at 0. Pure red 255,0,0 gives max 1, min 0,
    ''' lightness 0.5, saturation 1/(2-1) = 1 and hue 0.
    ''' </summary>
    Public Shared Sub Color2HSL(ByVal color As Color, ByRef hue As Double, ByRef saturation As Double, ByRef lightness As Double)
        Dim red As Double = color.R / 255.0
        Dim green As Double = color.G / 255.0
        Dim blue As Double = color.B / 255.0

        Dim max As Double = Math.Max(Math.Max(red, green), blue)
        Dim min As Double = Math.Min(Math.Min(red, green), blue)
        Dim diff As Double = max - min

        Dim h As Double = 0.0
        Dim s As Double = 0.0
        Dim l As Double = (max + min) / 2.0

        If diff <> 0.0 Then
            If l < 0.5 Then
                s = diff / (max + min)
            Else
                s = diff / (2.0 - max - min)
            End If

            ' The sector is chosen by whichever channel is largest; ties go to red, then green.
            If red = max Then
                h = (green - blue) / diff
            ElseIf green = max Then
                h = 2.0 + (blue - red) / diff
            Else
                h = 4.0 + (red - green) / diff
            End If

            h *= 60.0
            ' A negative value arises only in the red sector when blue exceeds green; adding 360
            ' keeps hue within 0 to 360.
            If h < 0.0 Then
                h += 360.0
            End If
        End If

        hue = h
        saturation = s
        lightness = l
    End Sub

    ''' <summary>
    ''' Uses the chroma, secondary and match conversion. Hue 120, saturation 1, lightness 0.5 gives
    ''' chroma 1, secondary 1*(1-|2 Mod 2 - 1|) = 0 and match 0, so green is 255 and red and blue
    ''' are 0. Hues outside 0 to 359 fall to the last branch.
    ''' </summary>
    Public Shared Function HSL2Color(ByVal hue As Integer, ByVal saturation As Double, ByVal lightness As Double) As Color
        Dim chroma As Double = (1.0 - Math.Abs(2.0 * lightness - 1.0)) * saturation
        Dim secondComponent As Double = chroma * (1.0 - Math.Abs((hue / 60.0) Mod 2.0 - 1.0))
        Dim match As Double = lightness - chroma / 2.0

        Dim red As Double
        Dim green As Double
        Dim blue As Double
        If hue >= 0 AndAlso hue < 60 Then
            red = chroma
            green = secondComponent
            blue = 0.0
        ElseIf hue >= 60 AndAlso hue < 120 Then
            red = secondComponent
            green = chroma
            blue = 0.0
        ElseIf hue >= 120 AndAlso hue < 180 Then
            red = 0.0
            green = chroma
            blue = secondComponent
        ElseIf hue >= 180 AndAlso hue < 240 Then
            red = 0.0
            green = secondComponent
            blue = chroma
        ElseIf hue >= 240 AndAlso hue < 300 Then
            red = secondComponent
            green = 0.0
            blue = chroma
        Else
            red = chroma
            green = 0.0
            blue = secondComponent
        End If

        red += match
        green += match
        blue += match

        ' CInt rounds half to even when scaling each channel to 0 to 255.
        Return Color.FromArgb(CInt(red * 255.0), CInt(green * 255.0), CInt(blue * 255.0))
    End Function

#End Region

    ''' <summary>
    ''' Returns the plain UTF-8 bytes of s; no Base64 encoding is applied.
    ''' </summary>
    Public Shared Function StrToBase64Bytes(ByVal s As String) As Byte()
        Return System.Text.Encoding.UTF8.GetBytes(s)
    End Function

    Public Shared Function StrToBase64(ByVal s As String) As String
        Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(s))
    End Function

    Public Shared Function Base64ToBytes(ByVal s As String) As Byte()
        Return System.Convert.FromBase64String(s)
    End Function

    ''' <summary>
    ''' Throws FormatException if s is not valid Base64. It decodes the bytes as UTF-8, reversing
    ''' StrToBase64.
    ''' </summary>
    Public Shared Function Base64ToStr(ByVal s As String) As String
        Return System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(s))
    End Function

    ''' <summary>
    ''' Treats the input as degrees times 100 plus minutes, and turns the fraction of a minute into
    ''' seconds. For example, 2530.5 gives degrees 25, minutes 30 and seconds 0.5*60 = 30, shown as
    ''' 25°30'30.0000".
    ''' </summary>
    Public Shared Function ConvertToDMS(ByVal coordinate As Double) As String
        Dim degrees As Integer = CInt(Int(coordinate / 100))
        Dim minutes As Integer = Int(coordinate) Mod 100
        Dim seconds As Double = (coordinate - Int(coordinate)) * 60
        Return CStr(degrees) & "°" & CStr(minutes) & "'" & Format(seconds, "0.0000") & """"
    End Function

    ''' <summary>
    ''' Copies length bytes from ptr1 to ptr2 in four chunks run through Parallel.For. Each chunk is
    ''' length \ 4 bytes and the last takes the remainder, so length 10 copies 2 bytes at offsets 0,
    ''' 2 and 4 and 4 bytes at offset 6. The chunks do not overlap, so their order does not matter.
    ''' </summary>
    Public Shared Sub IntPtrToIntPtr(ByVal ptr1 As IntPtr, ByVal ptr2 As IntPtr, ByVal length As Integer)
        Dim len As Integer
        Dim work As Integer = 4

        len = length \ work

        Parallel.For(0, work, Sub(m)
                                  If m = work - 1 Then
                                      CopyMemory(ptr2 + (m * len), ptr1 + (m * len), length - (len * m))
                                  Else
                                      CopyMemory(ptr2 + (m * len), ptr1 + (m * len), len)
                                  End If
                              End Sub)
    End Sub

    ''' <summary>
    ''' Uses the same four-way split as IntPtrToIntPtr, but copies each chunk into its own slice of
    ''' a new managed array of length bytes. Length 0 gives an empty array.
    ''' </summary>
    Public Shared Function IntPtrToByteArray(ByVal ptr As IntPtr, ByVal length As Integer) As Byte()
        Dim len As Integer
        Dim buffer As Byte()
        Dim work As Integer = 4

        ReDim buffer(length - 1)
        len = length \ work

        Parallel.For(0, work, Sub(m)
                                  If m = work - 1 Then
                                      Marshal.Copy(ptr + (m * len), buffer, m * len, length - (len * m))
                                  Else
                                      Marshal.Copy(ptr + (m * len), buffer, m * len, len)
                                  End If
                              End Sub)
        Return buffer
    End Function

    ''' <summary>
    ''' memorySize is in bytes and is converted to megabytes (1048576 bytes each) to compare with
    ''' the counter's available-MB reading. An equal amount counts as not available.
    ''' </summary>
    Public Shared Function IsMemoryAvailable(ByVal memorySize As Long) As Boolean
        Dim ramCounter As PerformanceCounter = New PerformanceCounter("Memory", "Available MBytes")
        Dim availableRam As Single = ramCounter.NextValue()
        ramCounter.Dispose()

        If availableRam > memorySize / 1048576 Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Thresholds are powers of 1024 (TB 2^40, GB 2^30, MB 2^20). Anything below one megabyte is
    ''' shown in KB, so 512 bytes gives "0.50KB" and 1536 gives "1.50KB".
    ''' </summary>
    Public Shared Function FormatBytes(ByVal bytes As Long) As String
        Select Case bytes
            Case Is >= 1099511627776
                Return (bytes / 1099511627776).ToString("0.00") + "TB"
            Case Is >= 1073741824
                Return (bytes / 1073741824).ToString("0.00") + "GB"
            Case Is >= 1048576
                Return (bytes / 1048576).ToString("0.00") + "MB"
            Case Else
                Return (bytes / 1024).ToString("0.00") + "KB"
        End Select
    End Function

#End Region

End Class
