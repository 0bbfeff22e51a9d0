' Finds the COM port a device of a given target type is on. It asks WMI for serial-port Plug and
' Play entities and matches the vendor and product IDs inside each DeviceID. The target type picks
' one product ID. Two extended target types first search for their own ID, then fall back to their
' base model's ID, recording that base in the global TmpTarget. On a match the port is cut out of
' the entity's display Name, so "(COM7)" becomes "COM7".
Option Explicit On
Option Strict Off

Module modRegistry
    ' VID and PID for SONY DWX B(UB01)/P(UP01)
    Private Const STR_VID_SONY_DWX As String = "VID_054C"

    ''' <summary>
    ''' Each value is compared with an exactly eight-character slice of DeviceID ("PID_" plus four
    ''' characters), so a constant of any other length can never match.
    ''' </summary>
    Private Const STR_PID_DWT_B01 As String = "PID_0363"
    Private Const STR_PID_DWR_S01D As String = "PID_0364"
    Private Const STR_PID_DWT_P01 As String = "PID_03D2"
    Private Const STR_PID_DWM_01 As String = "PID_03F5"
    Private Const STR_PID_DWT_B01_E As String = "PID_04C5"
    Private Const STR_PID_DWT_P01_E As String = "PID_04EC"
    Private Const STR_PID_DWR_S02D As String = "PID_06A6"
    Private Const STR_PID_DWM_02 As String = "PID_06AF"
    Private Const STR_PID_DWT_B01_N As String = "PID_097F"
    Private Const STR_PID_DWM_02_N As String = "PID_0980"
    Private Const STR_PID_DWR_S02D_N As String = "PID_0A98"
    Private Const STR_PID_DWR_P01D_N As String = "PID_0A99"
    Private Const STR_PID_DWM_03_N As String = "PID_0A9A"
    Private Const STR_PID_DWR_S03D As String = "PID_0D50"

    ''' <summary>
    ''' On the first matching entity it writes pStrComPort and returns True. With no match it
    ''' returns False and leaves pStrComPort unchanged. With no error handler, WMI or string
    ''' exceptions reach the caller.
    ''' </summary>
    Public Function GetUseComNo(ByVal tgt As Short, ByRef pStrComPort As String) As Boolean
        Dim i As Integer
        Dim com As Integer
        Dim Index As Integer
        Dim res As Boolean = False
        ' A "." host in the WMI moniker means the local computer.
        Dim ComputerName As String = "."
        ' These are untyped Object values, late-bound over COM, which relies on Option Strict Off
        ' above.
        Dim WMIService
        Dim Items
        Dim Item

        'Get WMI service
        WMIService = GetObject("winmgmts:\\" & ComputerName & "\root\cimv2")

        'Gather all entries that are entities of 'Win32_PnPEntity', with the
        'correct Class GUID and a Name like '%(COM%)'
        Items = WMIService.ExecQuery("Select * from Win32_PNPEntity Where (ClassGuid = '{4D36E978-E325-11CE-BFC1-08002BE10318}') and (Name like '%(COM%)')")

        Dim TmpName As String = ""
        Dim TmpPort As String = ""
        Dim Entry As String = ""
        Dim Keyword_Vid As String = ""
        Dim Keyword_Pid As String = ""
        Dim DeviceType As String = ""

        ' Pass 0 looks for the extended product ID. Pass 1 runs only when pass 0 found nothing,
        ' and tries the base model's ID.
        If ((tgt = TARGET_DWT_B01_E) Or (tgt = TARGET_DWT_P01_E)) Then
            '   for USB-B, USB-P
            For i = 0 To 1
                Select Case i
                    Case 0
                        '   Extensions
                        Select Case tgt
                            Case TARGET_DWT_B01_E
                                DeviceType = STR_PID_DWT_B01_E
                            Case TARGET_DWT_P01_E
                                DeviceType = STR_PID_DWT_P01_E
                        End Select
                    Case 1
                        '   Normal
                        Select Case tgt
                            Case TARGET_DWT_B01_E
                                ' TmpTarget is set as soon as pass 1 starts, before any match is
                                ' known.
                                TmpTarget = TARGET_DWT_B01
                                DeviceType = STR_PID_DWT_B01
                            Case TARGET_DWT_P01_E
                                TmpTarget = TARGET_DWT_P01
                                DeviceType = STR_PID_DWT_P01
                        End Select
                End Select

                For Each Item In Items
                    TmpName = Item.Name

                    Entry = Item.DeviceID.ToString()


                    Index = Entry.IndexOf("VID_")
                    If Index <> -1 Then
                        ' Takes "VID_" and the next four characters, so a DeviceID shaped like
                        ' USB\VID_xxxx&PID_yyyy\... gives VID_xxxx. The same slicing yields the
                        ' PID below.
                        Keyword_Vid = Entry.Substring(Index, 8)
                        If Keyword_Vid = STR_VID_SONY_DWX Then
                            Index = Entry.IndexOf("PID_")
                            If Index <> -1 Then
                                Keyword_Pid = Entry.Substring(Index, 8)
                                If Keyword_Pid = DeviceType Then
                                    ' The query's LIKE filter ensures Name contains "(COM"
                                    ' followed later by ")". For "USB Serial Device (COM7)", Index
                                    ' is 18 and com is 23, so Substring(19, 4) returns "COM7".
                                    Index = TmpName.IndexOf("(COM")
                                    com = TmpName.IndexOf(")", Index)
                                    TmpPort = TmpName.Substring(Index + 1, com - Index - 1)
                                    pStrComPort = TmpPort
                                    res = True
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                ' Leaving the pass loop here means an extended-ID match is never replaced by the
                ' base-ID pass.
                If res = True Then
                    Exit For
                End If
            Next i
        Else
            ' An unlisted target leaves DeviceType empty, which no eight-character PID equals, so
            ' nothing matches and False is returned.
            Select Case tgt
                Case TARGET_DWR_S01D
                    DeviceType = STR_PID_DWR_S01D
                Case TARGET_DWM_01
                    DeviceType = STR_PID_DWM_01
                Case TARGET_DWR_S02D
                    DeviceType = STR_PID_DWR_S02D
                Case TARGET_DWM_02
                    DeviceType = STR_PID_DWM_02
                Case TARGET_DWT_B01N
                    DeviceType = STR_PID_DWT_B01_N
                Case TARGET_DWM_02N
                    DeviceType = STR_PID_DWM_02_N
                Case TARGET_DWR_S02DN
                    DeviceType = STR_PID_DWR_S02D_N
                Case TARGET_DWR_P01DN
                    DeviceType = STR_PID_DWR_P01D_N
                Case TARGET_DWM_03N
                    DeviceType = STR_PID_DWM_03_N
                Case TARGET_DWR_S03D
                    DeviceType = STR_PID_DWR_S03D
            End Select
            ' The first matching entity in WMI's enumeration order wins.
            For Each Item In Items
                TmpName = Item.Name

                Entry = Item.DeviceID.ToString()


                Index = Entry.IndexOf("VID_")
                If Index <> -1 Then
                    Keyword_Vid = Entry.Substring(Index, 8)
                    If Keyword_Vid = STR_VID_SONY_DWX Then
                        Index = Entry.IndexOf("PID_")
                        If Index <> -1 Then
                            Keyword_Pid = Entry.Substring(Index, 8)
                            If Keyword_Pid = DeviceType Then
                                Index = TmpName.IndexOf("(COM")
                                com = TmpName.IndexOf(")", Index)
                                TmpPort = TmpName.Substring(Index + 1, com - Index - 1)
                                pStrComPort = TmpPort
                                res = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If

        GetUseComNo = res

    End Function
End Module
