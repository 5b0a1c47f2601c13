' Builds a captioned text box: an inner box Txt sits between a left and a right caption label, and
' most properties simply read or write Txt. SetSize rebuilds that layout whenever size, layout or
' font changes. Events of the inner box are raised again under this control's own event names.
' When TextFormat selects a numeric format, input is checked at three points: key presses are
' filtered as typed, non-numeric text is cleared on every change, and the value is reformatted
' through NumberFormat when focus leaves or when text changes while the box is not focused.
Option Compare Text

Imports SysUtility
Imports SysUtility.ClsUtility

Public Class CtlTextBox : Inherits CtlBaseWithCaption

    ''' <summary>
    ''' Unlike the other events, this one passes on the inner box as sender rather than this
    ''' control.
    ''' </summary>
    Public Event ReadOnlyChanged(sender As Object, e As EventArgs)
    ''' <summary>
    ''' These events carry the inner box's events with this control as sender, so a form's handlers
    ''' see the composite control rather than Txt.
    ''' </summary>
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event TextChanged(sender As Object, e As EventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event LostFocus(sender As Object, e As EventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event GotFocus(sender As Object, e As EventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event KeyDown(sender As Object, e As KeyEventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event KeyPress(sender As Object, e As KeyPressEventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event KeyUp(sender As Object, e As KeyEventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Event Click(sender As Object, e As EventArgs)

''' <summary>
''' Runs on every layout, resize, size and font change. The handler is removed before it is added,
''' so Click stays subscribed once however many times this runs. For example, with width 200, a left
''' caption of 60 and a right caption of 20, Txt gets Left 60 and Width 120, and the right caption
''' gets Left 180.
''' </summary>
Private Sub SetSize()
    RemoveHandler MyBase.Click, AddressOf RaiseEventClick
    AddHandler MyBase.Click, AddressOf RaiseEventClick
    Txt.Font = MyBase.Font
    LblCaptionL.Left = 0 : LblCaptionL.Top = 0
    LblCaptionR.Top = 0

    Txt.Left = LblCaptionL.Width
    Txt.Top = 0
    Txt.Width = MyBase.Width - LblCaptionL.Width - LblCaptionR.Width
    LblCaptionR.Left = Txt.Left + Txt.Width

    ' A single-line box sets its own height from its font, so the control and both captions take
    ' that height. A multiline box instead stretches to the control's height.
    If Me.Multiline Then
        Txt.Height = MyBase.Height
    Else
        MyBase.Height = Txt.Height
        LblCaptionL.Height = Txt.Height
        LblCaptionR.Height = LblCaptionL.Height
    End If
End Sub

''' <summary>
''' SetSize and Init run after InitializeComponent because they use Txt and the caption labels it
''' creates.
''' </summary>
Public Sub New()
    ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        SetSize()
        Init()
    End Sub

    ''' <summary>
    ''' Decimals is chosen from TextFormat only here, at construction. Setting TextFormat later
    ''' leaves Decimals unchanged.
    ''' </summary>
    Private Sub Init()
        If TextFormat = ModAppCtl.TextFormatEnum.Int Then
            Me.Decimals = 0
        Else
            Me.Decimals = 2
        End If
        Me.Separator = False
    End Sub

    ''' <summary>
    ''' Moves focus to the inner box, which is what fires GotFocus and drives the highlight.
    ''' </summary>
    Function Focus() As Boolean
        Return Txt.Focus()
    End Function

    Property AcceptsReturn() As Boolean
        Get
            Return Txt.AcceptsReturn
        End Get
        Set(ByVal Value As Boolean)
            Txt.AcceptsReturn = Value
        End Set
    End Property

    Property AcceptsTab() As Boolean
        Get
            Return Txt.AcceptsTab
        End Get
        Set(ByVal Value As Boolean)
            Txt.AcceptsTab = Value
        End Set
    End Property

    Property UseSystemPasswordChar() As Boolean
        Get
            Return Txt.UseSystemPasswordChar
        End Get
        Set(ByVal Value As Boolean)
            Txt.UseSystemPasswordChar = Value
        End Set
    End Property

    Property TabStop() As Boolean
        Get
            Return Txt.TabStop
        End Get
        Set(ByVal Value As Boolean)
            Txt.TabStop = Value
        End Set
    End Property

    ''' <summary>
    ''' Writing goes through Txt_TextChanged, so in a numeric format non-numeric text is cleared
    ''' and, when the box is unfocused, reformatted at once.
    ''' </summary>
    <System.ComponentModel.Description("Text."), System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> Public Overrides Property Text() As String
        Get
            Return Txt.Text
        End Get
        Set(ByVal Value As String)
            Txt.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' The text is kept in ToolTip1.Tag rather than registered with the tooltip.
    ''' ShowTooltipBelowPointer shows it by hand. Reads as an empty string when none was set.
    ''' </summary>
    Property Tooltip() As String
        Get
            If ToolTip1.Tag Is Nothing Then Return ""
            Return ToolTip1.Tag.ToString
        End Get
        Set(ByVal Value As String)
            ToolTip1.Tag = Value
            ' Setting the text shows the tooltip at once, once the box stands on a form (before
            ' that, Mono's ToolTip.Show throws where Windows shows nothing).
            If Txt.FindForm() IsNot Nothing Then ToolTip1.Show(Tooltip, Txt)
        End Set
    End Property

    Property SelectionStart() As Integer
        Get
            Return Txt.SelectionStart
        End Get
        Set(ByVal Value As Integer)
            Txt.SelectionStart = Value
        End Set
    End Property

    Property SelectionLength() As Integer
        Get
            Return Txt.SelectionLength
        End Get
        Set(ByVal Value As Integer)
            Txt.SelectionLength = Value
        End Set
    End Property

    Property MaxLength() As Integer
        Get
            Return Txt.MaxLength
        End Get
        Set(ByVal Value As Integer)
            Txt.MaxLength = Value
        End Set
    End Property

    Property Multiline() As Boolean
        Get
            Return Txt.Multiline
        End Get
        Set(ByVal Value As Boolean)
            Txt.Multiline = Value
        End Set
    End Property

    ''' <summary>
    ''' Changing the read-only state also resets the back colour, overriding any earlier
    ''' TextBackColor: it matches the caption label when read-only and is white otherwise.
    ''' </summary>
    Property IsReadOnly() As Boolean
        Get
            Return Txt.ReadOnly
        End Get
        Set(ByVal Value As Boolean)
            Txt.ReadOnly = Value
            If Value Then
                Txt.BackColor = LblCaptionL.BackColor
            Else
                Txt.BackColor = System.Drawing.Color.White
            End If
        End Set
    End Property

    Property TextFont() As System.Drawing.Font
        Get
            Return Txt.Font
        End Get
        Set(ByVal Value As System.Drawing.Font)
            Txt.Font = Value
        End Set
    End Property

    Property TextAlign() As System.Windows.Forms.HorizontalAlignment
        Get
            Return Txt.TextAlign
        End Get
        Set(ByVal Value As System.Windows.Forms.HorizontalAlignment)
            Txt.TextAlign = Value
        End Set
    End Property

    Property PasswordChar() As Char
        Get
            Return Txt.PasswordChar
        End Get
        Set(ByVal Value As Char)
            Txt.PasswordChar = Value
        End Set
    End Property

    ''' <summary>
    ''' Reports the inner box, which is what holds focus. Txt_TextChanged uses it to decide whether
    ''' to reformat at once.
    ''' </summary>
    Public Overrides ReadOnly Property Focused() As Boolean
        Get
            Return Txt.Focused
        End Get
    End Property

    Property TextForeColor() As System.Drawing.Color
        Get
            Return Txt.ForeColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Txt.ForeColor = Value
        End Set
    End Property

    Property TextBackColor() As System.Drawing.Color
        Get
            Return Txt.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            Txt.BackColor = Value
        End Set
    End Property

    Property BorderStyle() As System.Windows.Forms.BorderStyle
        Get
            Return Txt.BorderStyle
        End Get
        Set(ByVal Value As System.Windows.Forms.BorderStyle)
            Txt.BorderStyle = Value
        End Set
    End Property

    Property ScrollBars() As System.Windows.Forms.ScrollBars
        Get
            Return Txt.ScrollBars
        End Get
        Set(ByVal Value As System.Windows.Forms.ScrollBars)
            Txt.ScrollBars = Value
        End Set
    End Property

    Sub ScrollToCaret()
        Txt.ScrollToCaret()
    End Sub

    Private m_TextFormat As ModAppCtl.TextFormatEnum
    ''' <summary>
    ''' Any nonzero value is handled as a numeric format here: switching to it replaces non-numeric
    ''' text with "0". Setting 0 leaves the text as it is.
    ''' </summary>
    Property TextFormat() As ModAppCtl.TextFormatEnum
        Get
            Return m_TextFormat
        End Get
        Set(ByVal Value As ModAppCtl.TextFormatEnum)
            m_TextFormat = Value
            If m_TextFormat <> 0 Then
                If Not IsNumeric(Txt.Text) Then Txt.Text = "0"
            End If
        End Set
    End Property

    ''' <summary>
    ''' Used by DisplayFormat for Number and Currency only. Int always formats with 0 decimals.
    ''' </summary>
    Property Decimals() As Integer

    ''' <summary>
    ''' Passed straight to NumberFormat along with the value.
    ''' </summary>
    Property Separator() As Boolean

    ''' <summary>
    ''' Empty text is first set to a formatted zero and then formatted again with the rest. For
    ''' example, Number with Decimals 2 and empty text formats 0, then reformats that result. Each
    ''' assignment here raises Txt_TextChanged.
    ''' </summary>
    Private Sub DisplayFormat()
        If String.IsNullOrEmpty(Txt.Text) Then
            If TextFormat = ModAppCtl.TextFormatEnum.Number OrElse TextFormat = ModAppCtl.TextFormatEnum.Currency Then
                Txt.Text = SysUtility.ClsUtility.NumberFormat(0, Decimals, Separator)
            ElseIf TextFormat = ModAppCtl.TextFormatEnum.Int Then
                Txt.Text = "0"
            End If
        End If

        If TextFormat = ModAppCtl.TextFormatEnum.Number OrElse TextFormat = ModAppCtl.TextFormatEnum.Currency Then
            Txt.Text = SysUtility.ClsUtility.NumberFormat(Txt.Text, Decimals, Separator)
        ElseIf TextFormat = ModAppCtl.TextFormatEnum.Int Then
            Txt.Text = SysUtility.ClsUtility.NumberFormat(Txt.Text, 0, Separator)
        End If
    End Sub

    Private Sub CtlTextBox_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlTextBox_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        SetSize()
    End Sub

    Private Sub CtlTextBox_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlTextBox_FontChanged(sender As Object, e As EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    ''' <summary>
    ''' Clicks on the inner box and on the control's own surface both end in RaiseEventClick.
    ''' </summary>
    Private Sub Txt_Click(sender As Object, e As EventArgs) Handles Txt.Click
        RaiseEventClick(Me, e)
    End Sub

    ''' <summary>
    ''' The highlight is set on entry from HighlightFocused and cleared on exit in Txt_LostFocus.
    ''' </summary>
    Private Sub Txt_GotFocus(sender As Object, e As EventArgs) Handles Txt.GotFocus
        SetHighlightFocused(HighlightFocused)
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub Txt_KeyDown(sender As Object, e As KeyEventArgs) Handles Txt.KeyDown
        ' Ctrl+A selects the whole text before handlers see the key.
        If e.Control AndAlso e.KeyCode = Keys.A Then Txt.SelectAll()
        RaiseEvent KeyDown(Me, e)
    End Sub

    ''' <summary>
    ''' A dropped key is still passed to KeyPress handlers, with KeyChar already set to Chr(0).
    ''' Pasted text is not filtered here; Txt_TextChanged clears it instead if it is not numeric.
    ''' </summary>
    Private Sub Txt_KeyPress(sender As Object, e As KeyPressEventArgs) Handles Txt.KeyPress
        ' Codes used below: 45 minus, 46 decimal point, 48 to 57 digits; control keys such as
        ' backspace and the clipboard's pass. Setting KeyChar to Chr(0) drops the key.
        Dim keyAscii As Integer = Asc(e.KeyChar)
        If TextFormat = ModAppCtl.TextFormatEnum.Number OrElse TextFormat = ModAppCtl.TextFormatEnum.Currency Then
            If Not Char.IsControl(e.KeyChar) Then
                If keyAscii = 45 Then 'minus
                    ' A minus is kept only at the caret's first position and only once. With "12"
                    ' and the caret at 0, typing minus gives "-12"; with the caret at 2, it is
                    ' dropped.
                    If Txt.Text.IndexOf(e.KeyChar) >= 0 OrElse Txt.SelectionStart > 0 Then
                        e.KeyChar = Chr(0)
                    End If
                ElseIf keyAscii = 46 Then
                    ' A second decimal point is dropped.
                    If Txt.Text.IndexOf(e.KeyChar) >= 0 Then e.KeyChar = Chr(0)
                ElseIf keyAscii > 57 OrElse keyAscii < 48 Then
                    e.KeyChar = Chr(0)
                End If
            End If
        ElseIf TextFormat = ModAppCtl.TextFormatEnum.Int Then
            ' Int accepts digits only, so a minus cannot be typed in this format.
            If Not Char.IsControl(e.KeyChar) Then
                If keyAscii > 57 OrElse keyAscii < 48 Then e.KeyChar = Chr(0)
            End If
        End If

        RaiseEvent KeyPress(Me, e)
    End Sub

    Private Sub Txt_KeyUp(sender As Object, e As KeyEventArgs) Handles Txt.KeyUp
        RaiseEvent KeyUp(Me, e)
    End Sub

    ''' <summary>
    ''' Formatting happens before the highlight is cleared and before LostFocus is raised, so
    ''' handlers read the formatted text.
    ''' </summary>
    Private Sub Txt_LostFocus(sender As Object, e As EventArgs) Handles Txt.LostFocus
        DisplayFormat()
        SetHighlightFocused(False)
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub Txt_MouseHover(sender As Object, e As EventArgs) Handles Txt.MouseHover
        ' Shown again on hover and on each move, so the tooltip follows the pointer.
        ShowTooltipBelowPointer()
    End Sub

    Private Sub Txt_MouseMove(sender As Object, e As MouseEventArgs) Handles Txt.MouseMove
        ShowTooltipBelowPointer()
    End Sub

    ''' <summary>
    ''' For example, with the pointer at (40,10) in Txt and a cursor height of 32, the tooltip is
    ''' placed at (40,42).
    ''' </summary>
    Private Sub ShowTooltipBelowPointer()
        ' Below the pointer, where Windows puts it. Under Mono a tooltip shown at the pointer lies
        ' under it: the box loses the pointer, gets it back with another MouseMove, and shows the
        ' tooltip again, over and over, so the form stops answering.
        Dim at As Point = Txt.PointToClient(Windows.Forms.Cursor.Position)
        ToolTip1.Show(Tooltip, Txt, at.X, at.Y + SystemInformation.CursorSize.Height)
    End Sub

    Private Sub Txt_ReadOnlyChanged(sender As Object, e As EventArgs) Handles Txt.ReadOnlyChanged
        RaiseEvent ReadOnlyChanged(sender, e)
    End Sub

    Private Sub Txt_TextChanged(sender As Object, e As EventArgs) Handles Txt.TextChanged
        ' The handler is detached while this method sets Txt.Text itself, so that its own
        ' assignments and those in DisplayFormat do not re-enter it. It is attached again at the
        ' end.
        RemoveHandler Txt.TextChanged, AddressOf Txt_TextChanged
        If TextFormat = ModAppCtl.TextFormatEnum.Currency OrElse TextFormat = ModAppCtl.TextFormatEnum.Number OrElse TextFormat = ModAppCtl.TextFormatEnum.Int Then
            If Not IsNumeric(Txt.Text) Then
                ' A lone "-" is kept so a negative number can be typed one key at a time. Any
                ' other non-numeric text becomes empty.
                If Txt.Text <> "-" Then Txt.Text = ""
            End If
        End If

        ' While the user types, formatting waits until focus leaves. Text set from code while the
        ' box is unfocused is formatted at once; for example, empty text in a numeric format
        ' becomes zero.
        If Not Focused Then DisplayFormat()

        RaiseEvent TextChanged(Me, e)
        AddHandler Txt.TextChanged, AddressOf Txt_TextChanged
    End Sub

    ''' <summary>
    ''' Position of the inner box within this control, just right of the left caption.
    ''' </summary>
    Public ReadOnly Property TextBoxLeft() As Integer
        Get
            Return Txt.Left
        End Get
    End Property

    Public ReadOnly Property TextBoxWidth() As Integer
        Get
            Return Txt.Width
        End Get
    End Property

    ''' <summary>
    ''' Setting this skips the key filter but still passes through Txt_TextChanged.
    ''' </summary>
    Property SelectedText() As String
        Get
            Return Txt.SelectedText
        End Get
        Set(
Value As String)
            Txt.SelectedText = Value
        End Set
    End Property

    Public Sub SelectAll()
        Txt.SelectAll()
    End Sub

    ''' <summary>
    ''' Forwarding the mouse entering and leaving the inner box lets this control's own MouseEnter
    ''' and MouseLeave fire while the pointer is over the box.
    ''' </summary>
    Private Sub Txt_MouseEnter(sender As Object, e As EventArgs) Handles Txt.MouseEnter
        Me.OnMouseEnter(e)
    End Sub

    Private Sub Txt_MouseLeave(sender As Object, e As EventArgs) Handles Txt.MouseLeave
        Me.OnMouseLeave(e)
    End Sub

    ''' <summary>
    ''' Always raises Click with this control as sender, whichever source called it.
    ''' </summary>
    Private Sub RaiseEventClick(sender As Object, e As EventArgs)
        RaiseEvent Click(Me, e)
    End Sub

End Class
