Imports System.Reflection
Imports System.Threading

''' <summary>
''' Answers a program's dialogs from a background thread, as a user would, following a list of steps:
''' "ok" or "cancel" answers the next message box, "file:NAME" types NAME into the next file dialog and
''' opens it, "nofile" cancels it. Once no dialog is up, "click:CONTROL" clicks a control of the main form
''' when it is enabled, "set:CONTROL=TEXT" types TEXT into it, "text:CONTROL" writes out its text,
''' "enabled:CONTROL" whether it is enabled, and "close" closes the main form. A message box with no step
''' left gets OK. Each message is written out.
''' </summary>
Public Class Dialogs

    Private ReadOnly steps As New Queue(Of String)
    Private ReadOnly answered As New HashSet(Of Form)

    Public Sub New(ByVal steps As IEnumerable(Of String))
        For Each s In steps
            Me.steps.Enqueue(s)
        Next
        Dim watcher As New Thread(AddressOf Watch)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Private Sub Watch()
        Do
            Thread.Sleep(100)
            Dim forms As Form()
            Try
                forms = Application.OpenForms.Cast(Of Form)().Where(Function(f) Not answered.Contains(f)).ToArray()
            Catch ex As InvalidOperationException
                Continue Do
            End Try
            Dim [step] = If(steps.Count = 0, "", steps.Peek())
            Dim dialog = forms.FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
            Dim main = forms.FirstOrDefault(Function(f) Not f.Modal)
            If dialog IsNot Nothing AndAlso dialog.GetType().Name = "MessageBoxForm" Then
                Dim text = CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                Console.WriteLine("message: " & text.Replace(vbCr, " "))
                Dim result = DialogResult.OK
                If [step] = "ok" OrElse [step] = "cancel" Then
                    steps.Dequeue()
                    If [step] = "cancel" Then result = DialogResult.Cancel
                End If
                answered.Add(dialog)
                dialog.BeginInvoke(New Action(Sub() dialog.DialogResult = result))
            ElseIf dialog IsNot Nothing Then
                If [step].StartsWith("file:") OrElse [step] = "nofile" Then
                    steps.Dequeue()
                    answered.Add(dialog)
                    dialog.BeginInvoke(New Action(Sub() AnswerFile(dialog, [step])))
                End If
            ElseIf main IsNot Nothing AndAlso [step].Contains(":") Then
                Dim name = [step].Substring([step].IndexOf(":") + 1).Split("="c)(0)
                Dim found = main.Controls.Find(name, True)
                If found.Length = 0 Then Continue Do
                Dim control = found(0)
                If [step].StartsWith("click:") AndAlso control.Enabled Then
                    steps.Dequeue()
                    control.BeginInvoke(New Action(AddressOf CType(control, Button).PerformClick))
                ElseIf [step].StartsWith("set:") Then
                    steps.Dequeue()
                    control.Invoke(New Action(Sub() control.Text = [step].Substring([step].IndexOf("=") + 1)))
                ElseIf [step].StartsWith("text:") Then
                    steps.Dequeue()
                    Console.WriteLine(name & ": " & CStr(control.Invoke(New Func(Of String)(Function() control.Text))))
                ElseIf [step].StartsWith("enabled:") Then
                    steps.Dequeue()
                    Console.WriteLine(name & " enabled: " & control.Enabled)
                End If
            ElseIf main IsNot Nothing AndAlso [step] = "close" Then
                steps.Dequeue()
                main.BeginInvoke(New Action(AddressOf main.Close))
            End If
        Loop
    End Sub

    Private Shared Sub AnswerFile(ByVal dialog As Form, ByVal [step] As String)
        Dim buttons = dialog.Controls.OfType(Of Button)()
        If [step] = "nofile" Then
            buttons.First(Function(b) b.Text = "Cancel").PerformClick()
        Else
            dialog.Controls.OfType(Of ComboBox)().First(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.Text = "").Text = [step].Substring(5)
            buttons.First(Function(b) b.Text = "Open").PerformClick()
        End If
    End Sub

End Class
