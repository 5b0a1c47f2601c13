' Builds a picture button from three stacked picture boxes and a caption label. PictureBox1 fills
' the square area and shows while the pointer hovers. PictureBox2 holds the same image at
' NormalImageSize, centred, and shows at rest. PictureBox3 shows ImageForClicked during a press
' and briefly after a click. The mouse handlers set m_IsShowBigPicture, m_IsClicked and
' m_IsMouseDown, and each TmrIsShowBigPicture tick reads these flags to choose the visible picture
' box. A click toggles Checked and is then reported through the class's own Click event, while
' SetControlLocal derives Height from Width to keep the layout square.
Imports System.ComponentModel

Public Class CtlPicButton

    '附加屬性*********************************************************************************
    Private m_ToolTip As String
    Private m_IsShowBigPicture As Boolean
    Private m_Checked As Boolean
    Private m_IsClicked As Boolean  '被Click過了嗎?? 只有當前一個事件是Click時才為True
    ''' <summary>
    ''' True between MouseDown and MouseUp on a picture box while IsShowClickedImage is on; the
    ''' timer tick does nothing while it is set, so the clicked image stays up for the whole press.
    ''' </summary>
    Private m_IsMouseDown As Boolean
    '事件*************************************************************************************
    Public Event CheckedEvent(ByVal sender As Object, ByVal [checked] As Boolean)
    <Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> _
    Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)


    'Button介面
    '標記介面*********************************************************************************
    Public Sub New()

        ' 此為設計工具所需的呼叫。
        InitializeComponent()

        ' 在 InitializeComponent() 呼叫之後加入任何初始設定。
        AddHandler MyBase.Click, AddressOf RaiseEventClick

        m_IsShowBigPicture = False

        PictureBox1.Parent = Me
        PictureBox2.Parent = Me
        PictureBox3.Parent = Me
    End Sub
    Public Overloads Property SizeMode() As PictureBoxSizeMode
        Get
            Return PictureBox1.SizeMode
        End Get
        Set(ByVal Value As PictureBoxSizeMode)
        End Set
    End Property
    Public Property IsShowClickedImage() As Boolean
    Public Property IsShowCaption() As Boolean
        Get
            Return Me.Label1.Visible
        End Get
        Set(ByVal value As Boolean)

            Me.Label1.Visible = value
            SetControlLocal()
        End Set
    End Property
    'PictureBox的介面*************************************************************************
    Public Property Caption() As String
        Get
            Return Me.Label1.Text
        End Get
        Set(ByVal Value As String)
            Me.Label1.Text = Value
        End Set
    End Property
    Public Property CheckMode() As Boolean
    Public Property [Checked]() As Boolean
        Get
            ' Reads as False whenever CheckMode is off, whatever m_Checked holds.
            If CheckMode Then
                Return m_Checked
            Else
                Return False
            End If
        End Get
        Set(ByVal Value As Boolean)
            ' Compared before m_Checked is written, so CheckedEvent fires only on a real change,
            ' while the back colours are repainted even when the value is the same.
            Dim blnIsChanged As Boolean = (m_Checked <> Value)

            If CheckMode Then
                If Value Then
                    ' This overwrites any HighLightBackColor set on PictureBox1.
                    PictureBox1.BackColor = CheckedBackColor
                    PictureBox2.BackColor = CheckedBackColor
                Else
                    PictureBox1.BackColor = Color.Transparent
                    PictureBox2.BackColor = Color.Transparent
                End If

                If blnIsChanged Then
                    m_Checked = Value
                    RaiseEvent CheckedEvent(Me, m_Checked)
                End If
            Else
                ' Without CheckMode the state is forced off and no CheckedEvent is raised.
                m_Checked = False
                PictureBox1.BackColor = Color.Transparent
                PictureBox2.BackColor = Color.Transparent
            End If
        End Set
    End Property
    Public Property [ToolTip]() As String
        Get
            Return m_ToolTip
        End Get
        Set(ByVal Value As String)
            m_ToolTip = Value

            TtToolTip.SetToolTip(PictureBox1, m_ToolTip)
            TtToolTip.SetToolTip(PictureBox2, m_ToolTip)
            TtToolTip.SetToolTip(Label1, m_ToolTip)
        End Set
    End Property
    '見PictureBox1.width及height的介面*************************************************************************************
    Public Property NormalImageSize() As Integer
        Get
            Return PictureBox2.Width
        End Get
        Set(ByVal Value As Integer)
            ' The normal image is always square; SetControlLocal then shrinks it if it is larger
            ' than the big picture and re-centres it.
            PictureBox2.Size = New Size(Value, Value)
            SetControlLocal()
        End Set
    End Property
    'PictureBOx Image的介面*************************************************************************************
    Public Property Image() As System.Drawing.Image
        Get
            Return PictureBox1.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            PictureBox1.Image = Value
            PictureBox2.Image = Value
        End Set
    End Property
    Public Property ImageForClicked() As System.Drawing.Image
        Get
            Return Me.PictureBox3.Image
        End Get
        Set(ByVal Value As System.Drawing.Image)
            PictureBox3.Image = Value
        End Set
    End Property
    '********************************************************************************************************
    Public Property HighLightImage() As System.Drawing.Image
    Public Property HighLightBackColor() As System.Drawing.Color
        Get
            Return PictureBox1.BackColor
        End Get
        Set(ByVal Value As System.Drawing.Color)
            PictureBox1.BackColor = Value
        End Set
    End Property
    '********************************************************************************************************
    Public Property CheckedBackColor() As System.Drawing.Color
    Public Property Index() As Integer

    '事件介面*********************************************************************************
    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click, PictureBox2.Click, PictureBox3.Click
        ' With CheckMode off the getter returns False, so this assigns True, which the setter
        ' turns back into False.
        Checked = Not Checked

        If IsShowClickedImage Then
            m_IsClicked = True
            m_IsShowBigPicture = True

            Me.PictureBox3.Visible = True
            Me.PictureBox3.BringToFront()

            Me.PictureBox1.Visible = False
            Me.PictureBox2.Visible = False

            ' The clicked image stays for about 200 ms; the next tick finds m_IsShowBigPicture
            ' True and switches to the big picture, unless the button is still held down.
            TmrIsShowBigPicture.Interval = 200
            TmrIsShowBigPicture.Enabled = True
        End If

        RaiseEventClick(Me, e)
    End Sub
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick, PictureBox2.MouseClick, PictureBox3.MouseClick
        ' Re-raises the child's mouse events from the control so hosts can handle them on the
        ' button; e keeps the coordinates of the picture box that raised it.
        OnMouseClick(e)
    End Sub
    Private Sub PictureBox1_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseLeave, PictureBox2.MouseLeave, PictureBox3.MouseLeave
        OnMouseLeave(e)
        ' Only the flags change here; the next timer tick does the visible swap.
        m_IsShowBigPicture = False
        ' Clearing m_IsClicked lets the next MouseEnter show the big picture at once.
        m_IsClicked = False
    End Sub
    Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
    End Sub
    Private Sub PictureBox1_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.MouseEnter, PictureBox2.MouseEnter, PictureBox3.MouseEnter
        OnMouseEnter(e)
        m_IsShowBigPicture = True

        ' After a click within the same hover, the clicked image is left in place and the running
        ' timer brings back the big picture.
        If m_IsClicked = False Then
            Me.PictureBox1.Visible = True
            Me.PictureBox1.BringToFront()
            Me.PictureBox2.Visible = False
            Me.PictureBox3.Visible = False

            ' The timer keeps ticking for the whole hover, each tick re-showing the big picture
            ' until MouseLeave clears m_IsShowBigPicture.
            TmrIsShowBigPicture.Interval = 100
            TmrIsShowBigPicture.Enabled = True
        End If
    End Sub
    Private Sub TmrIsShowBigPicture_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TmrIsShowBigPicture.Tick
        If m_IsMouseDown Then Exit Sub

        If m_IsShowBigPicture = False Then
            ' The timer stops only here, after the pointer has left, and the control falls back to
            ' the normal-size picture.
            TmrIsShowBigPicture.Enabled = False
            Me.PictureBox2.Visible = True
            Me.PictureBox2.BringToFront()
            Me.PictureBox1.Visible = False
            Me.PictureBox3.Visible = False
        Else
            Me.PictureBox1.Visible = True
            Me.PictureBox1.BringToFront()
            Me.PictureBox2.Visible = False
            Me.PictureBox3.Visible = False
        End If
    End Sub
    Private Sub CtlPicButton_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        SetControlLocal()
    End Sub
    Private Sub SetControlLocal()
        ' Setting Me.Height below raises Resize; detaching the handler stops SetControlLocal from
        ' calling itself again.
        RemoveHandler Me.Resize, AddressOf CtlPicButton_Resize

        PictureBox1.Left = 0
        PictureBox1.Top = 0

        If Label1.Visible Then
            ' The picture area is a square as wide as the control with the caption underneath:
            ' width 64 and a 15-pixel label give height 79, a 64x64 PictureBox1 and the label at
            ' top 64.
            Me.Height = Me.Width + Label1.Height
            PictureBox1.Width = Me.Width
            PictureBox1.Height = Me.Height - Label1.Height

            Label1.Top = PictureBox1.Height
            Label1.Left = 0
            Label1.Width = Me.Width
        Else
            Me.Height = Me.Width
            PictureBox1.Width = Me.Width
            PictureBox1.Height = Me.Width

        End If

        ' PictureBox1 is square in both branches, so its width serves as the limit for both sides
        ' of the normal image.
        If PictureBox2.Width > PictureBox1.Width OrElse _
            PictureBox2.Height > PictureBox1.Width Then
            PictureBox2.Width = PictureBox1.Width
            PictureBox2.Height = PictureBox1.Width
        End If

        ' The division gives a Double rounded to Integer on assignment: a 48-pixel image in 64
        ' sits at 8, and 47 in 64 gives 8.5, rounded to even 8.
        PictureBox2.Left = (PictureBox1.Width - PictureBox2.Width) / 2
        PictureBox2.Top = (PictureBox1.Height - PictureBox2.Height) / 2


        PictureBox3.Size = PictureBox1.Size
        PictureBox3.Location = PictureBox1.Location


        AddHandler Me.Resize, AddressOf CtlPicButton_Resize
    End Sub

    '--↓--PictureBox controlBased*-----------------------------------------------------------------------------------
    Private Sub PictureBox1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseDown, PictureBox2.MouseDown, PictureBox3.MouseDown
        ' The m_IsMouseDown check ignores a second button going down during the same press.
        If IsShowClickedImage AndAlso m_IsMouseDown = False Then
            m_IsClicked = True
            m_IsMouseDown = True

            PictureBox3.Visible = True
            Me.PictureBox3.BringToFront()

            PictureBox1.Visible = False
            PictureBox2.Visible = False


        End If

        MyBase.OnMouseDown(e)
    End Sub
    Private Sub PictureBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseUp, PictureBox2.MouseUp, PictureBox3.MouseUp
        If IsShowClickedImage AndAlso m_IsMouseDown Then
            m_IsMouseDown = False

            ' On release the normal-size picture shows whether or not the pointer is still over
            ' the button; a running timer with m_IsShowBigPicture set restores the big picture on
            ' its next tick.
            PictureBox2.Visible = True
            PictureBox2.BringToFront()
            PictureBox1.Visible = False
            PictureBox3.Visible = False
        End If


        MyBase.OnMouseUp(e)
    End Sub
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        ' A caption click raises Click without toggling Checked or showing the clicked image.
        RaiseEventClick(Me, e)
    End Sub
    Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As System.EventArgs)
        RaiseEvent Click(Me, e)
    End Sub
    '--↑--PictureBox control Based*-----------------------------------------------------------------------------------
End Class
