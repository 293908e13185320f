Imports OpenNETCF.ToolHelp
Imports System.Runtime.InteropServices
Imports System.IO


Module MainModule

    ''' <summary>
    ''' The empty body is never run; the call goes to the export of the same name in drvlib_app.dll.
    ''' </summary>
    <DllImport("drvlib_app.dll", _
        SetLastError:=True)> _
    Private Sub Set_SoftReset(ByVal clean As Integer)
    End Sub

    ' Extracted update program main is used to call the proper post update process.
    ' Post update usually does a soft reset but other cleanup relevant to particular device types
    ' can also be performed in the post update process 
    ' first command line parameter identifies the device type. 
    ' each device type will expect different parameters after that.  
    ' all for now expect the processname to kill then source path to copy then destination path to copy to
    ' once that is complete it will perform a soft reset

    Private Const POST_UPDATE_DEVICE_TYPE_PROFWEC As String = "ProfWEC"

    Public Sub Main(ByVal args() As String)
        Dim deviceType As String
        deviceType = args(0)
        ' Any other device type does nothing and the device is not reset.
        Select Case deviceType
            Case POST_UPDATE_DEVICE_TYPE_PROFWEC
                Call PostUpdateProfWEC(args)
        End Select
    End Sub

    Private Sub PostUpdateProfWEC(ByVal args() As String)

        Dim sourcePath As String
        Dim destinationPath As String
        Dim deleteBeforeCopy As Boolean
		Dim processToKill As String
        Dim maxWait As Integer

        ' command line parameters are:
        '     process name to kill
        '     source path of update to move to dest path
        '     destination path to move update to

        ' 3. wait up to 4 min for the loader to be auto killed and prepare
        '   4. copy compact7_temp -> compact7
        '   5. remove compact7_temp
        '   6. soft reset
        If (args.Length > 1) Then
            maxWait = 240    '   240 seconds max wait
            processToKill = args(1)
            
            ' On timeout nothing is copied and no reset happens, so the staged copy stays where it
            ' is.
            If Not WaitUntilProcessIsNoLongerRunning(processToKill, maxWait) Then
                Exit Sub
            End If

            sourcePath = args(2)
            destinationPath = args(3)

            ' A file source replaces the destination file. A folder source is merged over the
            ' destination unless args(4) is "1", which clears the destination first.
            If (File.Exists(sourcePath)) Then
                File.Delete(destinationPath)
                File.Copy(sourcePath, destinationPath)
                File.Delete(sourcePath)
            ElseIf (Directory.Exists(sourcePath)) Then
                deleteBeforeCopy = (args.Length > 4 AndAlso args(4) = "1")

                If (deleteBeforeCopy) Then
                    FilePath.DeleteDirectory(destinationPath)
                End If

                FilePath.CopyDirectory(sourcePath, destinationPath)
                FilePath.DeleteDirectory(sourcePath)
            End If
        End If

        ' This is reached even when only the device type is passed, so the device resets without
        ' copying anything.
        DrvLib_SoftReset()
    End Sub

    ' Wait for specified process to exit
    '  the exeName is only expected to be a file name, if it needs a path then need better detection 
    Private Function WaitUntilProcessIsNoLongerRunning(ByVal exeName As String, ByVal maxWaitTimeSec As Integer) As Boolean

        Dim stillRunning As Boolean
        Dim data As ProcessEntry
        Dim exeNameLower As String
        Dim maxWaitMS As Integer

        exeNameLower = exeName.ToLower
        ' For example, 240 seconds gives 240000 ms, or roughly 960 polls of 250 ms.
        maxWaitMS = maxWaitTimeSec * 1000
        Dim timer As New System.Diagnostics.Stopwatch()
        timer.Start()

        While (True)  'loop waiting for the process to finish
            stillRunning = False

            For Each data In ProcessEntry.GetProcesses()
                ' The match ignores case and looks only at the end of the name, so "app.exe" also
                ' matches "myapp.exe".
                If data.ExeFile.ToLower.EndsWith(exeNameLower) Then
                    stillRunning = True
                    Exit For
                End If
            Next

            If Not stillRunning Then
                Exit While
            Else
                Threading.Thread.Sleep(250)
                ' The limit is checked only after a sleep, so an exit is noticed within about 250
                ' ms of a poll.
                If timer.ElapsedMilliseconds > maxWaitMS Then
                    Return False
                End If
            End If
        End While

        Return True
    End Function

    Private Sub DrvLib_SoftReset()
        Set_SoftReset(1)
    End Sub

End Module
