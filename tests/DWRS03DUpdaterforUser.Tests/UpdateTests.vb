Imports DWR_S03D_Updater_for_User
Imports Xunit

''' <summary>
''' Finding, reading and updating the unit as FrmMain joins the steps, against the unit that
''' STANDIN_RECEIVER attaches where the program is built with its stand-ins.
''' </summary>
Public Class UpdateTests
    Implements IDisposable

    ''' <summary>
    ''' Holds the address words from the unit's table, filled by GetDestination and ended by
    ''' &amp;HFFFF.
    ''' </summary>
    Private readAdr() As Integer

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this setup runs before every test.
    ''' </summary>
    Public Sub New()
        ' What FrmMain's Load does.
        InitSystem()
        Target = TmpTarget
        TargetType = TmpTarget
        InitTimer()
    End Sub

    ''' <summary>
    ''' Closes the port and asks for it with no unit attached, so the next test attaches a new one.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        PortClose()
        strSelectComPort = ""
        Environment.SetEnvironmentVariable("STANDIN_RECEIVER", Nothing)
        GetUseComNo(Target, "")
    End Sub

    Private Function Connect(ByVal destinationByte As String) As Boolean
        Environment.SetEnvironmentVariable("STANDIN_RECEIVER", destinationByte)
        Return GetUseComNo(Target, strSelectComPort) AndAlso GetDestination(strSelectComPort, readAdr)
    End Function

    <Fact>
    Public Sub GetUseComNoFindsTheUnitsPortOnlyWhenAttached()
        Environment.SetEnvironmentVariable("STANDIN_RECEIVER", Nothing)
        Assert.False(GetUseComNo(Target, strSelectComPort))
        Assert.Equal("", strSelectComPort)

        Environment.SetEnvironmentVariable("STANDIN_RECEIVER", "59")
        Assert.True(GetUseComNo(Target, strSelectComPort))
        Assert.Equal(StandInReceiver.PORT_NAME, strSelectComPort)
    End Sub

    <Fact>
    Public Sub CheckDestinationV3NamesAKnownByteAndRefusesAnUnknownOne()
        Dim destination As String = "Nothing"

        Assert.True(Connect("59"))
        Assert.Equal({&H620, &HFFFF}, readAdr)
        Assert.True(CheckDestination_V3(strSelectComPort, readAdr, destination))
        Assert.Equal("CE2138", destination)

        ' Called in the middle of the test to close the port before the second unit is attached.
        Dispose()
        Assert.True(Connect("200"))
        Assert.False(CheckDestination_V3(strSelectComPort, readAdr, destination))
    End Sub

    <Fact>
    Public Sub CheckDestinationV2NamesAV2Code()
        Dim destination As String = "Nothing"

        Assert.True(Connect(CStr(MODEL_WL_V2)))
        Assert.True(CheckDestination_V2(strSelectComPort, readAdr, destination))
        Assert.Equal("WL", destination)
    End Sub

    <Fact>
    Public Sub ReWriteMainCpuVerifiesEveryPage()
        Assert.True(Connect("59"))

        Assert.True(ReWrite_MainCPU(Target))

        Assert.Equal(FlashRom.Length, ReadFlashRom.Length)
        For i As Integer = 0 To UBound(FlashRom)
            Assert.Equal(FlashRom(i).data, ReadFlashRom(i).data)
        Next
    End Sub

    <Fact>
    Public Sub ReWriteMainCpuFailsWhenThePortDoesNotComeBack()
        Assert.True(Connect("59"))
        strSelectComPort = "COM9"

        Assert.False(ReWrite_MainCPU(Target))
    End Sub
End Class
