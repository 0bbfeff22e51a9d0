''' <summary>
''' Gathers the constants and module-level variables the program shares: target, kind and model
''' numbers, message codes, channel-plan type and code values, registry path pieces, flash
''' identification bytes and serial status values. The page structures stData and stEepromData back
''' the arrays FlashRom, ReadFlashRom and Eeprom, which the readers in modFile rebuild on each call.
''' Every element of these arrays must have Initialize called before its data array is used. Many
''' values are linked only by matching numbers, such as the TARGET_, KIND_, MODEL_ and MSG_COMPLETE_
''' sets, so they have to be changed together.
''' </summary>
Module modDefine

    Public Const STR_GUI_VERSION As String = "1.10"
    Public Const STR_VER_DATE As String = "201224A"

    ''' <summary>
    ''' Equals TARGET_DWR_S03D, the only target that Read_Resource_Channel_Plan and
    ''' Read_Resource_CPU accept.
    ''' </summary>
    Public Const DEF_TARGET As Short = 14S
    ''' <summary>
    ''' Serial settings in the baud,parity,data bits,stop bits form; the two strings differ only in
    ''' parity, odd or none.
    ''' </summary>
    Public Const ParityODD As String = "38400,O,8,1"
    Public Const ParityNONE As String = "38400,N,8,1"

    ''' <summary>
    ''' Both text readers in modFile pass this ByRef as the size argument of IsReadComplete, so
    ''' after each line it holds that line's length plus one.
    ''' </summary>
    Public ReadRequestByteCount As Integer
    Public ByteCount As Integer


    ''' <summary>
    ''' One 256-byte flash page. Each byte is kept in a Short, and PageStartAddress is the page's
    ''' absolute address.
    ''' </summary>
    Public Structure stData
        Dim PageStartAddress As Integer
        ''' <summary>
        ''' VBFixedArray is read by file functions such as FilePut and does not allocate, so data
        ''' stays Nothing until Initialize runs. Every ReDim of FlashRom, ReadFlashRom or Eeprom in
        ''' modFile calls Initialize on the new entries.
        ''' </summary>
        <VBFixedArray(modDefine.MAIN_CPU_PAGE_SIZE - 1)> Dim data() As Short
        Sub Initialize()
            ' ReDim fills data with zeros, so callers write &HFF or 255 themselves wherever an
            ' erased page is wanted.
            ReDim data(MAIN_CPU_PAGE_SIZE - 1)
        End Sub
    End Structure

    ''' <summary>
    ''' One 32-byte EEPROM page. Read_Resource_Channel_Plan also depends on this size through the
    ''' literal 32 and the mask &amp;H1F, so changing 31 alone breaks its paging.
    ''' </summary>
    Public Structure stEepromData
        Dim PageStartAddress As Integer
        <VBFixedArray(31)> Dim data() As Short
        Sub Initialize()
            ReDim data(31)
        End Sub
    End Structure

    ''' <summary>
    ''' Filled by Read_Resource_CPU and Read_Resource_FPGA_RPD. In both, entry n has
    ''' PageStartAddress n*256, so a byte address maps to entry address \ 256.
    ''' </summary>
    Public FlashRom() As stData
    ''' <summary>
    ''' Read_Resource_CPU keeps this the same length as FlashRom, growing both together.
    ''' </summary>
    Public ReadFlashRom() As stData
    ''' <summary>
    ''' Built by Read_Resource_Channel_Plan as 32-byte pages in the order they complete in the
    ''' resource text, each with its start address.
    ''' </summary>
    Public Eeprom() As stEepromData

    ''' <summary>
    ''' The declaration gives the upper bound 300, so the buffer holds 301 bytes, indexes 0 to 300.
    ''' </summary>
    Public RxBuffer(300) As Byte
    Public RxReceivedIndex As Integer

    Public strSelectComPort As String = ""      'Selected Combobox of ComPort.
    ''' <summary>
    ''' Starts as the text "Nothing", not the Nothing keyword, so a test for no selection has to
    ''' compare against that string.
    ''' </summary>
    Public strSelectDestination As String = "Nothing"  'Selected Combobox of Destination.
    Public Target As Short
    Public TargetType As Short
    Public TmpTarget As Short

    Public Structure T_DATA
        Public address As Long
        Public size As Integer
        Public data() As Byte
    End Structure

    '///////////////////////////////////////////////////////////////////
    ' MESSAGE DEFINE
    '///////////////////////////////////////////////////////////////////
    Public Const MSG_UNABLECONNECT As Short = 1S
    Public Const MSG_COMPLETE As Short = 3S
    Public Const MSG_DESTINATION_ERROR As Short = 9S

    Public Const MSG_VERSION As Short = 11S
    Public Const MSG_ABLECONNECT As Short = 12S
    Public Const MSG_REWRITE_START As Short = 13S
    Public Const MSG_REWRITE_COMPLETE As Short = 14S

    Public Const MSG_ERR_COMPORT_OPEN As Short = 20S
    Public Const MSG_ERR_CH_DEST As Short = 21S
    Public Const MSG_ERR_CH_READ As Short = 22S
    Public Const MSG_ERR_CH_WRITE As Short = 23S
    Public Const MSG_ERR_FPGA_READ As Short = 24S
    Public Const MSG_ERR_FPGA_ERASE As Short = 25S
    Public Const MSG_ERR_FPGA_WRITE As Short = 26S
    Public Const MSG_ERR_FPGA_READ_FLASHTYPE As Short = 27S
    Public Const MSG_ERR_RM_READ As Short = 28S
    Public Const MSG_ERR_RM_ERASE As Short = 29S
    Public Const MSG_ERR_RM_WRITE As Short = 30S
    Public Const MSG_ERR_RM_READ_FLASHTYPE As Short = 31S
    Public Const MSG_ERR_CPU_READ As Short = 32S
    Public Const MSG_ERR_CPU_VERIFY As Short = 33S
    Public Const MSG_ERR_CPU_WRITE As Short = 34S
    Public Const MSG_ERR_CPU_BOOT1 As Short = 35S
    Public Const MSG_ERR_CPU_BOOT2 As Short = 36S
    Public Const MSG_ERR_CPU_READ_FLASH As Short = 37S
    Public Const MSG_ERR_RESOURCE_READ As Short = 38S
    Public Const MSG_ERR_CPU_ERASE As Short = 39S

    Public Const MSG_ERR_CONNECT As Short = 100S
    Public Const MSG_ERR_DESTINATION As Short = 101S
    Public Const MSG_ERR_UPDATE As Short = 102S
    Public Const MSG_VERSION_DETAIL As Short = 103S
    ''' <summary>
    ''' Each MSG_COMPLETE_ code is 109 plus the TARGET_ number with the same suffix. For example,
    ''' TARGET_DWT_B01 1 gives 110 and TARGET_DWR_S03D 14 gives 123, so the two lists have to stay
    ''' in step.
    ''' </summary>
    Public Const MSG_COMPLETE_DWT_B01 As Short = 110S
    Public Const MSG_COMPLETE_DWR_S01D As Short = 111S
    Public Const MSG_COMPLETE_DWT_P01 As Short = 112S
    Public Const MSG_COMPLETE_DWM_01 As Short = 113S
    Public Const MSG_COMPLETE_DWT_B01_E As Short = 114S
    Public Const MSG_COMPLETE_DWT_P01_E As Short = 115S
    Public Const MSG_COMPLETE_DWR_S02D As Short = 116S
    Public Const MSG_COMPLETE_DWM_02 As Short = 117S
    Public Const MSG_COMPLETE_DWT_B01N As Short = 118S
    Public Const MSG_COMPLETE_DWM_02N As Short = 119S
    Public Const MSG_COMPLETE_DWR_S02DN As Short = 120S
    Public Const MSG_COMPLETE_DWR_P01DN As Short = 121S
    Public Const MSG_COMPLETE_DWM_03N As Short = 122S
    Public Const MSG_COMPLETE_DWR_S03D As Short = 123S

    Public Const FRM_SEL_CANCEL As Short = 2S

    Public Const CHANNEL_PLAN As Short = 4S
    Public Const CHANNEL_PLAN_RX1 As Short = 5S
    Public Const CHANNEL_PLAN_RX2 As Short = 6S
    Public Const ENTER_BOOT_LOADER As Short = 8S
    Public Const ENTER_APPLY As Short = 9S
    '///////////////////////////////////////////////////////////////////
    ' TARGET DEVICE DEFINITIONS
    '///////////////////////////////////////////////////////////////////
    Public Const TARGET_DWT_B01 As Short = 1S
    Public Const TARGET_DWR_S01D As Short = 2S
    Public Const TARGET_DWT_P01 As Short = 3S
    Public Const TARGET_DWM_01 As Short = 4S
    Public Const TARGET_DWT_B01_E As Short = 5S
    Public Const TARGET_DWT_P01_E As Short = 6S
    Public Const TARGET_DWR_S02D As Short = 7S
    Public Const TARGET_DWM_02 As Short = 8S
    Public Const TARGET_DWT_B01N As Short = 9S
    Public Const TARGET_DWM_02N As Short = 10S
    Public Const TARGET_DWR_S02DN As Short = 11S
    Public Const TARGET_DWR_P01DN As Short = 12S
    Public Const TARGET_DWM_03N As Short = 13S
    ''' <summary>
    ''' The readers in modFile accept this target alone.
    ''' </summary>
    Public Const TARGET_DWR_S03D As Short = 14S

    Public Const MAX_PORT_OPEN As Short = 10S
    Public Const MAX_SEND_RETRY As Short = 10S

    ''' <summary>
    ''' KIND_ values equal the TARGET_ values with the same suffix. The numbers 5 and 6 have no
    ''' KIND_ constant.
    ''' </summary>
    Public Const KIND_DWT_B01 As Short = 1S
    Public Const KIND_DWR_S01D As Short = 2S
    Public Const KIND_DWT_P01 As Short = 3S
    Public Const KIND_DWM_01 As Short = 4S
    Public Const KIND_DWR_S02D As Short = 7S
    Public Const KIND_DWM_02 As Short = 8S
    Public Const KIND_DWT_B01N As Short = 9S
    Public Const KIND_DWM_02N As Short = 10S
    Public Const KIND_DWR_S02DN As Short = 11S
    Public Const KIND_DWR_P01DN As Short = 12S
    Public Const KIND_DWM_03N As Short = 13S
    Public Const KIND_DWR_S03D As Short = 14S

    ''' <summary>
    ''' Compared with TargetType in modMsg. Same numbers as the TARGET_ constants with the same
    ''' suffix.
    ''' </summary>
    Public Const MODEL_DWT_B01 As Short = 1S
    Public Const MODEL_DWR_S01D As Short = 2S
    Public Const MODEL_DWT_P01 As Short = 3S
    Public Const MODEL_DWM_01 As Short = 4S
    Public Const MODEL_DWR_S02D As Short = 7S
    Public Const MODEL_DWM_02 As Short = 8S
    Public Const MODEL_DWR_P01DN As Short = 12S
    Public Const MODEL_DWR_S03D As Short = 14S

    Public Const STR_DWT_B01 As String = "DWT-B01"
    Public Const STR_DWR_S01D As String = "DWR-S01D"
    Public Const STR_DWT_P01 As String = "DWT-P01"
    Public Const STR_DWM_01 As String = "DWM-01"
    Public Const STR_DWR_S02D As String = "DWR-S02D"
    Public Const STR_DWM_02 As String = "DWM-02"
    Public Const STR_DWT_B01N As String = "DWT-B01N"
    Public Const STR_DWM_02N As String = "DWM-02N"
    Public Const STR_DWR_S02DN As String = "DWR-S02DN"
    Public Const STR_DWR_P01DN As String = "DWR-P01DN"

    Public Const STR_DWM_03N As String = "DWM-03N"
    Public Const STR_DWR_S03D As String = "DWR-S03D"

    Public Const VERSION_DWT_B01 As String = "1.20"
    Public Const VERSION_DWR_S01D As String = "1.12"
    Public Const VERSION_DWT_P01 As String = "1.20"
    Public Const VERSION_DWM_01 As String = "1.10"
    Public Const VERSION_DWT_B01_E As String = "2.10"
    Public Const VERSION_DWT_P01_E As String = "2.10"
    Public Const VERSION_DWR_S02D As String = "1.02"
    Public Const VERSION_DWM_02 As String = "1.01"
    Public Const VERSION_DWT_B01N As String = "1.03"
    Public Const VERSION_DWM_02N As String = "1.04"
    Public Const VERSION_DWR_S02DN As String = "1.01"
    Public Const VERSION_DWR_P01DN As String = "1.19"

    Public Const VERSION_DWM_03N As String = "1.00"
    Public Const VERSION_DWR_S03D As String = "1.10"
    ''' <summary>
    ''' PATH_REG has no leading or trailing backslash, while every PATH_ device string starts and
    ''' ends with one, so PATH_REG &amp; PATH_x gives a key path that already ends in a separator.
    ''' </summary>
    Public Const PATH_REG As String = "SYSTEM\CurrentControlSet\Enum\USB"
    Public Const PATH_DWT_B01 As String = "\Vid_054c&Pid_0363\"
    Public Const PATH_DWR_S01D As String = "\Vid_054c&Pid_0364\"
    Public Const PATH_DWT_P01 As String = "\Vid_054c&Pid_03d2\"
    Public Const PATH_DWM_01 As String = "\Vid_054c&Pid_03f5\"
    Public Const PATH_DWT_B01_E As String = "\Vid_054c&Pid_04c5\"
    Public Const PATH_DWT_P01_E As String = "\Vid_054c&Pid_04ec\"
    Public Const PATH_DWR_S02D As String = "\Vid_054c&Pid_06a6\"
    Public Const PATH_DWM_02 As String = "\Vid_054c&Pid_06af\"
    Public Const PATH_DWT_B01N As String = "\Vid_054c&Pid_097f\"
    Public Const PATH_DWM_02N As String = "\Vid_054c&Pid_0980\"
    Public Const PATH_DWR_S02DN As String = "\Vid_054c&Pid_0a98\"
    Public Const PATH_DWR_P01DN As String = "\Vid_054c&Pid_0a99\"
    Public Const PATH_DWM_03N As String = "\Vid_054c&Pid_0a9a\"
    Public Const PATH_DWR_S03D As String = "\Vid_054c&Pid_0d50\"

    Public Const PATH_DEVICE_PARAM As String = "\Device Parameters"


    Public Const STR_DEVICE_DESC As String = "DeviceDesc"
    Public Const STR_PORTNAME As String = "PortName"

    Public Const STR_DEVICE_DESCRIPTOR_TX As String = "Sony Digital Wireless Transmitter"
    Public Const STR_DEVICE_DESCRIPTOR_RX As String = "Sony Digital Wireless Receiver"
    Public Const STR_DEVICE_DESCRIPTOR_MIC As String = "Sony Digital Wireless Microphone"

    ''' <summary>
    ''' Values for the type argument of Read_Resource_Channel_Plan. It loads a resource only for
    ''' CE2138, CE3351, U1438, J1_2G, JB and UC90, and returns False for the others.
    ''' </summary>
    Public Const TYPE_CH_PLAN_CE3338 As Short = 10S
    Public Const TYPE_CH_PLAN_CE4248 As Short = 11S
    Public Const TYPE_CH_PLAN_CE5157 As Short = 12S
    Public Const TYPE_CH_PLAN_CE6267 As Short = 13S
    Public Const TYPE_CH_PLAN_U1424 As Short = 14S
    Public Const TYPE_CH_PLAN_U3040 As Short = 15S
    Public Const TYPE_CH_PLAN_U4250 As Short = 16S
    Public Const TYPE_CH_PLAN_JB As Short = 17S
    Public Const TYPE_CH_PLAN_J1234B As Short = 18S
    Public Const TYPE_CH_PLAN_J34B As Short = 19S
    Public Const TYPE_CH_PLAN_CN2935 As Short = 20S
    Public Const TYPE_CH_PLAN_JWL As Short = 21S
    Public Const TYPE_CH_PLAN_JWM As Short = 22S
    Public Const TYPE_CH_PLAN_JWH As Short = 23S
    Public Const TYPE_CH_PLAN_J1_2G As Short = 24S
    Public Const TYPE_CH_PLAN_CE2138 As Short = 25S
    Public Const TYPE_CH_PLAN_CE3351 As Short = 26S
    Public Const TYPE_CH_PLAN_U1438 As Short = 27S
    Public Const TYPE_CH_PLAN_UC90 As Short = 28S

    ''' <summary>
    ''' Values for the type argument of Read_Resource_CPU; any other value makes it return False.
    ''' </summary>
    Public Const TYPE_MAIN_CPU As Integer = 0
    Public Const TYPE_RM_CPU As Integer = 1

    Public Const STR_CE3338 As String = "CE3338"
    Public Const STR_CE4248 As String = "CE4248"
    Public Const STR_CE5157 As String = "CE5157"
    Public Const STR_CE6267 As String = "CE6267"
    Public Const STR_U3040 As String = "U3040"
    Public Const STR_U4250 As String = "U4250"
    Public Const STR_U1424 As String = "U1424"
    Public Const STR_JB As String = "JB"
    Public Const STR_J1234B As String = "J1234B"
    Public Const STR_J34B As String = "J34B"
    Public Const STR_WL As String = "WL"
    Public Const STR_WM As String = "WM"
    Public Const STR_WH As String = "WH"
    Public Const STR_1_2G As String = "1.2G"
    Public Const STR_CN2935 As String = "CN2935"
    Public Const STR_CE2138 As String = "CE2138"
    Public Const STR_CE3351 As String = "CE3351"
    Public Const STR_U1438 As String = "U1438"
    Public Const STR_UC90 As String = "UC90"

    ''' <summary>
    ''' The CH_PLAN_ codes are not ordered like the TYPE_CH_PLAN_ numbers; for example
    ''' TYPE_CH_PLAN_JB is 17 but CH_PLAN_JB is 3. One cannot be computed from the other, so mapping
    ''' between them needs explicit cases.
    ''' </summary>
    Public Const CH_PLAN_CE33 As Short = 41S
    Public Const CH_PLAN_CE36 As Short = 42S
    Public Const CH_PLAN_CE38 As Short = 43S
    Public Const CH_PLAN_CE42 As Short = 37S
    Public Const CH_PLAN_CE45 As Short = 38S
    Public Const CH_PLAN_CE48 As Short = 39S
    Public Const CH_PLAN_CE51 As Short = 45S
    Public Const CH_PLAN_CE54 As Short = 46S
    Public Const CH_PLAN_CE57 As Short = 47S
    Public Const CH_PLAN_CE62 As Short = 33S
    Public Const CH_PLAN_CE67 As Short = 35S
    Public Const CH_PLAN_CE2138 As Short = 59S   '2021-02-05 function add
    Public Const CH_PLAN_CE3351 As Short = 60S   '2021-02-05 function add
    Public Const CH_PLAN_U1416 As Short = 25S
    Public Const CH_PLAN_U1820 As Short = 26S
    Public Const CH_PLAN_U2224 As Short = 27S
    Public Const CH_PLAN_U3032 As Short = 17S
    Public Const CH_PLAN_U3436 As Short = 18S
    Public Const CH_PLAN_U3840 As Short = 19S
    Public Const CH_PLAN_U4244 As Short = 20S
    Public Const CH_PLAN_U4648 As Short = 21S
    Public Const CH_PLAN_U5052 As Short = 22S
    Public Const CH_PLAN_U1438 As Short = 145S '2019-09-06 Channel map add
    Public Const CH_PLAN_UC90 As Short = 147S '2020-07-17 Channel map add
    Public Const CH_PLAN_UC90_W As Short = 148S '2021-03-18 Channel map add
    Public Const CH_PLAN_J1 As Short = 65S
    Public Const CH_PLAN_J2 As Short = 66S
    Public Const CH_PLAN_J3 As Short = 68S
    Public Const CH_PLAN_J4 As Short = 72S
    Public Const CH_PLAN_JB As Short = 3S
    Public Const CH_PLAN_CN29 As Short = 129S
    Public Const CH_PLAN_CN32 As Short = 130S
    Public Const CH_PLAN_CN35 As Short = 131S
    Public Const CH_PLAN_WL As Short = 101S
    Public Const CH_PLAN_J1316 As Short = 97S
    Public Const CH_PLAN_J1720 As Short = 98S
    Public Const CH_PLAN_J2124 As Short = 99S
    Public Const CH_PLAN_WM As Short = 105S
    Public Const CH_PLAN_J2932 As Short = 102S
    Public Const CH_PLAN_J3336 As Short = 103S
    Public Const CH_PLAN_J3740 As Short = 104S
    Public Const CH_PLAN_WH As Short = 110S
    Public Const CH_PLAN_J4144 As Short = 106S
    Public Const CH_PLAN_J4548 As Short = 107S
    Public Const CH_PLAN_J4952 As Short = 108S
    Public Const CH_PLAN_J53 As Short = 109S
    Public Const CH_PLAN_1_2G As Short = 114S
    Public Const CH_PLAN_1_2L As Short = 111S
    Public Const CH_PLAN_1_2M As Short = 112S
    Public Const CH_PLAN_1_2H As Short = 113S

    ''' <summary>
    ''' Destination bytes that CheckDestination_V2 knows; each equals the CH_PLAN_ code with the
    ''' same suffix.
    ''' </summary>
    Public Const MODEL_WL_V2 As Short = 101S
    Public Const MODEL_WM_V2 As Short = 105S
    Public Const MODEL_WH_V2 As Short = 110S
    Public Const MODEL_1_2G_V2 As Short = 114S
    Public Const MODEL_JB_V2 As Short = 3S

    Public Const STYLE_BLOCKS As Integer = 1
    Public Const STYLE_CONTINUOUS As Integer = 2
    Public Const STYLE_MARQUEE As Integer = 3

    ''' <summary>
    ''' The lower bounds (&amp;H200, &amp;H600) that Read_Resource_Channel_Plan checks a record's
    ''' address against.
    ''' </summary>
    Public Const EEP_CH_PLAN_ADR As Integer = &H200
    Public Const EEP_CH_PLAN_ADR_DWR_S03D As Integer = &H600
    ''' <summary>
    ''' The EEPROM page that holds the addresses of the destination bytes as 16-bit words, ended
    ''' by &amp;HFFFF.
    ''' </summary>
    Public Const FIX_DESTINATION_ADR As Integer = &H100

    Public Const CMD_TX_READ_EEPROM_PAGE As Byte = 9
    Public Const CMD_RX1_READ_EEPROM_PAGE As Byte = 29

    Public Const MAIN_CPU_APL_SIZE_MAX As Integer = &H1E0
    ''' <summary>
    ''' 256 bytes. Read_Resource_FPGA_RPD uses 256 and 255 as literals, so changing this alone breaks the
    ''' page layout.
    ''' </summary>
    Public Const MAIN_CPU_PAGE_SIZE As Integer = &H100

    Public Const FLASH_TYPE_UNKNOWN As Short = 0
    Public Const FLASH_XILINX As Short = 1
    Public Const FLASH_ALTERA_EPCS As Short = 2
    Public Const FLASH_ALTERA_EPCQ As Short = 3
    Public Const FLASH_ALTERA_WINBOND As Short = 4

    Public Const NVR_EPCQ_X1 As UShort = &HEF8F

    Public FlashType As Short
    Public NVR_Value As UShort

    ''' <summary>
    ''' FLASH_MEM_TYPE_EPCQ and FLASH_MEM_TYPE_WINBOND are both &amp;HBA, so only the manufacturer
    ''' byte separates them. FLASH_M_ID_ALTERA also equals FLASH_MEM_TYPE_EPCS (&amp;H20), so which
    ''' byte a value came from matters as well.
    ''' </summary>
    Public Const FLASH_M_ID_ALTERA As Byte = &H20
    Public Const FLASH_MEM_TYPE_EPCS As Byte = &H20
    Public Const FLASH_MEM_TYPE_EPCQ As Byte = &HBA
    Public Const FLASH_M_ID_WINBOND As Byte = &HEF
    Public Const FLASH_MEM_TYPE_WINBOND As Byte = &HBA

    ''' <summary>
    ''' RCV_ACK and Sts_Send are both 0, so a stored value means something only together with the
    ''' set it was taken from.
    ''' </summary>
    Public Const RCV_ACK As Short = 0
    Public Const RCV_FAIL As Short = 1
    Public ComStatus As Short
    Public Const Sts_Send As Short = 0
    Public Const Sts_Wait As Short = 1
    Public Const Sts_RcvCR As Short = 2
    Public Const Sts_ACK As Short = 3
    Public Const Sts_NAK As Short = 4
    Public Const Sts_TimeOut As Short = 5


    ''' <summary>
    ''' Inclusive top addresses (&amp;HFFF = 4095): the upper limits that
    ''' Read_Resource_Channel_Plan checks.
    ''' </summary>
    Public Const MAX_V1_TX_EEPROM_SIZE As Integer = &HFFF
    Public Const MAX_V2_TX_EEPROM_SIZE As Integer = &H1FFF
    Public Const MAX_V3_TX_EEPROM_SIZE As Integer = &H3FFF

End Module
