Module modSystem
    Public Sub InitSystem()
        InitDefaultTarget()
    End Sub
    Public Sub InitDefaultTarget()
        ' The selector is the constant 14, so only Case 14 runs and TmpTarget is always 14.
        Select Case 14
            Case 1
                TmpTarget = 5
            Case 2
                TmpTarget = 2
            Case 3
                TmpTarget = 6
            Case 4
                TmpTarget = 4
            Case 7
                TmpTarget = 7
            Case 8
                TmpTarget = 8
            Case 9
                TmpTarget = 9
            Case 10
                TmpTarget = 10
            Case 11
                TmpTarget = 11
            Case 12
                TmpTarget = 12
            Case 13
                TmpTarget = 13
            Case 14
                TmpTarget = 14
        End Select
    End Sub
End Module
