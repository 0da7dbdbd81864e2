Imports System.Xml.Linq
Imports SourceLocalizer.Tests.SourcesTests

''' <summary>The HTML reports in the result folder, the opener, the JUnit files and the step times.</summary>
Public Class ReportsTests

    ''' <summary>Runs the scan of a small source with a dictionary; "%DIR%" in an argument is the run's folder.</summary>
    Private Shared Function Run(ByVal ParamArray args As String()) As String
        Dim dir = Sources("src/a.vb", "x = `Привет` & `Пока`" & vbLf & "y = `Привет`", "en.po", "msgid ""Привет""" & vbLf & "msgstr ""Hello""")
        ' %DIR% in the caller's arguments becomes this run's folder, so the output paths can be
        ' given before the folder exists.
        Scan(dir, {"-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po"}.Concat(args.Select(Function(a) a.Replace("%DIR%", dir))).ToArray())
        Return dir
    End Function

    <Fact>
    Public Sub ARun_WritesTheNamedReport_WithTheCountsOfThatRun()
        Dim dir = Run("-OPENREPORTHTML=TextElements")
        ' DeveloperSimple.html is read even though -OPENREPORTHTML named TextElements; the test
        ' expects both to be written.
        Dim simple = File.ReadAllText(dir & "/out/DeveloperSimple.html")
        For Each count In {"<td>Files</td><td>1</td>", "<td>Texts found</td><td>3</td>", "<td>Unique texts</td><td>2</td>", "<td>Translated</td><td>1</td>"}
            Assert.Contains(count, simple)
        Next
        ' A row is text, an empty cell, every location joined by <br>, and then the translation.
        Assert.Contains("<tr><td>Привет</td><td></td><td>" & dir & "/src/a.vb, line 1<br>" & dir & "/src/a.vb, line 2</td><td>Hello</td></tr>", File.ReadAllText(dir & "/out/TextElements.html"))
    End Sub

    <Fact>
    Public Sub OpenReportHtml_HandsTheReportToTheOpener()
        ' The variable is set in this process before the run, so the started program inherits it.
        ' It is cleared right after, so later tests are not affected.
        Dim log = Path.GetTempFileName()
        Environment.SetEnvironmentVariable("OPENER_LOG", log)
        ' A result folder given with backslashes, as the Generator's presets give it.
        Dim dir = Run("-OPENREPORTHTML=DeveloperSimple", "-RESULTHTMLDIR=%DIR%\out")
        Environment.SetEnvironmentVariable("OPENER_LOG", Nothing)
        ' The opener runs on its own after the program has handed the report over.
        For wait = 1 To 100
            If New FileInfo(log).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' The backslash in "%DIR%\out" is expected to show as "/out" in the path handed to the
        ' opener.
        Assert.StartsWith("opener: " & dir & "/out/DeveloperSimple.html (SourceLocalizer ", File.ReadAllText(log))
    End Sub

    <Fact>
    Public Sub DisableSlowAdditionalReports_LeavesOutTheFrequencies()
        Dim full = Run()
        Dim source = full & "/src/a.vb"
        ' Each text's line lists every file it is found in.
        Assert.Contains("<h2>String frequencies</h2>" & vbLf & "<pre>2" & vbTab & "Привет" & vbTab & source & ";" & source & vbLf & "1" & vbTab & "Пока" & vbTab & source & vbLf, File.ReadAllText(full & "/out/DeveloperSimple.html"))
        ' A new folder, so the second report cannot be confused with the first.
        Dim dir = Run("-DISABLESLOWADDITIONALREPORTS")
        Assert.DoesNotContain("String frequencies", File.ReadAllText(dir & "/out/DeveloperSimple.html"))
    End Sub

    <Fact>
    Public Sub JUnitFiles_AreXmlWithOneCasePerText_AndAFailureWhereATranslationIsMissing()
        ' Both files go into a junit folder that does not exist beforehand.
        Dim dir = Run("-FILEJUNITWRITE=%DIR%/junit/texts.xml", "-FILEJUNITTRANWRITE=%DIR%/junit/tran.xml")
        Dim texts = XDocument.Load(Path.Combine(dir, "junit/texts.xml")).Root
        Dim tran = XDocument.Load(Path.Combine(dir, "junit/tran.xml")).Root
        ' Test cases follow the order in which the texts are first found, with one case per unique
        ' text.
        Assert.Equal({"Привет", "Пока"}, texts.Elements("testcase").Select(Function(c) c.Attribute("name").Value))
        Assert.Empty(texts.Descendants("failure"))
        ' Пока has no msgstr in en.po, so it is the only failure in the translation file.
        Assert.Equal("1", tran.Attribute("failures").Value)
        Assert.Equal({"Пока"}, tran.Elements("testcase").Where(Function(c) c.Element("failure") IsNot Nothing).Select(Function(c) c.Attribute("name").Value))
    End Sub

    <Fact>
    Public Sub DebugTime_PutsATimeForEachStepIntoTheLog()
        Dim log = File.ReadAllText(Run("-DEBUG:TIME") & "/out/sourcelocalizer.log")
        ' Each step must have its own line with the step time and the running total.
        For Each stepName In {"parameters", "dictionaries read", "sources", "dictionaries written", "reports"}
            Assert.Matches("Time \[" & stepName & "\]: step [0-9.]+ s, total [0-9.]+ s", log)
        Next
    End Sub

End Class
