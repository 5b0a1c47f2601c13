' Grid text column that stores input and display settings for its cells: input mode, text format,
' decimals, a lookup DataTable with text and value field names, and edit and serial-number flags.
' Apart from TextAlignment these are plain stored values, and SetColumnProperty sets most of them
' in one call.
Imports System.Windows.Forms
Imports System.Data

Public Class DataGridViewColumnEx
    Inherits DataGridViewTextBoxColumn

    Public Enum InputModeEnum
        None
        TextBox
        ComboBox
        DateBox
        TimeBox
        DateTimeBox
        CheckBox
        DataGridViewEx
    End Enum

    ''' <summary>
    ''' Created on the first read or write of TextAlignment and then installed as the column's
    ''' DefaultCellStyle, replacing whatever style the column had before.
    ''' </summary>
    Dim m_Style As DataGridViewCellStyle

    Public Property AllowDisplayInput As Boolean
    Public Property AllowEdit As Boolean
    Public Property InputMode As InputModeEnum
    Public Property TextAlignment As Global.System.Windows.Forms.DataGridViewContentAlignment
        Get
            If m_Style Is Nothing Then
                m_Style = New DataGridViewCellStyle
                DefaultCellStyle = m_Style
            End If
            Return m_Style.Alignment
        End Get
        Set(ByVal value As Global.System.Windows.Forms.DataGridViewContentAlignment)
            If m_Style Is Nothing Then
                m_Style = New DataGridViewCellStyle
                DefaultCellStyle = m_Style
            End If
            m_Style.Alignment = value
        End Set
    End Property


    Public Property TextFormat As ModAppCtl.TextFormatEnum

    Public Property Decimals As Integer

    Public Property DataTable As DataTable
    ''' <summary>
    ''' Default field names for the lookup table's display and value columns, used unless a caller
    ''' assigns others.
    ''' </summary>
    Public Property TextField As String = "TEXT"
    Public Property ValueField As String = "VALUE"
    Public Property IsSerialNumber As Boolean

    Public Sub SetColumnProperty(inputMode As InputModeEnum, textFormat As ModAppCtl.TextFormatEnum, textAlignment As HorizontalAlignment, allowDisplayInput As Boolean, allowEdit As Boolean, _
                                     Optional isSerialNumber As Boolean = False)
        Me.InputMode = inputMode
        ' The HorizontalAlignment argument becomes the middle alignment of the same side.
        Me.TextAlignment = If(textAlignment = HorizontalAlignment.Right, DataGridViewContentAlignment.MiddleRight, If(textAlignment = HorizontalAlignment.Center, DataGridViewContentAlignment.MiddleCenter, DataGridViewContentAlignment.MiddleLeft))
        Me.TextFormat = textFormat
        Me.AllowDisplayInput = allowDisplayInput
        Me.AllowEdit = allowEdit
        Me.IsSerialNumber = isSerialNumber
    End Sub

End Class
