Imports SourceLocalizer.Tests.SourcesTests

''' <summary>The spell check through the OpenOffice stand-in (stubs/OpenOffice), against Debian's dictionaries.</summary>
Public Class SpellCheckTests

    Private Const Texts As String = "Dim a = `Привет мир, это тестт.`" & vbLf & "Dim b = `Hello wrold, this is a tesst.`" & vbLf & "Dim c = `Мама мыла раму and the cat sat`"

    ''' <summary>The SpellChecker report's rows, "word: suggestion" each.</summary>
    Private Shared Function Misspelt(ByVal ParamArray args As String()) As String()
        Dim dir = Sources("a.vb", Texts)
        Dim lists = Scan(dir, {"-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SPELLCHECKUSE=OOO"}.Concat(args).ToArray())
        ' Takes the two cells of each report row, HTML-decodes the second, and joins them with " |
        ' ".
        Return Text.RegularExpressions.Regex.Matches(File.ReadAllText(Path.Combine(dir, "out", "SpellChecker.html")), "<tr><td>(.*?)</td><td>(.*?)</td></tr>").Cast(Of Text.RegularExpressions.Match)().Select(Function(m) m.Groups(1).Value & " | " & Net.WebUtility.HtmlDecode(m.Groups(2).Value)).ToArray()
    End Function

    <Fact>
    Public Sub RussianWithEnglishWords_ListsExactlyTheMisspeltWords_WithSuggestions()
        ' English words go to enUS and the rest to ruRU, so each misspelling is flagged once, with
        ' its suggestion.
        Assert.Equal({"tesst | tesst: doubled letter -> test", "wrold | wrold: swapped letters -> world", "тестт | тестт: doubled letter -> тест"},
                     Misspelt("-SPELLCHECKLANGDEFAULT=ruRU", "-SPELLCHECKLANGEN=enUS"))
    End Sub

    <Fact>
    Public Sub CheckedWithEnUs_TheRussianWordsAreTheUnknownOnes()
        ' With DEFAULT, English words also go to enUS, so every Russian word is unknown. Only the
        ' first word of each row is compared.
        Dim words = Misspelt("-SPELLCHECKLANGDEFAULT=enUS", "-SPELLCHECKLANGEN=DEFAULT")
        Assert.Equal({"tesst", "wrold", "Мама", "Привет", "мир", "мыла", "раму", "тестт", "это"}, words.Select(Function(w) w.Split(" "c)(0)))
    End Sub

    <Fact>
    Public Sub EnglishWordsIgnored_LeaveOnlyTheRussianMisspelling()
        ' IGNORE skips the English words, so only the Russian misspelling remains.
        Assert.Equal({"тестт | тестт: doubled letter -> тест"}, Misspelt("-SPELLCHECKLANGDEFAULT=ruRU", "-SPELLCHECKLANGEN=IGNORE"))
    End Sub

    <Fact>
    Public Sub AnUnknownLanguageCode_IsReported()
        Dim dir = Sources("a.vb", Texts)
        ' The run still ends with 0, because Scan asserts that.
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SPELLCHECKUSE=OOO", "-SPELLCHECKLANGDEFAULTOTHER=xxYY", "-SPELLCHECKLANGEN=IGNORE")
        Assert.Contains("Error: The OpenOffice spell checker could not be set up for the language xxYY", lists(2))
        ' The log gives the code with an underscore, xx_YY, while the console gives it as typed.
        Assert.Contains("No dictionary for the language xx_YY", File.ReadAllText(Path.Combine(dir, "out", "sourcelocalizer.log")))
    End Sub

End Class
