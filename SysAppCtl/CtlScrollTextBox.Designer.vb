<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlScrollTextBox
    Inherits CtlBaseWithCaption

    'UserControl 重写 Dispose，以清理组件列表。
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

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。   
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.CTxtValue = New CtlTextBox()
        Me.LblVScrollBarUp = New System.Windows.Forms.Label()
        Me.LblVScrollBarDown = New System.Windows.Forms.Label()
        Me.PlVScrollBar = New System.Windows.Forms.Panel()
        Me.LblColor_ControlDark = New System.Windows.Forms.Label()
        Me.LblColor_ControlDarkDark = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.LblValue = New System.Windows.Forms.Label()
        Me.PlVScrollBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'CTxtValue
        '
        Me.CTxtValue.AcceptsReturn = False
        Me.CTxtValue.AcceptsTab = False
        Me.CTxtValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.CTxtValue.CaptionL = "Label`"
        Me.CTxtValue.CaptionLAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.CTxtValue.CaptionLBackColor = System.Drawing.SystemColors.Control
        Me.CTxtValue.CaptionLBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtValue.CaptionLForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtValue.CaptionLWidth = 0
        Me.CTxtValue.CaptionR = "Label2"
        Me.CTxtValue.CaptionRAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.CTxtValue.CaptionRBackColor = System.Drawing.SystemColors.Control
        Me.CTxtValue.CaptionRBorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CTxtValue.CaptionRForeColor = System.Drawing.SystemColors.ControlText
        Me.CTxtValue.CaptionRWidth = 0
        Me.CTxtValue.Decimals = CType(0, Long)
        Me.CTxtValue.Font = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtValue.HighlightFocused = False
        Me.CTxtValue.IsReadOnly = False
        Me.CTxtValue.Location = New System.Drawing.Point(23, 0)
        Me.CTxtValue.MaxLength = 32767
        Me.CTxtValue.Multiline = False
        Me.CTxtValue.Name = "CTxtValue"
        Me.CTxtValue.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
        Me.CTxtValue.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.CTxtValue.SelectedText = ""
        Me.CTxtValue.SelectionLength = 0
        Me.CTxtValue.SelectionStart = 0
        Me.CTxtValue.Separator = False
        Me.CTxtValue.Size = New System.Drawing.Size(85, 21)
        Me.CTxtValue.TabIndex = 0
        Me.CTxtValue.Tag1 = Nothing
        Me.CTxtValue.Tag2 = Nothing
        Me.CTxtValue.Text = "0"
        Me.CTxtValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
        Me.CTxtValue.TextBackColor = System.Drawing.SystemColors.Window
        Me.CTxtValue.TextFont = New System.Drawing.Font("宋体", 9.0!)
        Me.CTxtValue.TextForeColor = System.Drawing.SystemColors.WindowText
        Me.CTxtValue.TextFormat = ModAppCtl.TextFormatEnum.Int
        Me.CTxtValue.Tooltip = ""
        Me.CTxtValue.UseSystemPasswordChar = False
        '
        'LblVScrollBarUp
        '
        Me.LblVScrollBarUp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblVScrollBarUp.Dock = System.Windows.Forms.DockStyle.Top
        Me.LblVScrollBarUp.Font = New System.Drawing.Font("Arial", 5.25!)
        Me.LblVScrollBarUp.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblVScrollBarUp.Location = New System.Drawing.Point(0, 0)
        Me.LblVScrollBarUp.Name = "LblVScrollBarUp"
        Me.LblVScrollBarUp.Size = New System.Drawing.Size(20, 10)
        Me.LblVScrollBarUp.TabIndex = 4
        Me.LblVScrollBarUp.Text = "▲"
        Me.LblVScrollBarUp.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LblVScrollBarDown
        '
        Me.LblVScrollBarDown.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblVScrollBarDown.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblVScrollBarDown.Font = New System.Drawing.Font("Arial", 5.25!)
        Me.LblVScrollBarDown.ForeColor = System.Drawing.SystemColors.ControlDark
        Me.LblVScrollBarDown.Location = New System.Drawing.Point(0, 10)
        Me.LblVScrollBarDown.Name = "LblVScrollBarDown"
        Me.LblVScrollBarDown.Size = New System.Drawing.Size(20, 11)
        Me.LblVScrollBarDown.TabIndex = 5
        Me.LblVScrollBarDown.Text = "▼"
        Me.LblVScrollBarDown.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'PlVScrollBar
        '
        Me.PlVScrollBar.Controls.Add(Me.LblVScrollBarDown)
        Me.PlVScrollBar.Controls.Add(Me.LblVScrollBarUp)
        Me.PlVScrollBar.Location = New System.Drawing.Point(111, 0)
        Me.PlVScrollBar.Name = "PlVScrollBar"
        Me.PlVScrollBar.Size = New System.Drawing.Size(20, 21)
        Me.PlVScrollBar.TabIndex = 6
        '
        'LblColor_ControlDark
        '
        Me.LblColor_ControlDark.BackColor = System.Drawing.SystemColors.ControlDark
        Me.LblColor_ControlDark.Location = New System.Drawing.Point(66, 5)
        Me.LblColor_ControlDark.Name = "LblColor_ControlDark"
        Me.LblColor_ControlDark.Size = New System.Drawing.Size(5, 5)
        Me.LblColor_ControlDark.TabIndex = 7
        Me.LblColor_ControlDark.Visible = False
        '
        'LblColor_ControlDarkDark
        '
        Me.LblColor_ControlDarkDark.BackColor = System.Drawing.SystemColors.ControlDarkDark
        Me.LblColor_ControlDarkDark.Location = New System.Drawing.Point(73, 8)
        Me.LblColor_ControlDarkDark.Name = "LblColor_ControlDarkDark"
        Me.LblColor_ControlDarkDark.Size = New System.Drawing.Size(5, 5)
        Me.LblColor_ControlDarkDark.TabIndex = 8
        Me.LblColor_ControlDarkDark.Visible = False
        '
        'Timer1
        '
        '
        'LblValue
        '
        Me.LblValue.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LblValue.Location = New System.Drawing.Point(52, 3)
        Me.LblValue.Name = "LblValue"
        Me.LblValue.Size = New System.Drawing.Size(45, 17)
        Me.LblValue.TabIndex = 9
        Me.LblValue.Text = "0"
        Me.LblValue.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LblValue.Visible = False
        '
        'CtlScrollTextBox
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.LblValue)
        Me.Controls.Add(Me.LblColor_ControlDarkDark)
        Me.Controls.Add(Me.LblColor_ControlDark)
        Me.Controls.Add(Me.PlVScrollBar)
        Me.Controls.Add(Me.CTxtValue)
        Me.Name = "CtlScrollTextBox"
        Me.Size = New System.Drawing.Size(150, 21)
        Me.Controls.SetChildIndex(Me.CTxtValue, 0)
        Me.Controls.SetChildIndex(Me.PlVScrollBar, 0)
        Me.Controls.SetChildIndex(Me.LblColor_ControlDark, 0)
        Me.Controls.SetChildIndex(Me.LblColor_ControlDarkDark, 0)
        Me.Controls.SetChildIndex(Me.LblValue, 0)
        Me.PlVScrollBar.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CTxtValue As CtlTextBox
    Friend WithEvents LblVScrollBarUp As System.Windows.Forms.Label
    Friend WithEvents LblVScrollBarDown As System.Windows.Forms.Label
    Friend WithEvents PlVScrollBar As System.Windows.Forms.Panel
    Friend WithEvents LblColor_ControlDark As System.Windows.Forms.Label
    Friend WithEvents LblColor_ControlDarkDark As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents LblValue As System.Windows.Forms.Label

End Class
