<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmNetworkDebugger
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GbTcp = New System.Windows.Forms.GroupBox()
        Me.CTxtRemoteIP = New SysAppCtl.CtlTextBox()
        Me.CTxtRemotePort = New SysAppCtl.CtlTextBox()
        Me.CCboMode = New SysAppCtl.CtlComboBox()
        Me.BtnConnect = New System.Windows.Forms.Button()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnTcpSend = New System.Windows.Forms.Button()
        Me.BtnPing = New System.Windows.Forms.Button()
        Me.LblPing = New System.Windows.Forms.Label()
        Me.GbUdp = New System.Windows.Forms.GroupBox()
        Me.CTxtLocalIP = New SysAppCtl.CtlTextBox()
        Me.CTxtLocalPort = New SysAppCtl.CtlTextBox()
        Me.BtnBind = New System.Windows.Forms.Button()
        Me.BtnUdpClose = New System.Windows.Forms.Button()
        Me.CTxtBroadcastPort = New SysAppCtl.CtlTextBox()
        Me.BtnBroadcast = New System.Windows.Forms.Button()
        Me.CTxtSend = New SysAppCtl.CtlTextBox()
        Me.CTxtReceived = New SysAppCtl.CtlTextBox()
        Me.GbTcp.SuspendLayout()
        Me.GbUdp.SuspendLayout()
        Me.SuspendLayout()
        '
        'GbTcp
        '
        Me.GbTcp.Controls.Add(Me.CTxtRemoteIP)
        Me.GbTcp.Controls.Add(Me.CTxtRemotePort)
        Me.GbTcp.Controls.Add(Me.CCboMode)
        Me.GbTcp.Controls.Add(Me.BtnConnect)
        Me.GbTcp.Controls.Add(Me.BtnClose)
        Me.GbTcp.Controls.Add(Me.BtnTcpSend)
        Me.GbTcp.Controls.Add(Me.BtnPing)
        Me.GbTcp.Controls.Add(Me.LblPing)
        Me.GbTcp.Location = New System.Drawing.Point(8, 8)
        Me.GbTcp.Name = "GbTcp"
        Me.GbTcp.Size = New System.Drawing.Size(380, 160)
        Me.GbTcp.Text = "TCP"
        Me.CTxtRemoteIP.CaptionL = "远程IP"
        Me.CTxtRemoteIP.Location = New System.Drawing.Point(8, 20)
        Me.CTxtRemoteIP.Name = "CTxtRemoteIP"
        Me.CTxtRemoteIP.Size = New System.Drawing.Size(230, 24)
        Me.CTxtRemoteIP.Text = "127.0.0.1"
        Me.CTxtRemotePort.CaptionL = "端口"
        Me.CTxtRemotePort.Location = New System.Drawing.Point(244, 20)
        Me.CTxtRemotePort.Name = "CTxtRemotePort"
        Me.CTxtRemotePort.Size = New System.Drawing.Size(128, 24)
        Me.CTxtRemotePort.Text = "9000"
        Me.CCboMode.CaptionL = "模式"
        Me.CCboMode.Location = New System.Drawing.Point(8, 50)
        Me.CCboMode.Name = "CCboMode"
        Me.CCboMode.Size = New System.Drawing.Size(230, 24)
        Me.BtnConnect.Location = New System.Drawing.Point(8, 84)
        Me.BtnConnect.Name = "BtnConnect"
        Me.BtnConnect.Size = New System.Drawing.Size(115, 26)
        Me.BtnConnect.Text = "连接"
        Me.BtnClose.Location = New System.Drawing.Point(129, 84)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Size = New System.Drawing.Size(115, 26)
        Me.BtnClose.Text = "关闭"
        Me.BtnTcpSend.Location = New System.Drawing.Point(250, 84)
        Me.BtnTcpSend.Name = "BtnTcpSend"
        Me.BtnTcpSend.Size = New System.Drawing.Size(122, 26)
        Me.BtnTcpSend.Text = "发送"
        Me.BtnPing.Location = New System.Drawing.Point(8, 120)
        Me.BtnPing.Name = "BtnPing"
        Me.BtnPing.Size = New System.Drawing.Size(115, 26)
        Me.BtnPing.Text = "Ping"
        Me.LblPing.Location = New System.Drawing.Point(129, 124)
        Me.LblPing.Name = "LblPing"
        Me.LblPing.Size = New System.Drawing.Size(240, 20)
        '
        'GbUdp
        '
        Me.GbUdp.Controls.Add(Me.CTxtLocalIP)
        Me.GbUdp.Controls.Add(Me.CTxtLocalPort)
        Me.GbUdp.Controls.Add(Me.BtnBind)
        Me.GbUdp.Controls.Add(Me.BtnUdpClose)
        Me.GbUdp.Controls.Add(Me.CTxtBroadcastPort)
        Me.GbUdp.Controls.Add(Me.BtnBroadcast)
        Me.GbUdp.Location = New System.Drawing.Point(396, 8)
        Me.GbUdp.Name = "GbUdp"
        Me.GbUdp.Size = New System.Drawing.Size(380, 160)
        Me.GbUdp.Text = "UDP"
        Me.CTxtLocalIP.CaptionL = "本地IP"
        Me.CTxtLocalIP.Location = New System.Drawing.Point(8, 20)
        Me.CTxtLocalIP.Name = "CTxtLocalIP"
        Me.CTxtLocalIP.Size = New System.Drawing.Size(230, 24)
        Me.CTxtLocalIP.Text = "127.0.0.1"
        Me.CTxtLocalPort.CaptionL = "端口"
        Me.CTxtLocalPort.Location = New System.Drawing.Point(244, 20)
        Me.CTxtLocalPort.Name = "CTxtLocalPort"
        Me.CTxtLocalPort.Size = New System.Drawing.Size(128, 24)
        Me.CTxtLocalPort.Text = "9001"
        Me.BtnBind.Location = New System.Drawing.Point(8, 50)
        Me.BtnBind.Name = "BtnBind"
        Me.BtnBind.Size = New System.Drawing.Size(115, 26)
        Me.BtnBind.Text = "绑定"
        Me.BtnUdpClose.Location = New System.Drawing.Point(129, 50)
        Me.BtnUdpClose.Name = "BtnUdpClose"
        Me.BtnUdpClose.Size = New System.Drawing.Size(115, 26)
        Me.BtnUdpClose.Text = "关闭"
        Me.CTxtBroadcastPort.CaptionL = "广播端口"
        Me.CTxtBroadcastPort.Location = New System.Drawing.Point(8, 84)
        Me.CTxtBroadcastPort.Name = "CTxtBroadcastPort"
        Me.CTxtBroadcastPort.Size = New System.Drawing.Size(230, 24)
        Me.CTxtBroadcastPort.Text = "9001"
        Me.BtnBroadcast.Location = New System.Drawing.Point(244, 83)
        Me.BtnBroadcast.Name = "BtnBroadcast"
        Me.BtnBroadcast.Size = New System.Drawing.Size(128, 26)
        Me.BtnBroadcast.Text = "广播"
        '
        'CTxtSend
        '
        Me.CTxtSend.CaptionL = "发送内容"
        Me.CTxtSend.Location = New System.Drawing.Point(8, 176)
        Me.CTxtSend.Name = "CTxtSend"
        Me.CTxtSend.Size = New System.Drawing.Size(768, 24)
        '
        'CTxtReceived
        '
        Me.CTxtReceived.CaptionL = "接收"
        Me.CTxtReceived.IsReadOnly = True
        Me.CTxtReceived.Location = New System.Drawing.Point(8, 208)
        Me.CTxtReceived.Multiline = True
        Me.CTxtReceived.Name = "CTxtReceived"
        Me.CTxtReceived.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.CTxtReceived.Size = New System.Drawing.Size(768, 300)
        '
        'FrmNetworkDebugger
        '
        Me.ClientSize = New System.Drawing.Size(784, 516)
        Me.Controls.Add(Me.GbTcp)
        Me.Controls.Add(Me.GbUdp)
        Me.Controls.Add(Me.CTxtSend)
        Me.Controls.Add(Me.CTxtReceived)
        Me.Name = "FrmNetworkDebugger"
        Me.Text = "网络调试"
        Me.GbTcp.ResumeLayout(False)
        Me.GbUdp.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents GbTcp As System.Windows.Forms.GroupBox
    Friend WithEvents CTxtRemoteIP As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtRemotePort As SysAppCtl.CtlTextBox
    Friend WithEvents CCboMode As SysAppCtl.CtlComboBox
    Friend WithEvents BtnConnect As System.Windows.Forms.Button
    Friend WithEvents BtnClose As System.Windows.Forms.Button
    Friend WithEvents BtnTcpSend As System.Windows.Forms.Button
    Friend WithEvents BtnPing As System.Windows.Forms.Button
    Friend WithEvents LblPing As System.Windows.Forms.Label
    Friend WithEvents GbUdp As System.Windows.Forms.GroupBox
    Friend WithEvents CTxtLocalIP As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtLocalPort As SysAppCtl.CtlTextBox
    Friend WithEvents BtnBind As System.Windows.Forms.Button
    Friend WithEvents BtnUdpClose As System.Windows.Forms.Button
    Friend WithEvents CTxtBroadcastPort As SysAppCtl.CtlTextBox
    Friend WithEvents BtnBroadcast As System.Windows.Forms.Button
    Friend WithEvents CTxtSend As SysAppCtl.CtlTextBox
    Friend WithEvents CTxtReceived As SysAppCtl.CtlTextBox
End Class
