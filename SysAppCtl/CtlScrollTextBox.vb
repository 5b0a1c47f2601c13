' Implements a spin box: a Long value kept between Minimum and Maximum, shown in an editable text
' box or, when input is off, in a label in the same place, with two arrow labels that step it by
' one. Every change goes through the Value setter, which clamps the number, writes the text box,
' its Tag and the label, and raises ValueChanged. Typed text is committed only on Enter or loss of
' focus, and the Tag holds the last accepted value as a fallback. SetSize lays the children out in
' one row whenever size, layout or font change, and clicks, mouse and key events of the children
' are re-raised as this control's own. Option Compare Text makes string comparisons, such as the
' Name matches in the arrow handlers, case-insensitive.
Option Compare Text

''' <summary>
''' 数值微调文本框控件类
''' </summary>
Public Class CtlScrollTextBox
    Inherits CtlBaseWithCaption

    ''' <summary>
    ''' Raised by the Value setter only when something is rewritten; the arrow MouseDown handler
    ''' also raises it once more on every press, even when the value is already at a limit.
    ''' </summary>
    Public Event ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Marks the end of an edit: raised on arrow mouse-up, on Enter in the text box and when the
    ''' text box loses focus.
    ''' </summary>
    Public Event ValueChangeCompleted(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Shadows the base Click so that the base control's clicks and every child's clicks reach
    ''' handlers as one event with this control as sender.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibilityAttribute(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event Click(ByVal sender As Object, ByVal e As System.EventArgs)

    ''' <summary>
    ''' Kept within Minimum..Maximum by the Value setter; both limits start at 0, so until they are
    ''' set any assigned value clamps to 0.
    ''' </summary>
    Private m_Value As Long
    Private m_Maximum As Long
    Private m_Minimum As Long

    Public Sub New()
        ' 此调用是 Windows 窗体设计器所必需的。
        InitializeComponent()

        ' 在 InitializeComponent() 调用之后添加任何初始化。
        AddHandler MyBase.Click, AddressOf RaiseEventClick
        ' Runs after InitializeComponent because it positions the designer-created children and
        ' takes the control's height from the text box.
        SetSize()
    End Sub

    Public Property IsReadOnly() As Boolean
        Get
            Return CTxtValue.IsReadOnly
        End Get
        Set(ByVal value As Boolean)
            CTxtValue.IsReadOnly = value
            ' Read-only also disables the arrow panel, so the arrows cannot change the value
            ' either.
            PlVScrollBar.Enabled = Not value
        End Set
    End Property

    Public Property AllowInput() As Boolean
        Get
            Return CTxtValue.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The text box and label share size and location (see SetSize), so this swaps one for
            ' the other in the same place.
            CTxtValue.Visible = value
            LblValue.Visible = Not value
        End Set
    End Property

    Public Property Value() As Long
        Get
            Return m_Value
        End Get
        Set(ByVal Value As Long)
            ' Programmatic text writes below should not reach the TextChanged handler; it is
            ' reattached on exit.
            RemoveHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
            If Value > Maximum Then
                Value = Maximum
            ElseIf Value < Minimum Then
                Value = Minimum
            End If

            ' Skips the update when the stored value already matches and the text shows a number
            ' that rounds to it; for example m_Value 5 with text "5.4" leaves "5.4" as typed,
            ' while text "abc" is rewritten to "5".
            If Not (m_Value = Value AndAlso IsNumeric(CTxtValue.Text) AndAlso Math.Round(CDbl(CTxtValue.Text)) = Value) Then
                m_Value = Value
                CTxtValue.Text = CStr(Value)
                ' Puts the caret after the last digit.
                CTxtValue.SelectionStart = CTxtValue.Text.Length
                ' Last accepted value, restored when the typed text is not numeric.
                CTxtValue.Tag = Value
                LblValue.Text = CTxtValue.Text
                RaiseEvent ValueChanged(Me, New System.EventArgs())
            End If
            AddHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
        End Set
    End Property

    Public Property Maximum() As Long
        Get
            Return m_Maximum
        End Get
        Set(ByVal NewValue As Long)
            m_Maximum = NewValue
            ' Lowering the maximum pulls the current value down through the setter, which raises
            ' ValueChanged.
            If Value > Maximum Then
                Value = Maximum
            End If
        End Set
    End Property

    Public Property Minimum() As Long
        Get
            Return m_Minimum
        End Get
        Set(ByVal NewValue As Long)
            m_Minimum = NewValue
            ' Raising the minimum pushes the current value up the same way.
            If Value < Minimum Then
                Value = Minimum
            End If
        End Set
    End Property

    Public Property VScrollBarWidth() As Integer
        Get
            Return PlVScrollBar.Width
        End Get
        Set(ByVal Value As Integer)
            PlVScrollBar.Width = Value
            ' The text box width depends on this width, so the row is laid out again.
            SetSize()
        End Set
    End Property
    Public Property TextAlign() As HorizontalAlignment
        Get
            Return CTxtValue.TextAlign
        End Get
        Set(ByVal Value As HorizontalAlignment)
            CTxtValue.TextAlign = Value
        End Set
    End Property
    ''' <summary>
    ''' Height follows the text box, whose height follows the font. Horizontally: left caption, text
    ''' box, arrow panel, right caption. Example: Width 200, captions 40 and 30, panel 16 gives a
    ''' text box 114 wide at x 40, the panel at 154 and the right caption at 170.
    ''' </summary>
    Private Sub SetSize()
        CTxtValue.Font = Me.Font
        ' Setting the height can raise Resize and SizeChanged, which call SetSize again; that
        ' second pass finds the height unchanged.
        Me.Height = CTxtValue.Height

        LblCaptionL.Left = 0
        LblCaptionL.Top = 0
        LblCaptionR.Top = 0
        CTxtValue.Left = LblCaptionL.Width
        CTxtValue.Top = 0
        CTxtValue.Width = Me.Width - LblCaptionL.Width - LblCaptionR.Width - PlVScrollBar.Width
        LblValue.Size = CTxtValue.Size
        LblValue.Location = CTxtValue.Location

        PlVScrollBar.Left = CTxtValue.Left + CTxtValue.Width
        PlVScrollBar.Top = 0
        LblCaptionR.Left = PlVScrollBar.Left + PlVScrollBar.Width
        PlVScrollBar.Height = CTxtValue.Height
        LblCaptionL.Height = CTxtValue.Height
        LblCaptionR.Height = CTxtValue.Height
    End Sub

    Private Sub CtlScrollTextBox_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlScrollTextBox_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetSize()
    End Sub

    Private Sub CtlScrollTextBox_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlScrollTextBox_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    Private Sub LblVScrollBarUp_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVScrollBarUp.MouseEnter, LblVScrollBarDown.MouseEnter
        Dim LblVScrollBar As Label = TryCast(sender, Label)
        ' The two colour labels serve as a palette, so the arrow colours come from their BackColor
        ' values.
        LblVScrollBar.ForeColor = LblColor_ControlDarkDark.BackColor
    End Sub

    Private Sub LblVScrollBarUp_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVScrollBarUp.MouseLeave, LblVScrollBarDown.MouseLeave
        Dim LblVScrollBar As Label = TryCast(sender, Label)
        LblVScrollBar.ForeColor = LblColor_ControlDark.BackColor
    End Sub

    ''' <summary>
    ''' One step happens at once, then Timer1 repeats it while the button is held; Timer1.Tag
    ''' records which arrow was pressed.
    ''' </summary>
    Private Sub LblVScrollBarUp_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblVScrollBarUp.MouseDown, LblVScrollBarDown.MouseDown
        Dim LblVScrollBar As Label = TryCast(sender, Label)
        LblVScrollBar.BackColor = LblColor_ControlDark.BackColor
        RemoveHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
        Select Case LblVScrollBar.Name
            Case LblVScrollBarUp.Name
                ' The limit check keeps a press at Maximum from doing anything; the text writes
                ' repeat what the setter already did.
                If Value < Maximum Then
                    Value = Value + 1
                    CTxtValue.Text = CStr(Value)
                    LblValue.Text = CTxtValue.Text
                End If
            Case LblVScrollBarDown.Name
                If Value > Minimum Then
                    Value = Value - 1
                    CTxtValue.Text = CStr(Value)
                    LblValue.Text = CTxtValue.Text
                End If
        End Select
        AddHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
        Timer1.Tag = sender
        ' First repeat comes after half a second; Timer1_Tick then shortens the interval.
        Timer1.Interval = 500
        Timer1.Start()
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Private Sub LblVScrollBarUp_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles LblVScrollBarUp.MouseUp, LblVScrollBarDown.MouseUp
        Dim LblVScrollBar As Label = TryCast(sender, Label)
        LblVScrollBar.BackColor = Me.BackColor
        ' Stopping the timer ends auto-repeat; the release counts as the end of the edit.
        Timer1.Stop()
        RaiseEvent ValueChangeCompleted(Me, New System.EventArgs())
    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' The arrow stored in MouseDown decides the direction for every repeat.
        Dim LblVScrollBar As Label = TryCast(Timer1.Tag, Label)
        RemoveHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
        Select Case LblVScrollBar.Name
            Case LblVScrollBarUp.Name
                If Value < Maximum Then
                    Value = Value + 1
                    CTxtValue.Text = CStr(Value)
                    LblValue.Text = CTxtValue.Text
                End If
            Case LblVScrollBarDown.Name
                If Value > Minimum Then
                    Value = Value - 1
                    CTxtValue.Text = CStr(Value)
                    LblValue.Text = CTxtValue.Text
                End If
        End Select
        AddHandler CTxtValue.TextChanged, AddressOf CTxtValue_TextChanged
        ' Accelerates the repeat: 500 to 300 to 100 ms, then 50, 40, 30, 20 and 10 ms, where no
        ' branch applies and the interval stays at 10.
        If Timer1.Interval - 200 > 0 Then
            Timer1.Interval = Timer1.Interval - 200
        ElseIf Timer1.Interval - 100 > 0 Then
            Timer1.Interval = Timer1.Interval - 100
        ElseIf Timer1.Interval - 50 > 0 Then
            Timer1.Interval = Timer1.Interval - 50
        ElseIf Timer1.Interval - 10 > 0 Then
            Timer1.Interval = Timer1.Interval - 10
        End If
    End Sub

    Private Sub CTxtValue_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTxtValue.TextChanged
    End Sub

    ''' <summary>
    ''' Entering or leaving any child is reported as entering or leaving the whole control.
    ''' </summary>
    Private Sub CTxtValue_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTxtValue.MouseEnter, LblVScrollBarUp.MouseEnter, LblVScrollBarDown.MouseEnter, LblColor_ControlDark.MouseEnter, LblColor_ControlDarkDark.MouseEnter, PlVScrollBar.MouseEnter, LblValue.MouseEnter
        Me.OnMouseEnter(e)
    End Sub

    Private Sub CTxtValue_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTxtValue.MouseLeave, LblVScrollBarUp.MouseLeave, LblVScrollBarDown.MouseLeave, LblColor_ControlDark.MouseLeave, LblColor_ControlDarkDark.MouseLeave, PlVScrollBar.MouseLeave, LblValue.MouseLeave
        Me.OnMouseLeave(e)
    End Sub

    Private Sub CTxtValue_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTxtValue.LostFocus
        ' IsNumeric guards the conversion so stray text cannot throw, and a number beyond the
        ' limits, even beyond Long, is taken as the limit. The Value setter then rewrites the text.
        If IsNumeric(CTxtValue.Text) Then
            Value = CLng(Math.Min(Math.Max(CDbl(CTxtValue.Text), Minimum), Maximum))
        Else
            ' Since m_Value already equals the Tag, the setter finds the text non-numeric and
            ' rewrites it, which restores the last good number.
            If CTxtValue.Tag IsNot Nothing Then
                If IsNumeric(CTxtValue.Tag) Then
                    Value = CLng(CTxtValue.Tag)
                End If
            End If
        End If
        RaiseEvent ValueChangeCompleted(Me, New System.EventArgs())
        ' Forwards the text box's focus loss as this control's own.
        Me.OnLostFocus(e)
    End Sub

    Private Sub CTxtValue_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CTxtValue.KeyDown
        ' Enter commits the text the same way as losing focus, without leaving the box; every key
        ' is still forwarded afterwards.
        If e.KeyCode = Keys.Enter Then
            If IsNumeric(CTxtValue.Text) Then
                Value = CLng(Math.Min(Math.Max(CDbl(CTxtValue.Text), Minimum), Maximum))
            Else
                If CTxtValue.Tag IsNot Nothing Then
                    If IsNumeric(CTxtValue.Tag) Then
                        Value = CLng(CTxtValue.Tag)
                    End If
                End If
            End If
            RaiseEvent ValueChangeCompleted(Me, New System.EventArgs())
        End If
        Me.OnKeyDown(e)
    End Sub

    Private Sub CTxtValue_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CTxtValue.KeyPress
        Me.OnKeyPress(e)
    End Sub

    Private Sub CTxtValue_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CTxtValue.KeyUp
        Me.OnKeyUp(e)
    End Sub


    Private Sub CTxtValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CTxtValue.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub LblColor_ControlDark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblColor_ControlDark.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub LblColor_ControlDarkDark_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblColor_ControlDarkDark.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub LblValue_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblValue.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub LblVScrollBarDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVScrollBarDown.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub LblVScrollBarUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LblVScrollBarUp.Click
        RaiseEventClick(Me, e)
    End Sub
    Private Sub PlVScrollBar_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PlVScrollBar.Click
        RaiseEventClick(Me, e)
    End Sub
    ''' <summary>
    ''' Always raises with Me as sender, whichever child was clicked; the constructor also routes
    ''' the base Click here.
    ''' </summary>
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
