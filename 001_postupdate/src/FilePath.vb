' Provides path and directory helpers: shortening long paths for display, locating the temp
' folder, copying and deleting directory trees, reading a file's product version, and trimming a
' trailing backslash. Each routine is independent and keeps no shared state.
Imports System.IO
Imports System.Runtime.InteropServices

Module FilePath
    Public Function GetShortPath(ByVal LongPath As String) As String
        Dim pathParts() As String = LongPath.Split("\"c)
        ' Example: "\Program Files\App\Sub\file.exe" splits into five parts with an empty first
        ' one, so index 1 gives "Program Files\...\file.exe".
        If (Not pathParts Is Nothing And pathParts.Length > 4) Then
            Return pathParts(1) + "\...\" + pathParts(pathParts.Length - 1)
        End If
        Return LongPath
    End Function


    Public Function GetTempDirectory() As String
        Dim s As String = System.IO.Path.GetTempPath()
        If Not System.IO.Directory.Exists(s) Then
            Throw New ApplicationException("temp folder does not exist")
        End If

        Return s
    End Function

    Public Sub CopyDirectory(copySrc As String, copyDst As String)
        Dim d As DirectoryInfo = New DirectoryInfo(copySrc)

        If Not Directory.Exists(copyDst) Then
            Directory.CreateDirectory(copyDst)
        End If

        ' File.Copy here does not overwrite, so an existing destination file is deleted first.
        ' Files are copied before recursing into subdirectories.
        For Each fi As FileInfo In d.GetFiles()
            Dim sSrcFile As String = fi.FullName
            Dim sDstFile As String = copyDst + "\" + fi.Name
            If File.Exists(sDstFile) Then
                File.Delete(sDstFile)
            End If
            File.Copy(sSrcFile, sDstFile)
        Next

        For Each nd As DirectoryInfo In d.GetDirectories()
            Dim sSrcDir As String = nd.FullName
            Dim sDstDir As String = copyDst + "\" + nd.Name
            CopyDirectory(sSrcDir, sDstDir)
        Next
    End Sub

    Public Function GetFileVersion(ByVal sFilePath As String) As String
        Try
            ' Get the file version.
            Dim MyFileVersionInfo As OpenNETCF.Diagnostics.FileVersionInfo = OpenNETCF.Diagnostics.FileVersionInfo.GetVersionInfo(sFilePath)
            GetFileVersion = MyFileVersionInfo.ProductMajorPart.ToString & "." & _
                MyFileVersionInfo.ProductMinorPart.ToString & "." & _
                MyFileVersionInfo.ProductBuildPart.ToString & "." & _
                MyFileVersionInfo.ProductPrivatePart.ToString

        Catch ex As System.Exception
            ' The file is not found or the version could not be 
            ' retrieved.
            GetFileVersion = "None"
        End Try
    End Function

    Public Function CreateTempDirectoryName() As String
        ' Only composes a unique name under the temp folder and does not create the directory.
        Return System.IO.Path.GetTempPath() & System.Guid.NewGuid.ToString
    End Function

    Public Sub DeleteDirectory(ByVal path As String)
        Try
            If Directory.Exists(path) Then
                ' Deletes recursively, and any error is silently ignored.
                Directory.Delete(path, True)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Function RemoveTrailingBackslash(ByVal value As String) As String
        If value.EndsWith("\") Then
            ' Removes only one trailing backslash, so "C:\dir\\" becomes "C:\dir\".
            Return value.Substring(0, value.Length - 1)
        Else
            Return value
        End If
    End Function
End Module
