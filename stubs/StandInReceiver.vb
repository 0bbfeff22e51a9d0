''' <summary>
''' Stand-in for the unit, a receiver of target 14 on USB serial, which is not here. It answers
''' the serial requests from its own EEPROM and application flash, in application mode or in its
''' boot loader. It is attached while the environment variable STANDIN_RECEIVER is set; the value
''' is its destination byte.
''' </summary>
Public Class StandInReceiver
    Public Const PORT_NAME As String = "COM3"
    Private Const DESTINATION_ADR As Integer = &H620

    Private Shared unit As StandInReceiver

    Private ReadOnly destination As String
    Private ReadOnly eeprom(MAX_V3_TX_EEPROM_SIZE) As Byte
    Private ReadOnly flash(MAIN_CPU_APL_SIZE_MAX * MAIN_CPU_PAGE_SIZE - 1) As Byte
    Private bootLoader As Boolean

    ''' <summary>
    ''' The attached unit, or Nothing. A new value of STANDIN_RECEIVER attaches a new unit.
    ''' </summary>
    Public Shared Function Attached() As StandInReceiver
        Dim value As String = Environment.GetEnvironmentVariable("STANDIN_RECEIVER")

        If String.IsNullOrEmpty(value) Then
            unit = Nothing
        ElseIf unit Is Nothing OrElse unit.destination <> value Then
            unit = New StandInReceiver(value)
        End If
        Return unit
    End Function

    Private Sub New(ByVal value As String)
        destination = value
        For i As Integer = 0 To MAX_V3_TX_EEPROM_SIZE
            eeprom(i) = &HFF
        Next
        ' The address table: one big-endian word, then the &HFFFF end mark.
        eeprom(FIX_DESTINATION_ADR) = CByte(DESTINATION_ADR >> 8)
        eeprom(FIX_DESTINATION_ADR + 1) = CByte(DESTINATION_ADR And &HFF)
        eeprom(DESTINATION_ADR) = CByte(value)
    End Sub

    ''' <summary>
    ''' The answer to one request frame.
    ''' </summary>
    Public Function Answer(ByVal frame() As Byte) As Byte()
        Dim adr As Integer

        If Not bootLoader Then
            If frame(0) = CMD_RX1_READ_EEPROM_PAGE And frame.Length = 3 Then
                adr = frame(1) * &H100 + frame(2)
                If adr <= MAX_V3_TX_EEPROM_SIZE Then
                    Return Ack(eeprom, adr And &HFFE0, 32)
                End If
            ElseIf frame(0) = ENTER_BOOT_LOADER And frame.Length = 1 Then
                bootLoader = True
                Return Ack(Nothing, 0, 0)
            End If
        Else
            If frame.Length >= 4 Then
                adr = frame(1) * &H10000 + frame(2) * &H100 + frame(3)
            End If
            Dim isPage As Boolean = adr Mod MAIN_CPU_PAGE_SIZE = 0 And adr < flash.Length

            If frame(0) = CMD_ERASE And frame.Length = 1 Then
                For i As Integer = 0 To UBound(flash)
                    flash(i) = &HFF
                Next
                Return Ack(Nothing, 0, 0)
            ElseIf frame(0) = CMD_WRITE_PAGE And frame.Length = 4 + MAIN_CPU_PAGE_SIZE And isPage Then
                ' Flash bits only go from 1 to 0: a page that was not erased keeps its zeros.
                For i As Integer = 0 To MAIN_CPU_PAGE_SIZE - 1
                    flash(adr + i) = flash(adr + i) And frame(4 + i)
                Next
                Return Ack(Nothing, 0, 0)
            ElseIf frame(0) = CMD_READ_PAGE And frame.Length = 4 And isPage Then
                Return Ack(flash, adr, MAIN_CPU_PAGE_SIZE)
            ElseIf frame(0) = ENTER_APPLY And frame.Length = 1 Then
                bootLoader = False
                Return Ack(Nothing, 0, 0)
            End If
        End If
        Return New Byte() {COM_NAK, COM_CR}
    End Function

    Private Shared Function Ack(ByVal data() As Byte, ByVal start As Integer, ByVal count As Integer) As Byte()
        Dim answer(count + 1) As Byte

        answer(0) = COM_ACK
        If count > 0 Then
            Array.Copy(data, start, answer, 1, count)
        End If
        answer(count + 1) = COM_CR
        Return answer
    End Function
End Class
