' Shows the current screen rotation on a borderless, centred form, turns the display a quarter
' step per button press, and can record the current angle in a startup manager's XML list. Load
' and the rotate button both read SystemSettings.ScreenOrientation, pick the matching panel image
' and caption, and call CenterForm so the form fits the screen bounds. The startup button converts
' the orientation to degrees and passes it to XMLStartUpMngr. That function either updates the
' existing execute entries for this program or prepends a new one, using App_Path for the program
' location.
Imports System.Xml
Imports System.IO
Imports Microsoft.VisualBasic
Imports Microsoft.WindowsCE.Forms

Public Class Form1

    ''' <summary>
    ''' CenterForm runs first, so size and position are set before the picture is chosen; an
    ''' orientation outside the four known angles shows the generic panel and a question mark.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call CenterForm()

        Select Case SystemSettings.ScreenOrientation
            Case ScreenOrientation.Angle0
                PictureBox1.Image = My.Resources.Panel0
                Button1.Text = "0°"
            Case ScreenOrientation.Angle90
                PictureBox1.Image = My.Resources.Panel90
                Button1.Text = "90°"
            Case ScreenOrientation.Angle180
                PictureBox1.Image = My.Resources.Panel180
                Button1.Text = "180°"
            Case ScreenOrientation.Angle270
                PictureBox1.Image = My.Resources.Panel270
                Button1.Text = "270°"
            Case Else
                PictureBox1.Image = My.Resources.Panel
                Button1.Text = "?"
        End Select

    End Sub

    ''' <summary>
    ''' Size depends on orientation and current screen width: in portrait, a screen wider than 310
    ''' gets 430x310, otherwise 240x320; in landscape, wider than 639 gets 430x310, otherwise
    ''' 320x240.
    ''' </summary>
    Private Sub CenterForm()

        FormBorderStyle = FormBorderStyle.None

        With Screen.PrimaryScreen.Bounds

            If SystemSettings.ScreenOrientation = ScreenOrientation.Angle90 Or SystemSettings.ScreenOrientation = ScreenOrientation.Angle270 Then
                If .Width > 310 Then
                    Me.Size = New Size(430, 310)
                Else
                    Me.Size = New Size(240, 320)
                End If
            Else
                If .Width > 639 Then
                    Me.Size = New Size(430, 310)
                Else
                    Me.Size = New Size(320, 240)
                End If
            End If

            ' On a 640x480 landscape screen the 430x310 form lands at (105, 85), and on a 240x320
            ' portrait screen the 240x320 form lands at (0, 0); CInt rounds a half to the nearest
            ' even number, so 185.5 becomes 186.
            Me.Location = New Point(CInt((.Width - Me.Width) / 2), CInt((.Height - Me.Height) / 2))

        End With

    End Sub

    Private Sub btExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btExit.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' ScreenOrientation values run Angle0, Angle90, Angle180, Angle270 in steps of one, so
        ' adding one turns a further 90 degrees and Angle270 wraps back to Angle0.
        If SystemSettings.ScreenOrientation = ScreenOrientation.Angle270 Then SystemSettings.ScreenOrientation = ScreenOrientation.Angle0 Else SystemSettings.ScreenOrientation += 1

        Select Case SystemSettings.ScreenOrientation
            Case ScreenOrientation.Angle0
                PictureBox1.Image = My.Resources.Panel0
                Button1.Text = "0°"
            Case ScreenOrientation.Angle90
                PictureBox1.Image = My.Resources.Panel90
                Button1.Text = "90°"
            Case ScreenOrientation.Angle180
                PictureBox1.Image = My.Resources.Panel180
                Button1.Text = "180°"
            Case ScreenOrientation.Angle270
                PictureBox1.Image = My.Resources.Panel270
                Button1.Text = "270°"
            Case Else
                PictureBox1.Image = My.Resources.Panel
                Button1.Text = "?"
        End Select


        ' Recentres after rotation because the screen's width and height have swapped, which
        ' changes both the chosen size and the centre point.
        CenterForm()

    End Sub

    ''' <summary>
    ''' Returns True whenever no exception occurs, including when the file is missing; only the
    ''' Catch path returns False, after showing the exception message.
    ''' </summary>
    Private Function XMLStartUpMngr(ByVal sPfad As String, ByVal ChangeValue As Integer) As Boolean
        'Die Funktion ließt alle Werte aus der XML Datei aus und schreibt Sie zurück in die Datei

        Dim XMLData_Doc As XmlDocument
        Dim XMLData_NodeList As XmlNodeList
        Dim XMLData_Node As XmlNode
        Dim XMLData_NewNode As XmlElement
        Dim XMLData_Value As String
        Dim b_Result As Boolean = False

        Try
            'Prüfen ob Datei vorhanden ist...
            If (FileExist(sPfad) = True) Then
                'Instanz der XML Datei aufmachen
                XMLData_Doc = New XmlDocument
                ' With XmlResolver set to Nothing, Load does not fetch external resources such as
                ' DTDs referenced by the file.
                XMLData_Doc.XmlResolver = Nothing
                XMLData_Doc.Load(sPfad)

                'In die XML einlesen
                XMLData_NodeList = XMLData_Doc.SelectNodes("//config/execute")

                If Not XMLData_NodeList Is Nothing Then
                    If XMLData_NodeList.Count > 0 Then
                        ' A node without a prog attribute makes Attributes("prog") return Nothing,
                        ' so reading Value throws and the call ends in the Catch block without
                        ' saving.
                        For Each XMLData_Node In XMLData_NodeList
                            'Wert überprüfen 
                            XMLData_Value = XMLData_Node.Attributes("prog").Value
                            ' InStr returns a 1-based position or 0, so any prog path containing
                            ' the executable name counts as a match; every matching entry gets the
                            ' new param and shows its own message.
                            If InStr(XMLData_Value, "RotationScreen.exe") Then
                                XMLData_Node.Attributes("param").Value = ChangeValue
                                b_Result = True
                                MsgBox("successfully changed!", MsgBoxStyle.OkOnly, "add StartUpManager...")
                            End If
                        Next
                        ' The file is rewritten whenever at least one execute node exists, even if
                        ' none matched.
                        XMLData_Doc.Save(sPfad)
                    End If
                End If

                ' With no match, or no execute nodes at all, a new execute element is built
                ' carrying this program's full path and the angle.
                If b_Result = False Then
                    'Lesen, Knoten Machen  
                    'Ok, so first I create a new node you are going to want to duplicate.
                    XMLData_NewNode = XMLData_Doc.CreateElement("execute")
                    'Then I add the Attribute I want either like so.  
                    XMLData_NewNode.SetAttribute("prog", App_Path() & "\RotationScreen.exe")
                    XMLData_NewNode.SetAttribute("param", ChangeValue)
                    'now I can imported the node where I decide by any number of ways to.
                    XMLData_Doc.DocumentElement.PrependChild(XMLData_NewNode)
                    XMLData_Doc.Save(sPfad)
                    MsgBox("successfully added!", MsgBoxStyle.OkOnly, "add StartUpManager...")

                End If
            Else
                MsgBox("Can not find the StartUp Manager, please check the path " & sPfad, vbInformation, "Rotation Screen...")
            End If

            XMLStartUpMngr = True

        Catch objEx As Exception
            MsgBox(objEx.Message, , Nothing)
            XMLStartUpMngr = False
        End Try

    End Function

    Public Function FileExist(ByVal sPfad As String) As Boolean

        Dim fi As FileInfo = New FileInfo(sPfad)

        If (Not fi.Exists) Then
            FileExist = False
        Else
            FileExist = True
        End If

    End Function
    Private Sub btn_StartUpngr_Click(sender As Object, e As EventArgs) Handles btn_StartUpngr.Click
        ' Nval stays 0 if the orientation matches none of the four cases, so an unknown angle is
        ' stored as 0.
        Dim Nval As Integer = 0
        Select Case SystemSettings.ScreenOrientation
            Case ScreenOrientation.Angle0
                PictureBox1.Image = My.Resources.Panel0
                Nval = 0
            Case ScreenOrientation.Angle90
                PictureBox1.Image = My.Resources.Panel90
                Nval = 90
            Case ScreenOrientation.Angle180
                PictureBox1.Image = My.Resources.Panel180
                Nval = 180
            Case ScreenOrientation.Angle270
                PictureBox1.Image = My.Resources.Panel270
                Nval = 270
        End Select
        ' The returned Boolean is ignored; the user learns of success or failure only through the
        ' message boxes inside XMLStartUpMngr.
        XMLStartUpMngr("Flashdisk/StartUpMngr/StartUp.xml", Nval)
    End Sub

    Public Function App_Path() As String
        ' CodeBase is where the assembly was loaded from, so GetDirectoryName yields the folder
        ' holding the executable without a trailing backslash, which XMLStartUpMngr adds before
        ' the file name.
        Return System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().GetName().CodeBase)
    End Function


End Class
