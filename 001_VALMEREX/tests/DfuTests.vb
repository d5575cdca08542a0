Imports Xunit

''' <summary>001's DFU buttons start the programmers.</summary>
Public Class DfuTests

    ''' <summary>Whether a programmer is running, which it then ends.</summary>
    Private Shared Function Started(ByVal programmer As String) As Boolean
        ' pkill -f matches the name anywhere in a process's command line and exits 0 only when it
        ' matched a process, so this call both checks for the programmer and ends it.
        Dim ending = Process.Start("pkill", "-f """ & programmer & """")
        ending.WaitForExit()
        Return ending.ExitCode = 0
    End Function

    <Theory>
    <InlineData("Button1", "USB", "PL-200 VFD USB DFU Programmer.exe")>
    <InlineData("Button8", "UART", "PL-200 VFD UART DFU Programmer.exe")>
    Public Sub TheButtonSwitchesTheDisplayStartsTheProgrammerAndEnds(ByVal button As String, ByVal mode As String, ByVal programmer As String)
        Using display As New Display()
            ' No "close" step follows the click, so getting only the found message, with no
            ' "(killed)" line, means the child ended by itself once the programmer was started.
            Assert.Equal({Found}, RunChild(RunFolder(), SetupProgram, "ok", "click:" & button))
            Assert.Equal("mode: " & mode & " firmware upgrade", display.Shows("mode").Last())
            Assert.True(Started(programmer))
        End Using
    End Sub

    <Theory>
    <InlineData("Button1", "lmdfu.dll", "!!")>
    <InlineData("Button1", "lmusbdll.dll", "!!")>
    <InlineData("Button1", "PL-200 VFD USB DFU Programmer.exe", "")>
    <InlineData("Button8", "PL-200 VFD UART DFU Programmer.exe", "")>
    Public Sub AMissingFileIsNamedAndNothingStarts(ByVal button As String, ByVal missing As String, ByVal marks As String)
        Using display As New Display()
            ' After the message is answered, the button is still enabled and "close" ends the
            ' child normally.
            Assert.Equal({Found, "message: Not Found C:\VALMEREX_PL-200_VFD\" & missing & marks, button & " enabled: True"},
                         RunChild(RunFolder(missing), SetupProgram, "ok", "click:" & button, "ok", "enabled:" & button, "close"))
            ' The display printed nothing beyond finding it, so no mode switch was sent while a
            ' file was missing.
            Assert.Equal(DisplayFound, display.Shows("line2"))
        End Using
    End Sub

End Class
