Imports System.Reflection

''' <summary>
''' Same collection as RotationScreenTests, so these tests never run alongside them.
''' </summary>
<Collection("Windows Forms")>
Public Class ScreenShotTests
    <Fact>
    Public Sub StartOffWindowsCEShowsMessageAndSavesNothing()
        Dim folder As String = Directory.GetCurrentDirectory()
        Using closer As New MessageBoxCloser()
            ' Passing Nothing as arguments requires a parameterless entry point.
            Assembly.Load("ScreenShot").EntryPoint.Invoke(Nothing, Nothing)
            Assert.Equal({"Runing only of Microsoft Windows CE (ARMV4) Device!"}, closer.Texts)
        End Using
        ' No Capt.jpeg is written to the current directory.
        Assert.False(File.Exists(Path.Combine(folder, "Capt.jpeg")))
    End Sub
End Class
