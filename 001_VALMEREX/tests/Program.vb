Imports System.Reflection

''' <summary>
''' The tests' child process, for the actions that end the process: runs a program's own start (the first
''' argument) in this process, its dialogs answered by the steps that follow (see Dialogs).
''' </summary>
Module Program

    <STAThread>
    Sub Main(ByVal args As String())
        Dim dialogs As New Dialogs(args.Skip(1))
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
    ''' A run folder of the test's own: what run/ holds (see run.sh) but the files whose names end with one
    ''' of leftOut, and a firmware file fw.bin and an empty one, empty.bin.
    ''' </summary>
    Public Function RunFolder(ByVal ParamArray leftOut As String()) As String
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), IO.Path.GetRandomFileName())
        Process.Start("cp", "-a """ & IO.Path.Combine(Top, "run") & """ " & folder).WaitForExit()
        For Each file In IO.Directory.GetFiles(folder).Where(Function(f) leftOut.Any(Function(name) f.EndsWith(name)))
            IO.File.Delete(file)
        Next
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "fw.bin"), Enumerable.Range(0, 4096).Select(Function(i) CByte(i Mod 251)).ToArray())
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "empty.bin"), {})
        Return folder
    End Function

    ''' <summary>
    ''' Runs a program from folder as a child process (see Main) and gives the lines it wrote once it has
    ''' ended, or after a minute, when it is killed.
    ''' </summary>
    Public Function RunChild(ByVal folder As String, ByVal program As String, ByVal ParamArray steps As String()) As String()
        Dim start As New ProcessStartInfo("mono", String.Join(" ", {GetType(Program).Assembly.Location, program}.Concat(steps).Select(Function(a) """" & a & """")))
        start.WorkingDirectory = folder
        start.UseShellExecute = False
        start.RedirectStandardOutput = True
        start.EnvironmentVariables("LD_LIBRARY_PATH") = folder
        Dim output As New List(Of String)
        Dim child = Process.Start(start)
        Dim reader As New Threading.Thread(Sub()
                                               Dim line = child.StandardOutput.ReadLine()
                                               Do Until line Is Nothing
                                                   SyncLock output
                                                       output.Add(line)
                                                   End SyncLock
                                                   line = child.StandardOutput.ReadLine()
                                               Loop
                                           End Sub)
        reader.IsBackground = True
        reader.Start()
        If Not child.WaitForExit(60000) Then
            child.Kill()
            reader.Join(1000)
            Return output.Concat({"(killed)"}).ToArray()
        End If
        ' A programmer that the child started holds the output open: what the child wrote is read by then.
        reader.Join(1000)
        SyncLock output
            Return output.ToArray()
        End SyncLock
    End Function

End Module
