' Presents GPS readings as typed properties over the child input controls, which act as the only
' store of values. Init must run before SetLang, because SetLang reads captions through the
' language worker that Init saves. Latitude and LatitudeDMS share one text box, as do Longitude
' and LongitudeDMS, so a write through either view replaces what the other reads.
Imports SysLang
Imports SysUtility

Public Class CtlGPSInfo

    Private m_LangWK As ClsLangWorker

    ''' <summary>
    ''' Stores the language worker for later use by SetLang. Rebuilds the coordinate list, so
    ''' repeated calls never duplicate entries. Selects the first item, WGS-84.
    ''' </summary>
    Public Sub Init(ByVal langWK As ClsLangWorker)
        m_LangWK = langWK

        CCboCoordinate.Items.Clear()
        CCboCoordinate.AddItem("WGS-84", "WGS84", -1)
        CCboCoordinate.AddItem("GCJ-02", "GCJ02", -1)
        CCboCoordinate.AddItem("BD-09", "BD09", -1)

        If CCboCoordinate.Items.Count > 0 Then
            CCboCoordinate.SelectedIndex = 0
        End If

    End Sub

    Public Property Coordinate() As String
        Get
            ' With no selection this returns an empty string rather than a value.
            If CCboCoordinate.SelectedIndex >= 0 Then
                Return CCboCoordinate.SelectedValue
            Else
                Return ""
            End If
        End Get
        Set(ByVal value As String)
            CCboCoordinate.SelectedValue = value
        End Set
    End Property

    Public Property NS() As String
        Get
            Return CTxtNS.Text
        End Get
        Set(ByVal value As String)
            CTxtNS.Text = value
        End Set
    End Property

    Public Property Sats() As Integer
        Get
            ' Text that is not numeric, including empty text, reads as 0. Numeric text that has a
            ' fraction is rounded by the conversion, so "12.7" reads as 13.
            If IsNumeric(CTxtSats.Text) Then
                Return CType(CTxtSats.Text, Integer)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Integer)
            CTxtSats.Text = value
        End Set
    End Property

    Public Property SysTime() As Date
        Get
            Return CDTSystem.Value
        End Get
        Set(ByVal value As Date)
            CDTSystem.Value = value
        End Set
    End Property

    Public Property NSTime() As Date
        Get
            Return CDTNS.Value
        End Get
        Set(ByVal value As Date)
            CDTNS.Value = value
        End Set
    End Property

    Public Property Latitude() As Decimal
        Get
            ' This reads the text box that LatitudeDMS also writes. A DMS string that fails
            ' IsNumeric, such as one with a degree sign, reads here as 0.
            If IsNumeric(CTxtLatitude.Text) Then
                Return CType(CTxtLatitude.Text, Decimal)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Decimal)
            CTxtLatitude.Text = value
        End Set
    End Property

    Public Property LatitudeDMS() As String
        Get
            Return CTxtLatitude.Text
        End Get
        Set(ByVal value As String)
            CTxtLatitude.Text = value
        End Set
    End Property

    Public Property Longitude() As Decimal
        Get
            ' This shares its text box with LongitudeDMS and falls back to 0 in the same way as
            ' Latitude.
            If IsNumeric(CTxtLongitude.Text) Then
                Return CType(CTxtLongitude.Text, Decimal)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Decimal)
            CTxtLongitude.Text = value
        End Set
    End Property

    Public Property LongitudeDMS() As String
        Get
            Return CTxtLongitude.Text
        End Get
        Set(ByVal value As String)
            CTxtLongitude.Text = value
        End Set
    End Property

    Public Property Altitude() As Decimal
        Get
            If IsNumeric(CTxtAltitude.Text) Then
                Return CType(CTxtAltitude.Text, Decimal)
            Else
                Return 0
            End If
        End Get
        Set(ByVal value As Decimal)
            CTxtAltitude.Text = value
        End Set
    End Property

    Public Sub SetLang()

        Dim unit As ClsLangUnit

        ' Captions come from the path sysnetwork, GPS, CtlGPSInfo. Each child entry there is keyed
        ' by the name of its control.
        unit = m_LangWK.GetUnit("sysnetwork").GetUnit("GPS").GetUnit("CtlGPSInfo")
        CTxtNS.CaptionL = unit.GetUnit("CTxtNS").GetText()
        CTxtSats.CaptionL = unit.GetUnit("CTxtSats").GetText()
        CDTSystem.CaptionL = unit.GetUnit("CDTSystem").GetText()
        CDTNS.CaptionL = unit.GetUnit("CDTNS").GetText()
        CCboCoordinate.CaptionL = unit.GetUnit("CCboCoordinate").GetText()
        CTxtLatitude.CaptionL = unit.GetUnit("CTxtLatitude").GetText()
        CTxtLongitude.CaptionL = unit.GetUnit("CTxtLongitude").GetText()
        CTxtAltitude.CaptionL = unit.GetUnit("CTxtAltitude").GetText()

    End Sub

End Class
