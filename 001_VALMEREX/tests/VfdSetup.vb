Imports System.Threading

''' <summary>
''' The display stand-in, and 001 started in this process as its own start runs it, on a thread of its
''' own, until it has found the display.
''' </summary>
Public Class VfdSetup
    Implements IDisposable

    Public ReadOnly Display As New Display()
    Public ReadOnly Dialogs As New Dialogs()
    Public ReadOnly Form As Form
    Private ReadOnly ui As Thread

    Public Sub New()
        ui = New Thread(Sub() GetType(VALMEREX.Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing))
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        Dialogs.WaitMessages(1)
        Form = Application.OpenForms(0)
    End Sub

    ''' <summary>A control of 001's form, by name.</summary>
    Public Function Find(ByVal name As String) As Control
        Return Form.Controls.Find(name, True)(0)
    End Function

    ''' <summary>Runs action on the form's thread and waits for it.</summary>
    Public Sub OnForm(ByVal action As Action)
        Form.Invoke(action)
    End Sub

    ''' <summary>Clicks a button as a user would, without waiting for what it opens.</summary>
    Public Sub Click(ByVal name As String)
        Form.BeginInvoke(New Action(AddressOf CType(Find(name), Button).PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Form.BeginInvoke(New Action(AddressOf Form.Close))
        ui.Join(10000)
        Display.Dispose()
    End Sub

End Class
