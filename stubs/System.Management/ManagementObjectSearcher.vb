' Stand-in for the framework's System.Management (WMI), which Mono does not implement. It has only
' what FrmGPS calls: a Win32_PnPEntity query by caption, answered from the serial ports this
' machine has (SerialPort.GetPortNames), each with the caption "Serial port (<name>)", and Dispose
' (nothing to release here).
Imports System.IO.Ports
Imports System.Text.RegularExpressions

Namespace System.Management
    Public Class ManagementObjectSearcher
        Implements IDisposable
        Private ReadOnly m_Query As String

        Public Sub New(ByVal scope As String, ByVal queryString As String)
            m_Query = queryString
        End Sub

        ''' <summary>
        ''' Takes the first "Caption LIKE '...'" of the query, % standing for any text.
        ''' </summary>
        Public Function [Get]() As ManagementObjectCollection
            Dim found As New ManagementObjectCollection
            Dim m As Match = Regex.Match(m_Query, "FROM\s+Win32_PnPEntity\s+WHERE\s+Caption\s+LIKE\s+'([^']*)'", RegexOptions.IgnoreCase)
            If Not m.Success Then Return found
            Dim pattern As String = "^" & Regex.Escape(m.Groups(1).Value).Replace("%", ".*").Replace("_", ".") & "$"
            For Each port As String In SerialPort.GetPortNames()
                Dim caption As String = "Serial port (" & port & ")"
                If Regex.IsMatch(caption, pattern, RegexOptions.IgnoreCase) Then found.Add(New ManagementObject(caption))
            Next
            Return found
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits Collections.Generic.List(Of ManagementObject)
        Implements IDisposable

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    Public Class ManagementObject
        Private ReadOnly m_Caption As String

        Public Sub New(ByVal caption As String)
            m_Caption = caption
        End Sub

        Public Function GetPropertyValue(ByVal propertyName As String) As Object
            If String.Equals(propertyName, "Caption", StringComparison.OrdinalIgnoreCase) Then Return m_Caption
            Throw New ManagementException("Not found")
        End Function
    End Class

    Public Class ManagementException
        Inherits Exception
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class
End Namespace
