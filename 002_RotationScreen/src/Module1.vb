' Entry point that refuses to run outside Windows CE, then either opens the rotation form or,
' given a command-line argument, sets the screen orientation directly and ends.
Imports Microsoft.WindowsCE.Forms

Module Module1

    Public Sub Main(ByVal args() As String)
        ' Use SystemSettings class to get/set orientation
        If Not Environment.OSVersion.ToString().StartsWith("Microsoft Windows CE") Then
            MsgBox("Runing only of Microsoft Windows CE Device!", MsgBoxStyle.Information, "Massage...")
        Else
            If args.Length = 0 Then
                ' Run regular app
                Application.Run(New Form1())
            Else
                Dim ex As Exception
                ' Parse arguments
                Try
                    ' Only the first argument is read; any of the three help flags prints usage to
                    ' the console instead of rotating.
                    If args(0) = "/?" Or args(0) = "-/" Or args(0) = "/help" Then
                        Console.WriteLine("use RotationScreen with Parameter 0 or 90 or 180 or 270")
                    Else
                        ' Rotate screen per first arg
                        Select Case args(0)
                            ' args(0) is a string compared with whole numbers, so it is converted
                            ' to a number first: "90" matches Angle90, a number outside the four
                            ' values changes nothing, and non-numeric text throws, which the Catch
                            ' shows in a message box.
                            Case 0
                                SystemSettings.ScreenOrientation = ScreenOrientation.Angle0
                            Case 90
                                SystemSettings.ScreenOrientation = ScreenOrientation.Angle90
                            Case 180
                                SystemSettings.ScreenOrientation = ScreenOrientation.Angle180
                            Case 270
                                SystemSettings.ScreenOrientation = ScreenOrientation.Angle270
                        End Select
                    End If
                Catch ex
                    MsgBox(ex.Message)
                End Try
            End If
        End If

    End Sub

End Module
