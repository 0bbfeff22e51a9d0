''' <summary>
''' Opens the main form's single SerialPort1 at 38400 baud, no parity, one stop bit, with RTS and
''' DTR off, and clears both buffers. PortOpen takes the port name from the global strSelectComPort
''' and PortOpen2 from its argument. PortClose closes the port.
''' </summary>
Module modSerialPort
    Public Function PortOpen(ByRef PortSettings As String, ByRef Mode As Short) As Boolean
        On Error GoTo Err_PortOpen

        ' An empty port name leaves the port untouched and returns the default False.
        If strSelectComPort = "" Then
            Exit Function
        End If

        FrmMain.SerialPort1.PortName = strSelectComPort
        FrmMain.SerialPort1.BaudRate = 38400
        FrmMain.SerialPort1.Parity = IO.Ports.Parity.None
        FrmMain.SerialPort1.StopBits = IO.Ports.StopBits.One
        FrmMain.SerialPort1.RtsEnable = False
        FrmMain.SerialPort1.DtrEnable = False
        ' DataReceived is raised only once at least two bytes are waiting.
        FrmMain.SerialPort1.ReceivedBytesThreshold = 2

        ' Opening a port that is already open, busy or missing throws, and the handler turns that
        ' into False. The discard calls need the port open, so they must follow Open.
        FrmMain.SerialPort1.Open()

        'Serial Port Buffer Clear
        FrmMain.SerialPort1.DiscardOutBuffer()
        FrmMain.SerialPort1.DiscardInBuffer()

        PortOpen = True
        Exit Function

Err_PortOpen:

        PortOpen = False
        Exit Function
    End Function
    Public Function PortOpen2(ByVal strPortName As String) As Boolean
        On Error GoTo Err_PortOpen2

        With FrmMain
            .SerialPort1.PortName = strPortName
            .SerialPort1.BaudRate = 38400
            .SerialPort1.Parity = IO.Ports.Parity.None
            .SerialPort1.StopBits = IO.Ports.StopBits.One
            .SerialPort1.RtsEnable = False
            .SerialPort1.DtrEnable = False
            .SerialPort1.ReceivedBytesThreshold = 2

            .SerialPort1.Open()

            'Serial Port Buffer Clear
            .SerialPort1.DiscardOutBuffer()
            .SerialPort1.DiscardInBuffer()
        End With

        PortOpen2 = True
        Exit Function

Err_PortOpen2:
        PortOpen2 = False
        Exit Function
    End Function
    Public Sub PortClose()
        'SerialPort Close
        FrmMain.SerialPort1.Close()
    End Sub
End Module
