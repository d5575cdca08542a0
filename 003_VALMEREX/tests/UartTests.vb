Imports Xunit

''' <summary>The UART DFU Programmer, run from its start as a child process.</summary>
Public Class UartTests

    ''' <summary>
    ''' The assembly whose own entry point RunChild starts in the child process.
    ''' </summary>
    Private Shared ReadOnly Programmer As String = GetType(VALMEREX.Form1).Assembly.Location

    <Fact>
    Public Sub StartAsksForTheFileAndListsThePorts()
        ' "file:fw.bin" answers the file dialog shown at start. Label2 then shows that file under
        ' the fixed folder, and cmbCOM shows the first port name in sorted order.
        Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "text:Label2", "text:cmbCOM", "close")
        Dim first = IO.Ports.SerialPort.GetPortNames().OrderBy(Function(p) p).First()
        Assert.Equal({"Label2: C:\VALMEREX_PL-200_VFD\fw.bin", "cmbCOM: " & first}, output)
    End Sub

    <Fact>
    Public Sub StartListsMoreThanElevenPorts()
        ' Twelve /dev/ttyUSB names that lead to no device are added, and the combo must still show
        ' the first sorted port.
        Using ports As New GonePorts(Enumerable.Range(1, 12).Select(Function(i) "/dev/ttyUSB" & i).ToArray())
            Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "text:cmbCOM", "close")
            Assert.Equal({"cmbCOM: " & IO.Ports.SerialPort.GetPortNames().OrderBy(Function(p) p).First()}, output)
        End Using
    End Sub

    <Fact>
    Public Sub UpgradeRunsEveryStageAndSaysOK()
        ' The first text step records the preselected port. The four "ok" steps answer the
        ' confirmation, the port message, the warning and the result.
        Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "text:cmbCOM", "click:Button1", "ok", "ok", "ok", "ok")
        ' Cuts off the "cmbCOM: " prefix to leave the preselected port name.
        Dim port = output(0).Substring("cmbCOM: ".Length)
        Dim expected As New List(Of String) From {
            "message: Use fw.bin  File To Upgrade VFD Firmware?",
            "message: ComPort: " & port,
            "message: Don't Unplug UART Connect During The Upgrade!!"}
        ' Eight stages, 0 to 7, each reported as one lmdfu line at 115200 on that port, all before
        ' the result message.
        For stage = 0 To 7
            expected.Add("lmdfu: UART stage " & stage & " fw.bin at 115200 on " & port & ": ok")
        Next
        expected.Add("message: Firmware Upgrade O.K.! Please Restart VFD!")
        ' Skip(1) drops the cmbCOM line that was read before the click.
        Assert.Equal(expected, output.Skip(1))
    End Sub

    <Fact>
    Public Sub UpgradeGoesToThePortChosenInComPortSelect()
        Using display As New Display()
            ' The next assertion shows /dev/ttyUSB0 was not preselected, so the upgrade must take
            ' the combo's current text rather than its first entry.
            Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "text:cmbCOM", "set:cmbCOM=/dev/ttyUSB0", "click:Button1", "ok", "ok", "ok", "ok")
            Assert.NotEqual("cmbCOM: /dev/ttyUSB0", output(0))
            Assert.Equal("message: ComPort: /dev/ttyUSB0", output(2))
            ' All eight stage lines must name /dev/ttyUSB0.
            Assert.Equal(8, output.Count(Function(l) l.StartsWith("lmdfu: UART stage ") AndAlso l.EndsWith(" on /dev/ttyUSB0: ok")))
        End Using
    End Sub

    <Fact>
    Public Sub AFileTheLibraryCannotUseFailsAtTheFirstStage()
        ' With the empty file, the last message must be the failure message.
        Dim output = RunChild(RunFolder(), Programmer, "file:empty.bin", "click:Button1", "ok", "ok", "ok", "ok")
        Assert.Equal("message: Firmware Upgrade Fail!! Please Restart VFD And Upgrade Again!!", output.Last())
        ' Exactly one stage 0 line for empty.bin, ending in fail, and no stage 1 line after it, so
        ' the upgrade stops at the first failure.
        Assert.Single(output, Function(l) l.StartsWith("lmdfu: UART stage 0 empty.bin") AndAlso l.EndsWith(": fail"))
        Assert.DoesNotContain(output, Function(l) l.StartsWith("lmdfu: UART stage 1"))
    End Sub

    <Theory>
    <InlineData("lmdfu.dll")>
    <InlineData("lmusbdll.dll")>
    Public Sub AMissingLibrarySaysWhichAndEnds(ByVal library As String)
        ' Three lines in all, the last one naming the library, means no stage line was written.
        Dim output = RunChild(RunFolder(library), Programmer, "file:fw.bin", "click:Button1", "ok", "ok", "ok")
        Assert.Equal("message: Not Found C:\VALMEREX_PL-200_VFD\" & library & "!!", output.Last())
        Assert.Equal(3, output.Length)
    End Sub

    <Fact>
    Public Sub CancelAtTheConfirmationUpgradesNothing()
        ' Cancelling the confirmation writes only that message, and "close" then ends the child.
        Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "click:Button1", "cancel", "close")
        Assert.Equal({"message: Use fw.bin  File To Upgrade VFD Firmware?"}, output)
    End Sub

    <Fact>
    Public Sub WithNoFileChosenUpgradeSaysSoAndEnds()
        ' "nofile" cancels the start dialog, and the click alone gives the message and ends the
        ' child without a "close" step.
        Dim output = RunChild(RunFolder(), Programmer, "nofile", "click:Button1")
        Assert.Equal({"message: No Select Bin File, Can't Upgrade!!"}, output)
    End Sub

    <Fact>
    Public Sub DeviceManagerListsTheSerialDevices()
        ' Only the Device Manager line is checked; the Label2 line read afterwards is not.
        Dim output = RunChild(RunFolder(), Programmer, "file:fw.bin", "click:Button3", "text:Label2", "close")
        Assert.Contains("Device Manager: Ports (COM & LPT)", output)
    End Sub

End Class
