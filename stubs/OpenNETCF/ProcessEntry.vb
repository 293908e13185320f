' Stand-in for the device library's ToolHelp process list: the processes running on this machine.
Namespace ToolHelp
    Public Class ProcessEntry
        Private ReadOnly exeFileName As String

        Private Sub New(ByVal exeFileName As String)
            Me.exeFileName = exeFileName
        End Sub

        Public ReadOnly Property ExeFile() As String
            Get
                Return exeFileName
            End Get
        End Property

        Public Shared Function GetProcesses() As ProcessEntry()
            Dim entries As New List(Of ProcessEntry)
            For Each p As Process In Process.GetProcesses()
                entries.Add(New ProcessEntry(p.ProcessName))
            Next
            Return entries.ToArray()
        End Function
    End Class
End Namespace
