' Read-only accessors over state kept in the rest of the partial class: per-key authorization
' flags, product and contact details with visibility switches, and a logo held as bytes. Localized
' text takes a language ID where 1 selects the CN-suffixed field and any other value falls back to
' the default field. Encryption and decryption are passed straight to m_Cry.
Imports SysUtility
Imports System.IO

Partial Public Class ClsLicense


    Public Function EncryptData(ByVal plaintext As String) As String
        Return m_Cry.EncryptData(plaintext)
    End Function
    Public Function DecryptData(ByVal encryptedtext As String) As String
        Return m_Cry.DecryptData(encryptedtext)
    End Function

    ''' <summary>
    ''' As the default property, it lets callers write instance("key"); a key missing from m_DLLs
    ''' yields False rather than throwing KeyNotFoundException.
    ''' </summary>
    Default Public ReadOnly Property IsAuthorization(ByVal key As String) As Boolean
        Get
            If m_DLLs.ContainsKey(key) Then
                Return m_DLLs(key)
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property FileVersion() As String
        Get
            Return ""
        End Get
    End Property

    Public ReadOnly Property ProductName() As String
        Get
            Return m_ProductName
        End Get
    End Property
    Public ReadOnly Property ProductVersion() As String
        Get
            Return ""
        End Get
    End Property
    ''' <summary>
    ''' Only langID 1 picks the CN field; for example CompanyName(0) and CompanyName(7) both return
    ''' m_CompanyName.
    ''' </summary>
    Public ReadOnly Property CompanyName(ByVal langID As Integer) As String
        Get
            If langID = 0 Then
                Return m_CompanyName
            ElseIf langID = 1 Then
                Return m_CompanyNameCN

            Else
                Return m_CompanyName
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same langID rule as CompanyName.
    ''' </summary>
    Public ReadOnly Property Copyright(ByVal langID As Integer) As String
        Get
            If langID = 0 Then
                Return m_Copyright
            ElseIf langID = 1 Then
                Return m_CopyrightCN

            Else
                Return m_Copyright
            End If
        End Get
    End Property
    ''' <summary>
    ''' Same langID rule as CompanyName.
    ''' </summary>
    Public ReadOnly Property HomePage(ByVal langID As Integer) As String
        Get
            If langID = 0 Then
                Return m_HomePage
            ElseIf langID = 1 Then
                Return m_HomePageCN

            Else
                Return m_HomePage
            End If
        End Get
    End Property
    Public ReadOnly Property HomePageVisible() As Boolean
        Get
            Return m_HomePageVisible
        End Get
    End Property
    Public ReadOnly Property ProductLogo() As Drawing.Image
        Get
            Dim logo As Drawing.Image
            ' Each read decodes a new Image from m_ProductLogo; the stream is not closed because
            ' GDI+ needs it open for the image's lifetime.
            Dim stream As New System.IO.MemoryStream(m_ProductLogo)
            logo = Drawing.Image.FromStream(stream)
            Return logo
        End Get
    End Property
    Public ReadOnly Property Phone() As String
        Get
            Return m_Phone
        End Get
    End Property
    Public ReadOnly Property PhoneVisible() As Boolean
        Get
            Return m_PhoneVisible
        End Get
    End Property
    Public ReadOnly Property Email() As String
        Get
            Return m_Email
        End Get
    End Property
    Public ReadOnly Property EmailVisible() As Boolean
        Get
            Return m_EmailVisible
        End Get
    End Property


    ''' <summary>
    ''' The result is [0] or [0, 1], the langID values the localized properties tell apart.
    ''' </summary>
    Public ReadOnly Property LangList() As List(Of Integer)
        Get
            Dim Langs As New List(Of Integer)
            Langs.Add(0)
            If m_ChkCN = True Then
                Langs.Add(1)
            End If
            Return Langs
        End Get
    End Property
End Class
