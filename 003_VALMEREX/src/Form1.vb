''' <summary>
''' Loads a firmware .bin file and sends it to a PL-200 VFD over a serial port by calling eight
''' native stages in lmdfu.dll in a fixed order. Form1_Load asks for the file and fills cmbCOM with
''' the machine's port names, and the chosen name is kept in to_dll_com_port_data. Button1_Click
''' asks for confirmation and checks that both DLLs exist. It then calls MWL_Execute_DFU_0 with the
''' file name and MWL_Execute_DFU_1 through _7 with baud rate and port, moving ProgressBar1 forward
''' after each zero result. A nonzero stage result shows a failure message and ends the process at
''' once. The shared field x_result carries the last stage result to
''' BackgroundWorker1_RunWorkerCompleted, which reports success or failure and also ends the
''' process.
''' </summary>
Public Class Form1
    ''' <summary>
    ''' Holds only the file name without its folder, because Path.GetFileName strips the directory;
    ''' this name is the one MWL_Execute_DFU_0 receives.
    ''' </summary>
    Dim binname As String
    Dim to_dll_baud_rate_data As Integer = 0
    Dim to_dll_com_port_data As String
    ''' <summary>
    ''' Flag with values 0 and 1: it becomes 1 only after a file is picked in the open dialog, and
    ''' Button1_Click refuses to upgrade and ends the process while it is still 0.
    ''' </summary>
    Dim had_load_binfile As Integer = 0
    ''' <summary>
    ''' Each Declare binds to the DLL at an absolute path, and its String arguments go out as ANSI,
    ''' the default for Declare. The form treats a return value of 0 as success and any other byte
    ''' as failure.
    ''' </summary>
    Private Declare Function MWL_Execute_DFU_0 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal binname As String, ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_1 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_2 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_3 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_4 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_5 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_6 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    Private Declare Function MWL_Execute_DFU_7 Lib "C:\VALMEREX_PL-200_VFD\lmdfu.dll" (ByVal to_dll_baud_rate_data As Integer, ByVal to_dll_com_port_data As String) As Byte
    ''' <summary>
    ''' Starts nonzero, so until a stage has actually returned 0 every check of x_result counts as a
    ''' failure.
    ''' </summary>
    Dim x_result As Byte = &HAA
    ''' <summary>
    ''' Set to 1 just before the failure message so it is shown at most once; Button1_Click resets
    ''' it to 0 before each run.
    ''' </summary>
    Dim had_show_upgrade_fail As Byte = 0
    ''' <summary>
    ''' Indices run from 0 to 10 at first; Form1_Load adds more when there are more port names.
    ''' </summary>
    Dim ExistArray(10) As String
    ''' <summary>
    ''' Both the count of ports found and the next free index in ExistArray.
    ''' </summary>
    Dim real_exist_com_ports As Integer = 0
    Dim scan_index As Integer = 0
    Dim find_vfd As Integer = 0
    Dim baudrate_select As Integer = 0
    Dim clr_first As Integer = 0
    ''' <summary>
    ''' Zero means the Timer1 countdown is idle; RunWorkerCompleted sets it to 1 to start the
    ''' countdown that hides ProgressBar1.
    ''' </summary>
    Dim bar_count As Integer = 0
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Button1.Enabled = True
        ProgressBar1.Visible = False
        Label2.Visible = False
        Button3.Visible = False


        BackgroundWorker1.WorkerReportsProgress = True

        ' Timer1 ticks every 200 ms, and that interval paces the bar_count countdown in
        ' Timer1_Tick.
        Timer1.Interval = 200
        Timer1.Enabled = True

        OpenFileDialog.Title = "Open File"
        OpenFileDialog.InitialDirectory = "C:\VALMEREX_PL-200_VFD\"
        OpenFileDialog.Filter = "Bin files(*.bin)|*.bin"

        ' When the dialog is cancelled, none of the block runs: no ports are listed and
        ' had_load_binfile stays 0, so a later Button1 click shows "No Select Bin File" and exits.
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fileReader As System.IO.StreamReader
            ' Opening the reader makes a file that cannot be opened throw here, before binname or
            ' the flag is set; the file itself is never read.
            fileReader = New System.IO.StreamReader(OpenFileDialog.FileName)
            binname = System.IO.Path.GetFileName(OpenFileDialog.FileName)
            had_load_binfile = 1
            fileReader.Close()

            Button3.Visible = True
            Label2.Visible = True
            ' The label joins the dialog's initial folder with the bare file name, not with the
            ' folder the file was actually picked from.
            Label2.Text = OpenFileDialog.InitialDirectory + binname

            Dim port As String
            For Each port In IO.Ports.SerialPort.GetPortNames()
                cmbCOM.Items.Add(port)

                ' Example: with 12 ports, the twelfth arrives when the count is 11, which equals
                ' the length 11 of ExistArray(10), so the array grows to ExistArray(11) before
                ' that port is stored.
                If real_exist_com_ports = ExistArray.Length Then ReDim Preserve ExistArray(real_exist_com_ports)
                ExistArray(real_exist_com_ports) = port
                real_exist_com_ports = real_exist_com_ports + 1

            Next

            ' With no ports there is nothing to select at index 0, so the form closes RS232 if it
            ' is open and End stops the process.
            If real_exist_com_ports = 0 Then
                MsgBox("No Any ComPort Device Exist!!", vbOKOnly, "PL-200 VFD")
                If Not (RS232 Is Nothing) Then
                    ' 如果有可用的序列埠 
                    If RS232.IsOpen Then
                        ' 假如序列埠是開啟狀態則關閉它
                        RS232.Close()
                    End If
                End If
                End
            End If
            cmbCOM.Sorted = True
            ' Index 0 exists here because at least one port was found. Sorting is alphabetical, so
            ' "COM10" comes before "COM2". Setting the index raises cmbCOM_SelectedIndexChanged.
            cmbCOM.SelectedIndex = 0
            RS232.PortName = cmbCOM.SelectedItem.ToString
            ' to_dll_com_port_data starts at the first port; cmbCOM_SelectedIndexChanged sets it
            ' again to each port the user chooses later.
            to_dll_com_port_data = cmbCOM.SelectedItem.ToString
        End If


    End Sub

    Delegate Sub SetTextCallback(ByVal [text] As String)

    ''' <summary>
    ''' SerialPort raises DataReceived on a worker thread, so the text is handed to DisplayText,
    ''' which switches to the UI thread. Pin-change events fall outside the Chars check and are
    ''' ignored.
    ''' </summary>
    Private Sub RS232_DataReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialDataReceivedEventArgs) Handles RS232.DataReceived
        ' 接收資料
        Dim str As String
        If e.EventType = IO.Ports.SerialData.Chars Then
            str = RS232.ReadExisting()
            DisplayText(str)
        End If
    End Sub

    Private Sub DisplayText(ByVal comData As String)

        ' InvokeRequired required compares the thread ID of the 
        ' calling thread to the thread ID of the creating thread. 
        ' If these threads are different, it returns true. 
        If Me.txtReceive.InvokeRequired Then
            ' Re-enters DisplayText through the form's Invoke, which runs it on the UI thread and
            ' waits for it to finish, so the second pass takes the Else branch.
            Dim d As New SetTextCallback(AddressOf DisplayText)
            Me.Invoke(d, New Object() {comData})
        Else
            ' Converts the text back to bytes with the system default encoding and formats each
            ' byte as two lowercase hex digits; for example "A" becomes byte 65, which becomes
            ' "41".
            Dim myBytes() As Byte = System.Text.Encoding.Default.GetBytes(comData)
            Dim strBytes(myBytes.Length - 1) As String
            Dim _i, totallen As Integer

            totallen = myBytes.Length
            For _i = 0 To totallen - 1

                strBytes(_i) = myBytes(_i).ToString("x2")

            Next
            Call String.Join(" ", strBytes)

        End If
    End Sub


    Private Sub cmbCOM_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
        ' Replacing the typed character with Chr(0) stops the keystroke from being entered into
        ' the combo box.
        e.KeyChar = Chr(0)
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        If had_load_binfile = 1 Then
            Dim upgrade_result As Integer

            Button1.BackColor = Color.Red
            upgrade_result = MsgBox("Use " + binname + Chr(13) + " File To Upgrade VFD Firmware?", vbOKCancel + vbInformation, "PL-200 VFD")

            ' Cancel leads to the Else branch, which only resets the colour.
            If upgrade_result = vbOK Then

                ' The baud rate is fixed at 115200 for every stage call.
                to_dll_baud_rate_data = 115200
                MsgBox("ComPort:" + Chr(13) + to_dll_com_port_data, vbInformation, "PL-200 VFD")

                ' Dir returns an empty string when the file is missing. A missing DLL ends the
                ' program here, before any Declare function is called, because a Declare binding
                ' only loads its DLL on the first call.
                If Dir("C:\VALMEREX_PL-200_VFD\lmdfu.dll") = "" Then
                    Button1.BackColor = Color.WhiteSmoke
                    MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmdfu.dll!!", vbOKOnly, "PL-200 VFD")
                    End

                ElseIf Dir("C:\VALMEREX_PL-200_VFD\lmusbdll.dll") = "" Then
                    Button1.BackColor = Color.WhiteSmoke
                    MsgBox("Not Found C:\VALMEREX_PL-200_VFD\lmusbdll.dll!!", vbOKOnly, "PL-200 VFD")
                    End

                Else
                    MsgBox("Don't Unplug UART Connect During The Upgrade!!", vbInformation, "PL-200 VFD")

                    had_show_upgrade_fail = 0
                    ProgressBar1.Visible = True
                    ' BackgroundWorker1_DoWork is empty, so the worker finishes at once. Its
                    ' RunWorkerCompleted handler is posted to the UI thread and runs only after
                    ' this click handler returns, when x_result holds the last stage result.
                    BackgroundWorker1.RunWorkerAsync()
                    ProgressBar1.Value = 1

                    Threading.Thread.Sleep(10)

                    ' MWL_Execute_DFU_0 is the only stage that gets the file name, so it must run
                    ' first; later stages get only the baud rate and port. On success the progress
                    ' value goes 1, then 2.
                    x_result = MWL_Execute_DFU_0(binname, to_dll_baud_rate_data, to_dll_com_port_data)
                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End

                        End If
                    Else
                        ProgressBar1.Value = 2
                        Threading.Thread.Sleep(10)

                    End If


                    ' Stages 1 to 7 repeat one pattern: a nonzero result shows the failure message
                    ' and End stops the process, while zero moves the progress value up by one,
                    ' from 3 to 8.
                    x_result = MWL_Execute_DFU_1(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End

                        End If

                    Else

                        ProgressBar1.Value = 3
                        Threading.Thread.Sleep(10)

                    End If

                    x_result = MWL_Execute_DFU_2(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    Else

                        ProgressBar1.Value = 4
                        Threading.Thread.Sleep(10)

                    End If

                    x_result = MWL_Execute_DFU_3(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    Else

                        ProgressBar1.Value = 5
                        Threading.Thread.Sleep(10)

                    End If


                    x_result = MWL_Execute_DFU_4(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    Else

                        ProgressBar1.Value = 6
                        Threading.Thread.Sleep(10)

                    End If

                    x_result = MWL_Execute_DFU_5(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    Else

                        ProgressBar1.Value = 7
                        Threading.Thread.Sleep(10)

                    End If


                    x_result = MWL_Execute_DFU_6(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    Else

                        ProgressBar1.Value = 8
                        Threading.Thread.Sleep(10)

                    End If


                    ' The last stage sets no progress value on success; the success message comes
                    ' from BackgroundWorker1_RunWorkerCompleted once this handler returns.
                    x_result = MWL_Execute_DFU_7(to_dll_baud_rate_data, to_dll_com_port_data)

                    If x_result <> 0 Then

                        If had_show_upgrade_fail = 0 Then
                            Button1.BackColor = Color.Blue
                            had_show_upgrade_fail = 1
                            MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                            End
                        End If

                    End If

                End If

            Else
                ' Cancel only restores the button colour, so the user can click again.
                Button1.BackColor = Color.WhiteSmoke
            End If

        Else
            MsgBox("No Select Bin File, Can't Upgrade!!", vbInformation, "PL-200 VFD")
            End

        End If


    End Sub

    Private Sub OpenFileDialog1_FileOk(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles OpenFileDialog.FileOk

    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ' Sets binname and had_load_binfile the same way Form1_Load does, but does not update
        ' Label2 or the port list.
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            Dim fileReader As System.IO.StreamReader
            fileReader = New System.IO.StreamReader(OpenFileDialog.FileName)
            binname = System.IO.Path.GetFileName(OpenFileDialog.FileName)
            had_load_binfile = 1
            fileReader.Close()

        End If
    End Sub

    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

    End Sub

    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged

    End Sub

    ''' <summary>
    ''' Runs on the UI thread after Button1_Click returns. Because every nonzero stage result ends
    ''' the process inside Button1_Click, reaching this handler with x_result = 0 means all eight
    ''' stages returned 0.
    ''' </summary>
    Private Sub BackgroundWorker1_RunWorkerCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.RunWorkerCompletedEventArgs) Handles BackgroundWorker1.RunWorkerCompleted

        ' Starts the Timer1 countdown before the result is checked.
        bar_count = 1

        If x_result = 0 Then
            Button1.BackColor = Color.LimeGreen

            MsgBox("Firmware Upgrade O.K.! Please Restart VFD!", vbInformation, "PL-200 VFD")

            End

        ElseIf x_result <> 0 Then


            If had_show_upgrade_fail = 0 Then
                Button1.BackColor = Color.Blue
                had_show_upgrade_fail = 1
                MsgBox("Firmware Upgrade Fail!!" + Chr(13) + "Please Restart VFD And Upgrade Again!!", vbInformation, "PL-200 VFD")
                End
            End If

        End If

    End Sub


    Private Sub ProgressBar1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ProgressBar1.Click

    End Sub


    ''' <summary>
    ''' Counts from 1 up to 10, one step per 200 ms tick, so the bar hides about 1.8 s (9 ticks)
    ''' after the countdown starts, and bar_count goes back to 0, its idle value.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If bar_count <> 0 Then
            bar_count = bar_count + 1

            If bar_count = 10 Then
                ProgressBar1.Visible = False
                bar_count = 0
            End If
        End If


    End Sub

    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click

    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

    End Sub

    Private Sub cmbCOM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCOM.SelectedIndexChanged
        ' Runs on every change of selection, including the one Form1_Load causes by setting
        ' SelectedIndex to 0; the stored name is what every DFU stage receives as its port.
        to_dll_com_port_data = cmbCOM.SelectedItem.ToString
    End Sub

    Private Sub ComboBox4_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox4.SelectedIndexChanged

    End Sub

    Private Sub Label2_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click

    End Sub


    ''' <summary>
    ''' Opens Device Manager so the user can look up which COM port the device uses. Shell returns
    ''' without waiting, and the minimized style applies to the cmd window.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' start lets cmd exit while Device Manager stays open.
        Shell("cmd /c start devmgmt.msc ", AppWinStyle.MinimizedFocus)

    End Sub
End Class
