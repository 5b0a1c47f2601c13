<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlBaseWithCaption
    Inherits SysAppCtl.CtlBase

    'UserControl はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
        Me.LblCaptionL = New System.Windows.Forms.Label()
        Me.LblCaptionR = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'LblCaptionL
        '
        Me.LblCaptionL.AutoEllipsis = True
        Me.LblCaptionL.Location = New System.Drawing.Point(0, 3)
        Me.LblCaptionL.Name = "LblCaptionL"
        Me.LblCaptionL.Size = New System.Drawing.Size(60, 12)
        Me.LblCaptionL.TabIndex = 1
        Me.LblCaptionL.Text = "CaptionL"
        Me.LblCaptionL.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'LblCaptionR
        '
        Me.LblCaptionR.AutoEllipsis = True
        Me.LblCaptionR.Location = New System.Drawing.Point(87, 3)
        Me.LblCaptionR.Name = "LblCaptionR"
        Me.LblCaptionR.Size = New System.Drawing.Size(60, 12)
        Me.LblCaptionR.TabIndex = 2
        Me.LblCaptionR.Text = "CaptionR"
        '
        'CtlBaseWithCaption
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.LblCaptionR)
        Me.Controls.Add(Me.LblCaptionL)
        Me.Name = "CtlBaseWithCaption"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LblCaptionL As Label
    Friend WithEvents LblCaptionR As Label
End Class
