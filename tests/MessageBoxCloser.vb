Imports System.Reflection

' Closes each message box that the code under test opens on this thread and records its text.
Friend Class MessageBoxCloser
    Implements IDisposable

    Public ReadOnly Texts As New List(Of String)
    Private ReadOnly timer As New Timer With {.Interval = 100}

    Public Sub New()
        AddHandler timer.Tick, AddressOf CloseMessageBoxes
        timer.Start()
    End Sub

    Private Sub CloseMessageBoxes(ByVal sender As Object, ByVal e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form)().ToList()
            ' Mono's message box form keeps its text in this field.
            Dim text As FieldInfo = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
            If text IsNot Nothing Then
                Texts.Add(CStr(text.GetValue(box)))
                box.Close()
            End If
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        timer.Dispose()
    End Sub
End Class
