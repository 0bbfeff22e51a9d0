''' <summary>
''' Stand-in for WMI, which Mono can't reach: its GetObject("winmgmts:...") fails with error 429.
''' modRegistry's GetObject finds this module's before the run-time library's. The service lists
''' the serial port of the attached stand-in unit as Windows names it, and none without a unit.
''' </summary>
Module modWmi
    Public Function GetObject(ByVal PathName As String) As Object
        Return New WmiService()
    End Function
End Module

Public Class WmiService
    ''' <summary>
    ''' The query is not read: the stand-in unit's port is the only serial port here.
    ''' </summary>
    Public Function ExecQuery(ByVal query As String) As Object
        Dim items As New List(Of WmiSerialPort)

        If StandInReceiver.Attached() IsNot Nothing Then
            items.Add(New WmiSerialPort With {
                .Name = "USB Serial Device (" & StandInReceiver.PORT_NAME & ")",
                .DeviceID = "USB" & PATH_DWR_S03D.ToUpper() & "6&2F1C3A7&0&1"})
        End If
        Return items
    End Function
End Class

Public Class WmiSerialPort
    Public Property Name As String
    Public Property DeviceID As String
End Class
