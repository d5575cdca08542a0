Imports Xunit

''' <summary>The welcome lines' counts, Stop Now and Scan Next.</summary>
Public Class FormTests

    <Fact>
    Public Sub TheCountsFollowTheWelcomeLines()
        Using display As New Display()
            ' The counts are the text lengths with the trailing space kept: "AB " gives 3 and
            ' "Hello" gives 5.
            Assert.Equal({Found, "RichTextBox61: 3", "RichTextBox62: 5"},
                         RunChild(RunFolder(), SetupProgram, "ok", "set:TextBox1=AB ", "set:TextBox2=Hello", "text:RichTextBox61", "text:RichTextBox62", "close"))
        End Using
    End Sub

    <Fact>
    Public Sub StopNowPutsTheFormBackAsBeforeTheDisplayWasFound()
        ' These must read empty even though TextBox1 and txtSend are typed into after Stop Now.
        Dim blanked = {"txtSend", "TextBox1", "TextBox2", "RichTextBox61", "RichTextBox62"}
        ' Button5 is left out because the next test clicks it after stopping.
        Dim locked = {"btnSend", "ComboBox1", "ComboBox2", "ComboBox3", "Button1", "Button2", "Button3", "Button4", "Button7", "Button8"}
        Using display As New Display()
            Dim output = RunChild(RunFolder(), SetupProgram, {"ok", "click:Button6", "set:TextBox1=AB", "set:txtSend=AB"}.Concat(blanked.Select(Function(c) "text:" & c)).Concat(locked.Select(Function(c) "enabled:" & c)).Concat({"close"}).ToArray())
            Assert.Equal({Found}.Concat(blanked.Select(Function(c) c & ": ")).Concat(locked.Select(Function(c) c & " enabled: False")), output)
        End Using
    End Sub

    <Fact>
    Public Sub ScanNextFindsTheDisplayAgainOnceStopped()
        Using display As New Display()
            ' The second "ok" answers the second found message, and Button4 is then enabled again.
            Assert.Equal({Found, Found, "Button4 enabled: True"}, RunChild(RunFolder(), SetupProgram, "ok", "click:Button6", "click:Button5", "ok", "enabled:Button4", "close"))
            ' Skip(2) drops the ready and stored lines, which the display prints only once, so a
            ' second find repeats just the title lines.
            Assert.Equal(DisplayFound.Concat(DisplayFound.Skip(2)), display.Shows("line2"))
        End Using
    End Sub

    <Fact>
    Public Sub ScanNextWhileTheDisplayIsOpenSaysSo()
        Using display As New Display()
            ' While the display is found, Button5 gives this message instead of searching again.
            Assert.Equal({Found, "message: VFD Is Setting Now!!"}, RunChild(RunFolder(), SetupProgram, "ok", "click:Button5", "ok", "close"))
        End Using
    End Sub

End Class
