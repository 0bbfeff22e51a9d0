''' <summary>
''' Sets the main form's port-wait timer to 100 ms and its timeout timer to 5 s.
''' </summary>
Module modTimer
    Public Sub InitTimer()
        FrmMain.TimComportWait.Interval = 100
        FrmMain.TimTimeout.Interval = 5000
    End Sub
End Module
