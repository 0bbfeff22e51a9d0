''' <summary>
''' The serial requests to the unit: one frame a request, and
''' an answer of ACK or NAK, the data on ACK, then CR.
''' </summary>
Module modCommand
    Public Const COM_ACK As Byte = &H6
    Public Const COM_NAK As Byte = &H15
    Public Const COM_CR As Byte = &HD

    Public Const CMD_ERASE As Byte = &H45
    Public Const CMD_WRITE_PAGE As Byte = &H57
    Public Const CMD_READ_PAGE As Byte = &H52

    ''' <summary>
    ''' Reads the 16-bit address words from the EEPROM page at adr into pReadAdr, the &amp;HFFFF
    ''' that ends them as its last element. False when the read fails or the page holds no end.
    ''' </summary>
    Public Function SubSendReadEepromPage_Address(ByVal tgt As Short, ByVal adr As Integer, ByRef pReadAdr() As Integer) As Boolean
        Dim i As Integer
        Dim n As Integer = -1

        If SubSendReadEepromPage(tgt, adr) = False Then
            Return False
        End If

        ' The page's byte k stands at RxBuffer(1 + k), behind the ACK.
        For i = 1 + (adr And &H1F) To 31 Step 2
            n += 1
            ReDim Preserve pReadAdr(n)
            pReadAdr(n) = RxBuffer(i) * &H100 + RxBuffer(i + 1)
            If pReadAdr(n) = &HFFFF Then
                Return True
            End If
        Next
        Return False
    End Function

    Public Function SubSendReadEepromPage_Destination_V2(ByVal tgt As Short, ByVal adr As Integer, ByRef pDestination As Byte) As Boolean
        If SubSendReadEepromPage(tgt, adr) = False Then
            Return False
        End If
        pDestination = RxBuffer(1 + (adr And &H1F))
        Return True
    End Function

    ''' <summary>
    ''' The larger EEPROM of target 14 is read with the same request.
    ''' </summary>
    Public Function SubSendReadEepromPage_Destination_V3(ByVal tgt As Short, ByVal adr As Integer, ByRef pDestination As Byte) As Boolean
        Return SubSendReadEepromPage_Destination_V2(tgt, adr, pDestination)
    End Function

    ''' <summary>
    ''' Writes the main CPU image through the unit's boot loader: erase, write every FlashRom page,
    ''' read every page back into ReadFlashRom and compare, then apply. pRes is not read. Any failed
    ''' step returns False and leaves the port as it is.
    ''' </summary>
    Public Function SubWriteMainCPU(ByVal tgt As Short, ByRef pRes As Short) As Boolean
        Dim i, j As Integer
        Dim mode As Short
        Dim frame() As Byte

        On Error GoTo Err_SubWriteMainCPU

        PutProgressBarMsg("Reading the firmware...")
        If Read_Resource_CPU(tgt, TYPE_MAIN_CPU) = False Then
            Exit Function
        End If

        ' The unit leaves the port while it starts its boot loader, so the port is opened again.
        PutProgressBarMsg("Starting the boot loader...")
        If SubSendCommand(New Byte() {ENTER_BOOT_LOADER}, 2) = False Then
            Exit Function
        End If
        PortClose()
        For i = 1 To MAX_PORT_OPEN
            FrmMain.TimComportWait.Enabled = True
            Do While FrmMain.TimComportWait.Enabled
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            Loop
            If PortOpen(ParityNONE, mode) = True Then
                Exit For
            End If
        Next
        If i > MAX_PORT_OPEN Then
            Exit Function
        End If
        SetProgressBarValue(5)

        PutProgressBarMsg("Erasing...")
        If SubSendCommand(New Byte() {CMD_ERASE}, 2) = False Then
            Exit Function
        End If
        SetProgressBarValue(10)

        For i = 0 To UBound(FlashRom)
            PutProgressBarMsg("Writing... " & (i + 1) & "/" & FlashRom.Length)
            frame = AddressFrame(CMD_WRITE_PAGE, FlashRom(i).PageStartAddress, MAIN_CPU_PAGE_SIZE)
            For j = 0 To MAIN_CPU_PAGE_SIZE - 1
                frame(4 + j) = CByte(FlashRom(i).data(j))
            Next
            If SubSendCommand(frame, 2) = False Then
                Exit Function
            End If
            SetProgressBarValue(10 + 45 * (i + 1) \ FlashRom.Length)
        Next

        For i = 0 To UBound(ReadFlashRom)
            PutProgressBarMsg("Verifying... " & (i + 1) & "/" & ReadFlashRom.Length)
            If SubSendCommand(AddressFrame(CMD_READ_PAGE, ReadFlashRom(i).PageStartAddress, 0), 2 + MAIN_CPU_PAGE_SIZE) = False Then
                Exit Function
            End If
            For j = 0 To MAIN_CPU_PAGE_SIZE - 1
                ReadFlashRom(i).data(j) = RxBuffer(1 + j)
                If ReadFlashRom(i).data(j) <> FlashRom(i).data(j) Then
                    Exit Function
                End If
            Next
            SetProgressBarValue(55 + 45 * (i + 1) \ ReadFlashRom.Length)
        Next

        PutProgressBarMsg("Applying...")
        If SubSendCommand(New Byte() {ENTER_APPLY}, 2) = False Then
            Exit Function
        End If

        SubWriteMainCPU = True
        Exit Function

Err_SubWriteMainCPU:
        SubWriteMainCPU = False
    End Function

    ''' <summary>
    ''' Reads the 32 byte EEPROM page that holds adr into RxBuffer. Receivers take the RX1 command.
    ''' </summary>
    Private Function SubSendReadEepromPage(ByVal tgt As Short, ByVal adr As Integer) As Boolean
        Dim cmd As Byte = CMD_TX_READ_EEPROM_PAGE

        Select Case tgt
            Case TARGET_DWR_S01D, TARGET_DWR_S02D, TARGET_DWR_S02DN, TARGET_DWR_P01DN, TARGET_DWR_S03D
                cmd = CMD_RX1_READ_EEPROM_PAGE
        End Select
        Return SubSendCommand(New Byte() {cmd, CByte((adr >> 8) And &HFF), CByte(adr And &HFF)}, 34)
    End Function

    ''' <summary>
    ''' A boot loader frame: cmd, the 3-byte address, then room for dataSize bytes.
    ''' </summary>
    Private Function AddressFrame(ByVal cmd As Byte, ByVal adr As Integer, ByVal dataSize As Integer) As Byte()
        Dim frame(3 + dataSize) As Byte

        frame(0) = cmd
        frame(1) = CByte((adr >> 16) And &HFF)
        frame(2) = CByte((adr >> 8) And &HFF)
        frame(3) = CByte(adr And &HFF)
        Return frame
    End Function

    ''' <summary>
    ''' Sends one frame and waits for its answer of answerSize bytes. A time-out sends the frame
    ''' again, up to MAX_SEND_RETRY times; a NAK is final.
    ''' </summary>
    Private Function SubSendCommand(ByVal frame() As Byte, ByVal answerSize As Integer) As Boolean
        Dim i As Integer

        For i = 1 To MAX_SEND_RETRY
            RxReceivedIndex = 0
            ByteCount = answerSize
            ComStatus = Sts_Wait
            FrmMain.SerialPort1.Write(frame, 0, frame.Length)
            FrmMain.TimTimeout.Enabled = True
            Do While ComStatus = Sts_Wait
                Application.DoEvents()
                Threading.Thread.Sleep(1)
            Loop
            FrmMain.TimTimeout.Enabled = False
            If ComStatus <> Sts_TimeOut Then
                Return ComStatus <> Sts_NAK
            End If
        Next
        Return False
    End Function
End Module
