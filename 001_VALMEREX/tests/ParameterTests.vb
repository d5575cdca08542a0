Imports Xunit

''' <summary>The display's parameters, reset, uploaded and downloaded.</summary>
Public Class ParameterTests

    ''' <summary>
    ''' The read order, which matches Defaults and the downloaded list.
    ''' </summary>
    Private Shared ReadOnly Fields As String() = {"text:ComboBox1", "text:ComboBox2", "text:ComboBox3", "text:TextBox1", "text:RichTextBox61", "text:TextBox2", "text:RichTextBox62"}

    ''' <summary>
    ''' Each count is its line's length: 20 for "*VFD Display PL-200*" and 40 for the second line.
    ''' </summary>
    Private Shared ReadOnly Defaults As String() = {"ComboBox1: 9600,n,8,1(Default)", "ComboBox2: EPSON(Default)", "ComboBox3: U.S.A/EUROPE(Default)",
        "TextBox1: *VFD Display PL-200*", "RichTextBox61: 20", "TextBox2: * THANK YOU - WISH YOU HAVE A NICE DAY *", "RichTextBox62: 40"}

    ''' <summary>
    ''' Every value differs from its default, so reading a default afterwards shows the field was
    ''' reset or uploaded.
    ''' </summary>
    Private Shared ReadOnly Others As String() = {"set:ComboBox1=19200,n,8,1", "set:ComboBox2=PL-200", "set:ComboBox3=FRANCE", "set:TextBox1=abc", "set:TextBox2=def"}

    <Fact>
    Public Sub ResetToDefaultSetsTheDefaultsAndSendsNothing()
        Using display As New Display()
            ' Button2 gets no "ok" step after it and the display prints nothing new, so reset
            ' writes no message and sends nothing.
            Dim output = RunChild(RunFolder(), SetupProgram, {"ok"}.Concat(Others).Concat({"click:Button2"}).Concat(Fields).Concat({"close"}).ToArray())
            Assert.Equal({Found}.Concat(Defaults), output)
            Assert.Equal(DisplayFound, display.Shows("line2"))
        End Using
    End Sub

    <Fact>
    Public Sub UploadShowsTheDisplaysStoredParameters()
        Using display As New Display()
            ' Upload overwrites the changed fields with what the display held from its start,
            ' which are the defaults.
            Dim output = RunChild(RunFolder(), SetupProgram, {"ok"}.Concat(Others).Concat({"click:Button3", "ok"}).Concat(Fields).Concat({"close"}).ToArray())
            Assert.Equal({Found, "message: Upload O.K.!"}.Concat(Defaults), output)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadStoresTheFormsParametersAndUploadGivesThemBack()
        ' Trailing spaces are dropped but leading ones kept: " A  B  " comes back as " A  B" with
        ' count 5. The tab after UTC_ENH stays, and an empty TextBox2 counts 0.
        Dim downloaded = {"ComboBox1: 19200,n,8,1", "ComboBox2: UTC_ENH" & vbTab, "ComboBox3: SWEDEN", "TextBox1:  A  B", "RichTextBox61: 5", "TextBox2: ", "RichTextBox62: 0"}
        Using display As New Display()
            Dim output = RunChild(RunFolder(), SetupProgram, {"ok", "set:ComboBox1=19200,n,8,1", "set:ComboBox2=UTC_ENH" & vbTab, "set:ComboBox3=SWEDEN", "set:TextBox1= A  B  ", "set:TextBox2=",
                                  "click:Button4", "ok"}.Concat(Fields).Concat({"click:Button2", "click:Button3", "ok"}).Concat(Fields).Concat({"close"}).ToArray())
            Assert.Equal({Found, "message: Download O.K.!"}.Concat(downloaded).Concat({"message: Upload O.K.!"}).Concat(downloaded), output)
            ' Line1 is padded to 20 characters: " A  B" plus 15 spaces. The empty line2 becomes 40
            ' spaces.
            Assert.Contains("stored: baud 1 mode 3 font 5 line1 [ A  B               ] line2 [" & Space(40) & "]", display.Shows("stored: baud 1"))
        End Using
    End Sub

End Class
