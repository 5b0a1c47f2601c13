' Wraps a TrackBar between two caption labels and passes the value, range and tick properties
' straight through to it. SetSize runs again on each layout, resize and font change, and it
' stretches the track bar across the width left between the captions. On each value change, the
' number is written into the caption picked by ValueDisplayPosition, and ValueChanged is
' forwarded. Clicks on the control or on the track bar come out as the shadowed Click event.
Partial Public Class CtlTrackBar

    Public Enum ValueDisplayPositionEnum
        Right
        Left
    End Enum

    Public Event ValueChanged(sender As Object, e As System.EventArgs)
    <System.ComponentModel.Browsable(True), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Visible)>
    Public Shadows Event Click(sender As Object, e As System.EventArgs)


    Public Sub New()
        MyBase.New()

        '這個呼叫是 Windows
        InitializeComponent()

        '在 InitializeComponent() 呼叫之後加入任何初始設定。
        AddHandler MyBase.Click, New CtlBaseWithCaption.ClickEventHandler(AddressOf RaiseEventClick)

        SetSize()
    End Sub

    Public Property Value() As Integer
        Get
            Return Me.TrackBar1.Value
        End Get
        Set(Value As Integer)
            ' Goes straight to the TrackBar. It rejects values outside Minimum..Maximum with an
            ' ArgumentOutOfRangeException, and when the value actually changes it raises the
            ' ValueChanged handled below.
            Me.TrackBar1.Value = Value
        End Set
    End Property

    Public Property Maximum() As Integer
        Get
            Return Me.TrackBar1.Maximum
        End Get
        Set(Value As Integer)
            Me.TrackBar1.Maximum = Value
        End Set
    End Property
    Public Property Minimum() As Integer
        Get
            Return Me.TrackBar1.Minimum
        End Get
        Set(Value As Integer)
            Me.TrackBar1.Minimum = Value
        End Set
    End Property
    Public Property TickFrequency() As Integer
        Get
            Return Me.TrackBar1.TickFrequency
        End Get
        Set(Value As Integer)
            Me.TrackBar1.TickFrequency = Value
        End Set
    End Property
    Public Property TickStyle() As System.Windows.Forms.TickStyle
        Get
            Return Me.TrackBar1.TickStyle
        End Get
        Set(Value As System.Windows.Forms.TickStyle)
            Me.TrackBar1.TickStyle = Value
        End Set
    End Property

    ''' <summary>
    ''' Read only when the value changes, so a new position shows at the next change. The default is
    ''' Right, the enum's zero member.
    ''' </summary>
    Public Property ValueDisplayPosition() As ValueDisplayPositionEnum
        Get
            Return _ValueDisplayPosition
        End Get
        Set(Value As ValueDisplayPositionEnum)
            _ValueDisplayPosition = Value
        End Set
    End Property
    Private _ValueDisplayPosition As ValueDisplayPositionEnum

    Private Sub SetSize()
        TrackBar1.Height = Me.Height

        LblCaptionL.Height = Me.Height
        LblCaptionR.Height = Me.Height

        LblCaptionL.Left = 0
        LblCaptionL.Top = 0
        LblCaptionR.Top = 0

        TrackBar1.Left = LblCaptionL.Width
        TrackBar1.Top = 0

        ' The track bar takes the remaining width. For example, a 200-wide control with captions
        ' of 40 and 30 puts the track bar at 40, 130 wide, and the right caption at 170.
        TrackBar1.Width = Me.Width - LblCaptionL.Width - LblCaptionR.Width

        LblCaptionR.Left = TrackBar1.Left + TrackBar1.Width
    End Sub

    Private Sub CtlTrackBar_Layout(sender As Object, e As LayoutEventArgs) Handles MyBase.Layout
        SetSize()
    End Sub

    Private Sub CtlTrackBar_Resize(sender As Object, e As System.EventArgs) Handles MyBase.Resize
        SetSize()
    End Sub

    Private Sub CtlTrackBar_SizeChanged(sender As Object, e As System.EventArgs) Handles MyBase.SizeChanged
        SetSize()
    End Sub

    Private Sub CtlTrackBar_FontChanged(sender As Object, e As System.EventArgs) Handles MyBase.FontChanged
        SetSize()
    End Sub

    Private Sub TrackBar1_ValueChanged(sender As Object, e As System.EventArgs) Handles TrackBar1.ValueChanged
        If ValueDisplayPosition = ValueDisplayPositionEnum.Left Then
            CaptionL = CStr(Value)
        ElseIf ValueDisplayPosition = ValueDisplayPositionEnum.Right Then
            CaptionR = CStr(Value)
        End If

        ' Forwarded with the TrackBar, not this control, as sender.
        RaiseEvent ValueChanged(sender, e)
    End Sub

    Private Sub TrackBar1_Click(sender As Object, e As System.EventArgs) Handles TrackBar1.Click
        RaiseEventClick(Me, e)
    End Sub
    ''' <summary>
    ''' Ignores the incoming sender, so handlers always see this control whether the click came from
    ''' the control itself or from the track bar.
    ''' </summary>
    Private Sub RaiseEventClick(sender As Object, e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
End Class
