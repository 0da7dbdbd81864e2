' The program keeps its options and lists in modules, so its tests run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>Runs sourcelocalizer.exe from the build folder as a user does, under Mono.</summary>
Module Run

    Function ExeDir() As String
        Return Path.GetDirectoryName(GetType(Run).Assembly.Location)
    End Function

    ''' <summary>
    ''' Starts the program with the given arguments on a terminal of its own (script), as a user
    ''' at a console runs it: Mono waits for a key only on a terminal. What is written to the
    ''' process's standard input is typed on that terminal.
    ''' </summary>
    Function Start(ByVal ParamArray args As String()) As Process
        Dim command = "MONO_IOMAP=all exec mono " & Quote(Path.Combine(ExeDir(), "sourcelocalizer.exe")) & " " & String.Join(" ", args.Select(AddressOf Quote))
        ' One argument for script, double-quoted the way Mono splits a command line (as a shell does).
        Dim argument = """" & Text.RegularExpressions.Regex.Replace(command, "([\\""$`])", "\$1") & """"
        Return Process.Start(New ProcessStartInfo("script", "-qefc " & argument & " /dev/null") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
    End Function

    Private Function Quote(ByVal text As String) As String
        Return "'" & text.Replace("'", "'\''") & "'"
    End Function

    ''' <summary>Runs it to the end and returns its exit code and output.</summary>
    Function Complete(ByVal ParamArray args As String()) As Tuple(Of Integer, String)
        Dim p = Start(args)
        p.StandardInput.Close()
        Dim output = p.StandardOutput.ReadToEnd()
        Assert.True(p.WaitForExit(60000))
        Return Tuple.Create(p.ExitCode, output)
    End Function

    ''' <summary>Checks that the program still waits after a while, then types a key and lets it end.</summary>
    Sub PressAKeyOnceItWaits(ByVal p As Process)
        Assert.False(p.WaitForExit(3000))
        p.StandardInput.Write("x")
        p.StandardInput.Close()
        Assert.True(p.WaitForExit(30000))
    End Sub

    Function TempDir() As String
        Dim d = Path.Combine(Path.GetTempPath(), "sl-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(d)
        Return d
    End Function

End Module
