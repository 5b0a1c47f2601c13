Partial Public Class ClsLicense

    Private m_ProductLogo() As Byte

    ' 加密工具类
    Private m_Cry As New NorneTia.ClsCrypto

    ' 为了简化流程，把需要保护的东西都放在本类中了：
    Private m_ProductName As String
    Private m_CompanyName As String
    Private m_CompanyNameCN As String
    Private m_Copyright As String
    Private m_CopyrightCN As String
    Private m_HomePage As String
    Private m_HomePageCN As String
    Private m_HomePageVisible As Boolean
    Private m_Phone As String
    Private m_PhoneVisible As Boolean
    Private m_Email As String
    Private m_EmailVisible As Boolean
    ''' <summary>
    ''' When True, LangList also offers 1, so callers only show the CN texts then.
    ''' </summary>
    Private m_ChkCN As Boolean


    ' 为了防止USB检测绕过的入侵，检测USB是放在一个单独的DLL中，这里通过读取加密的数据看是否启用或者绕过了这个DLL的调用
    Private m_DLLs As New Dictionary(Of String, Boolean)


End Class
