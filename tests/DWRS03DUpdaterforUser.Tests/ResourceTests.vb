Imports DWR_S03D_Updater_for_User
Imports Xunit

' The readers and the update share FlashRom and the other globals of modDefine.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test loads one resource through the modDefine readers and checks the pages they leave in
''' FlashRom, ReadFlashRom or Eeprom.
''' </summary>
Public Class ResourceTests
    <Theory>
    <InlineData(TYPE_MAIN_CPU)>
    <InlineData(TYPE_RM_CPU)>
    Public Sub ReadsEachCpuImageIntoPages(ByVal type As Integer)
        Assert.True(Read_Resource_CPU(TARGET_DWR_S03D, type))

        ' There are at least two pages, and ReadFlashRom matches FlashRom in length, so the update
        ' can read each written page back into its twin.
        Assert.True(FlashRom.Length >= 2)
        Assert.Equal(FlashRom.Length, ReadFlashRom.Length)
        ' Pages are 256 bytes long: the second page starts at 256, and its data differs from the
        ' first page's, so each page holds its own slice of the image.
        Assert.Equal(256, FlashRom(1).PageStartAddress)
        Assert.NotEqual(FlashRom(0).data, FlashRom(1).data)
    End Sub

    <Theory>
    <InlineData(TYPE_CH_PLAN_CE2138, CH_PLAN_CE2138)>
    <InlineData(TYPE_CH_PLAN_CE3351, CH_PLAN_CE3351)>
    <InlineData(TYPE_CH_PLAN_U1438, CH_PLAN_U1438)>
    <InlineData(TYPE_CH_PLAN_J1_2G, CH_PLAN_1_2G)>
    <InlineData(TYPE_CH_PLAN_JB, CH_PLAN_JB)>
    <InlineData(TYPE_CH_PLAN_UC90, CH_PLAN_UC90)>
    Public Sub ReadsEachChannelPlanWithItsOwnCode(ByVal type As Integer, ByVal code As Short)
        Assert.True(Read_Resource_Channel_Plan(TARGET_DWR_S03D, type))

        ' The plan code is the byte at EEPROM address &H620, the first byte of that page.
        Dim page = Array.Find(Eeprom, Function(p) p.PageStartAddress = &H620)
        Assert.Equal(code, page.data(0))
    End Sub

    <Fact>
    Public Sub ReadersRejectOtherTargetsAndTypes()
        ' Each call fails for its own reason: a target other than TARGET_DWR_S03D, CPU type 2, or
        ' a plan type this target does not accept.
        Assert.False(Read_Resource_CPU(TARGET_DWM_03N, TYPE_MAIN_CPU))
        Assert.False(Read_Resource_CPU(TARGET_DWR_S03D, 2))
        Assert.False(Read_Resource_Channel_Plan(TARGET_DWM_03N, TYPE_CH_PLAN_CE2138))
        Assert.False(Read_Resource_Channel_Plan(TARGET_DWR_S03D, TYPE_CH_PLAN_CE3338))
    End Sub

    ''' <summary>
    ''' Each is an Intel HEX record with one data byte. At &amp;H0620 it is accepted. At &amp;H05E0
    ''' it lies below &amp;H600 and at &amp;H4000 above &amp;H3FFF, so both are refused.
    ''' </summary>
    <Theory>
    <InlineData(":010620003B9E", True)>
    <InlineData(":0105E0003BDF", False)>
    <InlineData(":014000003B84", False)>
    Public Sub ChannelPlanAddressMustLieFrom600To3FFF(ByVal record As String, ByVal accepted As Boolean)
        ' The image is an extended-address record of zero, then the record under test, then the
        ' end-of-file record, each ended by a line feed.
        Using New OneResource(":020000040000FA" & vbLf & record & vbLf & ":00000001FF" & vbLf)
            Assert.Equal(accepted, Read_Resource_Channel_Plan(TARGET_DWR_S03D, TYPE_CH_PLAN_CE2138))
        End Using
    End Sub

    <Fact>
    Public Sub ChannelPlanReadsALastLineWithoutLineFeed()
        ' No line feed follows the end-of-file record, yet the plan still lands at &H620.
        Using New OneResource(":020000040000FA" & vbLf & ":010620003B9E" & vbLf & ":00000001FF")
            Assert.True(Read_Resource_Channel_Plan(TARGET_DWR_S03D, TYPE_CH_PLAN_CE2138))
        End Using

        Assert.Equal(CH_PLAN_CE2138, Array.Find(Eeprom, Function(p) p.PageStartAddress = &H620).data(0))
    End Sub

    <Fact>
    Public Sub FpgaTailIsPaddedWithFF()
        Dim image() As Byte = DWR_S03D_Updater_for_User.My.Resources.Resource1.DWR_S03D_FPGA_201005A

        Assert.True(Read_Resource_FPGA_RPD())

        Dim last = FlashRom(UBound(FlashRom))
        ' Worked case: a 1000-byte image leaves 232 bytes in its last page, so there are 3 + 1 = 4
        ' pages, and the last starts at 768 with &HFF after its 232nd byte.
        Dim used As Integer = image.Length Mod 256
        Assert.Equal(image.Length \ 256 + 1, FlashRom.Length)
        Assert.Equal(image.Length - used, last.PageStartAddress)
        Assert.Equal(CShort(image(image.Length - 1)), last.data(used - 1))
        Assert.All(last.data.Skip(used), Sub(b) Assert.Equal(&HFFS, b))
    End Sub

    <Fact>
    Public Sub FpgaImageOfWholePagesGetsNoExtraPage()
        ' 512 zero bytes fill exactly two 256-byte pages, so no padding page follows.
        Using New OneResource(New Byte(511) {})
            Assert.True(Read_Resource_FPGA_RPD())
        End Using

        Assert.Equal(2, FlashRom.Length)
        Assert.Equal(256, FlashRom(1).PageStartAddress)
    End Sub

    ''' <summary>
    ''' Hands the readers one value under every name until it is disposed.
    ''' </summary>
    Private Class OneResource
        Inherits Resources.ResourceManager
        Implements IDisposable

        ''' <summary>
        ''' resourceMan is the shared cache behind Resource1's ResourceManager; while it points at
        ''' this object, every resource read returns value.
        ''' </summary>
        Private Shared ReadOnly field As Reflection.FieldInfo = GetType(DWR_S03D_Updater_for_User.My.Resources.Resource1).GetField("resourceMan", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static)
        Private ReadOnly value As Object

        Public Sub New(ByVal value As Object)
            Me.value = value
            ' The constructor installs this object and Dispose clears it, so the test must hold it
            ' in Using for later tests to get the real resources back.
            field.SetValue(Nothing, Me)
        End Sub

        Public Overrides Function GetString(ByVal name As String, ByVal culture As Globalization.CultureInfo) As String
            Return CStr(value)
        End Function

        Public Overrides Function GetObject(ByVal name As String, ByVal culture As Globalization.CultureInfo) As Object
            Return value
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            field.SetValue(Nothing, Nothing)
        End Sub
    End Class
End Class
