' Stand-in for the device library's ToolHelp process list: the processes running on this machine.
Namespace ToolHelp
    Public Class ProcessEntry
        Public ReadOnly ExeFile As String

        Private Sub New(ByVal exeFile As String)
            Me.ExeFile = exeFile
        End Sub

        Public Shared Function GetProcesses() As ProcessEntry()
            Return Process.GetProcesses().Select(Function(p) New ProcessEntry(p.ProcessName)).ToArray()
        End Function
    End Class
End Namespace
