Imports SourceLocalizer

''' <summary>The start: Sub Main reads the Generator's parameters into the one options object.</summary>
Public Class StartTests

    <Fact>
    Public Sub FullTranslateExampleCommandLine_IsReadIntoOptionsAndEndsWithZero()
        Dim dir = TempDir()
        Directory.CreateDirectory(dir & "\MathConsole")
        Dim args = {"-PAUSEIFERROR", "-FILEWRITE=ONLYTEMP", "-SOURCEWRITE",
                    "-FILELANGMAINREAD=" & dir & "\russian.example.po", "-FILELANGTRANREAD=" & dir & "\english.example.po",
                    "-FILELANGMAINWRITE=" & dir & "\russian.example.write.po", "-FILELANGTRANWRITE=""" & dir & "\english.example.write.po""",
                    "-AUTHOR=Ivan Petrov", "-VERSION=1.2", "-BUILD=77", "-REVISION=5",
                    "-LANGNAME=english", "-LANGNAMESHORT=en", "-RESULTHTMLDIR=" & dir, "-OPENREPORTHTML=DeveloperSimple",
                    "-FILEPATHREPLACE-REGULAR=^.{0,}[\/\\]examples[\/\\]", "-FILEPATHREPLACE-NEWTEXT=..\..\",
                    "-SOURCEDIR=" & dir & "\MathConsole", "-SOURCEOPTIMIZELEVEL=MAXIMUM", "-TRANSLATE=SYMBOL=X",
                    "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=VisualBasicNET.Form.PropertyText"}
        ' Main is run in this process so that Options can be read afterwards.
        Assert.Equal(0, Module1.Main(args))
        Dim o = Module1.Options
        Assert.True(o.PauseOnError And o.WriteOutput And Not o.Interactive)
        ' ONLYTEMP becomes the ".tmp" suffix.
        Assert.Equal(".tmp", o.OutputSuffix)
        Assert.Equal(dir & "\english.example.write.po", o.LangTranWrite)
        Assert.Equal(dir & "\russian.example.po", o.LangMainRead)
        ' The order of the join is Author, VERSION, Build, REVISION, LangName, Language.
        Assert.Equal("Ivan Petrov|1.2|77|5|english|en", String.Join("|", o.Author, o.VERSION, o.Build, o.REVISION, o.LangName, o.Language))
        Assert.Equal("DeveloperSimple", o.OpenReport)
        Assert.Equal("^.{0,}[\/\\]examples[\/\\]|..\..\", o.PathFind & "|" & o.PathReplace)
        Assert.Equal(Module1.ProcessingLevel.MAXIMUM, o.Level)
        ' SYMBOL=X is split at its second "=" into a mode and a one-letter replacement.
        Assert.Equal("SYMBOL|X", o.LiteralMode & "|" & o.LiteralReplacement)
        ' Each section is added followed by a space, so the list ends with one.
        Assert.Equal("VisualBasicNET.Code.All VisualBasicNET.Form.PropertyText ", o.FileTypes)
        ' The log is written into the result folder and repeats each parameter as read.
        Assert.Contains("Parameter AUTHOR=Ivan Petrov", File.ReadAllText(Path.Combine(dir, "sourcelocalizer.log")))
    End Sub

    <Fact>
    Public Sub UnknownParameterAndBadValue_EndWithTheMessageAndNonZero()
        ' Complete runs the real program, so the message is read from its console output.
        Dim unknown = Complete("-SOURCEDIR=x", "-NOSUCHPARAM")
        Assert.NotEqual(0, unknown.Item1)
        Assert.Contains("Unknown parameter: -NOSUCHPARAM", unknown.Item2)

        Dim bad = Complete("-SOURCEOPTIMIZELEVEL=FAST")
        Assert.NotEqual(0, bad.Item1)
        Assert.Contains("Bad value for -SOURCEOPTIMIZELEVEL: FAST", bad.Item2)

        ' In turn: a two-letter replacement, a revision that is not a number, -PAUSE with a value,
        ' -SOURCEDIR with no value, an unclosed pattern, and a language name where a code is
        ' expected.
        For Each wrong In {"-TRANSLATE=SYMBOL=XY", "-REVISION=two", "-PAUSE=1", "-SOURCEDIR", "-TEXTDENY=[a-", "-SPELLCHECKLANGDEFAULTOTHER=russian"}
            Assert.NotEqual(0, Complete(wrong).Item1)
        Next

        ' With -PAUSEIFERROR it waits for a key before it ends.
        Dim p = Start("-PAUSEIFERROR", "-NOSUCHPARAM")
        ' The process must still be running after three seconds before a key is typed.
        PressAKeyOnceItWaits(p)
        Assert.NotEqual(0, p.ExitCode)
        ' Output is read only after the exit, so it holds the message printed before the wait.
        Assert.Contains("Unknown parameter: -NOSUCHPARAM", p.StandardOutput.ReadToEnd())
    End Sub

    <Fact>
    Public Sub Pause_WaitsForAKeyAtTheEnd()
        Dim p = Start("-PAUSE")
        PressAKeyOnceItWaits(p)
        Assert.Equal(0, p.ExitCode)
        ' "Done." comes before the pause, at a normal end.
        Assert.Contains("Done.", p.StandardOutput.ReadToEnd())
    End Sub

End Class
