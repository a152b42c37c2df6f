' Device name and driver name pair; DeviceName is the key that SystemCharList removes by.
Option Strict On
Option Explicit On

Public Class SystemCharacterstics
    Public DeviceName As String
    Public DriverName As String
    Public Sub New(ByVal DeviceName As String, ByVal DriverName As String)
        Me.DeviceName = DeviceName
        Me.DriverName = DriverName
    End Sub
End Class
