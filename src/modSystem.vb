''' <summary>
''' Picks the default target at start-up: InitSystem calls InitDefaultTarget, which maps the kind
''' constant DEF_TARGET to its matching target constant and stores the result in the shared
''' TmpTarget.
''' </summary>
Module modSystem
    ''' <summary>
    ''' Default target selection is the only start-up step here.
    ''' </summary>
    Public Sub InitSystem()
        InitDefaultTarget()
    End Sub
    ''' <summary>
    ''' With no Case Else, a DEF_TARGET matching none of these kinds leaves TmpTarget unchanged.
    ''' </summary>
    Public Sub InitDefaultTarget()
        ' The selector is the constant DEF_TARGET, so only its case runs and TmpTarget is always 14.
        Select Case DEF_TARGET
            Case KIND_DWT_B01
                TmpTarget = TARGET_DWT_B01_E
            Case KIND_DWR_S01D
                TmpTarget = TARGET_DWR_S01D
            Case KIND_DWT_P01
                TmpTarget = TARGET_DWT_P01_E
            Case KIND_DWM_01
                TmpTarget = TARGET_DWM_01
            Case KIND_DWR_S02D
                TmpTarget = TARGET_DWR_S02D
            Case KIND_DWM_02
                TmpTarget = TARGET_DWM_02
            Case KIND_DWT_B01N
                TmpTarget = TARGET_DWT_B01N
            Case KIND_DWM_02N
                TmpTarget = TARGET_DWM_02N
            Case KIND_DWR_S02DN
                TmpTarget = TARGET_DWR_S02DN
            Case KIND_DWR_P01DN
                TmpTarget = TARGET_DWR_P01DN
            Case KIND_DWM_03N
                TmpTarget = TARGET_DWM_03N
            Case KIND_DWR_S03D
                TmpTarget = TARGET_DWR_S03D
        End Select
    End Sub
End Module
