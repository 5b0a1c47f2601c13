<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CtlMACBox
    Inherits SysAppCtl.CtlBaseWithCaption

    'UserControl overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.PlIMACBox = New System.Windows.Forms.Panel
        Me.TxtMAC5 = New System.Windows.Forms.TextBox
        Me.LblDot4 = New System.Windows.Forms.Label
        Me.TxtMAC4 = New System.Windows.Forms.TextBox
        Me.LblDot3 = New System.Windows.Forms.Label
        Me.TxtMAC3 = New System.Windows.Forms.TextBox
        Me.LblDot2 = New System.Windows.Forms.Label
        Me.TxtMAC2 = New System.Windows.Forms.TextBox
        Me.LblDot1 = New System.Windows.Forms.Label
        Me.TxtMAC1 = New System.Windows.Forms.TextBox
        Me.LblDot0 = New System.Windows.Forms.Label
        Me.TxtMAC0 = New System.Windows.Forms.TextBox
        Me.PlIMACBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PlIMACBox
        '
        Me.PlIMACBox.BackColor = System.Drawing.SystemColors.Window
        Me.PlIMACBox.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PlIMACBox.Controls.Add(Me.TxtMAC5)
        Me.PlIMACBox.Controls.Add(Me.LblDot4)
        Me.PlIMACBox.Controls.Add(Me.TxtMAC4)
        Me.PlIMACBox.Controls.Add(Me.LblDot3)
        Me.PlIMACBox.Controls.Add(Me.TxtMAC3)
        Me.PlIMACBox.Controls.Add(Me.LblDot2)
        Me.PlIMACBox.Controls.Add(Me.TxtMAC2)
        Me.PlIMACBox.Controls.Add(Me.LblDot1)
        Me.PlIMACBox.Controls.Add(Me.TxtMAC1)
        Me.PlIMACBox.Controls.Add(Me.LblDot0)
        Me.PlIMACBox.Controls.Add(Me.TxtMAC0)
        Me.PlIMACBox.Location = New System.Drawing.Point(79, 3)
        Me.PlIMACBox.Name = "PlIMACBox"
        Me.PlIMACBox.Size = New System.Drawing.Size(145, 21)
        Me.PlIMACBox.TabIndex = 0
        '
        'TxtMAC5
        '
        Me.TxtMAC5.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC5.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC5.Location = New System.Drawing.Point(127, 3)
        Me.TxtMAC5.MaxLength = 2
        Me.TxtMAC5.Name = "TxtMAC5"
        Me.TxtMAC5.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC5.TabIndex = 5
        Me.TxtMAC5.Text = "FF"
        Me.TxtMAC5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot4
        '
        Me.LblDot4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot4.Location = New System.Drawing.Point(117, 3)
        Me.LblDot4.Name = "LblDot4"
        Me.LblDot4.Size = New System.Drawing.Size(10, 14)
        Me.LblDot4.TabIndex = 10
        Me.LblDot4.Text = ":"
        Me.LblDot4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMAC4
        '
        Me.TxtMAC4.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC4.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC4.Location = New System.Drawing.Point(102, 3)
        Me.TxtMAC4.MaxLength = 2
        Me.TxtMAC4.Name = "TxtMAC4"
        Me.TxtMAC4.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC4.TabIndex = 4
        Me.TxtMAC4.Text = "FF"
        Me.TxtMAC4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot3
        '
        Me.LblDot3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot3.Location = New System.Drawing.Point(92, 3)
        Me.LblDot3.Name = "LblDot3"
        Me.LblDot3.Size = New System.Drawing.Size(10, 14)
        Me.LblDot3.TabIndex = 9
        Me.LblDot3.Text = ":"
        Me.LblDot3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMAC3
        '
        Me.TxtMAC3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC3.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC3.Location = New System.Drawing.Point(77, 3)
        Me.TxtMAC3.MaxLength = 2
        Me.TxtMAC3.Name = "TxtMAC3"
        Me.TxtMAC3.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC3.TabIndex = 3
        Me.TxtMAC3.Text = "FF"
        Me.TxtMAC3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot2
        '
        Me.LblDot2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot2.Location = New System.Drawing.Point(67, 3)
        Me.LblDot2.Name = "LblDot2"
        Me.LblDot2.Size = New System.Drawing.Size(10, 14)
        Me.LblDot2.TabIndex = 8
        Me.LblDot2.Text = ":"
        Me.LblDot2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMAC2
        '
        Me.TxtMAC2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC2.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC2.Location = New System.Drawing.Point(52, 3)
        Me.TxtMAC2.MaxLength = 2
        Me.TxtMAC2.Name = "TxtMAC2"
        Me.TxtMAC2.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC2.TabIndex = 2
        Me.TxtMAC2.Text = "FF"
        Me.TxtMAC2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot1
        '
        Me.LblDot1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot1.Location = New System.Drawing.Point(42, 3)
        Me.LblDot1.Name = "LblDot1"
        Me.LblDot1.Size = New System.Drawing.Size(10, 14)
        Me.LblDot1.TabIndex = 7
        Me.LblDot1.Text = ":"
        Me.LblDot1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMAC1
        '
        Me.TxtMAC1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC1.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC1.Location = New System.Drawing.Point(27, 3)
        Me.TxtMAC1.MaxLength = 2
        Me.TxtMAC1.Name = "TxtMAC1"
        Me.TxtMAC1.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC1.TabIndex = 1
        Me.TxtMAC1.Text = "FF"
        Me.TxtMAC1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LblDot0
        '
        Me.LblDot0.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblDot0.Location = New System.Drawing.Point(17, 3)
        Me.LblDot0.Name = "LblDot0"
        Me.LblDot0.Size = New System.Drawing.Size(10, 14)
        Me.LblDot0.TabIndex = 6
        Me.LblDot0.Text = ":"
        Me.LblDot0.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtMAC0
        '
        Me.TxtMAC0.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtMAC0.Font = New System.Drawing.Font("宋体", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtMAC0.Location = New System.Drawing.Point(2, 3)
        Me.TxtMAC0.MaxLength = 2
        Me.TxtMAC0.Name = "TxtMAC0"
        Me.TxtMAC0.Size = New System.Drawing.Size(15, 14)
        Me.TxtMAC0.TabIndex = 0
        Me.TxtMAC0.Text = "FF"
        Me.TxtMAC0.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CtlMACBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.PlIMACBox)
        Me.Name = "CtlMACBox"
        Me.Size = New System.Drawing.Size(292, 78)
        Me.Controls.SetChildIndex(Me.PlIMACBox, 0)
        Me.PlIMACBox.ResumeLayout(False)
        Me.PlIMACBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents PlIMACBox As System.Windows.Forms.Panel
    Friend WithEvents TxtMAC3 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot2 As System.Windows.Forms.Label
    Friend WithEvents TxtMAC2 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot1 As System.Windows.Forms.Label
    Friend WithEvents TxtMAC1 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot0 As System.Windows.Forms.Label
    Friend WithEvents TxtMAC0 As System.Windows.Forms.TextBox
    Friend WithEvents TxtMAC5 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot4 As System.Windows.Forms.Label
    Friend WithEvents TxtMAC4 As System.Windows.Forms.TextBox
    Friend WithEvents LblDot3 As System.Windows.Forms.Label

End Class
