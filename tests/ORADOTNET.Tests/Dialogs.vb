Imports System.Reflection

''' <summary>
''' Answers the modal boxes a step raises (MsgBox, InputBox and other dialogs) from a timer on the UI
''' thread, and keeps what each box said. Each answer is used once, in order: a MsgBoxResult for a
''' message box or another dialog, a String for an InputBox; with no answer left, a message box gets
''' OK and any other dialog is cancelled.
''' </summary>
Public Class Dialogs
    Implements IDisposable

    Public ReadOnly Seen As New List(Of String)
    Private ReadOnly Answers As New Queue(Of Object)
    Private WithEvents Clock As New Timer With {.Interval = 50}

    Public Sub New(ParamArray answers() As Object)
        For Each a In answers
            Me.Answers.Enqueue(a)
        Next
        Clock.Start()
    End Sub

    ''' <summary>Everything the boxes said, one box a line.</summary>
    Public ReadOnly Property Text As String
        Get
            Return String.Join(vbLf, Seen)
        End Get
    End Property

    Private Sub Clock_Tick(sender As Object, e As EventArgs) Handles Clock.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If Not f.Modal Then Continue For
            Dim answer As Object = If(Answers.Count > 0, Answers.Dequeue(), Nothing)
            Dim field = f.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic)
            If field IsNot Nothing Then
                Seen.Add(f.Text & ": " & CStr(field.GetValue(f)))
                f.DialogResult = If(answer Is Nothing, DialogResult.OK, CType(CInt(answer), DialogResult))
            Else
                Seen.Add(f.Text)
                Dim box = f.Controls.OfType(Of TextBox)().FirstOrDefault()
                If box IsNot Nothing AndAlso TypeOf answer Is String AndAlso f.AcceptButton IsNot Nothing Then
                    box.Text = CStr(answer)
                    f.AcceptButton.PerformClick()
                ElseIf TypeOf answer Is MsgBoxResult Then
                    f.DialogResult = CType(CInt(answer), DialogResult)
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
            End If
            Exit For
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Clock.Stop()
        Clock.Dispose()
    End Sub

End Class
