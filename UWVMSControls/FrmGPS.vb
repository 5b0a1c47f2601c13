' Lists serial ports, drives a GPS module over the chosen one, and shows its fixes. Init must run
' first to fill the port list and apply the language texts. BtnStart opens the port, sends AT
' setup commands through GPSStart and starts a BackgroundWorker. Each worker run does one read,
' hands it to the shared ClsGPS parser, and the completion handler shows the parsed fix and starts
' the next run. GPSStop stops the module, cancels the worker and waits for it to finish, and the
' port is then closed by the stop button or the form's closing.
Option Compare Text

Imports SysAppCtl
Imports SysLang
Imports SysNetwork
Imports SysUtility
Imports System.ComponentModel
Imports System.Device.Location
Imports System.Management
Imports System.Threading
Imports System.IO.Ports


Public Class FrmGPS

    Dim m_Watcher As GeoCoordinateWatcher
    Dim m_SerialPort1 As SerialPort
    Dim WithEvents m_bw As BackgroundWorker
    Dim m_GPS As ClsGPS

    Public Sub Init()
        CtlGPSInfo1.Init(G_LangWK)
        CtlGPSInfo2.Init(G_LangWK)
        CtlGPSInfo3.Init(G_LangWK)

        CCboPorts.Items.Clear()
        For Each sPort As String In SerialPort.GetPortNames()
            ' Only ports whose PnP device caption contains the name in parentheses are listed. For
            ' example, COM3 is listed only if a device caption contains "(COM3)". The caption is
            ' shown and the port name is kept as the item's value.
            Dim querySearch As New ManagementObjectSearcher("root\CIMV2", "SELECT * FROM Win32_PnPEntity WHERE Caption LIKE '%(" & sPort & ")%'")
            Dim queryCollection As ManagementObjectCollection
            queryCollection = querySearch.Get()
            If queryCollection.Count > 0 Then CCboPorts.AddItem(queryCollection(0).GetPropertyValue("Caption").ToString, sPort, -1)
            queryCollection.Dispose()
            querySearch.Dispose()
        Next
        If CCboPorts.Items.Count > 0 Then
            ' The port saved by the last start is chosen again; with no saved name the first
            ' listed port is chosen.
            Dim sPort = GetConfigValue("PortName")
            If String.IsNullOrEmpty(sPort) Then
                CCboPorts.SelectedIndex = 0
            Else
                CCboPorts.SelectedValue = sPort
            End If
            BtnStart.Enabled = True
        Else
            BtnStart.Enabled = False
        End If
        BtnStop.Enabled = False
        TmrSystem.Enabled = True
        SetLang()
    End Sub

    Private Sub BtnStart_Click(sender As Object, e As EventArgs) Handles BtnStart.Click
        BtnStart.Enabled = False
        m_GPS = New ClsGPS
        SetConfigValue("PortName", CCboPorts.SelectedValue)

        Try
            ' Made inside the Try: with no port chosen (a saved port that is gone) the name is empty.
            m_SerialPort1 = New SerialPort(CCboPorts.SelectedValue)
            m_SerialPort1.Open()
        Catch ex As Exception
            MsgBox(ex.Message)
            BtnStop.Enabled = False
            CCboPorts.Enabled = True
            BtnStart.Enabled = True
            Exit Sub
        End Try
        m_SerialPort1.BaudRate = 115200

        GPSStart()

        ' A new worker is made on each start because GPSStop disposes the old one and sets m_bw to
        ' Nothing.
        m_bw = New BackgroundWorker
        m_bw.WorkerSupportsCancellation = True
        m_bw.RunWorkerAsync()
        BtnStop.Enabled = True
        CCboPorts.Enabled = False
    End Sub

    Private Sub m_bw_DoWork(sender As Object, e As DoWorkEventArgs) Handles m_bw.DoWork
        ' Each run does a single ReadExisting, which returns whatever text is buffered. A parsed
        ' chunk may therefore hold partial NMEA lines, and ClsGPS must handle the split.
        If m_bw.CancellationPending = False AndAlso Not m_SerialPort1 Is Nothing AndAlso m_SerialPort1.IsOpen Then
            Dim ss As String = m_SerialPort1.ReadExisting
            If String.IsNullOrEmpty(ss) = False Then
                m_GPS.ParseGPSInfo(ss)
            End If
            ' A stop asked for during the read ends the loop here; RunWorkerCompleted would
            ' otherwise start the next read before GPSStop's next CancelAsync.
            e.Cancel = m_bw.CancellationPending
        Else
            ' A missing or closed port cancels the run, so RunWorkerCompleted does not restart the
            ' worker.
            m_bw.CancelAsync()
            e.Cancel = True
        End If
    End Sub

    Private Sub m_bw_RunWorkerCompleted(sender As Object, e As RunWorkerCompletedEventArgs) Handles m_bw.RunWorkerCompleted
        ' This runs on the UI thread, so the display control can be set directly from the parser's
        ' latest GPSInfo.
        CtlGPSInfo1.NS = "GPS"
        CtlGPSInfo1.LatitudeDMS = m_GPS.GPSInfo.LatitudeDMS
        CtlGPSInfo1.LongitudeDMS = m_GPS.GPSInfo.LongitudeDMS
        CtlGPSInfo1.Altitude = m_GPS.GPSInfo.Altitude
        CtlGPSInfo1.NSTime = ClsUtility.yyyyMMddHHmmss2Date(m_GPS.GPSInfo.DT.yyyyMMddHHmmss)
        CtlGPSInfo1.Sats = m_GPS.GPSInfo.SatsUsed
        Application.DoEvents()
        ' RunWorkerCompleted restarts the worker, so DoWork runs again after each screen update
        ' until a run is cancelled or fails, or GPSStop sets m_bw to Nothing. A failed read, such
        ' as from a device that is gone, is shown and its port closed.
        If e.Error IsNot Nothing Then
            MsgBox(e.Error.Message)
            m_SerialPort1.Close()
        End If
        If Not m_bw Is Nothing AndAlso e.Cancelled = False AndAlso e.Error Is Nothing Then m_bw.RunWorkerAsync()
    End Sub

    Private Sub BtnStop_Click(sender As Object, e As EventArgs) Handles BtnStop.Click
        BtnStop.Enabled = False
        ' GPSStop runs before the port is closed so that the stop command can still be written.
        ' The worker is finished before the port goes away.
        GPSStop()

        If Not m_SerialPort1 Is Nothing AndAlso m_SerialPort1.IsOpen Then m_SerialPort1.Close()
        m_SerialPort1 = Nothing

        CCboPorts.Enabled = True
        BtnStart.Enabled = True
    End Sub

    Private Sub GPSStart(Optional ByVal tries As Integer = 1)
        ' The replies to the earlier commands are read only to clear the buffer. Only the reply
        ' after the last command is checked for "OK". Each attempt blocks the UI thread for about
        ' 250 ms.
        Dim s$
        s = m_SerialPort1.ReadExisting
        m_SerialPort1.WriteLine("AT+CGPS=0" & vbCrLf)
        Thread.Sleep(50)
        s = m_SerialPort1.ReadExisting
        m_SerialPort1.WriteLine("AT+CGPSNMEA=511,3" & vbCrLf)
        Thread.Sleep(50)
        s = m_SerialPort1.ReadExisting
        m_SerialPort1.Write("AT+CGPSPORT=2" & vbCrLf)
        Thread.Sleep(50)
        s = m_SerialPort1.ReadExisting
        m_SerialPort1.WriteLine("AT+CBDS=1" & vbCrLf)
        Thread.Sleep(50)
        s = m_SerialPort1.ReadExisting
        m_SerialPort1.WriteLine("AT+CGPS=1" & vbCrLf)
        Thread.Sleep(50)
        s = m_SerialPort1.ReadExisting
        ' Without "OK", the whole sequence is sent again, three times in all.
        If InStr(UCase(s), "OK") <= 0 AndAlso tries < 3 Then
            GPSStart(tries + 1)
            Exit Sub
        End If
    End Sub

    Private Sub GPSStop()
        If Not m_SerialPort1 Is Nothing Then
            If m_SerialPort1.IsOpen Then
                m_SerialPort1.WriteLine("AT+CGPS=0" & vbCrLf)
            End If
        End If
        If Not m_bw Is Nothing Then
            ' IsBusy stays True until the completion callback posted to the UI thread has run.
            ' DoEvents pumps messages so that callback can run, or this loop would never end.
            ' CancelAsync is repeated because the completion handler can start a new run before
            ' cancellation is seen.
            Do While Not m_bw Is Nothing AndAlso m_bw.IsBusy = True
                m_bw.CancelAsync()
                Application.DoEvents()
            Loop
            m_bw.Dispose()
            m_bw = Nothing
        End If
    End Sub

    Private Sub TmrSystem_Tick(sender As Object, e As EventArgs) Handles TmrSystem.Tick
        ' Shows the PC clock next to the GPS time.
        CtlGPSInfo1.SysTime = Now
    End Sub

    Public Sub SetLang()
        ' Texts are looked up by a fixed path of language units, then each info control applies
        ' its own texts.
        With G_LangWK.GetUnit("uwvmscontrols").GetUnit("Frmuwvmscontrols").GetUnit("FrmGPS")
            CCboPorts.CaptionL = .GetUnit("CCboPorts").GetText
            BtnStart.Text = .GetUnit("BtnStart").GetText
            BtnStop.Text = .GetUnit("BtnStop").GetText
            CtlGPSInfo1.SetLang()
            CtlGPSInfo2.SetLang()
            CtlGPSInfo3.SetLang()
        End With
    End Sub

    ''' <summary>
    ''' Stops the module and the worker and closes the port before the form closes.
    ''' </summary>
    Private Sub FrmGPS_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        GPSStop()
        If Not m_SerialPort1 Is Nothing AndAlso m_SerialPort1.IsOpen Then m_SerialPort1.Close()
    End Sub
End Class
