Imports SourceLocalizer
Imports SourceLocalizer.Tests.SourcesTests

''' <summary>The dictionaries: .po and CSV files written from the string table and read back into it.</summary>
Public Class DictionariesTests

    Private Shared Function Entries(ByVal po As String) As String()
        ' The file is trimmed, split at blank lines (two line feeds), and its first block, the
        ' header, is dropped, leaving one string per entry.
        Return Text.RegularExpressions.Regex.Split(File.ReadAllText(po).Trim(), "\n\n").Skip(1).ToArray()
    End Function

    <Fact>
    Public Sub ARun_WritesTheMainAndTranslationPoWithTheirHeaders_AndTheCsv()
        Dim dir = Sources("src/a.vb", "x = `Привет` & `Say ``hi```" & vbLf & "y = `Привет`")
        Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILELANGMAINWRITE=" & dir & "/ru.po", "-FILELANGTRANWRITE=" & dir & "/en.po",
             "-FILELANGCSVWRITE=" & dir & "/en.csv", "-LANGNAME=english", "-LANGNAMESHORT=en", "-AUTHOR=Ivan Petrov", "-VERSION=1.2", "-BUILD=77", "-REVISION=5")
        Dim header = File.ReadAllText(dir & "/en.po")
        For Each line In {"""Project-Id-Version: 1.2.77.5\n""", """Last-Translator: Ivan Petrov\n""", """Language-Team: english\n""", """Language: en\n"""}
            Assert.Contains(line, header)
        Next
        Dim places = Path.Combine(dir, "src/a.vb")
        ' The repeated text gets a single entry listing both of its places, each as path:line,
        ' separated by a space; inner quotes are escaped as \".
        Assert.Equal({"#: " & places & ":1" & vbLf & "msgid ""Say \""hi\""""" & vbLf & "msgstr """"",
                      "#: " & places & ":1 " & places & ":2" & vbLf & "msgid ""Привет""" & vbLf & "msgstr """""}, Entries(dir & "/en.po"))
        Assert.Equal(Entries(dir & "/en.po"), Entries(dir & "/ru.po"))
        Assert.Equal({"Context,Text,Translation,Places", """"",""Say """"hi"""""","""",""" & places & ", line 1"""},
                     File.ReadAllLines(dir & "/en.csv").Take(2))
    End Sub

    <Fact>
    Public Sub ASecondRun_ReadsThemBack_AndTheTextsCarryTheTypedTranslation()
        Dim dir = Sources("src/a.vb", "x = `Привет` & `Пока` & `Папка C:\new`")
        Dim written = {"-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILELANGMAINWRITE=" & dir & "/ru.po", "-FILELANGTRANWRITE=" & dir & "/en.po"}
        ' The first scan only writes the two dictionaries, so the second scan has files to read.
        Scan(dir, written)
        ' An escaped backslash before "n" stays a backslash when the .po is read back.
        File.WriteAllText(dir & "/en.po", File.ReadAllText(dir & "/en.po").Replace("msgid ""Привет""" & vbLf & "msgstr """"", "msgid ""Привет""" & vbLf & "msgstr ""Hello""") _
                                                                         .Replace("msgid ""Папка C:\\new""" & vbLf & "msgstr """"", "msgid ""Папка C:\\new""" & vbLf & "msgstr ""Folder C:\\new"""))
        ' Concat(written) keeps the write parameters, so the same run reads both dictionaries and
        ' then rewrites them along with the CSV.
        Dim lists = Scan(dir, {"-FILELANGMAINREAD=" & dir & "/ru.po", "-FILELANGTRANREAD=" & dir & "/en.po", "-FILELANGCSVWRITE=" & dir & "/en.csv"}.Concat(written).ToArray())
        Assert.Contains("msgid ""Привет""" & vbLf & "msgstr ""Hello""", File.ReadAllText(dir & "/en.po"))
        ' A text without a typed translation keeps an empty msgstr after the rewrite.
        Assert.Contains("msgid ""Пока""" & vbLf & "msgstr """"", File.ReadAllText(dir & "/en.po"))
        ' Three entries for three texts shows that reading the dictionaries and scanning the
        ' source added no duplicates.
        Assert.Equal(3, Entries(dir & "/en.po").Length)
        Assert.Contains("""Привет"",""Hello""", File.ReadAllText(dir & "/en.csv"))
        ' In the CSV, the .po's doubled backslash becomes a single backslash before "n", not a
        ' line break.
        Assert.Contains("""Папка C:\new"",""Folder C:\new""", File.ReadAllText(dir & "/en.csv"))
        ' Of the 3 texts, 2 found a translation: "Привет" and the folder text.
        Assert.Contains("Texts: 3, found: 3, matched: 2", File.ReadAllText(Path.Combine(dir, "out", "sourcelocalizer.log")))
    End Sub

    <Fact>
    Public Sub AMissingFileAndABadCsvLine_AreReported_TheRestIsRead()
        Dim dir = Sources("src/a.vb", "x = `Привет` & `Пока` & `Итого: ` & `  Отступ`", "in.csv", "Context,Text,Translation" & vbLf & """,""Привет"",""Hi" & vbLf & ",Пока,Bye" & vbLf &
                          "``,`Итого: `,`Total: `" & vbLf & "``,`  Отступ`,`  Indent`")
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILELANGMAINREAD=" & dir & "/none.po", "-FILELANGCSVREAD=" & dir & "/in.csv", "-FILELANGTRANWRITE=" & dir & "/en.po")
        ' The missing dictionary and the bad CSV line each give a warning but do not stop the run.
        Assert.Contains("Warning: The dictionary could not be read: " & dir & "/none.po", lists(2))
        Assert.Contains("Warning: The CSV dictionary's line 2 cannot be read: " & dir & "/in.csv", lists(2))
        Assert.Contains("msgid ""Пока""" & vbLf & "msgstr ""Bye""", File.ReadAllText(dir & "/en.po"))
        ' A quoted field keeps its end spaces: the texts take their translations, and no trimmed entry is added.
        Assert.Contains("msgid ""Итого: """ & vbLf & "msgstr ""Total: """, File.ReadAllText(dir & "/en.po"))
        Assert.Contains("msgid ""  Отступ""" & vbLf & "msgstr ""  Indent""", File.ReadAllText(dir & "/en.po"))
        Assert.Equal(4, Entries(dir & "/en.po").Length)
    End Sub

    <Fact>
    Public Sub PastTheDemoCap_OnlyTheEntriesItLetsThroughAreReadAndWritten()
        ' The file holds 105 entries, "Text 1" to "Text 105" with translations T1 to T105,
        ' separated by blank lines.
        Dim dir = Sources("big.po", String.Join(vbLf & vbLf, Enumerable.Range(1, 105).Select(Function(i) "msgid ""Text " & i & """" & vbLf & "msgstr ""T" & i & """")))
        Scan(dir, "-FILELANGTRANREAD=" & dir & "/big.po", "-FILELANGTRANWRITE=" & dir & "/en.po")
        Dim written = Entries(dir & "/en.po")
        Assert.Equal(100, written.Length)
        ' The cut keeps the first 100, so "Text 101" and every later entry are absent.
        Assert.DoesNotContain(written, Function(e) e.Contains("Text 101"))
    End Sub

    ''' <summary>LoadFile's rules for what a .po entry's lines hold (read in the program's own process).</summary>
    <Fact>
    Public Sub PoEntryLines_ContinuationsEscapesPluralsAndPreviousValues_AreRead()
        ' The first entry combines a previous msgid (#|), a context, a continued msgid with
        ' escapes, and a plural whose msgstr[0] continues on a further line; the second has a
        ' continued msgstr.
        Dim dir = Sources("p.po", "#| msgid ""Old text""" & vbLf & "msgctxt ""Form1.Label1""" & vbLf & "msgid ""Row one\n""" & vbLf & """and \""two\""""" & vbLf &
                          "msgid_plural ""Lines""" & vbLf & "msgstr[0] ""Zeile""" & vbLf & """ eins""" & vbLf & "msgstr[1] ""Zeilen""" & vbLf & vbLf &
                          "msgid ""Plain""" & vbLf & "msgstr ""Schlicht""" & vbLf & """ und klar""")
        ' LoadFile runs in this test's own process so that gStringEntries can be inspected
        ' directly afterwards.
        modIO.LoadFile(Path.Combine(dir, "p.po"), "PO", "", "", True)
        Dim read = Module1.gStringEntries.Cast(Of Module1.LocalizationEntry)().Where(Function(e) e.value.StartsWith("Row one") Or e.value = "Plain").ToArray()
        ' Continuation lines are appended directly, \n becomes a line feed and \" a plain quote.
        Assert.Equal({"Row one" & vbLf & "and ""two""", "Plain"}, read.Select(Function(e) e.value))
        Assert.Equal("Form1.Label1", read(0).Context)
        ' Only the first Number3 items of Parts are compared; msgstr[0] and its continuation join
        ' to "Zeile eins".
        Assert.Equal({"Zeile eins", "Zeilen"}, read(0).Parts.Take(read(0).Number3))
        ' The comparison starts at the first quote, so whatever precedes it in Previous is left
        ' unchecked.
        Assert.Equal("""Old text""", read(0).Previous.Trim().Substring(read(0).Previous.Trim().IndexOf(""""c)))
        Assert.Equal("Schlicht und klar", read(1).Translation)
    End Sub

End Class
