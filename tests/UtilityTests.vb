Imports System.Runtime.InteropServices
Imports SysUtility
Imports SysUtility.ClsUtility
Imports SysUtility.modUtility
Imports Xunit

''' <summary>
''' Each test gets its own temporary folder under a new GUID, so tests don't share files; the folder
''' is not removed afterwards.
''' </summary>
Public Class UtilityTests
    Private ReadOnly m_Dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "uwvms-util-" & Guid.NewGuid().ToString("N"))

    Public Sub New()
        IO.Directory.CreateDirectory(m_Dir)
    End Sub

    <Fact>
    Public Sub ConfigValuesAreWrittenBesideTheProgramAndReadWithAnyCase()
        ' The config file sits in the test host's base directory and is named after the running
        ' process, so every test in the process shares it. A GUID key keeps this test's entries
        ' apart from any others.
        Dim file = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, Process.GetCurrentProcess().ProcessName & ".config")
        Dim key = "Key" & Guid.NewGuid().ToString("N")
        SetConfigValue(key, "one")
        Assert.Equal("one", GetConfigValue(key.ToLower()))
        SetConfigValue(key.ToLower(), "two")
        Assert.Equal("two", GetConfigValue(key))
        ' The key is stored upper-cased. That is why setting "key" and then "KEY" replaces one
        ' entry instead of adding a second.
        Assert.Contains(key.ToUpper() & "=two", IO.File.ReadAllText(file))
        ' A value with "=" is written, but its line can't be read back.
        SetConfigValue(key & "b", "x=1")
        ' An unreadable line and a missing key both give "". The caller can't tell them apart.
        Assert.Equal("", GetConfigValue(key & "b"))
        Assert.Equal("", GetConfigValue("NoSuchKey"))
    End Sub

    <Fact>
    Public Sub FilesFoldersAndTheirText()
        ' The folder is created with "/", but the helpers are given "\" paths. This checks that
        ' they accept backslash separators.
        Dim file = m_Dir & "\sub\text.txt"
        IO.Directory.CreateDirectory(m_Dir & "/sub")
        WriteToFile(file, "第一行" & vbCrLf & "line 2")
        Assert.True(ExistsFile(file))
        Assert.Equal("第一行" & vbCrLf & "line 2", ReadFromFile(file))
        Assert.Equal(m_Dir & "\sub\", GetFileDirectory(file))
        ' A path with no "\" comes back unchanged rather than empty.
        Assert.Equal("missing", GetFileDirectory("missing"))
        Assert.True(DeleteFile(file))
        ' A second delete returns False instead of throwing.
        Assert.False(DeleteFile(file))
        Assert.True(DeleteDirectory(m_Dir & "\sub"))
        Assert.False(ExistsDirectory(m_Dir & "\sub"))
        ' The input is expected to be trimmed and hashed as UTF-16 bytes, with the result as
        ' uppercase hex. So " abc " matches the hash of "abc" built here.
        Assert.Equal(BitConverter.ToString(Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.Unicode.GetBytes("abc"))).Replace("-", ""), MD5(" abc "))
    End Sub

    <Fact>
    Public Sub XmlFilesAreCreatedAlteredAndRead()
        Dim file = IO.Path.Combine(m_Dir, "settings.xml")
        Dim xml As New clsXML
        xml.CreateXML(file, "root")
        Assert.True(xml.SaveXML(file, "<root><!--ports--><group><!--first--><port>1</port><name>a</name></group></root>"))
        ' Malformed XML makes SaveXML return False rather than throw.
        Assert.False(xml.SaveXML(file, "<root><unclosed></root>"))
        ' Replaces the text of each named element under root and keeps the comments, as the next
        ' assertion shows.
        xml.AlterXML(file, "root", {"port", "name"}, {"2", "b"})
        Dim text = xml.LoadXML(file)
        Assert.Equal("<root><!--ports--><group><!--first--><port>2</port><name>b</name></group></root>", text)
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(text)
        Dim found As Boolean
        ' The lookup searches nested nodes without regard to case: "NAME" finds name. It reports
        ' success through the ByRef flag.
        Assert.Equal("b", GetNodeText(doc.ChildNodes, "NAME", found))
        Assert.True(found)
        ' The flag is reset first, so the next assertion proves a miss leaves it False.
        found = False
        Assert.Equal("", GetNodeText(doc.ChildNodes, "none", found))
        Assert.False(found)
        Assert.Null(xml.LoadXML(IO.Path.Combine(m_Dir, "missing.xml")))
    End Sub

    <Fact>
    Public Sub NumbersAndDatabaseValuesForDisplay()
        ' The third argument adds thousands separators. A string input is parsed the same way as a
        ' number.
        Assert.Equal("1,234.50", NumberFormat(1234.5, 2, True))
        Assert.Equal("1234.500", NumberFormat("1234.5", 3))
        ' 2.5 with no decimals gives "2", so a half is not always rounded up.
        Assert.Equal("2", NumberFormat(2.5, 0))
        Assert.Equal("0.00", NumberFormat(Nothing))
        Assert.Equal("0", DBNum2Disp(DBNull.Value))
        Assert.Equal("0", DBNum2Disp("abc"))
        Assert.Equal("12.5", DBNum2Disp(12.5))
        Assert.Equal("", DBStr2Disp(DBNull.Value))
        Assert.Equal("x", DBStr2Disp(" x "))
        ' A null date becomes the 1900-01-01 sentinel, not Date.MinValue.
        Assert.Equal(New Date(1900, 1, 1), DBDate2Disp(DBNull.Value))
        Assert.Equal(0D, DecimalParse(DBNull.Value))
        Assert.Equal(12.25D, DecimalParse("12.25"))
        Assert.Equal(0, IntegerParse(" "))
        Assert.Equal(42, IntegerParse("42"))
        ' Blank text parses to 0, but other non-numeric text throws.
        Assert.Throws(Of FormatException)(Function() IntegerParse("4x"))
    End Sub

    <Fact>
    Public Sub DatesAndTimesToTextAndBack()
        Dim d As New Date(2026, 12, 15, 7, 8, 9)
        Assert.Equal("20261215070809", Date2yyyyMMddHHmmss(d))
        Assert.Equal("20261215000000", Date2yyyyMMdd000000(d))
        Assert.Equal("2026/12/15 07:08:09", Date2yyyyMMddHHmmssDisplay(d))
        Assert.Equal(d, yyyyMMddHHmmss2Date("20261215070809"))
        ' Month 13 gives Nothing here, while yyyyMMdd2Date returns the 1900-01-01 sentinel for bad
        ' input. The two parsers fail differently.
        Assert.Equal(Nothing, yyyyMMddHHmmss2Date("20261315070809"))
        Assert.Equal(New Date(2026, 12, 15), yyyyMMdd2Date("20261215"))
        Assert.Equal(New Date(1900, 1, 1), yyyyMMdd2Date("2026xx15"))
        Assert.Equal(New Date(1900, 1, 1, 7, 8, 9), HHmmss2Date("070809"))
        Assert.Equal(Nothing, HHmmss2Date("0708"))
        ' 7·3600 + 8·60 + 9 = 25689.
        Assert.Equal(25689, HHmmss2Seconds("070809"))
        Assert.Equal("07:08:09", HHmmss2TimeDisplay("070809"))
        Assert.Equal("00:59", SecondsToDDHHMMSS(59))
        Assert.Equal("01:01:01", SecondsToDDHHMMSS(3661))
        ' 172805 seconds is 2 days and 5 seconds. The day count is not zero-padded.
        Assert.Equal("2:00:00:05", SecondsToDDHHMMSS(2 * 86400 + 5))
    End Sub

    <Fact>
    Public Sub BinaryColoursBase64AndSizes()
        ' 300 = 256+32+8+4 needs nine bits, yet sixteen digits are expected, and 0 gives eight.
        Assert.Equal("0000000100101100", Dec2Bin(300))
        Assert.Equal("00000000", Dec2Bin(0))
        Assert.Equal(300, Bin2Dec("0000000100101100"))
        Dim hue, saturation, lightness As Double
        Color2HSL(Color.FromArgb(255, 0, 0), hue, saturation, lightness)
        Assert.Equal({0.0, 1.0, 0.5}, {hue, saturation, lightness})
        Dim back = HSL2Color(120, 1.0, 0.5)
        Assert.Equal({0, 255, 0}, {CInt(back.R), CInt(back.G), CInt(back.B)})
        Assert.Equal("5L2g5aW9IGFi", StrToBase64("你好 ab"))
        Assert.Equal("你好 ab", Base64ToStr("5L2g5aW9IGFi"))
        ' The input is read as degrees then minutes: 31°, 14.5678′. The minutes' 0.5678 × 60 =
        ' 34.068″.
        Assert.Equal("31°14'34.0680""", ConvertToDMS(3114.5678))
        Assert.Equal("1.50KB", FormatBytes(1536))
        ' 2147483648 = 2 × 1024³, so units step by 1024.
        Assert.Equal("2.00GB", FormatBytes(2147483648L))
    End Sub

    <Fact>
    Public Sub DebugLogAppendsToLogsInTheCurrentFolder()
        Dim before = Environment.CurrentDirectory
        ' DebugLog writes under the current directory. Because that is process-wide, it is
        ' restored in Finally.
        Environment.CurrentDirectory = m_Dir
        Try
            DebugLog("Mod", "Func", "Proc", "message")
            DebugLog("Mod", "Func", "Proc", "again")
            Dim lines = IO.File.ReadAllLines(IO.Path.Combine(m_Dir, "Logs", "debug.log"))
            Assert.Equal(2, lines.Length)
            ' Each line is a 14-digit timestamp followed by the dash-joined module, function,
            ' procedure and message.
            Assert.Matches("^\d{14}-Mod-Func-Proc:message$", lines(0))
        Finally
            Environment.CurrentDirectory = before
        End Try
    End Sub

    <Fact>
    Public Sub ExecuteCommandPrintsAllOfALongOutput()
        Dim out As New IO.StringWriter
        Dim before = Console.Out
        ' ExecuteCommand prints to Console, so output is captured and the writer restored before
        ' asserting.
        Console.SetOut(out)
        Try
            ExecuteCommand("seq", "1 30000")
            ' Errors beyond a pipe's buffer, read while the output is still open.
            Assert.True(Task.Run(Sub() ExecuteCommand("sh", "-c ""seq 1 30000 >&2; echo done""")).Wait(20000), "command still running")
        Finally
            Console.SetOut(before)
        End Try
        Assert.Contains(vbLf & "30000" & vbLf, out.ToString())
        ' Standard error follows standard output after a blank line, under a "错误:" heading.
        Assert.Contains("done" & vbLf & vbLf & "错误:", out.ToString())
    End Sub

    <Fact>
    Public Sub MemoryIsCopiedBetweenPointersAndIntoAnArray()
        ' 1003 is not a multiple of 4 or 8, so a copy done in wider units must also get its
        ' leftover bytes right. Values wrap at 256.
        Dim source = Enumerable.Range(0, 1003).Select(Function(i) CByte(i Mod 256)).ToArray()
        Dim a = Marshal.AllocHGlobal(source.Length)
        Dim b = Marshal.AllocHGlobal(source.Length)
        Try
            Marshal.Copy(source, 0, a, source.Length)
            IntPtrToIntPtr(a, b, source.Length)
            Assert.Equal(source, IntPtrToByteArray(b, source.Length))
        Finally
            Marshal.FreeHGlobal(a)
            Marshal.FreeHGlobal(b)
        End Try
    End Sub
End Class
