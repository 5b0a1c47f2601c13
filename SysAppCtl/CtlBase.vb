''' <summary>
''' The base of SysAppCtl's captioned controls: two free tags for the caller and the tooltip that
''' the controls show.
''' </summary>
Public Class CtlBase
    Inherits System.Windows.Forms.UserControl

    Protected ToolTip1 As New ToolTip

    Public Property Tag1 As Object
    Public Property Tag2 As Object
End Class
