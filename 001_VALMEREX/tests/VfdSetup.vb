''' <summary>001 as the tests run it: from its own start in a child process (see Program.Main).</summary>
Module VfdSetup

    Public ReadOnly SetupProgram As String = GetType(VALMEREX.Form1).Assembly.Location

    Public Const Found As String = "message: Found PL-200 VFD: /dev/ttyUSB0 Baud Rate 9600"

    ''' <summary>What the display stand-in prints from its start until 001 has found it.</summary>
    Public ReadOnly DisplayFound As String() = {
        "ready on /dev/ttyUSB0",
        "stored: baud 0 mode 1 font 0 line1 [*VFD Display PL-200*] line2 [* THANK YOU - WISH YOU HAVE A NICE DAY *]",
        "line1: [  PL-200 VFD Setup  ]", "line2: [                    ]"}

    Public ReadOnly EmptyLine2 As String = "line2: [" & Space(20) & "]"

End Module
