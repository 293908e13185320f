Imports System.Reflection
Imports Microsoft.WindowsCE.Forms
Imports RotationScreen

''' <summary>
''' Sharing a collection name with ScreenShotTests makes xUnit run these tests one after another.
''' They share the orientation field, the current directory and the open forms list.
''' </summary>
<Collection("Windows Forms")>
Public Class RotationScreenTests
    ''' <summary>
    ''' Only the top-left pixel is compared to tell the panel images apart. The image must be a
    ''' Bitmap for the cast.
    ''' </summary>
    Private Shared Function PanelColour(ByVal image As Image) As Color
        Return CType(image, Bitmap).GetPixel(0, 0)
    End Function

    <Fact>
    Public Sub StartOffWindowsCEShowsMessageOnly()
        Using closer As New MessageBoxCloser()
            ' Main is called with an empty argument array. Off Windows CE it only shows this
            ' message and opens no Form1.
            GetType(Form1).Assembly.EntryPoint.Invoke(Nothing, {New String() {}})
            Assert.Equal({"Runing only of Microsoft Windows CE Device!"}, closer.Texts)
        End Using
        Assert.Empty(Application.OpenForms.OfType(Of Form1)())
    End Sub

    <Fact>
    Public Sub LoadShowsCurrentOrientationCentred()
        ' Set before the form is built so that loading reads 180.
        SystemSettings.ScreenOrientation = ScreenOrientation.Angle180
        Using form As New Form1()
            form.Show()
            Assert.Equal("180°", form.Button1.Text)
            Assert.Equal(PanelColour(RotationScreen.My.Resources.Panel180), PanelColour(form.PictureBox1.Image))
            ' A screen wider than 639 takes the full layout, centred.
            Dim screen As Rectangle = System.Windows.Forms.Screen.PrimaryScreen.Bounds
            Assert.Equal(New Size(430, 310), form.Size)
            ' With a 1920×1080 screen, the form sits at ((1920−430)\2, (1080−310)\2) = (745, 385).
            Assert.Equal(New Point((screen.Width - 430) \ 2, (screen.Height - 310) \ 2), form.Location)
        End Using
    End Sub

    <Fact>
    Public Sub Button1StepsThroughTheFourAngles()
        SystemSettings.ScreenOrientation = ScreenOrientation.Angle0
        Using form As New Form1()
            form.Show()
            ' From Angle0, each click adds 90 and wraps 270 back to 0. The expected resource name
            ' is built as "Panel" plus the angle.
            For Each angle As Integer In {90, 180, 270, 0}
                form.Button1.PerformClick()
                Assert.Equal(angle & "°", form.Button1.Text)
                Dim panel As Image = CType(RotationScreen.My.Resources.ResourceManager.GetObject("Panel" & angle), Image)
                Assert.Equal(PanelColour(panel), PanelColour(form.PictureBox1.Image))
            Next
            Assert.Equal(ScreenOrientation.Angle0, SystemSettings.ScreenOrientation)
        End Using
    End Sub

    <Fact>
    Public Sub SaveStartUpManagerAddsThenChangesEntry()
        Dim before As String = Directory.GetCurrentDirectory()
        Dim folder As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString())
        Dim xml As String = Path.Combine(folder, "Flashdisk/StartUpMngr/StartUp.xml")
        Directory.CreateDirectory(Path.GetDirectoryName(xml))
        ' The app looks up Flashdisk/StartUpMngr/StartUp.xml relative to the current directory,
        ' which is process-wide and so is restored in Finally.
        Directory.SetCurrentDirectory(folder)
        SystemSettings.ScreenOrientation = ScreenOrientation.Angle90
        Try
            Using form As New Form1(), closer As New MessageBoxCloser()
                form.Show()
                form.btn_StartUpngr.PerformClick()
                ' With no file present, the first click only reports that it is missing and
                ' creates nothing.
                Assert.False(File.Exists(xml))
                File.WriteAllText(xml, "<config><execute prog=""\Windows\other.exe"" param=""x"" /></config>")
                form.btn_StartUpngr.PerformClick()
                ' The new entry goes first, ahead of the seeded one, with the current angle as
                ' param.
                Assert.Equal("90", XDocument.Load(xml).Root.Elements("execute").First().@param)
                form.Button1.PerformClick()
                ' After turning to 180, this click changes the existing entry rather than adding
                ' one, so there are still two entries, with params "180" and "x".
                form.btn_StartUpngr.PerformClick()
                Assert.Equal({"Can not find the StartUp Manager, please check the path Flashdisk/StartUpMngr/StartUp.xml",
                              "successfully added!", "successfully changed!"}, closer.Texts)
            End Using
            Dim entries As List(Of XElement) = XDocument.Load(xml).Root.Elements("execute").ToList()
            Assert.Equal(2, entries.Count)
            Assert.EndsWith("RotationScreen.exe", entries(0).@prog)
            Assert.Equal({"180", "x"}, entries.Select(Function(entry) entry.@param))
        Finally
            Directory.SetCurrentDirectory(before)
            Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ExitImageClosesWindow()
        Dim form As New Form1()
        form.Show()
        ' OnClick is protected, so reflection is used to raise Click on btExit. Closing the window
        ' disposes the form.
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(form.btExit, {EventArgs.Empty})
        Assert.True(form.IsDisposed)
    End Sub
End Class
