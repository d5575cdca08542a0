Imports Xunit

''' <summary>Jobs 1 and 2: start, and finding the display.</summary>
Public Class FindTests

    <Fact>
    Public Sub StartFindsTheDisplayAndEnablesTheForm()
        Using setup As New VfdSetup()
            Assert.Equal("Found PL-200 VFD: /dev/ttyUSB0 Baud Rate 9600", setup.Dialogs.Messages(0))
            Assert.Contains("line1: [  PL-200 VFD Setup  ]", setup.Display.Shows("line1: [  PL-200 VFD Setup"))
            For Each name In {"btnSend", "ComboBox1", "ComboBox2", "ComboBox3", "Button1", "Button2", "Button3", "Button4", "Button5", "Button6", "Button7", "Button8"}
                Assert.True(setup.Find(name).Enabled, name)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub StartWithNoPortSaysSoAndEnds()
        Dim output = RunChild(Top, GetType(VALMEREX.Form1).Assembly.Location)
        Assert.Equal("message: No Any ComPort Device Exist!!" & vbLf, output.Replace(vbCrLf, vbLf))
    End Sub

End Class
