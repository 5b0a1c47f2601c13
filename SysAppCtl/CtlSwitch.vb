' Toggle switch built from labels: a flag sits between left and right captions, and a button label
' slides across the flag. Clicking the button or the flag flips the state, and the Checked setter
' then moves the button, recolours the flag and raises CheckedChanged. SetSize runs again on each
' layout, resize and font change, and it takes the control's width from the label widths.
Partial Public Class CtlSwitch

    Public Event CheckedChanged(sender As Object, e As System.EventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Shadows Event Click(sender As Object, e As System.EventArgs)

    Public Property Checked() As Boolean
        Get
            Return m_Checked
        End Get
        Set(Value As Boolean)
            m_Checked = Value

            SetCheckedChangedLayout()

            ' Raised on every assignment, even when the value is unchanged.
            RaiseEvent CheckedChanged(Me, New EventArgs())
        End Set
    End Property

    Private m_Checked As Boolean


    Public Sub New()
        MyBase.New()

        '這個呼叫是 Windows
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定。
        AddHandler MyBase.Click, New CtlBaseWithCaption.ClickEventHandler(AddressOf RaiseEventClick)

        ' Matches the 23-pixel button height set in SetSize, so the button fills the control
        ' vertically.
        Me.Height = 23
        SetSize()
    End Sub
    Public Property ButtonText() As String
        Get
            Return Me.LblButton.Text
        End Get
        Set(Value As String)
            Me.LblButton.Text = Value
        End Set
    End Property
    Public Property FlagText() As String
        Get
            Return Me.LblFlag.Text
        End Get
        Set(Value As String)
            Me.LblFlag.Text = Value
        End Set
    End Property
    Private Sub SetSize()
        ' Width is the sum of the three label widths. For example, captions of 30 and 30 with the
        ' 40-pixel flag give 100. Setting it can raise Resize and SizeChanged, and both of those
        ' call SetSize again.
        Me.Width = Me.LblCaptionL.Width + Me.LblCaptionR.Width + LblFlag.Width

        Me.LblCaptionL.Left = 0
        Me.LblCaptionL.Top = 0
        Me.LblCaptionR.Top = 0

        Me.LblFlag.Location = New System.Drawing.Point(Me.LblCaptionL.Width, 2)
        Me.LblFlag.Size = New System.Drawing.Size(40, 19)

        Me.LblButton.Size = New System.Drawing.Size(18, 23)
        Me.LblButton.Top = 0

        ' Runs after the flag has its final position, because the button's placement is measured
        ' from the flag and the left caption.
        SetCheckedChangedLayout()

        Me.LblCaptionR.Left = Me.LblFlag.Left + Me.LblFlag.Width
        Me.LblCaptionL.Height = Me.Height
        Me.LblCaptionR.Height = Me.LblCaptionL.Height
    End Sub
    Private Sub SetCheckedChangedLayout()
        If (m_Checked) Then
            ' When checked, the button's right edge lines up with the flag's right edge. With the
            ' flag at 30, flag width 40 and button width 18, the button's left is 52. When
            ' unchecked, the button starts at the flag's left edge, 30.
            LblButton.Left = Me.LblFlag.Left + Me.LblFlag.Width - LblButton.Width
            LblFlag.BackColor = Color.Orange
        Else
            LblButton.Left = Me.LblCaptionL.Width
            LblFlag.BackColor = Color.Silver
        End If
    End Sub

    Private Sub CtlSwitch_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlSwitch_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        SetSize()
    End Sub

    Private Sub CtlSwitch_SizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlSwitch_FontChanged(sender As Object, e As System.EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    Private Sub LblButton_Click(sender As Object, e As System.EventArgs) Handles LblButton.Click, LblFlag.Click
        m_Checked = Not m_Checked
        ' Going through the property redoes the layout and raises CheckedChanged, so
        ' CheckedChanged fires before Click.
        Me.Checked = m_Checked

        RaiseEventClick(Me, e)
    End Sub

    Private Sub RaiseEventClick(sender As Object, e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
