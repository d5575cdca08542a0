Imports System.Reflection
Imports System.Threading

''' <summary>
''' Answers a program's dialogs from a background thread, as a user would, following a list of steps:
''' "ok" or "cancel" answers the next message box, "file:NAME" types NAME into the next file dialog and
''' opens it, "nofile" cancels it, "click:CONTROL" clicks a control of the main form once it is enabled
''' and no dialog is up, "text:CONTROL" writes out its text then, and "close" closes the main form. A message box
''' with no step left gets OK. Each message is kept and written out.
''' </summary>
Public Class Dialogs

    Public ReadOnly Messages As New List(Of String)
    Private ReadOnly steps As New Queue(Of String)
    Private ReadOnly answered As New HashSet(Of Form)

    Public Sub New(ByVal ParamArray steps As String())
        For Each s In steps
            Me.steps.Enqueue(s)
        Next
        Dim watcher As New Thread(AddressOf Watch)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Public Sub Add(ByVal ParamArray steps As String())
        SyncLock Me.steps
            For Each s In steps
                Me.steps.Enqueue(s)
            Next
        End SyncLock
    End Sub

    Public ReadOnly Property Done As Boolean
        Get
            SyncLock steps
                Return steps.Count = 0
            End SyncLock
        End Get
    End Property

    ''' <summary>Waits until at least count messages have come.</summary>
    Public Function WaitMessages(ByVal count As Integer, Optional ByVal seconds As Integer = 30) As String()
        Dim until = Date.Now.AddSeconds(seconds)
        Do While Date.Now < until
            SyncLock Messages
                If Messages.Count >= count Then Return Messages.ToArray()
            End SyncLock
            Thread.Sleep(100)
        Loop
        SyncLock Messages
            Return Messages.ToArray()
        End SyncLock
    End Function

    Private Function NextStep() As String
        SyncLock steps
            Return If(steps.Count = 0, "", steps.Peek())
        End SyncLock
    End Function

    Private Sub TakeStep()
        SyncLock steps
            steps.Dequeue()
        End SyncLock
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
            Dim [step] = NextStep()
            Dim dialog = forms.FirstOrDefault(Function(f) f.Modal AndAlso f.Visible)
            If dialog Is Nothing Then
                If [step].StartsWith("click:") AndAlso forms.Length > 0 Then
                    Dim control = forms(0).Controls.Find([step].Substring(6), True)(0)
                    If control.Enabled Then
                        TakeStep()
                        control.BeginInvoke(New Action(AddressOf CType(control, Button).PerformClick))
                    End If
                ElseIf [step].StartsWith("text:") AndAlso forms.Length > 0 Then
                    TakeStep()
                    Console.WriteLine([step].Substring(5) & ": " & forms(0).Controls.Find([step].Substring(5), True)(0).Text)
                ElseIf [step] = "close" AndAlso forms.Length > 0 Then
                    TakeStep()
                    forms(0).BeginInvoke(New Action(AddressOf forms(0).Close))
                End If
            ElseIf dialog.GetType().Name = "MessageBoxForm" Then
                Dim text = CStr(dialog.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(dialog))
                SyncLock Messages
                    Messages.Add(text.Replace(vbCr, " "))
                End SyncLock
                Console.WriteLine("message: " & text.Replace(vbCr, " "))
                Dim result = DialogResult.OK
                If [step] = "ok" OrElse [step] = "cancel" Then
                    TakeStep()
                    If [step] = "cancel" Then result = DialogResult.Cancel
                End If
                answered.Add(dialog)
                dialog.BeginInvoke(New Action(Sub() dialog.DialogResult = result))
            ElseIf [step].StartsWith("file:") OrElse [step] = "nofile" Then
                TakeStep()
                answered.Add(dialog)
                dialog.BeginInvoke(New Action(Sub() AnswerFile(dialog, [step])))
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
