' Provides a MAC address entry control made of six two-character text fields separated by five dot
' labels inside a panel, with caption labels on either side. Text joins the fields with colons and
' splits a colon string back into them, resetting every field to FF when the string does not have
' exactly six parts. SetSize recomputes the layout whenever size, layout or font changes. Key,
' text and focus handlers limit fields to hex digits, move focus forward and pad to two digits,
' while clicks on the dots, panel and base control are re-raised as this control's own Click
' event.
Option Compare Text

Partial Public Class CtlMACBox
    Inherits CtlBaseWithCaption

    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        SetSize()
        Init()
    End Sub

    Public Sub Init()
        ' Removing before adding keeps exactly one subscription, so calling Init again from the
        ' Text setter does not make one click raise Click twice.
        RemoveHandler MyBase.Click, AddressOf RaiseEventClick
        AddHandler MyBase.Click, AddressOf RaiseEventClick
        Me.TxtMAC0.Text = "FF"
        Me.TxtMAC1.Text = "FF"
        Me.TxtMAC2.Text = "FF"
        Me.TxtMAC3.Text = "FF"
        Me.TxtMAC4.Text = "FF"
        Me.TxtMAC5.Text = "FF"
    End Sub

    <System.ComponentModel.Description("Text."), System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Overrides Property Text() As String
        Get
            Return Me.TxtMAC0.Text & ":" & Me.TxtMAC1.Text & ":" & Me.TxtMAC2.Text & ":" & Me.TxtMAC3.Text & ":" & Me.TxtMAC4.Text & ":" & Me.TxtMAC5.Text
        End Get
        Set(ByVal value As String)
            ' For example "00:1A:2B:3C:4D:5E" splits into six parts and fills the fields, while
            ' "00-1A-2B-3C-4D-5E" gives one part and falls through to Init; the parts themselves
            ' are not checked for length or hex content.
            Dim AryMAC() As String = Split(value, ":")
            If AryMAC.Length = 6 Then
                Me.TxtMAC0.Text = AryMAC(0)
                Me.TxtMAC1.Text = AryMAC(1)
                Me.TxtMAC2.Text = AryMAC(2)
                Me.TxtMAC3.Text = AryMAC(3)
                Me.TxtMAC4.Text = AryMAC(4)
                Me.TxtMAC5.Text = AryMAC(5)

            Else
                Init()
            End If
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            ' Only the first field is read, which matches the others because the setter always
            ' assigns all six together.
            Return Me.TxtMAC0.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            Me.TxtMAC0.ReadOnly = value
            Me.TxtMAC1.ReadOnly = value
            Me.TxtMAC2.ReadOnly = value
            Me.TxtMAC3.ReadOnly = value
            Me.TxtMAC4.ReadOnly = value
            Me.TxtMAC5.ReadOnly = value
        End Set
    End Property

    Private Sub SetSize()
        Me.LblCaptionL.Left = 0
        Me.LblCaptionL.Top = 0
        Me.LblCaptionR.Top = 0

        Me.PlIMACBox.Left = Me.LblCaptionL.Width
        Me.PlIMACBox.Top = 0
        Me.PlIMACBox.Width = Me.Width - Me.LblCaptionL.Width - Me.LblCaptionR.Width

        ' Four pixels and the five dots are reserved, and the rest is shared by six fields; with a
        ' 200 wide panel and 6 wide dots, (200 - 30 - 4) / 6 = 27.67, which CInt rounds to 28.
        Me.TxtMAC0.Width = CInt((Me.PlIMACBox.Width - Me.LblDot0.Width * 5 - 4) / 6)
        Me.TxtMAC1.Width = Me.TxtMAC0.Width
        Me.TxtMAC2.Width = Me.TxtMAC0.Width
        Me.TxtMAC3.Width = Me.TxtMAC0.Width
        Me.TxtMAC4.Width = Me.TxtMAC0.Width
        ' The last field takes whatever the rounding left over, here 200 - 140 - 30 - 4 = 26, so
        ' the row fills the panel exactly.
        Me.TxtMAC5.Width = Me.PlIMACBox.Width - Me.TxtMAC0.Width * 5 - Me.LblDot0.Width * 5 - 4

        ' Each field and dot is placed at the right edge of the one before it, starting from
        ' wherever TxtMAC0 already sits.
        Me.LblDot0.Left = Me.TxtMAC0.Left + Me.TxtMAC0.Width
        Me.TxtMAC1.Left = Me.LblDot0.Left + Me.LblDot0.Width
        Me.LblDot1.Left = Me.TxtMAC1.Left + Me.TxtMAC1.Width
        Me.TxtMAC2.Left = Me.LblDot1.Left + Me.LblDot1.Width
        Me.LblDot2.Left = Me.TxtMAC2.Left + Me.TxtMAC2.Width
        Me.TxtMAC3.Left = Me.LblDot2.Left + Me.LblDot2.Width
        Me.LblDot3.Left = Me.TxtMAC3.Left + Me.TxtMAC3.Width
        Me.TxtMAC4.Left = Me.LblDot3.Left + Me.LblDot3.Width
        Me.LblDot4.Left = Me.TxtMAC4.Left + Me.TxtMAC4.Width
        Me.TxtMAC5.Left = Me.LblDot4.Left + Me.LblDot4.Width

        Me.LblCaptionR.Left = Me.PlIMACBox.Left + Me.PlIMACBox.Width

        ' The control's height follows the panel, and the captions are stretched to match so their
        ' text lines up with the fields.
        Me.Height = Me.PlIMACBox.Height
        Me.LblCaptionL.Height = Me.PlIMACBox.Height
        Me.LblCaptionR.Height = Me.LblCaptionL.Height
    End Sub

    ''' <summary>
    ''' The same layout is rerun on layout, resize, size and font changes, so the fields stay
    ''' proportional however the control gets resized.
    ''' </summary>
    Private Sub CtlMACBox_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        SetSize()
    End Sub

    Private Sub CtlMACBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetSize()
    End Sub

    Private Sub CtlMACBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlMACBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
        SetSize()
    End Sub

    Private Sub TxtMAC0_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtMAC5.KeyPress, TxtMAC4.KeyPress, TxtMAC3.KeyPress, TxtMAC2.KeyPress, TxtMAC1.KeyPress, TxtMAC0.KeyPress
        Dim keyAscii As Integer = Asc(e.KeyChar)
        ' Keys.Enter has the value 13, the same as the carriage-return character that Enter
        ' produces here.
        If keyAscii = Keys.Enter Then
            Dim obj As Control = Me.GetNextControl(TryCast(sender, TextBox), True)
            If obj.GetType Is GetType(TextBox) Then obj.Focus()
        ElseIf (keyAscii <= 47 OrElse keyAscii >= 58) AndAlso (keyAscii < 65 OrElse keyAscii > 70) AndAlso (keyAscii < 97 OrElse keyAscii > 102) AndAlso keyAscii <> 8 Then
            e.Handled = True
        End If
        ' Lowercase hex letters are typed as uppercase, so "a" appears as "A".
        e.KeyChar = UCase(e.KeyChar)
    End Sub

    Private Sub TxtMAC0_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMAC5.TextChanged, TxtMAC4.TextChanged, TxtMAC3.TextChanged, TxtMAC2.TextChanged, TxtMAC1.TextChanged, TxtMAC0.TextChanged
        Dim txt As TextBox = TryCast(sender, TextBox)
        ' When the caret reaches MaxLength the field is full and focus jumps on, but only when the
        ' next control in tab order is exactly a TextBox.
        If txt.SelectionStart = txt.MaxLength Then
            Dim obj As Control = Me.GetNextControl(TryCast(sender, TextBox), True)
            If obj.GetType Is GetType(TextBox) Then obj.Focus()
        End If
    End Sub

    Private Sub TxtMAC0_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMAC5.LostFocus, TxtMAC4.LostFocus, TxtMAC3.LostFocus, TxtMAC2.LostFocus, TxtMAC1.LostFocus, TxtMAC0.LostFocus
        ' Short entries are zero-padded on the left, for example "A" becomes "0A" and an empty
        ' field becomes "00".
        TryCast(sender, TextBox).Text = TryCast(sender, TextBox).Text.PadLeft(2, "0"c)
        ' Clearing the marker lets the next first click on this field select its whole text again.
        TryCast(sender, TextBox).Tag = Nothing
    End Sub

    Private Sub TxtMAC0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtMAC5.Click, TxtMAC4.Click, TxtMAC3.Click, TxtMAC2.Click, TxtMAC1.Click, TxtMAC0.Click
        Dim txt As TextBox = TryCast(sender, TextBox)
        ' Only the first click after focus selects all of the field; later clicks place the caret
        ' normally until focus leaves.
        If txt.Tag = Nothing Then
            txt.Tag = "Clicked"
            txt.SelectAll()
        End If
    End Sub

    Private Sub LblDot0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblDot0.Click, LblDot1.Click, LblDot2.Click, LblDot3.Click, LblDot4.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub PlIMACBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlIMACBox.Click
        RaiseEventClick(Me, e)
    End Sub

    ''' <summary>
    ''' The incoming sender is ignored and the event is always raised with this control as sender.
    ''' </summary>
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub


End Class
