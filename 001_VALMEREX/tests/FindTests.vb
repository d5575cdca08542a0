Imports Xunit

''' <summary>Start, finding the display, and Close.</summary>
Public Class FindTests

    Private Shared ReadOnly Controls As String() = {"btnSend", "ComboBox1", "ComboBox2", "ComboBox3", "Button1", "Button2", "Button3", "Button4", "Button5", "Button6", "Button7", "Button8"}

    <Fact>
    Public Sub StartFindsTheDisplayAndEnablesTheForm()
        Using display As New Display()
            ' "ok" answers the found message, and each enabled step then writes one line, in the
            ' order of Controls.
            Dim output = RunChild(RunFolder(), SetupProgram, {"ok"}.Concat(Controls.Select(Function(c) "enabled:" & c)).Concat({"close"}).ToArray())
            Assert.Equal({Found}.Concat(Controls.Select(Function(c) c & " enabled: True")), output)
            Assert.Equal(DisplayFound, display.Shows("line2"))
        End Using
    End Sub

    <Fact>
    Public Sub ADisplayAt19200IsFoundAtTheSecondProbe()
        ' Only the baud rate in the message differs from Found, so the display is still found on
        ' /dev/ttyUSB0.
        Using display As New Display(19200)
            Assert.Equal({"message: Found PL-200 VFD: /dev/ttyUSB0 Baud Rate 19200"}, RunChild(RunFolder(), SetupProgram, "ok", "close"))
        End Using
    End Sub

    <Fact>
    Public Sub StartWithTwelvePortsFindsTheDisplay()
        ' GonePorts adds /dev/ttyUSB1 to /dev/ttyUSB11 as links to nothing, so twelve USB names
        ' exist and the display is still found at /dev/ttyUSB0.
        Using display As New Display(), ports As New GonePorts(Enumerable.Range(1, 11).Select(Function(i) "/dev/ttyUSB" & i).ToArray())
            Assert.Equal({Found}, RunChild(RunFolder(), SetupProgram, "ok", "close"))
        End Using
    End Sub

    <Fact>
    Public Sub APortThatCannotBeOpenedIsPassedOver()
        ' /dev/ttyACM0 leads to no device, so opening it fails and the search has to go past it.
        Using display As New Display(), ports As New GonePorts("/dev/ttyACM0")
            Assert.Equal({Found}, RunChild(RunFolder(), SetupProgram, "ok", "close"))
        End Using
    End Sub

    <Fact>
    Public Sub StartWithNoPortSaysSoAndEnds()
        ' No Display is made here, so there is no port, and the child shows the message and ends
        ' without a "close" step.
        Assert.Equal({"message: No Any ComPort Device Exist!!"}, RunChild(RunFolder(), SetupProgram))
    End Sub

    <Fact>
    Public Sub CloseEndsTheProgram()
        Using display As New Display()
            ' btnEnd alone ends the child, with no "close" step after it.
            Assert.Equal({Found}, RunChild(RunFolder(), SetupProgram, "ok", "click:btnEnd"))
        End Using
    End Sub

End Class
