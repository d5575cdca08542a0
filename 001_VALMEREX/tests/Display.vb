Imports System.Threading

''' <summary>
''' The display stand-in (stubs/vfd.py) on a pseudo-terminal linked at /dev/ttyUSB0, running at baud, and
''' what it prints.
''' </summary>
Public Class Display
    Implements IDisposable

    Private ReadOnly shown As New List(Of String)
    Private ReadOnly stand_in As Process
    Private Const Port As String = "/dev/ttyUSB0"

    Public Sub New(Optional ByVal baud As Integer = 9600)
        Dim start As New ProcessStartInfo("python3", """" & IO.Path.Combine(Top, "stubs", "vfd.py") & """ " & Port & " " & baud)
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        stand_in = Process.Start(start)
        AddHandler stand_in.OutputDataReceived, Sub(sender, e)
                                                    SyncLock shown
                                                        shown.Add(e.Data)
                                                    End SyncLock
                                                End Sub
        stand_in.BeginOutputReadLine()
        Shows("ready")
    End Sub

    ''' <summary>Waits until the display has printed a line starting with what, and gives what it has printed.</summary>
    Public Function Shows(ByVal what As String) As String()
        Dim until = Date.Now.AddSeconds(20)
        Do
            SyncLock shown
                If shown.Any(Function(l) l IsNot Nothing AndAlso l.StartsWith(what)) OrElse Date.Now > until Then Return shown.Where(Function(l) l IsNot Nothing).ToArray()
            End SyncLock
            Thread.Sleep(100)
        Loop
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        stand_in.Kill()
        stand_in.WaitForExit()
        IO.File.Delete(port)
    End Sub

End Class

''' <summary>Serial port names that lead to no device, as an adapter's that was unplugged, for as long as this lives.</summary>
Public Class GonePorts
    Implements IDisposable

    Private ReadOnly names As String()

    Public Sub New(ByVal ParamArray names As String())
        Me.names = names
        For Each name In names
            Process.Start("ln", "-sfn nowhere " & name).WaitForExit()
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each name In names
            IO.File.Delete(name)
        Next
    End Sub

End Class
