Imports System.Reflection

''' <summary>
''' The tests' child process, for the jobs that end the process: runs a program's own start (the first
''' argument) in this process, its dialogs answered by the steps that follow (see Dialogs).
''' </summary>
Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Dim dialogs As New Dialogs(args.Skip(1).ToArray())
        Dim start = Assembly.LoadFrom(args(0)).EntryPoint
        start.Invoke(Nothing, If(start.GetParameters().Length = 0, Nothing, New Object() {New String() {}}))
    End Sub

    ''' <summary>The folder that holds run.sh, and the run folder run/ that it lays out.</summary>
    Public ReadOnly Property Top As String
        Get
            Dim folder = IO.Path.GetDirectoryName(GetType(Program).Assembly.Location)
            Do Until IO.File.Exists(IO.Path.Combine(folder, "run.sh"))
                folder = IO.Path.GetDirectoryName(folder)
            Loop
            Return folder
        End Get
    End Property

    ''' <summary>
    ''' Runs a program from folder as a child process (see Main) and gives what it wrote once it has ended,
    ''' or after a minute, when it is killed.
    ''' </summary>
    Public Function RunChild(ByVal folder As String, ByVal program As String, ByVal ParamArray steps As String()) As String
        Dim start As New ProcessStartInfo("mono", String.Join(" ", {GetType(Program).Assembly.Location, program}.Concat(steps).Select(Function(a) """" & a & """")))
        start.WorkingDirectory = folder
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.EnvironmentVariables("LD_LIBRARY_PATH") = folder
        Dim output As New Text.StringBuilder
        Using child = Process.Start(start)
            AddHandler child.OutputDataReceived, Sub(sender, e)
                                                     If e.Data Is Nothing Then Return
                                                     SyncLock output
                                                         output.AppendLine(e.Data)
                                                     End SyncLock
                                                 End Sub
            child.BeginOutputReadLine()
            If Not child.WaitForExit(60000) Then
                child.Kill()
                output.AppendLine("(killed)")
            End If
            Threading.Thread.Sleep(300)
            SyncLock output
                Return output.ToString()
            End SyncLock
        End Using
    End Function

End Module
