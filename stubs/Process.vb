Namespace Global.System.Diagnostics
    ''' <summary>
    ''' Stand-in for the two calls of System.dll's Process that PrevInstance makes. Under Mono another
    ''' copy of the updater is named after the runtime (mono-sgen), not after the program as on
    ''' Windows, so a copy is told by its command line: the runtime and the program file.
    ''' </summary>
    Public Class Process
        Public ReadOnly Property ProcessName As String

        Private Sub New(ByVal name As String)
            ProcessName = name
        End Sub

        Public Shared Function GetCurrentProcess() As Process
            Return New Process(IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetEntryAssembly().Location))
        End Function

        Public Shared Function GetProcessesByName(ByVal processName As String) As Process()
            Dim found As New Collections.Generic.List(Of Process)

            ' Only the numbered folders: /proc/self would count this process twice.
            For Each folder As String In IO.Directory.GetDirectories("/proc")
                If Not Char.IsDigit(IO.Path.GetFileName(folder)(0)) Then
                    Continue For
                End If
                Try
                    Dim args() As String = IO.File.ReadAllText(IO.Path.Combine(folder, "cmdline")).Split(ChrW(0))
                    ' The runtime running the program file: a shell that names the file is no copy.
                    If IO.Path.GetFileName(args(0)).StartsWith("mono") AndAlso
                            Array.Exists(args, Function(a) IO.Path.GetFileName(a) = processName & ".exe") Then
                        found.Add(New Process(processName))
                    End If
                Catch ex As Exception
                    ' The process ended while it was read.
                End Try
            Next
            Return found.ToArray()
        End Function
    End Class
End Namespace
