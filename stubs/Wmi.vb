' Stand-in for WMI, which only Windows has: GetObject("winmgmts:...") gives a service whose ExecQuery
' reads the USB devices, at each call, from the text file that the environment variable USBHUB_FILE
' names, one device a line as Description|DeviceID. Compiled only where the OS is not Windows.
Public Module Wmi
    Public Function GetObject(ByVal PathName As String) As Object
        Return New WmiService
    End Function
End Module

Public Class WmiService
    Public Function ExecQuery(ByVal Query As String) As Object
        Dim Items As New List(Of UsbHub)
        For Each Line As String In IO.File.ReadAllLines(Environment.GetEnvironmentVariable("USBHUB_FILE"))
            If Line.Trim() = "" Then Continue For
            Dim Fields() As String = Line.Split("|"c)
            ' WMI gives USB hubs the same PNPDeviceID as DeviceID.
            Items.Add(New UsbHub With {.Description = Fields(0), .DeviceID = Fields(1), .PNPDeviceID = Fields(1)})
        Next
        Return Items
    End Function
End Class

Public Class UsbHub
    Public Property Description As String
    Public Property DeviceID As String
    Public Property PNPDeviceID As String
End Class
