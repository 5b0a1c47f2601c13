' Stand-in for the framework's System.Device, which Mono lacks: only the type that FrmGPS declares.
Namespace System.Device.Location
    Public Class GeoCoordinateWatcher
    End Class
End Namespace
