''' <summary>
''' Helpers for the update flow: opening a port and reading destination addresses from the unit,
''' turning a read destination code into a destination string in two variants, running the main CPU
''' rewrite, matching port names and detecting a second running copy. The device reads are keyed by
''' the global TargetType.
''' </summary>
Module modSub
    ''' <summary>
    ''' Returns False if the port cannot be opened or the address read fails. On success the port
    ''' opened here is left open.
    ''' </summary>
    Public Function GetDestination(ByRef pStrPortName As String, ByRef pReadAdr() As Integer) As Boolean
        On Error GoTo Err_GetDestination

        GetDestination = False
        If PortOpen2(pStrPortName) = True Then
            If SubSendReadEepromPage_Address(TargetType, FIX_DESTINATION_ADR, pReadAdr) Then
                GetDestination = True
            Else
                Exit Function
            End If
        Else
            Exit Function
        End If
        Exit Function

Err_GetDestination:
        GetDestination = False
        Exit Function
    End Function
    ''' <summary>
    ''' Reads one byte per address for indexes 0 to UBound(readAdr) - 1, so UBound 3 reads
    ''' readAdr(0) to readAdr(2). It stops at the first failed read and decides the destination from
    ''' the first byte alone.
    ''' </summary>
    Public Function CheckDestination_V2(ByVal strPortName As String, ByVal readAdr() As Integer, ByRef pStrDestination As String) As Boolean
        Dim i As Integer
        Dim n As Integer

        Dim res As Boolean

        Dim tmpDestination() As Byte

        n = UBound(readAdr)

        CheckDestination_V2 = False
        res = False

        ReDim tmpDestination(n)
        ' The handler is armed only after UBound and ReDim, so a Nothing readAdr raises to the
        ' caller instead of returning False.
        On Error GoTo Err_CheckDestination_V2

        For i = 0 To (n - 1)
            If SubSendReadEepromPage_Destination_V2(TargetType, readAdr(i), tmpDestination(i)) = True Then
                res = True
            Else
                res = False
                Exit For
            End If
        Next i

        If res = True Then
            ' An unknown code returns False and leaves pStrDestination unchanged.
            Select Case tmpDestination(0)

                Case MODEL_WL_V2
                    pStrDestination = STR_WL
                Case MODEL_WM_V2
                    pStrDestination = STR_WM
                Case MODEL_WH_V2
                    pStrDestination = STR_WH
                Case MODEL_1_2G_V2
                    pStrDestination = STR_1_2G
                Case MODEL_JB_V2
                    pStrDestination = STR_JB
                Case Else
                    CheckDestination_V2 = False
                    Exit Function
            End Select
            CheckDestination_V2 = True
        End If

        Exit Function

Err_CheckDestination_V2:
        CheckDestination_V2 = False
        Exit Function
    End Function
    ''' <summary>
    ''' Reads a single byte at the fixed address 1568. CH_PLAN_UC90 and CH_PLAN_UC90_W both map to
    ''' STR_UC90. With no error handler, exceptions from the read propagate.
    ''' </summary>
    Public Function CheckDestination_V3(ByVal strPortName As String, ByVal readAdr() As Integer, ByRef pStrDestination As String) As Boolean
        Dim res As Boolean
        Dim adr As Integer
        Dim tmpDestination As Byte

        res = False

        adr = 1568
        If SubSendReadEepromPage_Destination_V3(TargetType, adr, tmpDestination) = True Then
            res = True
        End If

        Select Case tmpDestination
            Case CH_PLAN_1_2G
                pStrDestination = STR_1_2G
            Case CH_PLAN_JB
                pStrDestination = STR_JB
            Case CH_PLAN_CE2138
                pStrDestination = STR_CE2138
            Case CH_PLAN_CE3351
                pStrDestination = STR_CE3351
            Case CH_PLAN_U1438
                pStrDestination = STR_U1438
            Case CH_PLAN_UC90
                pStrDestination = STR_UC90
            Case CH_PLAN_UC90_W
                pStrDestination = STR_UC90
            Case Else
                res = False
        End Select

        CheckDestination_V3 = res
    End Function

    ''' <summary>
    ''' Zeroes the progress bar, then hands the rewrite to SubWriteMainCPU. It returns False on that
    ''' call's failure or on any error.
    ''' </summary>
    Public Function ReWrite_MainCPU(ByVal tgt As Short) As Boolean
        Dim mainCpuRes As Short = FRM_SEL_CANCEL

        On Error GoTo Err_ReWrite_MainCPU

        'Reset ProgressBar
        SetProgressBarValue(0)

        If SubWriteMainCPU(tgt, mainCpuRes) = False Then
            Exit Function
        End If

        ReWrite_MainCPU = True
        Exit Function

Err_ReWrite_MainCPU:
        ReWrite_MainCPU = False
        Exit Function
    End Function
    ''' <summary>
    ''' Finds the first index in strTmpPortName whose name equals any entry of strRegValue. For
    ''' example, {"COM3","COM5"} against {"COM5"} gives pIndex 1. With no match, pIndex is left as
    ''' it was.
    ''' </summary>
    Private Function is_OK_ComPort(ByVal strTmpPortName() As String, ByVal strRegValue() As String, ByRef pIndex As Integer) As Boolean
        Dim i, j As Integer
        Dim res As Boolean = False
        On Error GoTo Err_is_OK_ComPort
        For i = 0 To UBound(strTmpPortName)
            For j = 0 To UBound(strRegValue)
                If strTmpPortName(i) = strRegValue(j) Then
                    res = True
                    pIndex = i
                    is_OK_ComPort = res
                    Exit Function
                End If
            Next j
        Next i
        is_OK_ComPort = res
        Exit Function
Err_is_OK_ComPort:
        is_OK_ComPort = False
        Exit Function
    End Function
    Public Function PrevInstance() As Boolean
        Dim ProcessName As String

        Dim ProcArray As Process()

        ProcessName = Diagnostics.Process.GetCurrentProcess.ProcessName

        PrevInstance = False
        ' GetProcessesByName includes this process, so a count above one means another process
        ' with the same name is running.
        ProcArray = Process.GetProcessesByName(ProcessName)
        If ProcArray.Length > 1 Then
            PrevInstance = True
        End If
    End Function
End Module
