' Gathers general helpers for MD5 hashing, file and directory handling, disk space queries through
' Win32 calls, XML text lookup, a simple key=value config file and running an external command.
' The config pair reads and rewrites "<process name>.config" in the application base directory,
' and the setter keeps every line so the getter still finds rewritten keys. The disk helpers all
' go through GetDiskFreeSpaceEx, and GetUsedDiskSpace combines two of them. Most helpers turn
' failures into False, 0 or an empty string; WriteToFile, ReadFromFile and
' GetAvailableToCallerSize throw instead.
Imports System.Drawing.Imaging
Imports System.IO
Imports System.Management
Imports System.Runtime.InteropServices
Imports System.Security.AccessControl
Imports System.Security.Cryptography
Imports System.Text
Imports System.Threading
Imports System.Xml

Public Module modUtility
    Public Const NULL As Long = 0&
    Public Enum PictureFormatEnum
        BMP = 0
        JPG = 1
        RAW = 2
        PNG = 3
        TIFF = 4
    End Enum
    Public Enum VideoFormatEnum
        AVI = 0
        MP4 = 1
    End Enum

    Public Structure MaxMinStructure
        Dim Max As Integer
        Dim Min As Integer
    End Structure

    ''' <summary>
    ''' ANSI entry point. The three ByRef Longs are filled in the order bytes free to caller, total
    ''' bytes, total free bytes, and the result is True on success.
    ''' </summary>
    Public Declare Ansi Function GetDiskFreeSpaceEx Lib "kernel32.dll" Alias "GetDiskFreeSpaceExA" (
                                   ByVal lpRootPathName As String,
                                   ByRef lpFreeBytesAvailableToCaller As Long,
                                   ByRef lpTotalNumberOfBytes As Long,
                                   ByRef lpTotalNumberOfFreeBytes As Long) _
                                   As Boolean

    ''' <summary>
    ''' The ByVal String buffer receives the formatted text in place, and uiBufSize gives its
    ''' length.
    ''' </summary>
    Public Declare Ansi Function StrFormatByteSize64 Lib "shlwapi.dll" Alias "StrFormatByteSize64A" (
                                   qdw As Long,
                                   ByVal szBuf As String,
                                   uiBufSize As Integer) _
                                   As Boolean
    ''' <summary>
    ''' MD5 加密
    ''' </summary>
    Public Function MD5(ByVal str As String) As String
        ' The input is trimmed and encoded as UTF-16 before hashing, so the same text in another
        ' encoding hashes differently. BitConverter gives dash-separated uppercase pairs, which
        ' become a 32-character hex string once the dashes are removed.
        Dim md5Provider As HashAlgorithm
        md5Provider = CryptoConfig.CreateFromName("MD5")
        Dim byteHash As Byte()
        byteHash = md5Provider.ComputeHash((New UnicodeEncoding).GetBytes(Trim(str)))
        Return BitConverter.ToString(byteHash).Replace("-", "")
    End Function

    Public Function GetFileDirectory(filepath As String) As String
        If ExistsFile(filepath) Then
            ' The path is cut after its last backslash and the backslash is kept, e.g.
            ' "C:\a\b.txt" splits to a last part "b.txt" (5 chars), giving 10-5=5 characters,
            ' "C:\a\".
            Dim part1 As String() = filepath.Split("\"c)
            Return filepath.Substring(0, filepath.Length - part1(part1.Length - 1).Length)
        Else
            ' When the file does not exist, the input comes back unchanged, so callers cannot tell
            ' a directory from a missing file.
            Return filepath
        End If
    End Function

    Public Function ExistsFile(filepath As String) As Boolean
        Return File.Exists(filepath)
    End Function
    Public Function DeleteFile(filepath As String) As Boolean
        ' False covers both a missing file and a delete that throws.
        If ExistsFile(filepath) Then
            Try
                File.Delete(filepath)
                Return True
            Catch ex As Exception
                Return False
            End Try
        Else
            Return False
        End If
    End Function

    Public Function DeleteDirectory(dirpath As String) As Boolean
        Try
            If ExistsDirectory(dirpath) Then
                ' The True argument deletes all contents recursively. Any exception, such as a
                ' locked file, yields False.
                Directory.Delete(dirpath, True)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Function ExistsDirectory(dirpath As String) As Boolean
        Return Directory.Exists(dirpath)
    End Function
    Public Function CreateDirectory(dirpath As String) As Boolean
        ' An existing directory returns True at once, and its access rules are left as they are.
        If ExistsDirectory(dirpath) Then Return True
        Dim directoryInfo As DirectoryInfo = Directory.CreateDirectory(dirpath)

        ' 设置目录的访问权限
        Dim directorySecurity As DirectorySecurity = directoryInfo.GetAccessControl()

        ' 添加访问规则（给予运行本程序的账户完全控制权限）
        directorySecurity.AddAccessRule(New FileSystemAccessRule(Security.Principal.WindowsIdentity.GetCurrent().Name, FileSystemRights.FullControl, AccessControlType.Allow))

        ' 应用访问规则
        directoryInfo.SetAccessControl(directorySecurity)
        Console.WriteLine(String.Format("目录已创建并设置权限：{0}", dirpath))
        Return ExistsDirectory(dirpath)
    End Function

    Public Sub WriteToFile(filepath As String, content As String)
        Try
            ' False overwrites any existing file. Encoding.UTF8 makes the StreamWriter write a
            ' byte order mark first.
            Dim sw As StreamWriter = New StreamWriter(filepath, False, encoding:=System.Text.Encoding.UTF8)
            sw.Write(content)
            sw.Close()
            sw.Dispose()
        Catch ex As Exception
            ' Rethrows as a plain Exception carrying only the original message.
            Throw New Exception(ex.Message)
        End Try

    End Sub

    Public Function ReadFromFile(filepath As String) As String
        Try
            ' File.OpenText reads as UTF-8, so the BOM written by WriteToFile is not returned in
            ' the text.
            Dim sw As StreamReader = File.OpenText(filepath)
            Dim html As String = sw.ReadToEnd
            sw.Close()
            sw.Dispose()
            Return html
        Catch ex As Exception
            Throw New Exception(ex.Message)
        End Try
    End Function

    Function GetTotalDiskSize(strRootPathName As String) As Long
        Try
            Dim curBytesAvailableToCaller As Long = 0
            Dim curTotalNumberOfBytes As Long = 0
            Dim curTotalNumberOfFreeBytes As Long = 0

            If GetDiskFreeSpaceEx(strRootPathName, curBytesAvailableToCaller,
                                  curTotalNumberOfBytes, curTotalNumberOfFreeBytes) Then
                ' Returns 0 both on API failure and on exception, so 0 also means the size is
                ' unknown.
                Return curTotalNumberOfBytes
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Function GetFreeDiskSize(strRootPathName As String) As Long
        Try
            Dim curBytesAvailableToCaller As Long = 0
            Dim curTotalNumberOfBytes As Long = 0
            Dim curTotalNumberOfFreeBytes As Long = 0

            ' Free and total are passed in swapped positions, so curTotalNumberOfBytes receives
            ' the total free bytes, and that is what is returned.
            If GetDiskFreeSpaceEx(strRootPathName, curBytesAvailableToCaller,
                                  curTotalNumberOfFreeBytes, curTotalNumberOfBytes) Then
                Return curTotalNumberOfBytes
            Else
                Return 0
            End If
        Catch ex As Exception
            Return 0
        End Try
    End Function

    Function GetUsedDiskSpace(strRootPathName As String) As Long
        Dim returnValue As Long
        ' E.g. total 500 GB and free 200 GB give 300 GB used. If the total call fails (0) while
        ' the free call succeeds, the result is negative and an exception is thrown.
        returnValue = GetTotalDiskSize(strRootPathName) - GetFreeDiskSize(strRootPathName)

        If returnValue < 0 Then
            Throw New Exception("Unable to get used disk space.")
        Else
            Return returnValue
        End If
    End Function

    ''' <summary>
    ''' No return type is declared, so the Long comes back as Object. Unlike its siblings, it throws
    ''' on failure instead of returning 0.
    ''' </summary>
    Function GetAvailableToCallerSize(strRootPathName As String)

        Dim curBytesAvailableToCaller As Long = 0
        Dim curTotalNumberOfBytes As Long = 0
        Dim curTotalNumberOfFreeBytes As Long = 0

        If GetDiskFreeSpaceEx(strRootPathName, curBytesAvailableToCaller,
                              curTotalNumberOfBytes, curTotalNumberOfFreeBytes) Then

            Return curBytesAvailableToCaller
        Else

            Throw New Exception("Unable to get available to caller size.")

        End If

    End Function

    ''' <summary>
    ''' Get human-readable value.
    ''' </summary>
    Public Function StrFormatByteSize64(value As Long) As String
        ' A buffer of 64 spaces gives the API room to write the formatted text, such as a size in
        ' KB or MB, plus a terminating null.
        Dim curBuf As String = Space(64)

        ' With two extra arguments, this call resolves to the shlwapi declaration, not to this
        ' function.
        If StrFormatByteSize64(value, curBuf, 64) Then
            ' TrimEnd removes the unused padding spaces, and Replace strips the terminating null
            ' characters.
            Return Replace(curBuf.TrimEnd(), Chr(0), "")
        Else
            ' On failure the numeric 0 is converted to the string "0".
            Return 0
        End If
    End Function
    ''' <summary>
    ''' 获取指定文本
    ''' </summary>
    Public Function GetNodeText(nodes As XmlNodeList, nodeName As String, Optional ByRef containsNode As Boolean = False) As String
        Dim rs As String = String.Empty
        ' Depth-first search with a case-insensitive name match. The first match in document order
        ' wins, and containsNode is set True so the recursive callers stop at once.
        For Each item As XmlNode In nodes
            If UCase(item.Name) = UCase(nodeName) Then
                containsNode = True
                Return item.InnerText
            Else
                If item.ChildNodes.Count > 0 Then
                    rs = GetNodeText(item.ChildNodes, nodeName, containsNode)
                    If containsNode Then
                        Return rs
                    End If
                End If
            End If
        Next
        ' Without a match, the result is an empty string and containsNode keeps its incoming
        ' value.
        Return rs
    End Function


    Public Function GetConfigValue(configName As String) As String
        Dim pro As Process = Process.GetCurrentProcess
        Dim proName As String = pro.ProcessName

        Dim path As String = AppDomain.CurrentDomain.BaseDirectory()
        '获取配置文件完全限定名
        Dim fileFullName As String = path & "\" & proName & ".config"
        If ExistsFile(fileFullName) Then
            Using sw As New StreamReader(fileFullName)
                While (sw.EndOfStream = False)
                    Dim line = sw.ReadLine
                    Dim array As String() = Split(line, "=")
                    ' Only lines with exactly one "=" count, so "A=b=c" (three parts) is skipped.
                    ' The key is matched case-insensitively after trimming, and the value is
                    ' returned trimmed.
                    If array.Length = 2 Then
                        If UCase(array(0)).Trim = UCase(configName) Then
                            Return array(1).Trim
                        End If
                    End If
                End While
            End Using
        End If
        ' An empty string means the file or the key is missing.
        Return ""
    End Function

    Public Function SetConfigValue(configName As String, configValue As String) As Boolean
        Dim pro As Process = Process.GetCurrentProcess
        Dim proName As String = pro.ProcessName

        Dim path As String = AppDomain.CurrentDomain.BaseDirectory()
        '获取配置文件完全限定名
        Dim fileFullName As String = path & "\" & proName & ".config"
        Dim lines As New List(Of String)
        Dim flag As Boolean = False
        If ExistsFile(fileFullName) Then
            Using sw As New StreamReader(fileFullName)
                While (sw.EndOfStream = False)
                    Dim line = sw.ReadLine
                    Dim array As String() = Split(line, "=")
                    If array.Length = 2 Then
                        If UCase(array(0)).Trim = UCase(configName) Then
                            flag = True
                            ' A matching line is rewritten with the key uppercased and the value
                            ' untrimmed. Every matching line is replaced, not just the first.
                            line = UCase(configName) & "=" & configValue
                        End If
                    End If
                    ' Non-matching lines, including comments and malformed lines, are kept as they
                    ' are.
                    lines.Add(line)
                End While
            End Using
        End If
        If (Not flag) Then
            ' A new key is appended with its original case when no line matched or the file did
            ' not exist.
            lines.Add(configName & "=" & configValue)
        End If

        ' Rewrites the whole file, creating it if absent. Write errors propagate, so True only
        ' follows a successful write.
        File.WriteAllLines(fileFullName, lines.ToArray)

        Return True
    End Function
    ''' <summary>
    ''' 执行DOS命令
    ''' </summary>
    Public Sub ExecuteCommand(ByVal command As String, ByVal arguments As String)
        ' 创建ProcessStartInfo对象以配置进程的启动信息
        Dim startInfo As New ProcessStartInfo()
        startInfo.FileName = command ' 设置要执行的命令
        startInfo.Arguments = arguments ' 设置命令行参数
        startInfo.UseShellExecute = False ' 设置是否使用操作系统的外壳程序启动进程
        startInfo.RedirectStandardOutput = True ' 设置是否读取进程的标准输出流
        startInfo.RedirectStandardError = True ' 设置是否读取进程的标准错误流
        startInfo.CreateNoWindow = True ' 设置是否创建新窗口来启动进程

        ' 创建Process对象来执行命令
        Using process As New Process()
            process.StartInfo = startInfo
            process.Start()

            ' 获取命令执行的输出 (both streams read before waiting: a full pipe would otherwise stop the command)
            Dim errorRead As Task(Of String) = process.StandardError.ReadToEndAsync()
            Dim output As String = process.StandardOutput.ReadToEnd()
            Dim errorOutput As String = errorRead.Result

            ' 等待进程执行完毕
            process.WaitForExit()

            ' 打印输出结果
            Console.WriteLine("输出:")
            Console.WriteLine(output)
            ' Nothing is printed for stderr when it is empty.
            If Not String.IsNullOrEmpty(errorOutput) Then
                Console.WriteLine("错误:")
                Console.WriteLine(errorOutput)
            End If
        End Using
    End Sub
End Module
