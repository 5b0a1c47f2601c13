''' <summary>
''' Composite date/time entry control. A left and a right caption label frame a date picker
''' (DateTimePicker1) and a time picker (DateTimePicker2), and TextBox1 stands in for both pickers
''' when the control is read-only. SetSize lays these out and picks which are visible from
''' DateTimeStyle and IsReadOnly. It reruns on construction, layout, picker font change and every
''' change of those two properties. Value joins the date part of the first picker with the time part
''' of the second, while DateTimeChanged keeps TextBox1's text in step with both. Focus, click and
''' value events of the inner controls are re-raised with this control as sender.
''' </summary>
Public Class CtlDateTimeBox
    Inherits SysAppCtl.CtlBaseWithCaption

    Public Enum DateTimeStyleEnum
        DateOnly
        TimeOnly
        DateTime
    End Enum

    Public Event ValueChanged(sender As Object, e As System.EventArgs)
    Public Event CloseUp(sender As Object, e As System.EventArgs)
    Public Event LostFocus(sender As Object, e As System.EventArgs)

    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event GotFocus(sender As Object, e As System.EventArgs)
    <System.ComponentModel.Browsable(True)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)> _
    Public Shadows Event Click(sender As Object, e As System.EventArgs)

    Public Sub New()
        MyBase.New()
        ' 此為設計工具所需的呼叫。
        InitializeComponent()
        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        Init()


    End Sub
    Private Sub Init()
        ' Clicks on the control's own surface join the inner controls' clicks, so the shadowing
        ' Click event fires wherever the user clicks.
        AddHandler MyBase.Click, AddressOf RaiseEventClick

        SetSize()
    End Sub
    Private Sub SetSize()
        Me.Height = DateTimePicker1.Height

        Me.LblCaptionL.Left = 0


        Me.DateTimePicker1.Top = 0
        Me.DateTimePicker1.Left = LblCaptionL.Width
        ' The pickers fill the space between the two caption labels. The right label is placed
        ' from this full width before the DateTime split below, so it stays at the end of the
        ' span.
        Me.DateTimePicker1.Width = Me.Width - LblCaptionL.Width - LblCaptionR.Width

        Me.LblCaptionR.Left = DateTimePicker1.Left + DateTimePicker1.Width
        Me.TextBox1.Top = 0
        Me.TextBox1.Left = LblCaptionL.Width
        Me.TextBox1.Width = Me.Width - LblCaptionL.Width - LblCaptionR.Width
        DateTimePicker1.Visible = Not IsReadOnly
        Me.TextBox1.Visible = IsReadOnly
        ' TextBox2 is never shown by this layout; it only takes part in the read-only colouring
        ' and in event forwarding.
        Me.TextBox2.Visible = False

        If Me.DateTimeStyle = DateTimeStyleEnum.DateTime Then
            ' The date gets 55% and the time the rest, recomputed from the rounded date width.
            ' With 200 pixels between the labels, the date picker gets 110 and the time picker
            ' CInt(110 / 0.55 * 0.45) = 90. Rounding can make the pair one pixel wider: 101 gives
            ' 56 and 46.
            Me.DateTimePicker1.Width = CInt(Me.DateTimePicker1.Width * 0.55)
            Me.DateTimePicker2.Top = 0
            Me.DateTimePicker2.Left = DateTimePicker1.Left + DateTimePicker1.Width
            Me.DateTimePicker2.Width = CInt(Me.DateTimePicker1.Width / 0.55 * 0.45)
            DateTimePicker2.Visible = Not IsReadOnly
        ElseIf Me.DateTimeStyle = DateTimeStyleEnum.DateOnly Then
            DateTimePicker2.Visible = False
        ElseIf Me.DateTimeStyle = DateTimeStyleEnum.TimeOnly Then
            ' TimeOnly puts the time picker in the date picker's slot and hides the date picker,
            ' overriding the read-only visibility set above.
            DateTimePicker2.Top = 0
            DateTimePicker2.Left = DateTimePicker1.Left
            DateTimePicker2.Width = DateTimePicker1.Width
            DateTimePicker2.Visible = Not IsReadOnly
            DateTimePicker1.Visible = False
        End If

        Me.LblCaptionL.Top = 0
        Me.LblCaptionR.Top = 0

        Me.LblCaptionL.Height = Me.Height
        Me.LblCaptionR.Height = Me.Height


    End Sub

    Private Sub DateTimePicker1_CloseUp(sender As Object, e As System.EventArgs) Handles DateTimePicker1.CloseUp
        RaiseEvent CloseUp(Me, e)
    End Sub

    Private Sub DateTimePicker1_FontChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker1.FontChanged
        SetSize()

    End Sub
    Public Shadows Function Focus() As Boolean

        ' TimeOnly focuses the time picker; every other style focuses the date picker.
        If Me.DateTimeStyle = DateTimeStyleEnum.TimeOnly Then
            Return Me.DateTimePicker2.Focus()
        End If
        Return DateTimePicker1.Focus()
    End Function
    Public Property Value() As DateTime
        Get
            If Me.DateTimeStyle = DateTimeStyleEnum.DateOnly Then
                ' DateOnly ignores the time picker entirely and returns midnight of the picked
                ' day.
                Return Convert.ToDateTime(Format(DateTimePicker1.Value, "yyyy/MM/dd") & " " & "00:00:00")
            Else
                ' The two parts are joined as text and parsed back under the current culture, so
                ' seconds are the finest unit kept: a time of 13:45:30.500 yields 13:45:30 on the
                ' picked day.
                Return Convert.ToDateTime(Format(DateTimePicker1.Value, "yyyy/MM/dd") & " " & Format(DateTimePicker2.Value, "HH:mm:ss"))
            End If

        End Get
        Set(ByVal value As DateTime)
            ' Nothing converts to DateTime's minimum value, which is below the range a
            ' DateTimePicker accepts, so it is swapped for the fixed fallback before assignment.
            If value = CDate(Nothing) Then
                value = CDate("1900-01-01")
            End If
            ' Both pickers get the full value because each side reads only its own half. Each
            ' assignment that changes a picker raises ValueChanged, so one set can raise it twice.
            DateTimePicker1.Value = value
            DateTimePicker2.Value = value
        End Set
    End Property
    Public ReadOnly Property yyyyMMddHHmmss() As String
        Get
            ' Formatted from Value, so in DateOnly style the time part is always midnight rather
            ' than the time picker's value.
            Return SysUtility.ClsUtility.Date2yyyyMMddHHmmss(Value)
        End Get
    End Property
    Public ReadOnly Property yyyyMMdd() As String
        Get
            Return SysUtility.ClsUtility.Date2yyyyMMdd(Value)
        End Get
    End Property
    Public ReadOnly Property HHmmss() As String
        Get
            Return SysUtility.ClsUtility.Date2HHmmss(Value)
        End Get
    End Property

    ''' <summary>
    ''' Defaults to DateOnly, the enum's zero value, until the property is set.
    ''' </summary>
    Dim m_DateTimeStyle As DateTimeStyleEnum
    Public Property DateTimeStyle() As DateTimeStyleEnum
        Get
            Return m_DateTimeStyle
        End Get
        Set(ByVal value As DateTimeStyleEnum)
            m_DateTimeStyle = value
            ' Both the layout and the read-only text depend on the style, so both are refreshed.
            SetSize()
            DateTimeChanged()
        End Set
    End Property
    Public Property TimeFormat() As DateTimePickerFormat
        Get
            ' Only the time picker is affected; the date picker keeps its own format.
            Return DateTimePicker2.Format
        End Get
        Set(ByVal value As DateTimePickerFormat)
            DateTimePicker2.Format = value
        End Set
    End Property
    Public Property TimeShowUpDown() As Boolean
        Get
            Return DateTimePicker2.ShowUpDown
        End Get
        Set(ByVal value As Boolean)
            DateTimePicker2.ShowUpDown = value
        End Set
    End Property
    Public Property IsReadOnly() As Boolean
        Get
            ' The read-only state lives in TextBox1 rather than a field, and SetSize reads it to
            ' swap the pickers for the text box.
            Return TextBox1.ReadOnly
        End Get
        Set(ByVal value As Boolean)
            TextBox1.ReadOnly = value
            TextBox2.ReadOnly = value
            DateTimeChanged()
            ' Read-only text boxes take the caption label's background and come to the front;
            ' editable ones turn white and go behind the pickers.
            If value = True Then
                TextBox1.BackColor = LblCaptionL.BackColor
                TextBox2.BackColor = LblCaptionL.BackColor
                TextBox1.BringToFront()
            Else
                TextBox1.BackColor = Color.White
                TextBox2.BackColor = Color.White
                TextBox1.SendToBack()
                TextBox2.SendToBack()
            End If
            SetSize()
        End Set

    End Property

    Private Sub CtlDateTimeBox_Layout(sender As Object, e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        SetSize()
    End Sub

    Private Sub DateTimePicker1_GotFocus(sender As Object, e As System.EventArgs) Handles DateTimePicker1.GotFocus, DateTimePicker2.GotFocus, TextBox1.GotFocus, TextBox2.GotFocus
        ' Gaining focus in any of the four inner controls passes HighlightFocused to
        ' SetHighlightFocused, while losing focus below always passes False.
        SetHighlightFocused(Me.HighlightFocused)
        RaiseEvent GotFocus(Me, e)
    End Sub

    Private Sub DateTimePicker1_LostFocus(sender As Object, e As System.EventArgs) Handles DateTimePicker1.LostFocus, DateTimePicker2.LostFocus, TextBox1.LostFocus, TextBox2.LostFocus
        SetHighlightFocused(False)
        RaiseEvent LostFocus(Me, e)
    End Sub

    Private Sub DateTimePicker1_SizeChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker1.SizeChanged
    End Sub

    Private Sub DateTimePicker1_ValueChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker1.ValueChanged
        DateTimeChanged()
        ' ValueChanged fires for a change in either picker, after TextBox1 has already been
        ' refreshed.
        RaiseEvent ValueChanged(Me, e)
    End Sub
    Private Sub DateTimePicker2_SizeChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker2.SizeChanged
    End Sub
    Private Sub DateTimePicker2_ValueChanged(sender As Object, e As System.EventArgs) Handles DateTimePicker2.ValueChanged
        DateTimeChanged()
        RaiseEvent ValueChanged(Me, e)
    End Sub

    ''' <summary>
    ''' Writes the current picker values into TextBox1 using the same text layout that Value builds,
    ''' choosing the parts by style.
    ''' </summary>
    Private Sub DateTimeChanged()
        If Me.DateTimeStyle = DateTimeStyleEnum.DateTime Then
            TextBox1.Text = Format(DateTimePicker1.Value, "yyyy/MM/dd") & " " & Format(DateTimePicker2.Value, "HH:mm:ss")
        ElseIf Me.DateTimeStyle = DateTimeStyleEnum.TimeOnly Then
            TextBox1.Text = Format(DateTimePicker2.Value, "HH:mm:ss")
        Else
            TextBox1.Text = Format(DateTimePicker1.Value, "yyyy/MM/dd")
        End If
    End Sub

    Private Sub DateTimePicker1_Click(sender As System.Object, e As System.EventArgs) Handles DateTimePicker1.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub DateTimePicker2_Click(sender As System.Object, e As System.EventArgs) Handles DateTimePicker2.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub TextBox1_Click(sender As System.Object, e As System.EventArgs) Handles TextBox1.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub TextBox2_Click(sender As System.Object, e As System.EventArgs) Handles TextBox2.Click
        RaiseEventClick(Me, e)
    End Sub

    Private Sub RaiseEventClick(sender As Object, e As EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
