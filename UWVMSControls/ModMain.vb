' Startup module for a Windows Forms program. Main logs the version and blocks a second running
' copy. It then applies a pending language setting from an install file, relaunches itself
' elevated when needed, and loads the language database. Finally it opens one of three forms,
' chosen by which marker file sits beside the executable. The module also holds shared globals
' (the host's IPv4 list, the open forms, the logger, the language worker) and window-icon helpers
' built on user32 calls.
Option Compare Text

Imports System.Collections.Generic
Imports System.Windows.Forms
Imports System.IO
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports SysAppCtl.ModAppCtl
Imports SysNetwork.ModNetwork
Imports SysLang.ModLang
Imports SysUtility.ModUtility

Module ModMain
    Public Const G_UDP_LISTEN_PORT As Integer = 26177
    Public Const G_UDP_TARGET_PORT As Integer = 17166
    Public G_Host As List(Of String)
    Public G_Main As Form
    Public G_FrmAid As FrmAid
    Public G_LangWK As SysLang.ClsLangWorker
    Public G_Log As SysUtility.ClsLog
    Public G_Title, G_VERSION As String

    <DllImport("user32.dll", SetLastError:=False)> _
    Function GetClassLongPtr(hWnd As IntPtr, nIndex As Integer) As IntPtr
    End Function

    ''' <summary>
    ''' Each step depends on the ones before it: the logger must exist before any WriteLog call, and
    ''' the LANG config value is written by the migration before lang.db is loaded with it.
    ''' </summary>
    Public Sub Main()
        Dim vIdentity As Security.Principal.WindowsIdentity = Security.Principal.WindowsIdentity.GetCurrent()
        Dim vPrincipal As Security.Principal.WindowsPrincipal = New Security.Principal.WindowsPrincipal(vIdentity)
        Dim vInstallFile As String = Application.StartupPath & "\barlus.new"
        Dim vMigrateLang As Integer = -1

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        G_Title = "BARLUS"
        G_VERSION = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString

        G_Log = New SysUtility.ClsLog
        G_Log.Init(Application.StartupPath + "\Logs", Application.ProductName)
        G_Log.WriteLog("UW VMS Controls Version:" & vbTab & G_VERSION)
        ' GetProcessesByName includes this process, so with two matches the upper bound is 1 and
        ' startup stops; a lone copy gives 0.
        If UBound(Process.GetProcessesByName(Process.GetCurrentProcess.ProcessName)) > 0 Then
            SysMsgBox("The program has run!", MsgBoxStyle.Information, G_Title)
            End
        End If

        ' A line such as "UILanguage= 3" stores 3 under LANG and ends the scan. A non-numeric
        ' value makes CInt throw; this is logged, and the file is still deleted below, so the
        ' migration runs only once.
        If ExistsFile(vInstallFile) Then
            Try
                Dim vLinesLang As String() = System.IO.File.ReadAllLines(vInstallFile)

                For Each line In vLinesLang
                    Dim trimmedLine As String = line.Trim()
                    If trimmedLine.StartsWith("UILanguage=", StringComparison.OrdinalIgnoreCase) Then
                        vMigrateLang = CInt(trimmedLine.Substring("UILanguage=".Length).Trim())
                        SetConfigValue("LANG", vMigrateLang)
                        G_Log.WriteLog("UILanguage=" & vMigrateLang)
                        Exit For
                    End If
                Next
            Catch ex As Exception
                G_Log.WriteLog(System.Reflection.MethodBase.GetCurrentMethod().Name & " Exception:" & ex.Message)
            End Try

            ' Deleting dev.config here means the administrator check below applies after every
            ' install.
            DeleteFile(vInstallFile)
            If ExistsFile(Application.StartupPath & "\dev.config") Then
                DeleteFile(Application.StartupPath & "\dev.config")
            End If
        End If

        ' Only without admin rights and without dev.config is the program relaunched through the
        ' "runas" verb, and this copy then ends. If Process.Start throws, the error is logged and
        ' shown, and startup goes on in this process.
        If (vPrincipal.IsInRole(Security.Principal.WindowsBuiltInRole.Administrator) = False) AndAlso (Not ExistsFile(Application.StartupPath & "\dev.config")) Then
            Dim startInfo As New ProcessStartInfo()
            G_Log.WriteLog("UW VMS Controls run not as Administrator Role")
            startInfo.UseShellExecute = True
            startInfo.FileName = Application.ExecutablePath
            startInfo.Verb = "runas"
            Try
                Process.Start(startInfo)
                End
            Catch ex As Exception
                G_Log.WriteLog(System.Reflection.MethodBase.GetCurrentMethod().Name & " Exception:" & ex.Message)
                MessageBox.Show("This application must be run as an administrator" & vbNewLine & ex.Message)
            Finally
            End Try
        End If

        If ExistsFile(Application.StartupPath + "\lang.db") Then
            Dim vLANG As String = GetConfigValue("LANG")
            G_LangWK = New SysLang.ClsLangWorker(Application.StartupPath + "\lang.db")
            ' An empty or non-numeric LANG falls back to language ID 0.
            If IsNumeric(vLANG) Then
                G_LangWK.CurrentLangID = CInt(vLANG)
            Else
                G_LangWK.CurrentLangID = 0
            End If
        End If
        InitHost()

        ' The marker files are checked in this order, so if more than one exists, the first match
        ' decides which form runs.
        If (ExistsFile(Application.StartupPath & "\UWVMSCONTROLS")) Then
            G_Log.WriteLog("New FrmAid")
            G_FrmAid = New FrmAid
            G_FrmAid.StartPosition = FormStartPosition.CenterScreen
            G_FrmAid.Text = "UW VMS Controls - " & G_VERSION
            Application.Run(G_FrmAid)
        ElseIf (ExistsFile(Application.StartupPath & "\NETWORKMAIN")) Then
            G_Log.WriteLog("New FrmNetworkDebugger")
            G_Main = New FrmNetworkDebugger
            G_Main.StartPosition = FormStartPosition.CenterScreen
            TryCast(G_Main, FrmNetworkDebugger).Init()
            Application.Run(G_Main)
        ElseIf (ExistsFile(Application.StartupPath & "\GPSMAIN")) Then
            G_Log.WriteLog("New FrmGPS")
            G_Main = New FrmGPS
            G_Main.StartPosition = FormStartPosition.CenterScreen
            TryCast(G_Main, FrmGPS).Init()
            Application.Run(G_Main)
        Else
            SysMsgBox(G_LangWK.GetUnit("msgs").GetUnit("00039").GetText, MsgBoxStyle.Information, G_Title)
        End If
    End Sub
    ''' <summary>
    ''' Keeps only addresses whose family name is "InterNetwork" (IPv4) and drops IPv6 ones; the
    ''' return value is always True.
    ''' </summary>
    Private Function InitHost() As Boolean
        Dim host As System.Net.IPHostEntry = System.Net.Dns.GetHostEntry(System.Net.Dns.GetHostName())
        G_Host = New List(Of String)
        For Each ip As System.Net.IPAddress In host.AddressList
            If ip.AddressFamily.ToString() = "InterNetwork" Then
                G_Host.Add(ip.ToString())
            End If
        Next
        Return True
    End Function

    ''' <summary>
    ''' The icon is drawn to a bitmap, encoded as PNG and hashed with SHA-256. The result is 64
    ''' lowercase hex characters: bytes AB 01 give "AB-01", then "ab01". Nothing or any exception
    ''' gives "".
    ''' </summary>
    Public Function GetIconHash(icon As Icon) As String
        If icon Is Nothing Then Return ""

        Try
            Using bmp As New Bitmap(icon.ToBitmap())
                Using ms As New MemoryStream()
                    bmp.Save(ms, ImageFormat.Png)
                    ms.Position = 0

                    Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
                        Dim hash() As Byte = sha.ComputeHash(ms)
                        Return BitConverter.ToString(hash).Replace("-", "").ToLower()
                    End Using
                End Using
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Asks the window itself for its icon first. If the window returns none, the class icon is
    ''' used instead, and Nothing is returned when neither exists.
    ''' </summary>
    Public Function GetWindowIcon(hWnd As IntPtr) As Icon
        Dim hIcon As IntPtr = SendMessage(hWnd, &H7F, IntPtr.Zero, IntPtr.Zero) ' WM_GETICON = 0x7F

        If hIcon = IntPtr.Zero Then
            ' The index -14 is passed to GetClassLongPtr, declared at the top of this module.
            hIcon = GetClassLongPtr(hWnd, -14) ' GCL_HICON
        End If

        If hIcon <> IntPtr.Zero Then
            Return Icon.FromHandle(hIcon)
        Else
            Return Nothing
        End If
    End Function

    <DllImport("user32.dll")>
    Private Function SendMessage(ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As IntPtr, ByVal lParam As IntPtr) As IntPtr
    End Function
End Module
