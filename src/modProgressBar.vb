''' <summary>
''' Thin wrappers over the main form's PrgBarUpdate bar and LblProgress label. InitProgressBar
''' zeroes and hides the bar, and the other methods set its style, visibility, value or caption.
''' </summary>
Module modProgressBar
    Public Sub InitProgressBar()
        FrmMain.PrgBarUpdate.Value = 0
        FrmMain.PrgBarUpdate.Visible = False
    End Sub
    ''' <summary>
    ''' Unknown style codes fall through and keep the current style.
    ''' </summary>
    Public Sub ControlBarStyleProgressBar(ByVal style As Integer)
        Select Case style
            Case STYLE_BLOCKS
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Blocks
            Case STYLE_CONTINUOUS
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Continuous
            Case STYLE_MARQUEE
                FrmMain.PrgBarUpdate.Style = ProgressBarStyle.Marquee
        End Select
    End Sub
    Public Sub ControlVisibleProgressBar(ByVal bVisible As Boolean)
        FrmMain.PrgBarUpdate.Visible = bVisible
    End Sub
    ''' <summary>
    ''' The value must lie within the bar's Minimum and Maximum, or WinForms throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub SetProgressBarValue(ByVal val As Integer)
        FrmMain.PrgBarUpdate.Value = val
    End Sub
    Public Sub InitProgressBarMsg()
        FrmMain.LblProgress.Text = ""
    End Sub
    Public Sub PutProgressBarMsg(ByVal strMsg As String)
        FrmMain.LblProgress.Text = strMsg
    End Sub
End Module
