<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmInputBox
  Inherits System.Windows.Forms.Form

  'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.CTxtInputText = New SysAppCtl.CtlTextBox()
    Me.LblPrompt = New System.Windows.Forms.Label()
    Me.BtnOK = New System.Windows.Forms.Button()
    Me.BtnCancel = New System.Windows.Forms.Button()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.Panel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'CTxtInputText
    '
    Me.CTxtInputText.AcceptsReturn = False
    Me.CTxtInputText.AcceptsTab = False
    Me.CTxtInputText.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
    Me.CTxtInputText.CaptionL = ""
    Me.CTxtInputText.CaptionR = "Label2"
    Me.CTxtInputText.CaptionRBackColor = System.Drawing.SystemColors.Control
    Me.CTxtInputText.CaptionRForeColor = System.Drawing.SystemColors.ControlText
    Me.CTxtInputText.CaptionRWidth = 0
    Me.CTxtInputText.CaptionLBackColor = System.Drawing.SystemColors.Control
    Me.CTxtInputText.CaptionLForeColor = System.Drawing.SystemColors.ControlText
    Me.CTxtInputText.CaptionLWidth = 0
    Me.CTxtInputText.Decimals = 2
    Me.CTxtInputText.Font = New System.Drawing.Font("宋体", 9.0!)
    Me.CTxtInputText.HighlightFocused = False
    Me.CTxtInputText.IsReadOnly = False
    Me.CTxtInputText.Location = New System.Drawing.Point(12, 35)
    Me.CTxtInputText.MaxLength = 32767
    Me.CTxtInputText.Multiline = False
    Me.CTxtInputText.Name = "CTxtInputText"
    Me.CTxtInputText.PasswordChar = Global.Microsoft.VisualBasic.ChrW(0)
    Me.CTxtInputText.ScrollBars = System.Windows.Forms.ScrollBars.None
    Me.CTxtInputText.SelectionLength = 0
    Me.CTxtInputText.SelectionStart = 0
    Me.CTxtInputText.Size = New System.Drawing.Size(311, 21)
    Me.CTxtInputText.TabIndex = 0
    Me.CTxtInputText.TextAlign = System.Windows.Forms.HorizontalAlignment.Left
    Me.CTxtInputText.TextBackColor = System.Drawing.Color.White
    Me.CTxtInputText.TextFont = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
    Me.CTxtInputText.TextForeColor = System.Drawing.SystemColors.WindowText
    Me.CTxtInputText.TextFormat = Global.SysAppCtl.ModAppCtl.TextFormatEnum.Text
    Me.CTxtInputText.Tooltip = ""
    Me.CTxtInputText.UseSystemPasswordChar = False
    '
    'LblPrompt
    '
    Me.LblPrompt.Location = New System.Drawing.Point(12, 9)
    Me.LblPrompt.Name = "LblPrompt"
    Me.LblPrompt.Size = New System.Drawing.Size(311, 23)
    Me.LblPrompt.TabIndex = 1
    Me.LblPrompt.Text = "Message"
    '
    'BtnOK
    '
    Me.BtnOK.Location = New System.Drawing.Point(3, 3)
    Me.BtnOK.Name = "BtnOK"
    Me.BtnOK.Size = New System.Drawing.Size(75, 23)
    Me.BtnOK.TabIndex = 2
    Me.BtnOK.Text = "确定"
    Me.BtnOK.UseVisualStyleBackColor = True
    '
    'BtnCancel
    '
    Me.BtnCancel.Location = New System.Drawing.Point(84, 3)
    Me.BtnCancel.Name = "BtnCancel"
    Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
    Me.BtnCancel.TabIndex = 2
    Me.BtnCancel.Text = "取消"
    Me.BtnCancel.UseVisualStyleBackColor = True
    '
    'Panel1
    '
    Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.Panel1.AutoSize = True
    Me.Panel1.Controls.Add(Me.BtnOK)
    Me.Panel1.Controls.Add(Me.BtnCancel)
    Me.Panel1.Location = New System.Drawing.Point(161, 62)
    Me.Panel1.Name = "Panel1"
    Me.Panel1.Size = New System.Drawing.Size(162, 29)
    Me.Panel1.TabIndex = 3
    '
    'FrmInputBox
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(335, 100)
    Me.Controls.Add(Me.Panel1)
    Me.Controls.Add(Me.LblPrompt)
    Me.Controls.Add(Me.CTxtInputText)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmInputBox"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "TsmiInputBox"
    Me.Panel1.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents CTxtInputText As CtlTextBox
  Friend WithEvents LblPrompt As Label
  Friend WithEvents BtnOK As Button
  Friend WithEvents BtnCancel As Button
  Friend WithEvents Panel1 As Panel
End Class
