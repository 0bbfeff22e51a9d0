Public Class FrmMain

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A second copy of the updater ends at once.
        If PrevInstance() = True Then
            End
        End If

        InitSystem()
        Target = TmpTarget
        TargetType = TmpTarget
        InitTimer()
        InitProgressBar()
        InitProgressBarMsg()
    End Sub

    Private Sub BtnVersion_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnVersion.Click
        SubMsg(MSG_VERSION_DETAIL, "")
    End Sub

    ''' <summary>
    ''' Finds the unit's port, reads its destination, then rewrites the main CPU. The port is
    ''' closed before the result is shown. The button is off meanwhile, since the waits for the
    ''' unit let clicks through.
    ''' </summary>
    Private Sub BtnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnUpdate.Click
        Dim readAdr() As Integer = Nothing
        Dim intMsg As Short
        Dim res As Boolean

        BtnUpdate.Enabled = False
        If GetUseComNo(Target, strSelectComPort) = False OrElse GetDestination(strSelectComPort, readAdr) = False Then
            intMsg = MSG_ERR_CONNECT
        Else
            If Target = TARGET_DWR_S03D Then
                res = CheckDestination_V3(strSelectComPort, readAdr, strSelectDestination)
            Else
                res = CheckDestination_V2(strSelectComPort, readAdr, strSelectDestination)
            End If

            If res = False Then
                intMsg = MSG_ERR_DESTINATION
            Else
                ControlVisibleProgressBar(True)
                If ReWrite_MainCPU(Target) = True Then
                    intMsg = MSG_COMPLETE_DWR_S03D
                Else
                    intMsg = MSG_ERR_UPDATE
                End If
            End If
        End If

        PortClose()
        SubMsg(intMsg, "")
        InitProgressBar()
        InitProgressBarMsg()
        BtnUpdate.Enabled = True
    End Sub

    ''' <summary>
    ''' Appends what arrived to RxBuffer and sets ComStatus once the awaited answer of ByteCount
    ''' bytes, or a NAK, has ended in CR.
    ''' </summary>
    Private Sub SerialPort1_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        Dim n As Integer = Math.Min(SerialPort1.BytesToRead, RxBuffer.Length - RxReceivedIndex)

        RxReceivedIndex += SerialPort1.Read(RxBuffer, RxReceivedIndex, n)
        If ComStatus <> Sts_Wait OrElse RxReceivedIndex < 2 OrElse RxBuffer(RxReceivedIndex - 1) <> COM_CR Then
            Exit Sub
        End If

        If RxBuffer(0) = COM_NAK Then
            ComStatus = Sts_NAK
        ElseIf RxBuffer(0) = COM_ACK And RxReceivedIndex = ByteCount Then
            If ByteCount = 2 Then
                ComStatus = Sts_ACK
            Else
                ComStatus = Sts_RcvCR
            End If
        End If
    End Sub

    Private Sub TimTimeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimTimeout.Tick
        TimTimeout.Enabled = False
        If ComStatus = Sts_Wait Then
            ComStatus = Sts_TimeOut
        End If
    End Sub

    Private Sub TimComportWait_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimComportWait.Tick
        TimComportWait.Enabled = False
    End Sub
End Class
