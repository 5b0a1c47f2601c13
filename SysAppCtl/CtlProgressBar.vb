' A user control that lays a progress bar out between a left and a right caption label and exposes
' the bar's range, value, step and style as its own properties. Every layout, resize, size or font
' change recomputes the layout through SetSize. Setting Value also paints a percentage over the
' bar. Clicks on the control or on the inner bar surface as this control's Click event.
Imports System.ComponentModel

Partial Public Class CtlProgressBar
	''' <summary>
	''' Raised with this control as sender, whether the click landed on the control itself or on the
	''' inner bar.
	''' </summary>
	<Browsable(True), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)> Public Event Click(ByVal sender As Object, ByVal e As System.EventArgs)
	Public Property Value() As Integer
		Get
			Return ProgressBar1.Value
		End Get
		Set(ByVal Value As Integer)
			ProgressBar1.Value = Value
			' The percentage is painted only here, so changing Minimum, Maximum or Step alone
			' leaves the painted text unchanged.
			Call SetProgressDisplay()
		End Set
	End Property
	Public Property Maximum() As Integer
		Get
			Return ProgressBar1.Maximum
		End Get
		Set(ByVal Value As Integer)
			ProgressBar1.Maximum = Value
		End Set
	End Property
	Public Property Minimum() As Integer
		Get
			Return ProgressBar1.Minimum
		End Get
		Set(ByVal Value As Integer)
			ProgressBar1.Minimum = Value
		End Set
	End Property
	Public Property [Step]() As Integer
		Get
			Return ProgressBar1.Step
		End Get
		Set(ByVal Value As Integer)
			ProgressBar1.Step = Value
		End Set
	End Property
	Public Property Style() As ProgressBarStyle
		Get
			Return ProgressBar1.Style
		End Get
		Set(ByVal Value As ProgressBarStyle)
			ProgressBar1.Style = Value
		End Set
	End Property
	Public Sub New()
		Call MyBase.New()
		Call InitializeComponent() 'Add any initialization after the InitializeComponent() call
		' Routes the base control's clicks into the same Click event that the inner bar's clicks
		' reach.
		AddHandler MyBase.Click, AddressOf Me.RaiseEventClick
		Call SetSize()
	End Sub
	Private Sub SetSize()
		ProgressBar1.Height = Me.Height
		Me.LblCaptionL.Height = Me.Height
		Me.LblCaptionR.Height = Me.Height
		Me.LblCaptionL.Left = 0
		Me.LblCaptionL.Top = 0
		Me.LblCaptionR.Top = 0
		Me.ProgressBar1.Left = Me.LblCaptionL.Width
		Me.ProgressBar1.Top = 0
		' The bar fills the space between the labels; a 300-wide control with 50- and 60-wide
		' labels gives a 190-wide bar starting at 50, with the right label at 240.
		Me.ProgressBar1.Width = Me.Width - Me.LblCaptionL.Width - Me.LblCaptionR.Width
		Me.LblCaptionR.Left = Me.ProgressBar1.Left + Me.ProgressBar1.Width
	End Sub
	Private Sub CtlProgressBar_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
		Call SetSize()
	End Sub
	Private Sub CtlProgressBar_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
		Call SetSize()
	End Sub
	Private Sub CtlProgressBar_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
		Call SetSize()
	End Sub
	Private Sub CtlProgressBar_FontChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.FontChanged
		Call SetSize()
	End Sub
	Private Sub SetProgressDisplay()
		Dim g As Graphics = ProgressBar1.CreateGraphics
		' "/" yields a Double, so Minimum 0, Maximum 200 and Value 50 give 0.25 and then "25%".
		Dim Str As String = Format((ProgressBar1.Value - ProgressBar1.Minimum) / (ProgressBar1.Maximum - ProgressBar1.Minimum), "0%")
		Dim f As New Font(Me.Font, FontStyle.Regular)
		' Places the text's top-left corner a fixed offset up and left of the bar's centre.
		Dim p As New PointF((ProgressBar1.Width / 2) - 17, (ProgressBar1.Height / 2) - 7)
		g.DrawString(Str, f, System.Drawing.Brushes.Black, p)
		' Font and Graphics are created on each call, so both are released here.
		f.Dispose()
		g.Dispose()
	End Sub
	Private Sub ProgressBar1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ProgressBar1.Click
		Call RaiseEventClick(Me, e)
	End Sub
	Private Sub RaiseEventClick(ByVal sender As Object, ByVal e As System.EventArgs)
		RaiseEvent Click(Me, e)
	End Sub
End Class
