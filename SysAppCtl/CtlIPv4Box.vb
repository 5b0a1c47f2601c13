' A captioned WinForms control for editing an IPv4 address or subnet mask in four numeric text
' boxes separated by dot labels, with a caption label on each side. The constructor lays out the
' children with SetSize, and Init sets every box to "0". Layout, resize, size and font events
' re-run SetSize so the boxes keep filling the panel width. Text joins or splits the four box
' values on dots. Shared handlers on all four boxes accept only digits, clamp each octet, move
' focus between boxes, and pass key and click events on to the control's own events.
Option Compare Text

Imports System.Windows.Forms

Public Class CtlIPv4Box
    Inherits CtlBaseWithCaption

    Public Enum Ipv4TypeEnum
        IPAddress
        SubMask
    End Enum

    Public Sub Init()
        ' Routes the base Click into the shadowing Click event, so a click on the background
        ' raises the same event as a click on any child part.
        AddHandler MyBase.Click, AddressOf RaiseEventClick
        TxtIP0.Text = "0"
        TxtIP1.Text = "0"
        TxtIP2.Text = "0"
        TxtIP3.Text = "0"
    End Sub

    ''' <summary>
    ''' Shadows the inherited Click and is raised only through RaiseEventClick, from the boxes, the
    ''' panel, the dot labels and the base Click.
    ''' </summary>
    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Event Click(ByVal sender As Object, ByVal e As EventArgs)

    Sub New()

        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        SetSize()
        Init()
    End Sub


    ''' <summary>
    ''' Read only by TxtIP0_TextChanged. IPAddress, the default as the first enum member, clamps the
    ''' first octet to 1..223, while SubMask clamps it to 0..255 like the other octets.
    ''' </summary>
    Private m_Ipv4Type As Ipv4TypeEnum
    Public Property Ipv4Type() As Ipv4TypeEnum
        Get
            Return m_Ipv4Type
        End Get
        Set(ByVal Value As Ipv4TypeEnum)
            m_Ipv4Type = Value
        End Set
    End Property

    <System.ComponentModel.Browsable(True), _
     System.ComponentModel.Description("Text."), _
     System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
     Overrides Property [Text]() As String
        Get
            Return TxtIP0.Text & "." & TxtIP1.Text & "." & TxtIP2.Text & "." & TxtIP3.Text
        End Get
        Set(ByVal Value As String)
            ' The whole value is ignored unless it splits into exactly four parts. A non-numeric
            ' part leaves its box unchanged, so "10.x.0.1" sets only boxes 0, 2 and 3. Each
            ' assignment fires TextChanged, which clamps the value, so "300" becomes "255".
            Dim iparr() As String = Split(Value, ".")
            If iparr.Length = 4 Then
                If IsNumeric(iparr(0)) Then TxtIP0.Text = iparr(0)
                If IsNumeric(iparr(1)) Then TxtIP1.Text = iparr(1)
                If IsNumeric(iparr(2)) Then TxtIP2.Text = iparr(2)
                If IsNumeric(iparr(3)) Then TxtIP3.Text = iparr(3)
            End If
        End Set
    End Property

    Public Property IsReadOnly() As Boolean
        Get
            ' Reports only the first box; the setter keeps all four boxes in step.
            Return TxtIP0.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            TxtIP0.ReadOnly = Value
            TxtIP1.ReadOnly = Value
            TxtIP2.ReadOnly = Value
            TxtIP3.ReadOnly = Value
        End Set
    End Property

    Private Sub SetSize()
        LblCaptionL.Left = 0
        LblCaptionL.Top = 0
        LblCaptionR.Top = 0

        PlIPv4Box.Left = LblCaptionL.Width
        PlIPv4Box.Top = 0
        ' The panel takes the width left between the two captions.
        PlIPv4Box.Width = Width - LblCaptionL.Width - LblCaptionR.Width

        ' Subtracts three dot widths and 4 pixels of slack, then shares the rest four ways. With a
        ' panel of 200 and dots of 6, (200-18-4)/4 = 44.5, which is rounded to 44 when stored in
        ' the Integer width.
        TxtIP0.Width = (PlIPv4Box.Width - LblDot0.Width * 3 - 4) / 4
        TxtIP1.Width = TxtIP0.Width
        TxtIP2.Width = TxtIP0.Width
        ' The last box takes the remainder so rounding never leaves a gap: 200-132-18-4 = 46.
        TxtIP3.Width = PlIPv4Box.Width - TxtIP0.Width * 3 - LblDot0.Width * 3 - 4

        ' Chains the left positions starting from TxtIP0.Left, which keeps its designer value.
        LblDot0.Left = TxtIP0.Left + TxtIP0.Width
        TxtIP1.Left = LblDot0.Left + LblDot0.Width
        LblDot1.Left = TxtIP1.Left + TxtIP1.Width
        TxtIP2.Left = LblDot1.Left + LblDot1.Width
        LblDot2.Left = TxtIP2.Left + TxtIP2.Width
        TxtIP3.Left = LblDot2.Left + LblDot2.Width

        LblCaptionR.Left = PlIPv4Box.Left + PlIPv4Box.Width

        ' The control's height always follows the panel height.
        Height = PlIPv4Box.Height

        LblCaptionL.Height = PlIPv4Box.Height
        LblCaptionR.Height = LblCaptionL.Height
    End Sub

    Private Sub CtlIPv4Box_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlIPv4Box_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetSize()
    End Sub

    Private Sub CtlIPv4Box_SizeChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlIPv4Box_FontChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    Private Sub TxtIP0_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtIP3.KeyDown, TxtIP2.KeyDown, TxtIP1.KeyDown, TxtIP0.KeyDown
        ' Ctrl+A selects the text in all four boxes, each box keeping its own selection.
        If e.Control AndAlso e.KeyCode = Keys.A Then
            TxtIP0.SelectAll()
            TxtIP1.SelectAll()
            TxtIP2.SelectAll()
            TxtIP3.SelectAll()
        ElseIf e.Control AndAlso e.KeyCode = Keys.C Then
            Try
                ' Ctrl+C copies the whole dotted address rather than the selection, and clipboard
                ' failures are swallowed.
                Clipboard.SetText(Text)
            Catch ex As Exception
            End Try
        End If
        OnKeyDown(e)
    End Sub

    Private Sub TxtIP0_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TxtIP3.KeyPress, TxtIP2.KeyPress, TxtIP1.KeyPress, TxtIP0.KeyPress
        Dim key_code As Int32 = Asc(e.KeyChar)
        Dim cur_textbox As TextBox = TryCast(sender, TextBox)
        ' A dot (46) moves focus to the next box only when the caret is at the end. The dot itself
        ' is always discarded, and in the last box nothing moves.
        If key_code = 46 Then  '是点号
            If cur_textbox.SelectionStart = cur_textbox.Text.Length Then
                If cur_textbox Is TxtIP0 Then
                    TxtIP1.Focus()
                ElseIf cur_textbox Is TxtIP1 Then
                    TxtIP2.Focus()
                ElseIf cur_textbox Is TxtIP2 Then
                    TxtIP3.Focus()
                End If
            End If
            e.KeyChar = ChrW(0)
        ElseIf key_code = 8 Then  '是Backspace
            If cur_textbox.SelectionStart = 0 Then
                If cur_textbox Is TxtIP3 Then
                    TxtIP2.Focus()
                    TxtIP2.SelectionStart = TxtIP2.Text.Length
                ElseIf cur_textbox Is TxtIP2 Then
                    TxtIP1.Focus()
                    TxtIP1.SelectionStart = TxtIP1.Text.Length
                ElseIf cur_textbox Is TxtIP1 Then
                    TxtIP0.Focus()
                    TxtIP0.SelectionStart = TxtIP0.Text.Length
                End If
            End If
        ElseIf key_code > 57 OrElse key_code < 48 Then
            '输入的不是数字
            e.KeyChar = ChrW(0)
        End If
        ' Forwarded after filtering, so subscribers see KeyChar 0 for rejected keys.
        OnKeyPress(e)
    End Sub

    Private Sub TxtIP0_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TxtIP3.KeyUp, TxtIP2.KeyUp, TxtIP1.KeyUp, TxtIP0.KeyUp
        OnKeyUp(e)
    End Sub

    Private Sub TxtIP0_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIP3.TextChanged, TxtIP2.TextChanged, TxtIP1.TextChanged, TxtIP0.TextChanged
        Dim cur_textbox As TextBox = TryCast(sender, TextBox)
        ' Detaches this handler so the clamping assignments below do not re-enter it; it is
        ' reattached at the end.
        RemoveHandler cur_textbox.TextChanged, AddressOf TxtIP0_TextChanged
        ' Typing 3, 0, 0 into the first box gives "300", which is clamped to "223". Empty text is
        ' not numeric and becomes "1" or "0", so a box never stays empty.
        If Ipv4Type = Ipv4TypeEnum.IPAddress AndAlso cur_textbox Is TxtIP0 Then
            If IsNumeric(cur_textbox.Text) Then
                If Int(cur_textbox.Text) < 1 Then
                    cur_textbox.Text = "1"
                ElseIf Int(cur_textbox.Text) > 223 Then
                    cur_textbox.Text = "223"
                End If
            Else
                cur_textbox.Text = "1"
            End If
        Else
            If IsNumeric(cur_textbox.Text) Then
                If Int(cur_textbox.Text) < 0 Then
                    cur_textbox.Text = "0"
                ElseIf Int(cur_textbox.Text) > 255 Then
                    cur_textbox.Text = "255"
                End If
            Else
                cur_textbox.Text = "0"
            End If
        End If
        ' Moves to the next box automatically once three characters are entered with the caret at
        ' the end.
        If cur_textbox.Text.Length = 3 Then
            If cur_textbox.SelectionStart = cur_textbox.Text.Length Then
                If cur_textbox Is TxtIP0 Then
                    TxtIP1.Focus()
                ElseIf cur_textbox Is TxtIP1 Then
                    TxtIP2.Focus()
                ElseIf cur_textbox Is TxtIP2 Then
                    TxtIP3.Focus()
                End If
            End If
        End If
        AddHandler cur_textbox.TextChanged, AddressOf TxtIP0_TextChanged
    End Sub

    Private Sub TxtIP0_GotFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIP3.GotFocus, TxtIP2.GotFocus, TxtIP1.GotFocus, TxtIP0.GotFocus
        Dim cur_textbox As TextBox = TryCast(sender, TextBox)
        ' Selecting everything on focus lets typing replace the whole octet.
        cur_textbox.SelectAll()
    End Sub

    Private Sub TxtIP0_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIP3.LostFocus, TxtIP2.LostFocus, TxtIP1.LostFocus, TxtIP0.LostFocus
        Dim cur_textbox As TextBox = TryCast(sender, TextBox)
        ' Clearing Tag lets the next click select all again.
        cur_textbox.Tag = Nothing  '允许再次全选
        SetHighlightFocused(False)
    End Sub

    Private Sub TxtIP0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TxtIP3.Click, TxtIP2.Click, TxtIP1.Click, TxtIP0.Click
        Dim cur_textbox As TextBox = TryCast(sender, TextBox)
        ' The first click after focus selects all and marks Tag. Later clicks leave the caret
        ' where it was clicked until focus leaves.
        If cur_textbox.Tag = Nothing Then
            cur_textbox.Tag = "Clicked"
            cur_textbox.SelectAll()
        End If

        RaiseEventClick(Me, e)
    End Sub

    Private Sub PlIPv4Box_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PlIPv4Box.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub LblDot0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LblDot2.Click, LblDot1.Click, LblDot0.Click
        RaiseEventClick(Me, e)
    End Sub

    ''' <summary>
    ''' Ignores its sender argument and always raises Click with Me as the sender.
    ''' </summary>
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub

End Class
