Imports Xunit

''' <summary>Sending text to the display, and clearing it.</summary>
Public Class TextTests

    <Fact>
    Public Sub TheFirstSendClearsTheDisplayThenLaterSendsWriteOnlyText()
        Using display As New Display()
            RunChild(RunFolder(), SetupProgram, "ok", "set:txtSend=Hello", "click:btnSend", "set:txtSend= World", "click:btnSend", "close")
            ' The first send clears the display and writes a blank line1 first. Every send writes
            ' both lines, padded to 20, and " World" lands after Hello instead of replacing it.
            Assert.Equal(DisplayFound.Concat({"cleared", "line1: [" & Space(20) & "]", EmptyLine2, "line1: [Hello               ]", EmptyLine2, "line1: [Hello World         ]", EmptyLine2}),
                         display.Shows("line1: [Hello World"))
        End Using
    End Sub

    <Fact>
    Public Sub ClearEmptiesTheTextAndClearsTheDisplay()
        Using display As New Display()
            Assert.Equal({Found, "txtSend: "}, RunChild(RunFolder(), SetupProgram, "ok", "set:txtSend=Hello", "click:Button7", "text:txtSend", "close"))
            ' Button7 empties txtSend and gives the display the same clear sequence that a first
            ' send does.
            Assert.Equal(DisplayFound.Concat({"cleared", "line1: [" & Space(20) & "]", EmptyLine2}), display.Shows("cleared"))
        End Using
    End Sub

End Class
