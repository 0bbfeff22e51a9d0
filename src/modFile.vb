''' <summary>
''' Loads images built into the program's resources into the page arrays of modDefine. The two text
''' readers split a resource into lines with IsReadComplete and read each line as a hex record: byte
''' count at characters 2-3, address at 4-7, record type at 8-9 and data from 10. They write the
''' bytes into 256-byte FlashRom pages or 32-byte Eeprom pages, while Read_Resource_FPGA_RPD slices
''' a binary resource straight into FlashRom pages. The text readers reset the private offset,
''' address and page-index fields at the start, and each call replaces the arrays an earlier call
''' built. All three return False on a runtime error.
''' </summary>
Module modFile

    ''' <summary>
    ''' This holds the upper address part from the last offset record. In the channel-plan reader it
    ''' is the high 16 bits (type 4); in the CPU reader it is an already shifted byte offset (the
    ''' type 2 value times 16).
    ''' </summary>
    Private OffsetAddress As Integer  'Read address offset value.(Need for EP2)
    Private CurrentAddress As Integer 'Read address calculating value.

    Private StartAddress As Integer
    ''' <summary>
    ''' Slot inside the 32-byte page being assembled; only the channel-plan reader uses it.
    ''' </summary>
    Private PageDataIndex As Integer

    ''' <summary>
    ''' PageData only seeds page 0 of FlashRom with &amp;HFF. PageDataEeprom collects one Eeprom
    ''' page until it is full or an end record arrives, and is reset to 255 after each copy.
    ''' </summary>
    Private PageData(MAIN_CPU_PAGE_SIZE - 1) As Short
    Private PageDataEeprom(31) As Short

    ''' <summary>
    ''' Parses the channel-plan text chosen by type into Eeprom pages. It returns True once the
    ''' whole text is read. It returns False for any tgt other than TARGET_DWR_S03D, an unknown
    ''' type, a data record outside the allowed range or a runtime error, and then Eeprom keeps the
    ''' pages built so far.
    ''' </summary>
    Public Function Read_Resource_Channel_Plan(ByVal tgt As Short, ByVal type As Integer) As Boolean

        On Error GoTo Read_Resource_Channel_PlanErr

        Dim ch As Short
        Dim size As Short
        Dim EPword As Integer
        Dim ReadIndex As Long
        Dim tmpString, Tmp As String

        ' Start with one page of 255s; further entries are appended only when a page completes.
        ReDim Eeprom(0)
        Eeprom(0).Initialize()
        For EPword = 0 To UBound(PageDataEeprom)
            PageDataEeprom(EPword) = 255
            Eeprom(0).data(EPword) = PageDataEeprom(EPword)
        Next

        OffsetAddress = 0
        PageDataIndex = 0
        CurrentAddress = 0
        StartAddress = 0

        Tmp = ""
        ReadIndex = 1
        Select Case tgt
            Case TARGET_DWR_S03D
                Select Case type
                    Case TYPE_CH_PLAN_CE2138
                        tmpString = My.Resources.Resource1.Channel_Plan_CE2138__V3_190702A
                    Case TYPE_CH_PLAN_CE3351
                        tmpString = My.Resources.Resource1.Channel_Plan_CE3351__V3_190702A
                    Case TYPE_CH_PLAN_U1438
                        tmpString = My.Resources.Resource1.Channel_Plan_U1438__V3_190927A  '2019-09-06 Channel map add
                    Case TYPE_CH_PLAN_J1_2G
                        tmpString = My.Resources.Resource1.Channel_Plan_1_2G__V3_190911A
                    Case TYPE_CH_PLAN_JB
                        tmpString = My.Resources.Resource1.Channel_Plan_JB_V3_200610A
                    Case TYPE_CH_PLAN_UC90
                        tmpString = My.Resources.Resource1.Channel_Plan_UC90__V3_200717A
                    Case Else
                        GoTo Read_Resource_Channel_PlanErr
                End Select

                ' IsReadComplete splits on line feeds only, so this stops a carriage return from
                ' ending each line.
                tmpString = tmpString.Replace(ControlChars.CrLf, ControlChars.Lf)
                Do While Not IsReadComplete(tmpString, Tmp, ReadIndex, ReadRequestByteCount)

                    ' This is the record type. The trailing & makes Val read the hex text as a
                    ' Long, so four digits such as FFFF give 65535 rather than -1.
                    size = CShort(Val("&H" & Mid$(Tmp, 8, 2) & "&"))
                    Select Case size
                        Case 4
                            ' Type 4: the data field is the upper 16 bits of the address, and page
                            ' filling restarts at slot 0.
                            OffsetAddress = CInt(Val("&H" & Mid$(Tmp, 10, 4) & "&"))    '"nn00"
                            PageDataIndex = 0
                            CurrentAddress = 0

                        Case 0
                            ch = CShort(Val("&H" & Mid$(Tmp, 2, 2) & "&"))   'number of word.
                            CurrentAddress = CInt(Val("&H" & Mid$(Tmp, 4, 4) & "&"))   'current address
                            'Check Throw current address.
                            If tgt = TARGET_DWT_B01 Or tgt = TARGET_DWT_P01 Or tgt = TARGET_DWR_S01D Or tgt = TARGET_DWR_S02D Then
                                If CurrentAddress < EEP_CH_PLAN_ADR Or CurrentAddress > MAX_V1_TX_EEPROM_SIZE Then    'older than "0200h" or newer than "0FFFh"?
                                    Return False 'Out of range.
                                End If
                            ElseIf tgt = TARGET_DWR_S03D Then
                                ' The record's start address must lie in &H600..&H3FFF; bytes that
                                ' run past the end of the record are not checked here.
                                If CurrentAddress < EEP_CH_PLAN_ADR_DWR_S03D Or CurrentAddress > MAX_V3_TX_EEPROM_SIZE Then    'older than "0600h" or newer than "3FFFh"?
                                    Return False 'Out of range.
                                End If
                            Else
                                If CurrentAddress < EEP_CH_PLAN_ADR Or CurrentAddress > MAX_V2_TX_EEPROM_SIZE Then    'older than "0200h" or newer than "1FFFh"?
                                    Return False 'Out of range.
                                End If
                            End If
                            ' The low five bits give the slot, so address &H0625 starts at slot 5.
                            ' Slots not written keep 255 or whatever the buffer held before.
                            PageDataIndex = CInt(Val("&H" & Mid$(Tmp, 4, 4) & "&") And &H1F) 'set page Index.
                            For EPword = 0 To ch - 1
                                PageDataEeprom(PageDataIndex) = CShort(Val("&H" & Mid$(Tmp, 10 + EPword * 2, 2) & "&"))
                                PageDataIndex = PageDataIndex + 1
                                If PageDataIndex = 32 Then  'Check over a page?
                                    PageDataIndex = 0       'Clear Index and start another page.
                                    ' CurrentAddress is still the address of the byte just stored
                                    ' in slot 31, so subtracting 31 gives the page start. For
                                    ' example, a page filled up to &H063F starts at &H0620.
                                    StartAddress = (OffsetAddress * &H10000 + CurrentAddress - 31)
                                    Eeprom(UBound(Eeprom)).PageStartAddress = StartAddress
                                    For size = 0 To UBound(PageDataEeprom)
                                        Eeprom(UBound(Eeprom)).data(size) = PageDataEeprom(size)
                                        PageDataEeprom(size) = 255
                                    Next
                                    ' Append the entry for the next page. Its data stays zero
                                    ' until a later flush copies the buffer into it.
                                    ReDim Preserve Eeprom(UBound(Eeprom) + 1)
                                    Eeprom(UBound(Eeprom)).Initialize()
                                End If
                                CurrentAddress += 1
                            Next

                        Case 1
                            ' Type 1 ends the data. Here CurrentAddress is one past the last byte
                            ' and PageDataIndex counts the bytes in the open page, so a last byte
                            ' at &H0625 gives &H0626 - 6 = &H0620. The open page is stored only
                            ' here, so a text without this record returns True without its last
                            ' partial page.
                            StartAddress = (OffsetAddress * &H10000 + CurrentAddress - PageDataIndex)
                            Eeprom(UBound(Eeprom)).PageStartAddress = StartAddress

                            For size = 0 To UBound(PageDataEeprom)
                                Eeprom(UBound(Eeprom)).data(size) = PageDataEeprom(size)
                                PageDataEeprom(size) = 255
                            Next

                            'Check current address.
                            If tgt = TARGET_DWT_B01 Or tgt = TARGET_DWT_P01 Or tgt = TARGET_DWR_S01D Or tgt = TARGET_DWR_S02D Then
                                If CurrentAddress > MAX_V1_TX_EEPROM_SIZE Then '>DWR-S02D Chanel Changer 0512
                                    ReDim Preserve Eeprom(UBound(Eeprom) - 1)
                                End If
                            ElseIf tgt = TARGET_DWR_S03D Then
                                If CurrentAddress > MAX_V3_TX_EEPROM_SIZE Then  '2018-03-23 Add CH Map
                                    ' If the data filled a page ending exactly at &H3FFF,
                                    ' CurrentAddress is &H4000. The entry just stored is then the
                                    ' empty page appended after the full one, so it is dropped.
                                    ReDim Preserve Eeprom(UBound(Eeprom) - 1)
                                End If
                            Else  '2018-03-23 Add CH Map
                                If CurrentAddress > MAX_V2_TX_EEPROM_SIZE Then  '2018-03-23 Add CH Map
                                    ReDim Preserve Eeprom(UBound(Eeprom) - 1)
                                End If
                            End If

                            PageDataIndex = 0 'set page Index to first.

                    End Select
                Loop
                ' Reached only when IsReadComplete reports that no text is left.
                Return True
            Case Else
        End Select

Read_Resource_Channel_PlanErr:
        Return False

    End Function

    ''' <summary>
    ''' Parses the CPU image text chosen by type into FlashRom, so that entry n covers addresses
    ''' n*256 to n*256+255, and grows ReadFlashRom in step. It returns True after the whole text,
    ''' and False for another tgt, another type or a runtime error.
    ''' </summary>
    Public Function Read_Resource_CPU(ByVal tgt As Short, ByVal type As Integer) As Boolean
        Dim ch As Short
        Dim size As Short
        Dim tmpString, Tmp As String
        Dim ReadIndex As Long

        On Error GoTo Read_Resource_CPU_Err

        ReDim FlashRom(0)
        FlashRom(0).Initialize()
        ReDim ReadFlashRom(0)
        ReadFlashRom(0).Initialize()

        For size = 0 To UBound(PageData)
            PageData(size) = &HFF
            FlashRom(0).data(size) = PageData(size)
            ReadFlashRom(0).data(size) = 0  '2018-05-07 Fix Erase none read cpu data bug
        Next


        OffsetAddress = 0
        PageDataIndex = 0
        CurrentAddress = 0
        StartAddress = 0

        Tmp = ""
        ReadIndex = 1
        Select Case tgt
            Case TARGET_DWR_S03D
                Select Case type
                    Case TYPE_MAIN_CPU 'Main Cpu
                        tmpString = My.Resources.Resource1.DWR_S03D_CPU_V1_10_201222A
                    Case TYPE_RM_CPU 'RM Cpu
                        tmpString = My.Resources.Resource1.DWR_S01D_RM_200612A
                    Case Else
                        Exit Function
                End Select

                tmpString = tmpString.Replace(ControlChars.CrLf, ControlChars.Lf)

                Do While Not IsReadComplete(tmpString, Tmp, ReadIndex, ReadRequestByteCount)

                    size = CShort(Val("&H" & Mid$(Tmp, 8, 2) & "&"))
                    Select Case size
                        Case 2

                            ' Type 2: the value is multiplied by 16 to give a byte offset, so
                            ' &H1000 gives &H10000.
                            OffsetAddress = CInt(Val("&H" & Mid$(Tmp, 10, 4) & "&") * &H10)

                        Case 0
                            ch = CShort(Val("&H" & Mid$(Tmp, 2, 2) & "&"))  'number of word.
                            ' The record address plus that offset gives the absolute address of
                            ' the record's first byte.
                            CurrentAddress = CInt(Val("&H" & Mid$(Tmp, 4, 4) & "&") + OffsetAddress)    'current address
                            For size = 0 To ch - 1
                                'If over pagedata buffer size. Add pagedata array.
                                While UBound(FlashRom) < (CurrentAddress \ MAIN_CPU_PAGE_SIZE)

                                    ReDim Preserve FlashRom(FlashRom.Length)
                                    FlashRom(UBound(FlashRom)).Initialize()
                                    ReDim Preserve ReadFlashRom(ReadFlashRom.Length)
                                    ReadFlashRom(UBound(ReadFlashRom)).Initialize()
                                    For i As Short = 0 To MAIN_CPU_PAGE_SIZE - 1
                                        FlashRom(UBound(FlashRom)).data(i) = &HFF
                                        ReadFlashRom(UBound(ReadFlashRom)).data(i) = &HFF   '2018-05-07 Fix Erase none read cpu data bug
                                    Next
                                    FlashRom(UBound(FlashRom)).PageStartAddress = UBound(FlashRom) * MAIN_CPU_PAGE_SIZE
                                    ReadFlashRom(UBound(ReadFlashRom)).PageStartAddress = UBound(ReadFlashRom) * MAIN_CPU_PAGE_SIZE '2018-05-07 Fix Erase none read cpu data bug
                                End While
                                ' Page and slot come from dividing by the page size, so &H1234
                                ' goes to page &H12 at slot &H34.
                                FlashRom(CurrentAddress \ MAIN_CPU_PAGE_SIZE).data(CurrentAddress Mod MAIN_CPU_PAGE_SIZE) = CShort(Val("&H" & Mid$(Tmp, 10 + size * 2, 2) & "&"))

                                CurrentAddress += 1
                            Next

                        ' Every other record type, the end record included, is skipped, and the
                        ' loop stops only when the text is used up.
                        Case Else
                    End Select
                Loop

                Return True
            Case Else
        End Select

Read_Resource_CPU_Err:
        Return False
    End Function

    ''' <summary>
    ''' Splits the binary resource into 256-byte FlashRom pages with start addresses 0, 256, 512 and
    ''' so on, padding the last page with &amp;HFF. It leaves ReadFlashRom and the private fields
    ''' unchanged.
    ''' </summary>
    Public Function Read_Resource_FPGA_RPD() As Boolean

        On Error GoTo Read_Resource_FPGA_RPD_Err

        Dim Data() As Byte
        Dim i As Integer = 0

        Data = My.Resources.Resource1.DWR_S03D_FPGA_201005A
        ' Allocates one entry for each started 256 byte page.
        ReDim FlashRom((Data.Length + 255) \ 256 - 1)
        ' For example, 1000 bytes give (1000+255)\256-1 = 3, so four pages, the last holding 232
        ' bytes. An empty resource gives an empty array, and the loop below exits on its first
        ' pass.
        For i1 As Integer = 0 To UBound(FlashRom)
            FlashRom(i1).Initialize()
        Next

        Dim size As Long = 0
        Dim Remain As Integer

        Do
            Dim TmpBuffer(255) As Byte

            ' Take a full 256-byte chunk when one remains, otherwise only the bytes left; Remain
            ' records how many bytes are real.
            If (size + TmpBuffer.Length) <= Data.Length Then
                Array.Copy(Data, size, TmpBuffer, 0, TmpBuffer.Length)
                Remain = TmpBuffer.Length
            Else
                Array.Copy(Data, size, TmpBuffer, 0, Data.Length - size)
                Remain = Data.Length - size
            End If

            If size < Data.Length Then
                FlashRom(i).PageStartAddress = i * TmpBuffer.Length

                For i1 As Integer = 0 To UBound(TmpBuffer)
                    If i1 < Remain Then
                        FlashRom(i).data(i1) = TmpBuffer(i1)
                    Else
                        ' Slots past the end of the data are padded with &HFF.
                        FlashRom(i).data(i1) = &HFF
                    End If
                Next

                i += 1
                size += Remain
                If size >= Data.Length Then Exit Do
            Else
                Exit Do
            End If
        Loop
        Return True

Read_Resource_FPGA_RPD_Err:
        Return False
    End Function




    ''' <summary>
    ''' Returns the next line feed terminated line in pTmp and moves the 1-based pStartIndex past
    ''' the line feed; text after the last line feed is returned as the last line. Returns True when
    ''' no text remains. pBackGetSize is the line length plus one, e.g. 11 characters give 12.
    ''' </summary>
    Private Function IsReadComplete(ByRef pStrRsrc As String, ByRef pTmp As String, ByRef pStartIndex As Long, ByRef pBackGetSize As Long) As Boolean
        Dim pos As Long
        Dim res As Boolean

        ' InStr returns 0 both when no line feed remains and when pStartIndex is past the end. The
        ' second test tells these apart, so trailing text without a line feed is still returned.
        pos = InStr(CInt(pStartIndex), pStrRsrc, ControlChars.Lf, CompareMethod.Text)
        If pos = 0 And pStartIndex <= Len(pStrRsrc) Then pos = Len(pStrRsrc) + 1
        ' For "ab", Lf, "cd", the first call finds the Lf at 3, gets size 3, returns "ab" and
        ' moves to 4. The second call treats 6 as the end, returns "cd" and moves to 7, and the
        ' third returns True. A trailing line feed therefore gives no empty last line.
        pBackGetSize = pos - pStartIndex + 1L
        If pos > 0 Then
            pTmp = Mid$(pStrRsrc, CInt(pStartIndex), CInt(pBackGetSize - 1L))
            pStartIndex += pBackGetSize
            res = False
        Else
            res = True
        End If
        Return res
    End Function
End Module
