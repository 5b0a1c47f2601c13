''' <summary>
''' Addresses in a device frame: four bytes of an IPv4 address, six of a MAC.
''' </summary>
Public Module ModAid
    Public Function GetIPFormat(ByVal bytes() As Byte, ByVal offset As Integer) As String
        Return bytes(offset) & "." & bytes(offset + 1) & "." & bytes(offset + 2) & "." & bytes(offset + 3)
    End Function

    ''' <summary>"AA:BB:CC:DD:EE:FF", as CtlMACBox writes it.</summary>
    Public Function GetMacFormat(ByVal bytes() As Byte, ByVal offset As Integer) As String
        Return BitConverter.ToString(bytes, offset, 6).Replace("-", ":")
    End Function

    Friend Function IPToBytes(ByVal ip As String) As Byte()
        Return Net.IPAddress.Parse(ip).GetAddressBytes()
    End Function

    Friend Function MacToBytes(ByVal mac As String) As Byte()
        Return mac.Split(":"c).Select(Function(part) Convert.ToByte(part, 16)).ToArray()
    End Function
End Module
