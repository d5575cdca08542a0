' Finds a device on one of the PC's serial ports, then reads and writes its settings: two text
' fields of 20 and 40 characters and three combo box indexes. Form1_Load and Button5 list the
' ports into ExistArray and send a two-byte probe. Timer1 then steps through every port at 9600
' and then 19200 baud until DataReceived sees a 20-byte reply starting with &H44. DisplayText runs
' on the UI thread and picks its branch by read length: that probe reply, a 65-byte upload frame,
' or a lone &H11 that triggers sending the 65-byte download frame. find_vfd is the shared gate:
' until it is 1, the change handlers undo edits and the request buttons do nothing, and
' ReceivedBytesThreshold is set before each request to the reply length expected.
Imports System.Runtime.InteropServices
Imports System.Text
Imports System.IO.Ports
Public Class Form1
    Private binname As String
    ''' <summary>
    ''' Binds a native entry point at a fixed absolute path; because Declare has no Unicode or Auto
    ''' modifier, the String argument is marshalled as an ANSI string and the Byte result is
    ''' returned by value.
    ''' </summary>
    Private Declare Function MWL_Execute_DFU Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal binname As String) As Byte
    Private had_load_binfile As Integer = 0
    Private x_result As Byte = &HAA
    ''' <summary>
    ''' There are 11 slots, indices 0 to 10, and more as needed, filled with port names in the order
    ''' GetPortNames returns them.
    ''' </summary>
    Private ExistArray(10) As String
    ''' <summary>
    ''' Number of ExistArray slots filled by the latest port enumeration; Timer1 compares scan_index
    ''' with it to know when every port has been tried.
    ''' </summary>
    Private real_exist_com_ports As Integer = 0
    ''' <summary>
    ''' Index into ExistArray of the port under probe; it advances only after both baud rates have
    ''' been tried on that port.
    ''' </summary>
    Private scan_index As Integer = 0
    ''' <summary>
    ''' Set to 1 by DisplayText when the probe reply arrives and back to 0 by Button5 and Button6;
    ''' the text, combo, count and request handlers check it before acting.
    ''' </summary>
    Private find_vfd As Integer = 0
    ''' <summary>
    ''' 0 means the probe runs at 9600 baud and 1 means 19200; Timer1 flips it on each step and
    ''' DisplayText reads it to name the rate in the found message.
    ''' </summary>
    Private baudrate_select As Integer = 0
    ''' <summary>
    ''' Set to 1 after discovery so the next btnSend click first sends the 1B EB command and pauses;
    ''' btnSend itself, Button3, Button4 and Button7 clear it.
    ''' </summary>
    Private clr_first As Integer = 0
    Private ascii_in As String
    Private to_dll As Byte = 0

    ''' <summary>
    ''' Puts the form in its locked state, lists the serial ports and starts discovery by opening
    ''' the first listed port at 9600 baud and sending the probe; Timer1 carries the scan on from
    ''' there.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim serial_Port As String
        Dim array_byte_send(1) As Byte

        txtSend.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        ComboBox1.SelectedIndex = 0
        ' With find_vfd still 0, if this assignment changes the index,
        ' ComboBox2_SelectedIndexChanged sets it straight back to 1, so ComboBox2 ends on item 1.
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        RichTextBox61.Text = ""
        RichTextBox62.Text = ""
        btnSend.Enabled = False
        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = False
        Button6.Enabled = False
        Button7.Enabled = False
        Button8.Enabled = False

        baudrate_select = 0
        real_exist_com_ports = 0
        scan_index = 0

        ' Each name from GetPortNames goes into the visible list and, in the same order, into
        ' ExistArray, which is what the scan actually walks.
        For Each serial_Port In SerialPort.GetPortNames
            cmbCOM.Items.Add(serial_Port)
            ' Grows the array by one slot only when it is full: with 11 names in slots 0 to 10,
            ' count 11 equals Length 11, so ReDim Preserve raises the upper bound to 11 and keeps
            ' the names already stored.
            If real_exist_com_ports = ExistArray.Length Then ReDim Preserve ExistArray(real_exist_com_ports)
            ExistArray(real_exist_com_ports) = serial_Port
            real_exist_com_ports = real_exist_com_ports + 1
        Next

        ' With no ports there is nothing to scan, so the program reports it and End stops the
        ' whole process.
        If real_exist_com_ports = 0 Then
            MsgBox("No Any ComPort Device Exist!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            If (RS232 IsNot Nothing AndAlso RS232.IsOpen) Then
                RS232.Close()
            End If
            End
        End If

        ' Sorting reorders only cmbCOM's items; ExistArray keeps GetPortNames order, so the item
        ' selected here need not be the port being probed.
        cmbCOM.Sorted = True
        cmbCOM.SelectedIndex = 0

        ' Timer1 is started before Open so the scan still moves on if Open throws; at 200 ms per
        ' tick and 11 ticks per step, each port and rate pair gets about 2.2 seconds.
        Timer1.Interval = 200
        Timer1.Enabled = True

        RS232.PortName = ExistArray(scan_index)
        RS232.BaudRate = 9600
        RS232.Parity = Parity.None
        RS232.DataBits = 8
        RS232.StopBits = StopBits.One
        RS232.Encoding = System.Text.Encoding.ASCII

        If (Not RS232.IsOpen) Then
            Try
                RS232.Open()
            Catch ex As Exception
                ' A port that cannot be opened gets no probe, and Timer1 moves on to the next rate
                ' or port.
                Exit Sub
            End Try
        End If

        ' The probe is the two bytes 1B EC, answered by a 20-byte reply that DisplayText checks
        ' for a first byte of &H44.
        array_byte_send(0) = &H1B
        array_byte_send(1) = &HEC
        ' With a threshold of 20, DataReceived is raised for character data only once at least 20
        ' bytes are buffered.
        RS232.ReceivedBytesThreshold = 20

        RS232.Write(array_byte_send, 0, 2)

    End Sub

    Private Sub btnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Sends txtSend's text to the port; the first click after discovery sends the 1B EB command
    ''' and pauses first, and later clicks send the text alone.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click

        Dim c As Integer

        If clr_first = 1 Then

            Dim i, j As Integer

            ' Cleared before anything is written, so only one click per discovery pays for the
            ' command and the pause.
            clr_first = 0

            Dim array_byte_send(1) As Byte
            array_byte_send(0) = &H1B
            array_byte_send(1) = &HEB

            RS232.Write(array_byte_send, 0, 2)

            ' The nested loop only counts, 200 million increments in all, holding the UI thread so
            ' the text write follows the command after a delay whose length depends on CPU speed.
            For i = 1 To 1000000
                For j = 1 To 200
                    c += 1
                Next
                c = 0
            Next

        End If

        ' The String overload of Write encodes with RS232.Encoding, set to ASCII when the port is
        ' configured, so characters outside ASCII go out as '?'.
        RS232.Write(txtSend.Text)

    End Sub

    ''' <summary>
    ''' Closes the port and then stops the process with End.
    ''' </summary>
    Private Sub btnEnd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEnd.Click
        RS232.Close()
        If (RS232 IsNot Nothing AndAlso RS232.IsOpen) Then
            RS232.Close()
        End If
        End
    End Sub

    ''' <summary>
    ''' Runs on a serial-port worker thread; only character events are handled, and each one reads
    ''' everything currently buffered and passes it to DisplayText as one unit.
    ''' </summary>
    Private Sub RS232_DataReceived(ByVal sender As System.Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles RS232.DataReceived

        If e.EventType = SerialData.Chars Then

            ' ReadExisting returns whatever is buffered, which can be more or fewer bytes than the
            ' threshold; DisplayText acts only when the length is exactly 65, 20 or 1, and ignores
            ' every other length.
            Dim indata As String = RS232.ReadExisting()
            DisplayText(indata)

        End If

    End Sub

    ''' <summary>
    ''' Decodes one read and acts on it on the UI thread; the branch is chosen by the read's length
    ''' and, for 20 and 1 bytes, by its first byte.
    ''' </summary>
    Private Sub DisplayText(ByVal comData As String)

        If Me.txtReceive.InvokeRequired Then

            ' Called from the worker thread, it re-enters itself on the UI thread through Invoke,
            ' which is synchronous, so the worker waits until the branch and any message box it
            ' shows have finished.
            Dim d As New SetTextCallback(AddressOf DisplayText)
            Me.Invoke(d, New Object() {comData})

        Else

            ' Turns the text back into bytes so fields can be taken by position; the port's ASCII
            ' decoding has already turned any byte above 7F into '?', so those positions read as
            ' 3F.
            Dim buff_receive() As Byte = System.Text.Encoding.Default.GetBytes(comData)
            Dim size_receive = buff_receive.Length
            Dim bytes_as_strings(size_receive - 1) As String
            Dim i As Integer

            Dim array_byte_data1 As Byte
            Dim array_byte_data2 As Byte
            Dim array_byte_data2_a() As Byte

            Dim j, a As Integer
            Dim c As Integer

            ' Each byte becomes two lowercase hex digits and message joins them with spaces, so
            ' bytes 1B EC give "1b ec".
            For i = 0 To size_receive - 1
                bytes_as_strings(i) = buff_receive(i).ToString("x2")
            Next

            Dim message As String = String.Join(" ", bytes_as_strings)

            ' The 65-byte upload has the same layout as the download frame: byte 0 packs ComboBox1
            ' and ComboBox2, byte 1 is ComboBox3, bytes 3 to 22 are the first text and bytes 24 to
            ' 63 the second; bytes 2, 23 and 64 are not read.
            If size_receive = 65 Then

                Dim array_byte_temp() As Byte

                ' The high nibble selects ComboBox1 and the low nibble ComboBox2, so &H25 gives
                ' indexes 2 and 5; each value, like byte 1 for ComboBox3, must be a valid index
                ' for its box or the assignment throws.
                array_byte_data1 = CByte(buff_receive(0) >> 4)
                array_byte_data2 = CByte(buff_receive(0) And &HF)

                ComboBox1.SelectedIndex = array_byte_data1
                ComboBox2.SelectedIndex = array_byte_data2
                ComboBox3.SelectedIndex = buff_receive(1)

                TextBox1.Text = ""

                ' Each append raises TextBox1_TextChanged, which keeps at most 20 characters and
                ' writes the running character count to RichTextBox61.
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(3))

                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(4))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(5))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(6))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(7))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(8))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(9))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(10))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(11))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(12))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(13))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(14))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(15))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(16))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(17))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(18))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(19))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(20))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(21))
                TextBox1.Text = TextBox1.Text + ChrW(buff_receive(22))

                ' The 20 characters are read back as ASCII bytes, and the box is refilled with
                ' only the first a of them, where a is the length without trailing spaces: "AB"
                ' followed by 18 spaces gives a = 2, so the box ends as "AB".
                array_byte_temp = System.Text.Encoding.ASCII.GetBytes(TextBox1.Text)

                a = GetStringLength_1_upload(TextBox1.Text)

                TextBox1.Text = ""

                If a >= 1 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(0))
                End If
                If a >= 2 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(1))
                End If
                If a >= 3 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(2))
                End If
                If a >= 4 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(3))
                End If
                If a >= 5 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(4))
                End If
                If a >= 6 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(5))
                End If
                If a >= 7 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(6))
                End If
                If a >= 8 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(7))
                End If
                If a >= 9 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(8))
                End If
                If a >= 10 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(9))
                End If
                If a >= 11 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(10))
                End If
                If a >= 12 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(11))
                End If
                If a >= 13 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(12))
                End If
                If a >= 14 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(13))
                End If
                If a >= 15 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(14))
                End If
                If a >= 16 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(15))
                End If
                If a >= 17 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(16))
                End If
                If a >= 18 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(17))
                End If
                If a >= 19 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(18))
                End If
                If a >= 20 Then
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp(19))
                End If

                a = GetStringLength_1_upload(TextBox1.Text)

                ' Assigning the Integer to Text converts it to its decimal string, so a trimmed
                ' length of 2 shows as "2".
                RichTextBox61.Text = a

                TextBox2.Text = ""

                ' Bytes 24 to 63 are the 40-character second text; TextBox2_TextChanged caps it at
                ' 40 and counts it as each character is added.
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(24))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(25))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(26))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(27))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(28))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(29))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(30))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(31))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(32))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(33))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(34))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(35))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(36))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(37))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(38))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(39))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(40))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(41))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(42))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(43))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(44))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(45))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(46))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(47))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(48))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(49))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(50))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(51))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(52))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(53))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(54))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(55))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(56))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(57))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(58))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(59))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(60))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(61))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(62))
                TextBox2.Text = TextBox2.Text + ChrW(buff_receive(63))

                ' Same trimming as the first text, over up to 40 characters: leading and inner
                ' spaces stay, and only the final run of spaces is dropped.
                array_byte_data2_a = System.Text.Encoding.ASCII.GetBytes(TextBox2.Text)

                a = GetStringLength_2_upload(TextBox2.Text)

                TextBox2.Text = ""

                If a >= 1 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(0))
                End If
                If a >= 2 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(1))
                End If
                If a >= 3 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(2))
                End If
                If a >= 4 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(3))
                End If
                If a >= 5 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(4))
                End If
                If a >= 6 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(5))
                End If
                If a >= 7 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(6))
                End If
                If a >= 8 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(7))
                End If
                If a >= 9 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(8))
                End If
                If a >= 10 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(9))
                End If
                If a >= 11 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(10))
                End If
                If a >= 12 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(11))
                End If
                If a >= 13 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(12))
                End If
                If a >= 14 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(13))
                End If
                If a >= 15 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(14))
                End If
                If a >= 16 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(15))
                End If
                If a >= 17 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(16))
                End If
                If a >= 18 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(17))
                End If
                If a >= 19 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(18))
                End If
                If a >= 20 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(19))
                End If
                If a >= 21 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(20))
                End If
                If a >= 22 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(21))
                End If
                If a >= 23 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(22))
                End If
                If a >= 24 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(23))
                End If
                If a >= 25 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(24))
                End If
                If a >= 26 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(25))
                End If
                If a >= 27 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(26))
                End If
                If a >= 28 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(27))
                End If
                If a >= 29 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(28))
                End If
                If a >= 30 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(29))
                End If
                If a >= 31 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(30))
                End If
                If a >= 32 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(31))
                End If
                If a >= 33 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(32))
                End If
                If a >= 34 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(33))
                End If
                If a >= 35 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(34))
                End If
                If a >= 36 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(35))
                End If
                If a >= 37 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(36))
                End If
                If a >= 38 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(37))
                End If
                If a >= 39 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(38))
                End If
                If a >= 40 Then
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_data2_a(39))
                End If

                a = GetStringLength_2_upload(TextBox2.Text)

                RichTextBox62.Text = a

                MsgBox("Upload O.K.!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "PL-200 VFD")

            ElseIf (size_receive = 20 AndAlso buff_receive(0) = &H44) Then

                ' The probe reply is appended to txtReceive as received; from here on the device
                ' is treated as found on the port and rate currently open.
                txtReceive.Text = txtReceive.Text + comData

                ' find_vfd must be 1 before the combo and text boxes are set below, or their
                ' change handlers would undo every assignment.
                find_vfd = 1

                Button5.BackColor = Color.WhiteSmoke

                ' Stopping Timer1 ends the scan, so the port stays open at the rate that answered.
                Timer1.Enabled = False

                If baudrate_select <> 0 Then

                End If

                ' The same defaults Button2 restores: fixed combo indexes and fixed 20- and
                ' 40-character texts, built one code point at a time.
                ComboBox1.SelectedIndex = 0
                ComboBox2.SelectedIndex = 1
                ComboBox3.SelectedIndex = 0

                TextBox1.Text = ""

                TextBox1.Text = TextBox1.Text + ChrW(&H2A)
                TextBox1.Text = TextBox1.Text + ChrW(&H56)
                TextBox1.Text = TextBox1.Text + ChrW(&H46)
                TextBox1.Text = TextBox1.Text + ChrW(&H44)
                TextBox1.Text = TextBox1.Text + ChrW(&H20)
                TextBox1.Text = TextBox1.Text + ChrW(&H44)
                TextBox1.Text = TextBox1.Text + ChrW(&H69)
                TextBox1.Text = TextBox1.Text + ChrW(&H73)
                TextBox1.Text = TextBox1.Text + ChrW(&H70)
                TextBox1.Text = TextBox1.Text + ChrW(&H6C)
                TextBox1.Text = TextBox1.Text + ChrW(&H61)
                TextBox1.Text = TextBox1.Text + ChrW(&H79)
                TextBox1.Text = TextBox1.Text + ChrW(&H20)
                TextBox1.Text = TextBox1.Text + ChrW(&H50)
                TextBox1.Text = TextBox1.Text + ChrW(&H4C)
                TextBox1.Text = TextBox1.Text + ChrW(&H2D)
                TextBox1.Text = TextBox1.Text + ChrW(&H32)
                TextBox1.Text = TextBox1.Text + ChrW(&H30)
                TextBox1.Text = TextBox1.Text + ChrW(&H30)
                TextBox1.Text = TextBox1.Text + ChrW(&H2A)

                TextBox2.Text = ""

                TextBox2.Text = TextBox2.Text + ChrW(&H2A)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H54)
                TextBox2.Text = TextBox2.Text + ChrW(&H48)
                TextBox2.Text = TextBox2.Text + ChrW(&H41)
                TextBox2.Text = TextBox2.Text + ChrW(&H4E)
                TextBox2.Text = TextBox2.Text + ChrW(&H4B)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H59)
                TextBox2.Text = TextBox2.Text + ChrW(&H4F)
                TextBox2.Text = TextBox2.Text + ChrW(&H55)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H2D)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H57)
                TextBox2.Text = TextBox2.Text + ChrW(&H49)
                TextBox2.Text = TextBox2.Text + ChrW(&H53)
                TextBox2.Text = TextBox2.Text + ChrW(&H48)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H59)
                TextBox2.Text = TextBox2.Text + ChrW(&H4F)
                TextBox2.Text = TextBox2.Text + ChrW(&H55)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H48)
                TextBox2.Text = TextBox2.Text + ChrW(&H41)
                TextBox2.Text = TextBox2.Text + ChrW(&H56)
                TextBox2.Text = TextBox2.Text + ChrW(&H45)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H41)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H4E)
                TextBox2.Text = TextBox2.Text + ChrW(&H49)
                TextBox2.Text = TextBox2.Text + ChrW(&H43)
                TextBox2.Text = TextBox2.Text + ChrW(&H45)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H44)
                TextBox2.Text = TextBox2.Text + ChrW(&H41)
                TextBox2.Text = TextBox2.Text + ChrW(&H59)
                TextBox2.Text = TextBox2.Text + ChrW(&H20)
                TextBox2.Text = TextBox2.Text + ChrW(&H2A)

                ' A pure counting delay of a thousand million increments on the UI thread before
                ' the found message appears.
                For i = 1 To 1000000
                    For j = 1 To 1000
                        c += 1
                    Next
                    c = 0
                Next

                ' baudrate_select still holds the rate Timer1 last opened the port with, so the
                ' message names the rate that answered.
                If baudrate_select = 0 Then
                    MsgBox("Found PL-200 VFD:" & Chr(13) & RS232.PortName & Chr(13) & "Baud Rate 9600", MsgBoxStyle.Information, "PL-200 VFD")
                Else
                    MsgBox("Found PL-200 VFD:" & Chr(13) & RS232.PortName & Chr(13) & "Baud Rate 19200", MsgBoxStyle.Information, "PL-200 VFD")
                End If

                ' The controls are enabled only here, after discovery; Button6 disables them
                ' again.
                btnSend.Enabled = True
                ComboBox1.Enabled = True
                ComboBox2.Enabled = True
                ComboBox3.Enabled = True
                Button1.Enabled = True
                Button2.Enabled = True
                Button3.Enabled = True
                Button4.Enabled = True
                Button5.Enabled = True
                Button6.Enabled = True
                Button7.Enabled = True
                Button8.Enabled = True

                ' A fixed 40-byte block, with every byte set explicitly, is written once after
                ' discovery; clr_first then arms btnSend's one-time command.
                Dim array_byte_temp_check(39) As Byte
                array_byte_temp_check(0) = &H20
                array_byte_temp_check(1) = &H20
                array_byte_temp_check(2) = &H50
                array_byte_temp_check(3) = &H4C
                array_byte_temp_check(4) = &H2D
                array_byte_temp_check(5) = &H32
                array_byte_temp_check(6) = &H30
                array_byte_temp_check(7) = &H30
                array_byte_temp_check(8) = &H20
                array_byte_temp_check(9) = &H56
                array_byte_temp_check(10) = &H46
                array_byte_temp_check(11) = &H44
                array_byte_temp_check(12) = &H20
                array_byte_temp_check(13) = &H53
                array_byte_temp_check(14) = &H65
                array_byte_temp_check(15) = &H74
                array_byte_temp_check(16) = &H75
                array_byte_temp_check(17) = &H70
                array_byte_temp_check(18) = &H20
                array_byte_temp_check(19) = &H20
                array_byte_temp_check(20) = &H20
                array_byte_temp_check(21) = &H20
                array_byte_temp_check(22) = &H20
                array_byte_temp_check(23) = &H20
                array_byte_temp_check(24) = &H20
                array_byte_temp_check(25) = &H20
                array_byte_temp_check(26) = &H20
                array_byte_temp_check(27) = &H20
                array_byte_temp_check(28) = &H20
                array_byte_temp_check(29) = &H20
                array_byte_temp_check(30) = &H20
                array_byte_temp_check(31) = &H20
                array_byte_temp_check(32) = &H20
                array_byte_temp_check(33) = &H20
                array_byte_temp_check(34) = &H20
                array_byte_temp_check(35) = &H20
                array_byte_temp_check(36) = &H20
                array_byte_temp_check(37) = &H20
                array_byte_temp_check(38) = &H20
                array_byte_temp_check(39) = &H20

                RS232.Write(array_byte_temp_check, 0, 40)
                clr_first = 1

            ElseIf (size_receive = 1 AndAlso buff_receive(0) = &H11) Then

                ' A single &H11, the reply to Button4's request, starts the download: the form
                ' streams the whole settings frame, one byte per Write.
                Dim ComboBox1_Num As Byte
                Dim ComboBox2_Num As Byte
                Dim text_length As Int32
                Dim array_byte_send(1) As Byte
                Dim Enter_num As Int32

                ' ComboBox1's index fills the high nibble and ComboBox2's the low one, so indexes
                ' 2 and 5 send &H25; both need to stay within 0 to 15 for the pair to come back
                ' intact through an upload, and CByte throws once ComboBox1's shifted index passes
                ' 255.
                ComboBox1_Num = CByte(ComboBox1.SelectedIndex << 4)
                ComboBox2_Num = CByte(ComboBox2.SelectedIndex)
                array_byte_send(0) = ComboBox1_Num Or ComboBox2_Num
                RS232.Write(array_byte_send, 0, 1)

                array_byte_send(0) = CByte(ComboBox3.SelectedIndex)
                RS232.Write(array_byte_send, 0, 1)

                ' Zero bytes separate the fields: three header bytes, 20 text bytes, a zero, 40
                ' text bytes and a final zero make 65 bytes, the length Button3's upload expects
                ' back.
                array_byte_send(0) = 0
                RS232.Write(array_byte_send, 0, 1)

                Dim array_byte_temp_ascii(19) As Byte
                Dim array_byte_temp_ascii2(39) As Byte

                array_byte_temp_ascii = System.Text.Encoding.ASCII.GetBytes(TextBox1.Text)
                text_length = TextBox1.Text.Length
                ' Short text is padded with spaces to 20 bytes, so a 7-character text sends 7
                ' bytes and then 13 spaces; Enter_num is nonzero for any length other than 20, and
                ' a negative count makes the padding loop run zero times.
                Enter_num = 20 - text_length
                For i = 0 To text_length - 1
                    array_byte_send(0) = array_byte_temp_ascii(i)
                    RS232.Write(array_byte_send, 0, 1)
                Next
                If Enter_num Then
                    For i = 0 To Enter_num - 1
                        array_byte_send(0) = &H20
                        RS232.Write(array_byte_send, 0, 1)
                    Next
                End If

                array_byte_send(0) = 0
                RS232.Write(array_byte_send, 0, 1)

                array_byte_temp_ascii2 = System.Text.Encoding.ASCII.GetBytes(TextBox2.Text)
                text_length = TextBox2.Text.Length
                ' Same padding for the second text, to 40 bytes.
                Enter_num = 40 - text_length
                For i = 0 To text_length - 1
                    array_byte_send(0) = array_byte_temp_ascii2(i)
                    RS232.Write(array_byte_send, 0, 1)
                Next
                If Enter_num Then
                    For i = 0 To Enter_num - 1
                        array_byte_send(0) = &H20
                        RS232.Write(array_byte_send, 0, 1)
                    Next
                End If

                array_byte_send(0) = 0
                RS232.Write(array_byte_send, 0, 1)

                MsgBox("Download O.K.!", MsgBoxStyle.OkOnly Or MsgBoxStyle.Information, "PL-200 VFD")


                ' After sending, both boxes are rebuilt without trailing spaces; the scan below
                ' leaves temp_a at the last non-space character or at the first space of a final
                ' run of spaces.
                TextBox1.Text = ""

                Dim temp_a As Integer
                Dim temp_b As Integer

                Dim insert_i_num As Integer

                temp_a = 0
                temp_b = 0

                ' For "AB  ", temp_a is 1 after B and 2 at the first trailing space; the second
                ' space leaves it at 2 because temp_b is already 1.
                For i = 0 To 19
                    If array_byte_temp_ascii.Length >= i + 1 Then
                        TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp_ascii(i))
                        If array_byte_temp_ascii(i) = &H20 Then
                            If temp_b = 0 Then
                                temp_b = 1
                                temp_a = i

                            End If
                        Else
                            temp_b = 0
                            temp_a = i
                        End If
                    End If
                Next

                ' The characters added during the scan are discarded here, and the box is rebuilt
                ' from the byte array below.
                TextBox1.Text = ""

                ' An empty text has no byte to index, so the rebuild is skipped and the count is
                ' taken on the empty box.
                If array_byte_temp_ascii.Length = 0 Then
                    GoTo count_line1
                End If

                ' If temp_a points at a space, the kept range ends one earlier: "AB  " keeps
                ' indexes 0 to 1, and an all-space text gives -1, so the loop adds nothing.
                If array_byte_temp_ascii(temp_a) = &H20 Then
                    insert_i_num = temp_a - 1
                Else
                    insert_i_num = temp_a
                End If

                For i = 0 To insert_i_num
                    TextBox1.Text = TextBox1.Text + ChrW(array_byte_temp_ascii(i))
                Next

count_line1:
                text_length = GetStringLength_1_upload(TextBox1.Text)

                RichTextBox61.Text = text_length

                TextBox2.Text = ""

                ' The same scan and rebuild for the second text, over up to 40 characters.
                temp_a = 0
                temp_b = 0

                For i = 0 To 39
                    If array_byte_temp_ascii2.Length >= i + 1 Then
                        TextBox2.Text = TextBox2.Text + ChrW(array_byte_temp_ascii2(i))
                        If array_byte_temp_ascii2(i) = &H20 Then
                            If temp_b = 0 Then
                                temp_b = 1
                                temp_a = i

                            End If
                        Else
                            temp_b = 0
                            temp_a = i
                        End If
                    End If
                Next

                TextBox2.Text = ""


                If array_byte_temp_ascii2.Length = 0 Then
                    GoTo count_line2
                End If

                If array_byte_temp_ascii2(temp_a) = &H20 Then
                    insert_i_num = temp_a - 1
                Else
                    insert_i_num = temp_a
                End If

                For i = 0 To insert_i_num
                    TextBox2.Text = TextBox2.Text + ChrW(array_byte_temp_ascii2(i))
                Next

count_line2:
                text_length = GetStringLength_2_upload(TextBox2.Text)

                RichTextBox62.Text = text_length


            End If

        End If

    End Sub

    ''' <summary>
    ''' Matches DisplayText's signature, so Invoke can call it back on the UI thread.
    ''' </summary>
    Public Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' Replaces every typed character with code 0, so keystrokes in the port list enter no text.
    ''' </summary>
    Private Sub cmbCOM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmbCOM.KeyPress
        e.KeyChar = ChrW(0)
    End Sub

    ''' <summary>
    ''' Until discovery, any text put into txtSend is wiped at once; setting it to an empty string
    ''' raises the event once more, and that pass finds nothing to clear.
    ''' </summary>
    Private Sub txtSend_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSend.TextChanged

        If find_vfd <> 1 Then
            txtSend.Text = ""
        End If

    End Sub

    Private Sub txtReceive_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtReceive.TextChanged

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click

    End Sub

    Private Sub Label6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label6.Click

    End Sub

    Private Sub cmbCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCOM.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' Checks that two libraries and an external executable exist in the fixed install folder; if
    ''' any is missing it shows a message and nothing is sent.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Dim t_usb_file As String

        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\lmdfu.dll", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmdfu.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br1
        End If

        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\lmusbdll.dll", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmusbdll.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br1
        End If

        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\PL-200 VFD USB DFU Programmer.exe", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\PL-200 VFD USB DFU Programmer.exe", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br1
        End If

        Dim array_byte_send(1) As Byte
        array_byte_send(0) = &H1B
        array_byte_send(1) = &HED

        ' Otherwise it sends 1B ED, starts the executable and ends this program; Shell returns
        ' without waiting for the launched program, so End runs straight away.
        RS232.Write(array_byte_send, 0, 2)

        Shell("C:\VALMEREX_PL-200_VFD\PL-200 VFD USB DFU Programmer.exe", AppWinStyle.NormalFocus)
        End

br1:

    End Sub

    ''' <summary>
    ''' Restores the fixed default combo indexes and texts, the same values discovery sets, and
    ''' refreshes both counts; before discovery it does nothing.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click

        If find_vfd = 1 Then


            ComboBox1.SelectedIndex = 0
            ComboBox2.SelectedIndex = 1
            ComboBox3.SelectedIndex = 0

            TextBox1.Text = ""

            TextBox1.Text = TextBox1.Text + ChrW(&H2A)
            TextBox1.Text = TextBox1.Text + ChrW(&H56)
            TextBox1.Text = TextBox1.Text + ChrW(&H46)
            TextBox1.Text = TextBox1.Text + ChrW(&H44)
            TextBox1.Text = TextBox1.Text + ChrW(&H20)
            TextBox1.Text = TextBox1.Text + ChrW(&H44)
            TextBox1.Text = TextBox1.Text + ChrW(&H69)
            TextBox1.Text = TextBox1.Text + ChrW(&H73)
            TextBox1.Text = TextBox1.Text + ChrW(&H70)
            TextBox1.Text = TextBox1.Text + ChrW(&H6C)
            TextBox1.Text = TextBox1.Text + ChrW(&H61)
            TextBox1.Text = TextBox1.Text + ChrW(&H79)
            TextBox1.Text = TextBox1.Text + ChrW(&H20)
            TextBox1.Text = TextBox1.Text + ChrW(&H50)
            TextBox1.Text = TextBox1.Text + ChrW(&H4C)
            TextBox1.Text = TextBox1.Text + ChrW(&H2D)
            TextBox1.Text = TextBox1.Text + ChrW(&H32)
            TextBox1.Text = TextBox1.Text + ChrW(&H30)
            TextBox1.Text = TextBox1.Text + ChrW(&H30)
            TextBox1.Text = TextBox1.Text + ChrW(&H2A)

            Dim c As Integer

            c = GetStringLength_1(TextBox1.Text)

            RichTextBox61.Text = c

            TextBox2.Text = ""

            TextBox2.Text = TextBox2.Text + ChrW(&H2A)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H54)
            TextBox2.Text = TextBox2.Text + ChrW(&H48)
            TextBox2.Text = TextBox2.Text + ChrW(&H41)
            TextBox2.Text = TextBox2.Text + ChrW(&H4E)
            TextBox2.Text = TextBox2.Text + ChrW(&H4B)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H59)
            TextBox2.Text = TextBox2.Text + ChrW(&H4F)
            TextBox2.Text = TextBox2.Text + ChrW(&H55)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H2D)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H57)
            TextBox2.Text = TextBox2.Text + ChrW(&H49)
            TextBox2.Text = TextBox2.Text + ChrW(&H53)
            TextBox2.Text = TextBox2.Text + ChrW(&H48)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H59)
            TextBox2.Text = TextBox2.Text + ChrW(&H4F)
            TextBox2.Text = TextBox2.Text + ChrW(&H55)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H48)
            TextBox2.Text = TextBox2.Text + ChrW(&H41)
            TextBox2.Text = TextBox2.Text + ChrW(&H56)
            TextBox2.Text = TextBox2.Text + ChrW(&H45)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H41)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H4E)
            TextBox2.Text = TextBox2.Text + ChrW(&H49)
            TextBox2.Text = TextBox2.Text + ChrW(&H43)
            TextBox2.Text = TextBox2.Text + ChrW(&H45)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H44)
            TextBox2.Text = TextBox2.Text + ChrW(&H41)
            TextBox2.Text = TextBox2.Text + ChrW(&H59)
            TextBox2.Text = TextBox2.Text + ChrW(&H20)
            TextBox2.Text = TextBox2.Text + ChrW(&H2A)

            c = GetStringLength_2(TextBox2.Text)

            RichTextBox62.Text = c

        End If

    End Sub

    ''' <summary>
    ''' Requests an upload with 1B EE; clearing clr_first means a later btnSend skips its one-time
    ''' command.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        If find_vfd = 1 Then


            clr_first = 0

            Dim array_byte_send(1) As Byte
            array_byte_send(0) = &H1B
            array_byte_send(1) = &HEE
            ' The threshold of 65 holds DataReceived back until the whole upload frame can be
            ' buffered.
            RS232.ReceivedBytesThreshold = 65
            RS232.Write(array_byte_send, 0, 2)

        End If

    End Sub

    ''' <summary>
    ''' Requests a download with 1B EF; a threshold of 1 lets the single &amp;H11 reply reach
    ''' DisplayText, which then sends the frame.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        If find_vfd = 1 Then


            clr_first = 0

            Dim array_byte_send(1) As Byte
            array_byte_send(0) = &H1B
            array_byte_send(1) = &HEF
            RS232.ReceivedBytesThreshold = 1
            RS232.Write(array_byte_send, 0, 2)

        End If

    End Sub

    ''' <summary>
    ''' Before discovery each combo box is pinned to its default: 0 for ComboBox1 and ComboBox3, 1
    ''' for ComboBox2. Assigning an index it already has raises no further change, so the handler
    ''' does not recurse.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged

        If find_vfd <> 1 Then
            ComboBox1.SelectedIndex = 0
        End If

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox2.SelectedIndexChanged

        If find_vfd <> 1 Then
            ComboBox2.SelectedIndex = 1
        End If

    End Sub

    Private Sub ComboBox3_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox3.SelectedIndexChanged

        If find_vfd <> 1 Then
            ComboBox3.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Drives the discovery scan: on every 11th tick, if nothing has answered, it closes the port,
    ''' opens the next port and rate pair, and sends the probe again.
    ''' </summary>
    Private Sub Timer1_Tick_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        ' Static keeps the tick count between calls and across restarts by Button5; ticks 1 to 10
        ' do nothing, and tick 11 resets it to 0 and takes a scan step.
        Static count As Integer
        Dim i, j As Integer
        Dim array_byte_send(1) As Byte
        Dim serial_Port As String

        count = count + 1

        If count <= 10 Then

            For i = 1 To 10

            Next

        Else

            count = 0

            ' Once find_vfd is 1, a step only resets count and leaves the open port alone.
            If find_vfd <> 1 Then

                RS232.Close()

                ' Each port is tried at 9600 and then at 19200 before scan_index moves on; with
                ' two ports the order is port 0 at 9600, port 0 at 19200, port 1 at 9600, port 1
                ' at 19200, then a fresh enumeration.
                If baudrate_select = 0 Then
                    baudrate_select = 1
                Else
                    baudrate_select = 0
                    scan_index = scan_index + 1
                End If

                ' Past the last port the list is rebuilt from GetPortNames, so ports added or
                ' removed since the last pass are picked up, and the scan restarts at slot 0 at
                ' 9600.
                If scan_index >= real_exist_com_ports Then

                    For j = 0 To 10
                        ExistArray(j) = ""
                    Next
                    baudrate_select = 0
                    real_exist_com_ports = 0
                    scan_index = 0

                    cmbCOM.Items.Clear()
                    For Each serial_Port In SerialPort.GetPortNames
                        cmbCOM.Items.Add(serial_Port)
                        If real_exist_com_ports = ExistArray.Length Then ReDim Preserve ExistArray(real_exist_com_ports)
                        ExistArray(real_exist_com_ports) = serial_Port
                        real_exist_com_ports = real_exist_com_ports + 1
                    Next

                    cmbCOM.Sorted = True
                    cmbCOM.SelectedIndex = 0

                    ' baudrate_select was just reset to 0, which matches the fixed 9600 set here.
                    RS232.PortName = ExistArray(scan_index)
                    RS232.BaudRate = 9600
                    RS232.Parity = Parity.None
                    RS232.DataBits = 8
                    RS232.StopBits = StopBits.One
                    RS232.Encoding = System.Text.Encoding.ASCII

                    If (Not RS232.IsOpen) Then
                        Try
                            RS232.Open()
                        Catch ex As Exception
                            Exit Sub
                        End Try
                    End If

                    array_byte_send(0) = &H1B
                    array_byte_send(1) = &HEC
                    RS232.ReceivedBytesThreshold = 20

                    RS232.Write(array_byte_send, 0, 2)
                    ' Returns so the shared open-and-probe code below does not run a second time
                    ' for the restarted scan.
                    Exit Sub

                End If

                ' Reopens with the same framing as the first probe, 8 data bits, no parity, one
                ' stop bit and ASCII text, with only the rate varying.
                RS232.PortName = ExistArray(scan_index)
                If baudrate_select = 0 Then
                    RS232.BaudRate = 9600
                Else
                    RS232.BaudRate = 19200
                End If
                RS232.Parity = Parity.None
                RS232.DataBits = 8
                RS232.StopBits = StopBits.One
                RS232.Encoding = System.Text.Encoding.ASCII

                If (Not RS232.IsOpen) Then
                    Try
                        RS232.Open()
                    Catch ex As Exception
                        ' An Open failure skips the probe, and the step 11 ticks later moves on as
                        ' usual.
                        Exit Sub
                    End Try
                End If

                array_byte_send(0) = &H1B
                array_byte_send(1) = &HEC
                RS232.ReceivedBytesThreshold = 20

                RS232.Write(array_byte_send, 0, 2)

            End If


        End If

    End Sub

    Private Sub GroupBox2_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub GroupBox3_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox3.Enter

    End Sub

    ''' <summary>
    ''' After discovery, keeps the first text to 20 characters and shows its character count in
    ''' RichTextBox61; before discovery any text is wiped.
    ''' </summary>
    Private Sub TextBox1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox1.TextChanged

        If find_vfd = 1 Then

            Dim c As Integer

            Dim limit_max As Integer = 20

            ' Remove(20) keeps characters 0 to 19, so pasting 25 characters leaves the first 20;
            ' the assignment raises the event again, and that pass finds the text within the
            ' limit.
            If TextBox1.Text.Length > limit_max Then
                TextBox1.Text = TextBox1.Text.Remove(limit_max)
            End If

            c = GetStringLength_1(TextBox1.Text)

            RichTextBox61.Text = c

        Else

            TextBox1.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Same as TextBox1_TextChanged, with a limit of 40 and RichTextBox62 for the count.
    ''' </summary>
    Private Sub TextBox2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox2.TextChanged

        If find_vfd = 1 Then

            Dim c As Integer

            Dim limit_max As Integer = 40

            If TextBox2.Text.Length > limit_max Then
                TextBox2.Text = TextBox2.Text.Remove(limit_max)
            End If

            c = GetStringLength_2(TextBox2.Text)

            RichTextBox62.Text = c

        Else

            TextBox2.Text = ""

        End If

    End Sub

    ''' <summary>
    ''' Before discovery the count box is kept empty; once find_vfd is 1, counts written by the text
    ''' handlers stay.
    ''' </summary>
    Private Sub RichTextBox61_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox61.TextChanged

        If find_vfd = 0 Then
            RichTextBox61.Text = ""
        End If

    End Sub

    Private Sub RichTextBox62_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RichTextBox62.TextChanged

        If find_vfd = 0 Then
            RichTextBox62.Text = ""
        End If

    End Sub

    ''' <summary>
    ''' Counts every character of str, trailing spaces included: each space raises Length_all by
    ''' one, and the next non-space folds the run into Length, so "A B " and "AB  " both give 4.
    ''' Having no As clause, it returns the Integer as Object.
    ''' </summary>
    Function GetStringLength_1(ByVal str As String)

        Dim Length As Integer = 0
        Dim i As Integer = 0
        Dim Length_all As Integer = 0
        Dim space_flag As Integer = 0
        Dim prev_Space_cnt As Integer = 0
        Dim array_ascii() As Byte

        For i = 0 To str.Length - 1
            array_ascii = System.Text.Encoding.ASCII.GetBytes(str.Substring(i, 1))
            If array_ascii(0) = &H20 Then
                If space_flag = 0 Then
                    space_flag = 1
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length
                    Length_all = Length_all + 1
                Else
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length_all + 1
                End If
            Else
                If space_flag = 1 Then
                    space_flag = 0
                    Length = Length + prev_Space_cnt
                    Length = Length + 1
                    prev_Space_cnt = 0
                    Length_all = Length
                Else
                    Length = Length + 1
                    Length_all = Length
                End If
            End If
        Next

        Return (Length_all)

    End Function

    ''' <summary>
    ''' Same count as GetStringLength_1, used for the 40-character text; "A B " gives 4.
    ''' </summary>
    Function GetStringLength_2(ByVal str As String)

        Dim Length As Integer = 0
        Dim i As Integer = 0
        Dim Length_all As Integer = 0
        Dim space_flag As Integer = 0
        Dim prev_Space_cnt As Integer = 0
        Dim array_ascii() As Byte

        For i = 0 To str.Length - 1
            array_ascii = System.Text.Encoding.ASCII.GetBytes(str.Substring(i, 1))
            If array_ascii(0) = &H20 Then
                If space_flag = 0 Then
                    space_flag = 1
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length
                    Length_all = Length_all + 1
                Else
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length_all + 1
                End If
            Else
                If space_flag = 1 Then
                    space_flag = 0
                    Length = Length + prev_Space_cnt
                    Length = Length + 1
                    prev_Space_cnt = 0
                    Length_all = Length
                Else
                    Length = Length + 1
                    Length_all = Length
                End If
            End If
        Next

        Return (Length_all)

    End Function

    ''' <summary>
    ''' Like GetStringLength_1, except spaces add nothing to Length_all until a non-space follows,
    ''' so trailing spaces are not counted: "AB  " gives 2, "  A" gives 3, and an all-space string
    ''' gives 0.
    ''' </summary>
    Function GetStringLength_1_upload(ByVal str As String)

        Dim Length As Integer = 0
        Dim i As Integer = 0
        Dim Length_all As Integer = 0
        Dim space_flag As Integer = 0
        Dim prev_Space_cnt As Integer = 0
        Dim array_ascii() As Byte

        For i = 0 To str.Length - 1
            array_ascii = System.Text.Encoding.ASCII.GetBytes(str.Substring(i, 1))
            If array_ascii(0) = &H20 Then
                If space_flag = 0 Then
                    space_flag = 1
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length
                Else
                    prev_Space_cnt = prev_Space_cnt + 1
                End If
            Else
                If space_flag = 1 Then
                    space_flag = 0
                    Length = Length + prev_Space_cnt
                    Length = Length + 1
                    prev_Space_cnt = 0
                    Length_all = Length
                Else
                    Length = Length + 1
                    Length_all = Length
                End If
            End If
        Next

        Return (Length_all)

    End Function

    ''' <summary>
    ''' Same trailing-space-free count as GetStringLength_1_upload, used for the 40-character text.
    ''' </summary>
    Function GetStringLength_2_upload(ByVal str As String)

        Dim Length As Integer = 0
        Dim i As Integer = 0
        Dim Length_all As Integer = 0
        Dim space_flag As Integer = 0
        Dim prev_Space_cnt As Integer = 0
        Dim array_ascii() As Byte

        For i = 0 To str.Length - 1
            array_ascii = System.Text.Encoding.ASCII.GetBytes(str.Substring(i, 1))
            If array_ascii(0) = &H20 Then
                If space_flag = 0 Then
                    space_flag = 1
                    prev_Space_cnt = prev_Space_cnt + 1
                    Length_all = Length
                Else
                    prev_Space_cnt = prev_Space_cnt + 1
                End If
            Else
                If space_flag = 1 Then
                    space_flag = 0
                    Length = Length + prev_Space_cnt
                    Length = Length + 1
                    prev_Space_cnt = 0
                    Length_all = Length
                Else
                    Length = Length + 1
                    Length_all = Length
                End If
            End If
        Next

        Return (Length_all)

    End Function

    ''' <summary>
    ''' An unqualified Beep call inside Form1 binds to this empty method rather than to the
    ''' runtime's Beep.
    ''' </summary>
    Sub Beep()
    End Sub

    ''' <summary>
    ''' ascii_output keeps its default of 0, so txtSend gains "A" and then "0" and to_dll becomes 0;
    ''' txtSend_TextChanged wipes each change if find_vfd is not 1.
    ''' </summary>
    Sub mwl_test()

        ascii_in = "A"

        txtSend.Text = txtSend.Text + test(ascii_in)

        Dim ascii_output As Byte

        txtSend.Text = txtSend.Text & ascii_output

        to_dll = ascii_output

    End Sub

    ''' <summary>
    ''' Returns its argument unchanged, typed as Object because no As clause is given.
    ''' </summary>
    Function test(ByVal data As String)
        Return data
    End Function

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog1.FileOk

    End Sub

    ''' <summary>
    ''' Restarts discovery from the first port at 9600, the same steps Form1_Load takes.
    ''' </summary>
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click

        ' The scan restarts only while the port is closed, as after Button6.
        If Not RS232.IsOpen Then


            Dim array_byte_send(1) As Byte
            Dim serial_Port As String

            ' Dropping find_vfd to 0 first locks the text and combo handlers again while the scan
            ' runs.
            find_vfd = 0

            Button5.BackColor = Color.Red
            Button6.BackColor = Color.WhiteSmoke


            baudrate_select = 0
            real_exist_com_ports = 0
            scan_index = 0


            cmbCOM.Items.Clear()
            For Each serial_Port In SerialPort.GetPortNames
                cmbCOM.Items.Add(serial_Port)
                If real_exist_com_ports = ExistArray.Length Then ReDim Preserve ExistArray(real_exist_com_ports)
                ExistArray(real_exist_com_ports) = serial_Port
                real_exist_com_ports = real_exist_com_ports + 1
            Next


            cmbCOM.Sorted = True
            cmbCOM.SelectedIndex = 0

            Timer1.Interval = 200
            Timer1.Enabled = True

            RS232.PortName = ExistArray(scan_index)
            RS232.BaudRate = 9600
            RS232.Parity = Parity.None
            RS232.DataBits = 8
            RS232.StopBits = StopBits.One
            RS232.Encoding = System.Text.Encoding.ASCII

            ' Open is tried without an IsOpen check because the guard above has already
            ' established that the port is closed.
            Try
                RS232.Open()
            Catch ex As Exception
                Exit Sub
            End Try

            array_byte_send(0) = &H1B
            array_byte_send(1) = &HEC
            RS232.ReceivedBytesThreshold = 20

            RS232.Write(array_byte_send, 0, 2)


        Else

            ' An open port means a scan or a session is in progress, so a message is shown instead
            ' of restarting.
            MsgBox("VFD Is Setting Now!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br2

        End If

br2:

    End Sub

    ''' <summary>
    ''' Disconnects: clears the fields, resets the combos to their defaults, disables every control
    ''' except Button5 and Button6, and closes the port so Button5's closed-port check allows a new
    ''' scan.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click

        ' The text and combo resets run while find_vfd may still be 1, so the handlers accept
        ' them; find_vfd is cleared only afterwards, and the count boxes are emptied directly.
        txtSend.Text = ""
        TextBox1.Text = ""
        TextBox2.Text = ""
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 1
        ComboBox3.SelectedIndex = 0
        RichTextBox61.Text = ""
        RichTextBox62.Text = ""
        find_vfd = 0
        btnSend.Enabled = False
        ComboBox1.Enabled = False
        ComboBox2.Enabled = False
        ComboBox3.Enabled = False
        Button1.Enabled = False
        Button2.Enabled = False
        Button3.Enabled = False
        Button4.Enabled = False
        Button5.Enabled = True
        Button6.Enabled = True
        Button7.Enabled = False
        Button8.Enabled = False

        Button6.BackColor = Color.LimeGreen
        Button5.BackColor = Color.WhiteSmoke

        RS232.Close()

        If (RS232 IsNot Nothing AndAlso RS232.IsOpen) Then
            RS232.Close()
        End If

    End Sub

    ''' <summary>
    ''' Clears txtSend, cancels btnSend's pending one-time command and sends 1B EB at once, without
    ''' btnSend's delay.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        txtSend.Text = ""
        clr_first = 0
        Dim array_byte_send(1) As Byte
        array_byte_send(0) = &H1B
        array_byte_send(1) = &HEB
        RS232.Write(array_byte_send, 0, 2)

    End Sub

    ''' <summary>
    ''' Same checks and flow as Button1, but for a second executable and with the command 1B E9 sent
    ''' before it is started.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Dim t_usb_file As String

        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\lmdfu.dll", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmdfu.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br_2
        End If


        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\lmusbdll.dll", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmusbdll.dll!!", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br_2
        End If

        t_usb_file = Dir("C:\VALMEREX_PL-200_VFD\PL-200 VFD UART DFU Programmer.exe", FileAttribute.Normal)
        If t_usb_file = "" Then
            MsgBox("Not Found C:\VALMEREX_PL-200_VFD\PL-200 VFD UART DFU Programmer.exe", MsgBoxStyle.OkOnly, "PL-200 VFD")
            GoTo br_2
        End If

        Dim array_byte_send(1) As Byte
        array_byte_send(0) = &H1B
        array_byte_send(1) = &HE9

        RS232.Write(array_byte_send, 0, 2)

        Shell("C:\VALMEREX_PL-200_VFD\PL-200 VFD UART DFU Programmer.exe", AppWinStyle.NormalFocus)
        End

br_2:



    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub
End Class
