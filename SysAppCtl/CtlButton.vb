''' <summary>
''' A composite control that places a button between a left and a right caption label and keeps the
''' three filling the control. SetSize does the layout and is rerun on construction and on every
''' layout, resize, size or font change. Text reads and writes the inner button's text, and the
''' button's click and key events are re-raised as the control's own.
''' </summary>
Public Class CtlButton
    Inherits CtlBaseWithCaption

    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        Me.Height = 23

        ' Height is set to 23 first, so this first SetSize lays the children out at that height
        ' before any layout event arrives.
        Me.SetSize()
    End Sub
#Region " Properties "
    <System.ComponentModel.Description("Text.")> _
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return Btn.Text()
        End Get
        Set(ByVal Value As String)
            Btn.Text = Value
        End Set
    End Property
#End Region

#Region " Methods "
    Private Sub SetSize()
        With Me

            .LblCaptionL.Left = 0
            .LblCaptionL.Top = 0

            .LblCaptionR.Top = 0

            .Btn.Top = 0
            .Btn.Left = .LblCaptionL.Width

            ' The button takes whatever width the captions leave: a 200-wide control with captions
            ' 50 and 30 wide gives a button 120 wide.
            .Btn.Width = .Width - .LblCaptionL.Width - .LblCaptionR.Width
            .Btn.Height = .Height

            .LblCaptionR.Left = .Btn.Left + .Btn.Width

            .LblCaptionL.Height = .Height
            .LblCaptionR.Height = .LblCaptionL.Height
        End With
    End Sub
#End Region

#Region "----------Form Event----------"
    Private Sub CtlButton_Layout(ByVal sender As System.Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        Me.SetSize()
    End Sub

    Private Sub CtlButton_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        Me.SetSize()
    End Sub

    Private Sub CtlButton_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        Me.SetSize()
    End Sub

    Private Sub CtlButton_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        Me.SetSize()
    End Sub

    ''' <summary>
    ''' Going through OnClick, OnKeyDown, OnKeyPress and OnKeyUp lets handlers attached to the
    ''' control itself see input aimed at the inner button.
    ''' </summary>
    Private Sub Btn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Btn.Click
        Me.OnClick(e)
    End Sub

    Private Sub Btn_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn.KeyDown
        Me.OnKeyDown(e)
    End Sub

    Private Sub Btn_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles Btn.KeyPress
        Me.OnKeyPress(e)
    End Sub

    Private Sub Btn_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Btn.KeyUp
        Me.OnKeyUp(e)
    End Sub
#End Region

End Class
