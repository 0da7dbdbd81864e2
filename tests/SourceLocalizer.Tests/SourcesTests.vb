''' <summary>The source scan: the texts of program sources, by the sections of the settings file.</summary>
Public Class SourcesTests

    ''' <summary>Writes the files (name, text) into a new folder, in UTF-8 unless the name ends in "|1251".</summary>
    Friend Shared Function Sources(ByVal ParamArray files As String()) As String
        ' Each call makes a fresh folder, so a test never sees files from another.
        Dim dir = TempDir()
        ' The arguments come in name/text pairs; an odd count would fail at files(i + 1).
        For i = 0 To files.Length - 1 Step 2
            ' Only the presence of a part after "|" matters; any suffix selects code page 1251.
            Dim name = files(i).Split("|"c)
            Dim target = Path.Combine(dir, name(0))
            ' Creates subfolders for names such as "src/a.vb".
            Directory.CreateDirectory(Path.GetDirectoryName(target))
            ' Backticks become double quotes, so VB string literals can be written without
            ' doubling. Encoding.UTF8 also writes a byte order mark.
            File.WriteAllText(target, files(i + 1).Replace("`", """"), If(name.Length > 1, Text.Encoding.GetEncoding(1251), Text.Encoding.UTF8))
        Next
        Return dir
    End Function

    ''' <summary>Runs the scan over dir with the result folder dir/out; returns the found and skipped lists.</summary>
    Friend Shared Function Scan(ByVal dir As String, ByVal ParamArray args As String()) As String()
        ' The source and result folders come first, and the caller's arguments follow them.
        Dim result = Complete({"-SOURCEDIR=" & dir, "-RESULTHTMLDIR=" & Path.Combine(dir, "out")}.Concat(args).ToArray())
        ' A non-zero exit fails the test with the program's output as the message.
        Assert.True(result.Item1 = 0, result.Item2)
        ' Returns, in this order: the found list, the skipped list, and the console output.
        Return {File.ReadAllText(Path.Combine(dir, "out", "texts_found.txt")), File.ReadAllText(Path.Combine(dir, "out", "texts_skipped.txt")), result.Item2}
    End Function

    Friend Shared Function Listed(ByVal text As String, ByVal dir As String, ByVal file As String, ByVal line As Integer) As String
        Return text & vbTab & vbTab & "file " & Path.Combine(dir, file) & ", line " & line & vbLf
    End Function

    <Fact>
    Public Sub SeveralSourceTypesAtOnce_ListEveryTextInCodeWithFileAndLine_NoneFromComments()
        ' Each file puts quoted text inside its own language's comments, so that any leak into a
        ' list shows up as "comment".
        Dim dir = Sources("laz/main.pas", "begin" & vbLf & "  // ShowMessage('comment one');" & vbLf & "  ShowMessage('Привет, мир'); { 'comment two' }" & vbLf & "end.",
                          "vb/Program.vb", "Module M" & vbLf & "    ' Say `comment three`" & vbLf & "    Dim s = `Say ``hi`` to VB` ' `comment four`" & vbLf & "End Module",
                          "db/q.sql", "-- 'comment five'" & vbLf & "SELECT 'Oracle text' FROM dual; /* 'comment six' */",
                          "setup.iss", "; `comment seven`" & vbLf & "#define MyAppName `Setup text`",
                          "app.ini", "; comment=eight" & vbLf & "[Main]" & vbLf & "Title=INI text")
        ' Each section takes only its own file type.
        Dim lists = Scan(dir, "-SOURCEOPTIMIZELEVEL=BASE", "-SOURCETYPETRANSLATE=Lazarus.Code.All", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All",
                         "-SOURCETYPETRANSLATE=Oracle.SQL.All", "-SOURCETYPETRANSLATE=InnoSetup.Code.Define", "-SOURCETYPETRANSLATE=INI.Text.All")
        ' The sections run in the order they are given.
        Assert.Equal(Listed("Привет, мир", dir, "laz/main.pas", 3) & Listed("Say ""hi"" to VB", dir, "vb/Program.vb", 3) & Listed("Oracle text", dir, "db/q.sql", 2) &
                     Listed("Setup text", dir, "setup.iss", 2) & Listed("INI text", dir, "app.ini", 3), lists(0))
        ' Comment texts must appear in neither list, not even as skipped.
        Assert.DoesNotContain("comment", lists(0) & lists(1))
        Assert.Contains("Files: 5, texts found: 5, skipped: 0", lists(2))
    End Sub

    <Fact>
    Public Sub OneSourceTypeAtATime_TakesOnlyItsFiles_InItsEncoding()
        ' Only the name marked "|1251" is written in that code page, which the Delphi7 section is
        ' expected to read correctly.
        Dim dir = Sources("unit1.pas|1251", "ShowMessage('Текст Delphi 7');", "Program.vb", "Dim s = `VB text`")
        ' The Delphi7 section ignores Program.vb, and the next run's VB section ignores unit1.pas.
        Assert.Equal(Listed("Текст Delphi 7", dir, "unit1.pas", 1), Scan(dir, "-SOURCETYPETRANSLATE=Delphi7.Code.All")(0))
        Assert.Equal(Listed("VB text", dir, "Program.vb", 1), Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All")(0))
    End Sub

    <Fact>
    Public Sub NamesOfASection_TakeOnlyTheirCalls_AndLevelNoKeepsComments()
        ' 'three' is outside any call and GT is no section's name, so neither is expected. No
        ' -SOURCEOPTIMIZELEVEL is given, and the call inside the // comment is still listed.
        Dim dir = Sources("u.pas", "a := GetText('one') + _('two') + 'three' + GT('four'); // GetText('five')")
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=Lazarus.Code.GetText", "-SOURCETYPETRANSLATE=Lazarus.Code._")
        ' The texts are listed in their order on the line, not grouped by section.
        Assert.Equal(Listed("one", dir, "u.pas", 1) & Listed("two", dir, "u.pas", 1) & Listed("five", dir, "u.pas", 1), lists(0))
    End Sub

    <Fact>
    Public Sub IgnorePattern_LeavesItsFileOut()
        Dim dir = Sources("keep.vb", "x = `kept`", "old/drop.vb", "x = `dropped`")
        ' The pattern needs a "/" or "\" on each side of "old", so it is tested against the path
        ' and not only the file name.
        Assert.Equal(Listed("kept", dir, "keep.vb", 1), Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCEFILEIGNOREREGULAR=[\/\\]old[\/\\]")(0))
    End Sub

    <Fact>
    Public Sub PathRewrite_ShowsInTheLists()
        Dim dir = Sources("src/a.vb", "x = `text`")
        ' The pattern removes everything up to and including "/src/", and "..\..\" takes its
        ' place. So "<dir>/src/a.vb" is listed as "..\..\a.vb".
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILEPATHREPLACE-REGULAR=^.{0,}[\/\\]src[\/\\]", "-FILEPATHREPLACE-NEWTEXT=..\..\")
        Assert.Equal("text" & vbTab & vbTab & "file ..\..\a.vb, line 1" & vbLf, lists(0))
    End Sub

    <Fact>
    Public Sub TextDeny_DropsAMatchingText_TextAllowKeepsOnlyItsOwn()
        Dim dir = Sources("a.vb", "x = `Hello` & `Goodbye` & `Привет`")
        ' "^good" is expected to drop "Goodbye", so the match ignores case.
        Dim denied = Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-TEXTDENY=^good")
        Assert.Equal(Listed("Hello", dir, "a.vb", 1) & Listed("Привет", dir, "a.vb", 1), denied(0))
        ' A denied text goes to the skipped list with its file and line, not away.
        Assert.Equal(Listed("Goodbye", dir, "a.vb", 1), denied(1))
        ' [а-я] needs a lower-case Cyrillic letter, which only Привет has.
        Assert.Equal(Listed("Привет", dir, "a.vb", 1), Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-TEXTALLOW=[а-я]")(0))
    End Sub

    <Fact>
    Public Sub UnknownSourceType_TakesNoFile_AndTheCountsSaySo()
        Dim dir = Sources("a.vb", "x = `text`")
        ' Neither an unknown product nor an unknown part after the type picks any file, and
        ' neither one is an error.
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=Cobol.Code.All", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.Nothing")
        Assert.Equal("", lists(0) & lists(1))
        Assert.Contains("Files: 0, texts found: 0, skipped: 0", lists(2))
    End Sub

    <Fact>
    Public Sub PastTheDemoCap_TheRestAreListedAsSkipped()
        ' 105 lines, where line i holds 'Text i'.
        Dim dir = Sources("many.pas", String.Join(vbLf, Enumerable.Range(1, 105).Select(Function(i) "s := 'Text " & i & "';")))
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=DelphiXE2.Code.All")
        ' Only the first 100 texts are found, which is where this test expects the cap.
        Assert.Equal(100, lists(0).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length)
        ' Texts 101 to 105 go to the skipped list with their own line numbers.
        Assert.Equal(Enumerable.Range(101, 5).Select(Function(i) Listed("Text " & i, dir, "many.pas", i)), lists(1).Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(l) l & vbLf))
        Assert.Contains("Files: 1, texts found: 100, skipped: 5, unique: 100", lists(2))
    End Sub

End Class
