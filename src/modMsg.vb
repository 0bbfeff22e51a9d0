''' <summary>
''' Turns a message code into the text, icon and buttons of a modal message box titled with the main
''' form's caption, shows it and returns the button pressed. Completion codes carry a fixed model
''' name and firmware version. The version, connection-error, update-error and detail codes instead
''' read the global TargetType to pick the model text, and the detail code also reads the globals
''' strSelectDestination and strSelectComPort. Those globals must be set before asking for these
''' messages.
''' </summary>
Module modMsg
    ''' <summary>
    ''' Returns the MsgBoxResult as a Short. Every style used shows only an OK button, so a normal
    ''' return is 1 (OK).
    ''' </summary>
    Public Function SubMsg(ByRef intMsg As Short, ByRef strMsg As String) As Short
        Dim strBoxText As String = ""
        Dim style As MsgBoxStyle
        ' Any runtime error jumps to Err_SubMsg and exits without assigning the result, so the
        ' caller gets 0, a value no MsgBoxResult member uses.
        On Error GoTo Err_SubMsg

        '-----------------------------------------------------------------------
        '   Local Define
        '-----------------------------------------------------------------------
        Dim strTitle As String

        '-----------------------------------------------------------------------
        '   Setup Style
        '-----------------------------------------------------------------------
        strTitle = FrmMain.Text

        ' The first matching Case builds strBoxText and style, and the box is titled with
        ' FrmMain.Text, read just above.
        Select Case intMsg

            ' Each completion text has two lines: the model and its new version, then a request to
            ' check the version from the unit's VERSION menu. All completion texts use the
            ' Information icon.
            Case MSG_COMPLETE_DWT_B01
                strBoxText = "Firmware of " & "DWT-B01" & " was updated to 1.20." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWT-B01" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWR_S01D
                strBoxText = "Firmware of " & "DWR-S01D" & " was updated to 1.12." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWR-S01D" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWT_P01
                strBoxText = "Firmware of " & "DWT-P01" & " was updated to 1.20." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWT-P01" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWM_01
                strBoxText = "Firmware of " & "DWM-01" & " was updated to 1.10." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWM-01" & "."
                style = MsgBoxStyle.Information
            ' The _E codes name the same models as the plain B01 and P01 codes but report a
            ' different version number, so the code passed in, not TargetType, decides which
            ' version appears.
            Case MSG_COMPLETE_DWT_B01_E
                strBoxText = "Firmware of " & "DWT-B01" & " was updated to 2.10." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWT-B01" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWT_P01_E
                strBoxText = "Firmware of " & "DWT-P01" & " was updated to 2.10." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWT-P01" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWR_S02D
                strBoxText = "Firmware of " & "DWR-S02D" & " was updated to 1.02." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWR-S02D" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWM_02
                strBoxText = "Firmware of " & "DWM-02" & " was updated to 1.01." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWM-02" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWR_P01DN
                strBoxText = "Firmware of " & "DWR-P01DN" & " was updated to 1.19." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWR-P01DN" & "."
                style = MsgBoxStyle.Information
            Case MSG_COMPLETE_DWR_S03D
                strBoxText = "Firmware of " & "DWR-S03D" & " was updated to 1.10." & vbCrLf
                strBoxText = strBoxText & "Please confirm a version from a VERSION menu of " & "DWR-S03D" & "."
                style = MsgBoxStyle.Information

            ' Only TargetType shapes this text. Two models get a three-part text listing two
            ' updater versions, joined by a centred "and" line. A TargetType outside the eight
            ' listed models leaves the text empty, but the box is still shown.
            Case MSG_VERSION
                Select Case TargetType
                    Case MODEL_DWT_B01
                        strBoxText = "Version 1.20 Updater for DWT-B01 Version 1.XX unit." & vbCrLf & vbCrLf
                        strBoxText = strBoxText & "                               and" & vbCrLf & vbCrLf
                        strBoxText = strBoxText & "Version 2.10 Updater for DWT-B01 Version 2.XX unit."
                    Case MODEL_DWR_S01D
                        strBoxText = "DWR-S01D Version 1.12 Updater"
                    Case MODEL_DWT_P01
                        strBoxText = "Version 1.20 Updater for DWT-P01 Version 1.XX unit." & vbCrLf & vbCrLf
                        strBoxText = strBoxText & "                               and" & vbCrLf & vbCrLf
                        strBoxText = strBoxText & "Version 2.10 Updater for DWT-P01 Version 2.XX unit."
                    Case MODEL_DWM_01
                        strBoxText = "DWM-01 Version 1.10 Updater"
                    Case MODEL_DWR_S02D
                        strBoxText = "DWR-S02D Version 1.02 Updater"
                    Case MODEL_DWM_02
                        strBoxText = "DWM-02 Version 1.01 Updater"
                    Case MODEL_DWR_P01DN
                        strBoxText = "DWR-P01DN Version 1.19 Updater"
                    Case MODEL_DWR_S03D
                        strBoxText = "DWR-S03D Version 1.10 Updater"
                End Select
                style = MsgBoxStyle.OkOnly
            ' Gives "Please identify connection between <model> and PC." followed by a line
            ' suggesting the USB driver. With an unlisted TargetType the model part is empty,
            ' giving "...between  and PC."
            Case MSG_ERR_CONNECT
                strBoxText = "Please identify connection between "
                Select Case TargetType
                    Case MODEL_DWT_B01
                        strBoxText = strBoxText & "DWT-B01"
                    Case MODEL_DWR_S01D
                        strBoxText = strBoxText & "DWR-S01D"
                    Case MODEL_DWT_P01
                        strBoxText = strBoxText & "DWT-P01"
                    Case MODEL_DWM_01
                        strBoxText = strBoxText & "DWM-01"
                    Case MODEL_DWR_S02D
                        strBoxText = strBoxText & "DWR-S02D"
                    Case MODEL_DWM_02
                        strBoxText = strBoxText & "DWM-02"
                    Case MODEL_DWR_P01DN
                        strBoxText = strBoxText & "DWR-P01DN"
                    Case MODEL_DWR_S03D
                        strBoxText = strBoxText & "DWR-S03D"
                End Select
                strBoxText = strBoxText & " and PC." + vbCrLf
                strBoxText = strBoxText & "Or please install USB driver."
                style = MsgBoxStyle.Critical
            ' This is the only error text with no model part, so it never reads TargetType.
            Case MSG_ERR_DESTINATION
                strBoxText = "Unknown destination was detected."
                style = MsgBoxStyle.Critical
            ' Uses the same model lookup as the connection error and yields "...After rebooting
            ' <model>, please update it again."
            Case MSG_ERR_UPDATE
                strBoxText = "An error occurred during update. After rebooting "
                Select Case TargetType
                    Case MODEL_DWT_B01
                        strBoxText = strBoxText + "DWT-B01"
                    Case MODEL_DWR_S01D
                        strBoxText = strBoxText + "DWR-S01D"
                    Case MODEL_DWT_P01
                        strBoxText = strBoxText + "DWT-P01"
                    Case MODEL_DWM_01
                        strBoxText = strBoxText + "DWM-01"
                    Case MODEL_DWR_S02D
                        strBoxText = strBoxText + "DWR-S02D"
                    Case MODEL_DWM_02
                        strBoxText = strBoxText + "DWM-02"
                    Case MODEL_DWR_P01DN
                        strBoxText = strBoxText + "DWR-P01DN"
                    Case MODEL_DWR_S03D
                        strBoxText = strBoxText + "DWR-S03D"
                End Select
                strBoxText = strBoxText + ", please update it again."
                style = MsgBoxStyle.Critical
            ' The detail report is the updater name for TargetType, then GUI version, date,
            ' destination and COM port, with a blank line after each entry except the last.
            Case MSG_VERSION_DETAIL
                Select Case TargetType
                    Case MODEL_DWT_B01
                        strBoxText = "DWT-B01 Version 1.20/2.10 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWR_S01D
                        strBoxText = "DWR-S01D Version 1.12 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWT_P01
                        strBoxText = "DWT-P01 Version 1.20/2.10 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWM_01
                        strBoxText = "DWM-01 Version 1.10 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWR_S02D
                        strBoxText = "DWR-S02D Version 1.02 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWM_02
                        strBoxText = "DWM-02 Version 1.01 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWR_P01DN
                        strBoxText = "DWR-P01DN Version 1.19 Updater" & vbCrLf & vbCrLf
                    Case MODEL_DWR_S03D
                        strBoxText = "DWR-S03D Version 1.10 Updater" & vbCrLf & vbCrLf
                End Select
                ' The GUI version and date are constants of modDefine. Nothing derives them from the
                ' assembly, so they are edited by hand.
                strBoxText = strBoxText & "GUI Version: " & STR_GUI_VERSION & vbCrLf & vbCrLf
                strBoxText = strBoxText & "Date: " & STR_VER_DATE & vbCrLf & vbCrLf
                ' strSelectDestination is printed as is, so an empty value gives an empty
                ' Destination entry.
                strBoxText = strBoxText & "Destination: " & strSelectDestination & vbCrLf & vbCrLf
                strBoxText = strBoxText + "COM Port: "
                ' An empty strSelectComPort is shown as the word Nothing rather than left blank.
                If strSelectComPort <> "" Then
                    strBoxText = strBoxText + strSelectComPort
                Else
                    strBoxText = strBoxText + "Nothing"
                End If
                style = MsgBoxStyle.OkOnly
            ' Any other code leaves strBoxText empty and style at its default 0 (OkOnly), so an
            ' empty box is still shown.
            Case Else
        End Select
        ' MsgBox blocks until the box is closed. CShort narrows the MsgBoxResult enum to the Short
        ' return type.
        SubMsg = CShort(MsgBox(strBoxText, style, strTitle))
        Exit Function

' Reached only through On Error, and leaves the default return of 0.
Err_SubMsg:
        Exit Function
    End Function
End Module
