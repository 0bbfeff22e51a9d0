Namespace Global.System.IO.Ports
    ''' <summary>
    ''' Stand-in for System.dll's SerialPort, which Mono can't drive here (no ReceivedBytesThreshold,
    ''' no DataReceived, no pseudo-terminal). It carries each frame to the attached stand-in unit,
    ''' keeps the answer for BytesToRead and Read, and raises DataReceived on another thread.
    ''' </summary>
    Public Class SerialPort
        Inherits ComponentModel.Component

        Public Event DataReceived As SerialDataReceivedEventHandler

        Public Property PortName As String = "COM1"
        Public Property BaudRate As Integer = 9600
        Public Property Parity As Parity = Parity.None
        Public Property StopBits As StopBits = StopBits.One
        Public Property RtsEnable As Boolean
        Public Property DtrEnable As Boolean
        Public Property ReceivedBytesThreshold As Integer = 1

        Private unit As Global.DWR_S03D_Updater_for_User.StandInReceiver
        Private ReadOnly received As New Collections.Generic.List(Of Byte)

        Public Sub New(ByVal container As ComponentModel.IContainer)
            container.Add(Me)
        End Sub

        ''' <summary>
        ''' Opens the port of the attached unit only; any other name throws, as a missing port does.
        ''' </summary>
        Public Sub Open()
            If unit IsNot Nothing Then
                Throw New InvalidOperationException("The port is already open.")
            End If
            If PortName = Global.DWR_S03D_Updater_for_User.StandInReceiver.PORT_NAME Then
                unit = Global.DWR_S03D_Updater_for_User.StandInReceiver.Attached()
            End If
            If unit Is Nothing Then
                Throw New IOException("The port '" & PortName & "' does not exist.")
            End If
        End Sub

        Public Sub Close()
            unit = Nothing
        End Sub

        Public Sub DiscardInBuffer()
            SyncLock received
                received.Clear()
            End SyncLock
        End Sub

        ''' <summary>
        ''' Nothing waits to be sent: Write hands each frame to the unit at once.
        ''' </summary>
        Public Sub DiscardOutBuffer()
        End Sub

        Public ReadOnly Property BytesToRead As Integer
            Get
                SyncLock received
                    Return received.Count
                End SyncLock
            End Get
        End Property

        Public Function Read(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer) As Integer
            SyncLock received
                Dim n As Integer = Math.Min(count, received.Count)
                received.CopyTo(0, buffer, offset, n)
                received.RemoveRange(0, n)
                Return n
            End SyncLock
        End Function

        Public Sub Write(ByVal buffer() As Byte, ByVal offset As Integer, ByVal count As Integer)
            Dim frame(count - 1) As Byte

            If unit Is Nothing Then
                Throw New InvalidOperationException("The port is closed.")
            End If
            ' The unit hears nothing but 38400 baud, no parity, 1 stop bit.
            If BaudRate <> 38400 OrElse Parity <> Parity.None OrElse StopBits <> StopBits.One Then
                Exit Sub
            End If
            Array.Copy(buffer, offset, frame, 0, count)
            SyncLock received
                received.AddRange(unit.Answer(frame))
            End SyncLock
            Threading.ThreadPool.QueueUserWorkItem(AddressOf RaiseDataReceived)
        End Sub

        ''' <summary>
        ''' e is Nothing: SerialDataReceivedEventArgs has no public constructor.
        ''' </summary>
        Private Sub RaiseDataReceived(ByVal state As Object)
            If BytesToRead >= ReceivedBytesThreshold Then
                RaiseEvent DataReceived(Me, Nothing)
            End If
        End Sub
    End Class
End Namespace
