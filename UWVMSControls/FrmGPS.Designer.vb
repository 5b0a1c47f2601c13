<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmGPS
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.BtnStart = New System.Windows.Forms.Button()
        Me.BtnStop = New System.Windows.Forms.Button()
        Me.TmrSystem = New System.Windows.Forms.Timer(Me.components)
        Me.CCboPorts = New SysAppCtl.CtlComboBox()
        Me.CtlGPSInfo1 = New SysAppCtl.CtlGPSInfo()
        Me.CtlGPSInfo2 = New SysAppCtl.CtlGPSInfo()
        Me.CtlGPSInfo3 = New SysAppCtl.CtlGPSInfo()
        Me.SuspendLayout()
        '
        'BtnStart
        '
        Me.BtnStart.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStart.Location = New System.Drawing.Point(439, 279)
        Me.BtnStart.Name = "BtnStart"
        Me.BtnStart.Size = New System.Drawing.Size(75, 23)
        Me.BtnStart.TabIndex = 0
        Me.BtnStart.Text = "开启"
        Me.BtnStart.UseVisualStyleBackColor = True
        '
        'BtnStop
        '
        Me.BtnStop.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnStop.Location = New System.Drawing.Point(520, 279)
        Me.BtnStop.Name = "BtnStop"
        Me.BtnStop.Size = New System.Drawing.Size(75, 23)
        Me.BtnStop.TabIndex = 3
        Me.BtnStop.Text = "结束"
        Me.BtnStop.UseVisualStyleBackColor = True
        '
        'TmrSystem
        '
        Me.TmrSystem.Interval = 1000
        '
        'CCboPorts
        '
        Me.CCboPorts.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CCboPorts.CaptionL = "端口"
        Me.CCboPorts.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CCboPorts.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CCboPorts.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboPorts.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboPorts.CaptionLWidth = 60
        Me.CCboPorts.CaptionR = "CaptionR"
        Me.CCboPorts.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CCboPorts.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CCboPorts.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CCboPorts.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CCboPorts.CaptionRWidth = 0
        Me.CCboPorts.DrawMode = System.Windows.Forms.DrawMode.Normal
        Me.CCboPorts.DropDownHeight = 106
        Me.CCboPorts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CCboPorts.DropDownWidth = 205
        Me.CCboPorts.DroppedDown = False
        Me.CCboPorts.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CCboPorts.HighlightFocused = False
        Me.CCboPorts.IsReadOnly = False
        Me.CCboPorts.ItemHeight = 12
        Me.CCboPorts.Location = New System.Drawing.Point(334, 253)
        Me.CCboPorts.MaxDropDownItems = 8
        Me.CCboPorts.Name = "CCboPorts"
        Me.CCboPorts.SelectedIndex = -1
        Me.CCboPorts.SelectedItem = Nothing
        Me.CCboPorts.SelectedText = ""
        Me.CCboPorts.SelectedValue = ""
        Me.CCboPorts.Size = New System.Drawing.Size(265, 20)
        Me.CCboPorts.TabIndex = 7
        Me.CCboPorts.Tag1 = Nothing
        Me.CCboPorts.Tag2 = Nothing
        '
        'CtlGPSInfo1
        '
        Me.CtlGPSInfo1.Altitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo1.Latitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo1.LatitudeDMS = "0"
        Me.CtlGPSInfo1.Location = New System.Drawing.Point(12, 12)
        Me.CtlGPSInfo1.Longitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo1.LongitudeDMS = "0"
        Me.CtlGPSInfo1.Name = "CtlGPSInfo1"
        Me.CtlGPSInfo1.NS = ""
        Me.CtlGPSInfo1.NSTime = New Date(2024, 3, 7, 0, 0, 0, 0)
        Me.CtlGPSInfo1.Sats = 0
        Me.CtlGPSInfo1.Size = New System.Drawing.Size(189, 202)
        Me.CtlGPSInfo1.SysTime = New Date(2024, 3, 6, 0, 0, 0, 0)
        Me.CtlGPSInfo1.TabIndex = 10
        '
        'CtlGPSInfo2
        '
        Me.CtlGPSInfo2.Altitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo2.Latitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo2.LatitudeDMS = "0"
        Me.CtlGPSInfo2.Location = New System.Drawing.Point(207, 12)
        Me.CtlGPSInfo2.Longitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo2.LongitudeDMS = "0"
        Me.CtlGPSInfo2.Name = "CtlGPSInfo2"
        Me.CtlGPSInfo2.NS = ""
        Me.CtlGPSInfo2.NSTime = New Date(2024, 3, 7, 0, 0, 0, 0)
        Me.CtlGPSInfo2.Sats = 0
        Me.CtlGPSInfo2.Size = New System.Drawing.Size(189, 202)
        Me.CtlGPSInfo2.SysTime = New Date(2024, 3, 6, 0, 0, 0, 0)
        Me.CtlGPSInfo2.TabIndex = 11
        '
        'CtlGPSInfo3
        '
        Me.CtlGPSInfo3.Altitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo3.Latitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo3.LatitudeDMS = "0"
        Me.CtlGPSInfo3.Location = New System.Drawing.Point(402, 12)
        Me.CtlGPSInfo3.Longitude = New Decimal(New Integer() {0, 0, 0, 0})
        Me.CtlGPSInfo3.LongitudeDMS = "0"
        Me.CtlGPSInfo3.Name = "CtlGPSInfo3"
        Me.CtlGPSInfo3.NS = ""
        Me.CtlGPSInfo3.NSTime = New Date(2024, 3, 7, 0, 0, 0, 0)
        Me.CtlGPSInfo3.Sats = 0
        Me.CtlGPSInfo3.Size = New System.Drawing.Size(189, 202)
        Me.CtlGPSInfo3.SysTime = New Date(2024, 3, 6, 0, 0, 0, 0)
        Me.CtlGPSInfo3.TabIndex = 12
        '
        'FrmGPS
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(607, 314)
        Me.Controls.Add(Me.CtlGPSInfo3)
        Me.Controls.Add(Me.CtlGPSInfo2)
        Me.Controls.Add(Me.CtlGPSInfo1)
        Me.Controls.Add(Me.CCboPorts)
        Me.Controls.Add(Me.BtnStop)
        Me.Controls.Add(Me.BtnStart)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "FrmGPS"
        Me.Text = "GPS"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents BtnStart As Button
    Friend WithEvents BtnStop As Button
    Friend WithEvents CCboPorts As SysAppCtl.CtlComboBox
    Friend WithEvents TmrSystem As Timer
    Friend WithEvents CtlGPSInfo1 As SysAppCtl.CtlGPSInfo
    Friend WithEvents CtlGPSInfo2 As SysAppCtl.CtlGPSInfo
    Friend WithEvents CtlGPSInfo3 As SysAppCtl.CtlGPSInfo
End Class
