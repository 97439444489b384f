''' <summary>
''' Runs the device stand-in (stubs/DeviceSim) with the given units and cable for one test: it waits
''' until every unit listens (and every pty link exists), and stops it on Dispose.
''' </summary>
Friend Class Sim
    Implements IDisposable
    Private ReadOnly proc As Process
    Private ReadOnly units As Integer

    Friend Sub New(ParamArray args As String())
        Dim root As String = IO.Path.GetFullPath(IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "..", ".."))
        Dim exe As String = IO.Path.Combine(root, "stubs", "DeviceSim", "bin", "Debug", "net48", "DeviceSim.exe")
        proc = Process.Start(New ProcessStartInfo("mono", """" & exe & """ --stdin " & String.Join(" ", args)) With {
            .UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardInput = True})
        units = args.Count(Function(a) a = "--unit")
        For i = 1 To units + 1
            Dim line As String = proc.StandardOutput.ReadLine()
            If line Is Nothing Then Throw New InvalidOperationException("DeviceSim did not start")
            Dim pty = Text.RegularExpressions.Regex.Match(line, "pty (\S+)")
            If pty.Success Then
                Dim until As Date = Now.AddSeconds(5)
                Do Until IO.File.Exists(pty.Groups(1).Value) OrElse Now > until
                    Threading.Thread.Sleep(50)
                Loop
            End If
        Next
    End Sub

    ''' <summary>
    ''' Rewires the simulated cable while the units run ("A", "B", "C" or "map=...").
    ''' </summary>
    Friend Sub Cable(spec As String)
        proc.StandardInput.WriteLine("cable " & spec)
        Threading.Thread.Sleep(200)
    End Sub

    ''' <summary>
    ''' Each unit's laser now, in unit order, as DeviceSim's "state" says it: "laser 5",
    ''' "laser 5 flashing" or "laser 0" (off).
    ''' </summary>
    Friend Function State() As String()
        proc.StandardInput.WriteLine("state")
        Dim lasers As New List(Of String)
        Do While lasers.Count < units
            Dim m = Text.RegularExpressions.Regex.Match(proc.StandardOutput.ReadLine(), "^\S+ unit \d+: (laser .*)$")
            If m.Success Then lasers.Add(m.Groups(1).Value)
        Loop
        Return lasers.ToArray()
    End Function

    ''' <summary>
    ''' Stops (True) or resumes (False) the stand-in, as units that stop answering; the pty links stay.
    ''' </summary>
    Friend Sub Freeze(stopped As Boolean)
        Process.Start("kill", If(stopped, "-STOP ", "-CONT ") & proc.Id).WaitForExit()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' "quit" lets DeviceSim stop the socat processes of its pty links.
        If Not proc.HasExited Then proc.StandardInput.WriteLine("quit")
        If Not proc.WaitForExit(5000) Then proc.Kill()
    End Sub
End Class
