<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmMsgBox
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
    Me.PlYesNo = New System.Windows.Forms.Panel()
    Me.BtnYes = New System.Windows.Forms.Button()
    Me.BtnNo = New System.Windows.Forms.Button()
    Me.LblMsg = New System.Windows.Forms.Label()
    Me.BtnOK = New System.Windows.Forms.Button()
    Me.PlYesNo.SuspendLayout()
    Me.SuspendLayout()
    '
    'PlYesNo
    '
    Me.PlYesNo.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.PlYesNo.AutoSize = True
    Me.PlYesNo.Controls.Add(Me.BtnYes)
    Me.PlYesNo.Controls.Add(Me.BtnNo)
    Me.PlYesNo.Location = New System.Drawing.Point(213, 92)
    Me.PlYesNo.Name = "PlYesNo"
    Me.PlYesNo.Size = New System.Drawing.Size(162, 29)
    Me.PlYesNo.TabIndex = 4
    '
    'BtnYes
    '
    Me.BtnYes.Location = New System.Drawing.Point(3, 3)
    Me.BtnYes.Name = "btnYes"
    Me.BtnYes.Size = New System.Drawing.Size(75, 23)
    Me.BtnYes.TabIndex = 2
    Me.BtnYes.Text = "是(&Y)"
    Me.BtnYes.UseVisualStyleBackColor = True
    '
    'BtnNo
    '
    Me.BtnNo.Location = New System.Drawing.Point(84, 3)
    Me.BtnNo.Name = "btnNo"
    Me.BtnNo.Size = New System.Drawing.Size(75, 23)
    Me.BtnNo.TabIndex = 2
    Me.BtnNo.Text = "否(&N)"
    Me.BtnNo.UseVisualStyleBackColor = True
    '
    'LblMsg
    '
    Me.LblMsg.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.LblMsg.Location = New System.Drawing.Point(12, 9)
    Me.LblMsg.Name = "LblMsg"
    Me.LblMsg.Size = New System.Drawing.Size(363, 80)
    Me.LblMsg.TabIndex = 5
    Me.LblMsg.Text = "Label1"
    Me.LblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'BtnOK
    '
    Me.BtnOK.Location = New System.Drawing.Point(156, 95)
    Me.BtnOK.Name = "BtnOK"
    Me.BtnOK.Size = New System.Drawing.Size(75, 23)
    Me.BtnOK.TabIndex = 6
    Me.BtnOK.Text = "OK"
    Me.BtnOK.UseVisualStyleBackColor = True
    '
    'FrmMsgBox
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(387, 133)
    Me.Controls.Add(Me.BtnOK)
    Me.Controls.Add(Me.LblMsg)
    Me.Controls.Add(Me.PlYesNo)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "FrmMsgBox"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "FrmMsgBox"
    Me.PlYesNo.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents PlYesNo As Panel
  Friend WithEvents BtnYes As Button
  Friend WithEvents BtnNo As Button
  Friend WithEvents LblMsg As Label
  Friend WithEvents BtnOK As Button
End Class
