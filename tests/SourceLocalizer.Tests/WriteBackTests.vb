Imports SourceLocalizer.Tests.SourcesTests

''' <summary>Sources written back: texts translated from the dictionaries or restyled, comments transliterated.</summary>
Public Class WriteBackTests

    ''' <summary>
    ''' The module has a comment line, a trailing comment and two texts, so one source shows a
    ''' translated text, an untranslated text and comments together.
    ''' </summary>
    Private Const VbSource As String = "Module M" & vbCrLf & "    ' Комментарий" & vbCrLf & "    Dim a = `Привет, мир` ' ещё" & vbCrLf & "    Dim b = `Жёлтый ящик OK`" & vbCrLf & "End Module" & vbCrLf
    Private Const PasSource As String = "// Комментарий" & vbCrLf & "ShowMessage('Привет, мир'); { блок }" & vbCrLf

    Private Shared Function WithDictionary(ByVal ParamArray files As String()) As String
        ' Besides the header entry with the empty msgid, the dictionary has a single entry, so
        ' "Привет, мир" can be translated and "Жёлтый ящик OK" never can.
        Return Sources({"en.po", "msgid """"" & vbLf & "msgstr """"" & vbLf & vbLf & "msgid ""Привет, мир""" & vbLf & "msgstr ""Hello, world"""}.Concat(files).ToArray())
    End Function

    ''' <summary>
    ''' The Pascal files are read back with this code page, so the checks compare decoded text.
    ''' </summary>
    Private Shared ReadOnly Cp1251 As Text.Encoding = Text.Encoding.GetEncoding(1251)

    <Fact>
    Public Sub TextsTranslatedFromAPo_AreWrittenBackInPlace_WithABackup()
        Dim dir = WithDictionary("src/a.vb", VbSource, "src/u.pas|1251", PasSource)
        ' File.WriteAllText writes UTF-8 without a byte order mark, which gives b.vb the contrast
        ' with a.vb checked below.
        File.WriteAllText(dir & "/src/b.vb", VbSource.Replace("`", """"))
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Delphi7.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po", "-SOURCEWRITE")
        ' Only the text found in en.po changes; the comments and the untranslated text stay the
        ' same.
        Assert.Equal(VbSource.Replace("`", """").Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/a.vb"))
        ' A UTF-8 byte order mark stays as the file had it: a.vb has one, b.vb none.
        Assert.Equal({&HEF, Asc("M")}, {File.ReadAllBytes(dir & "/src/a.vb")(0), File.ReadAllBytes(dir & "/src/b.vb")(0)})
        Assert.Equal(PasSource.Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/u.pas", Cp1251))
        ' The backup keeps the content the file had before the write.
        Assert.Equal(VbSource.Replace("`", """"), File.ReadAllText(dir & "/src/a.vb.bak"))
    End Sub

    <Fact>
    Public Sub WithOnlyTemp_TheTranslationGoesToTmpFiles_AndTheSourcesStayUntouched()
        Dim dir = WithDictionary("src/a.vb", VbSource, "src/u.pas|1251", PasSource)
        ' With ONLYTEMP the result goes to a .tmp file beside each source, and no .bak is made.
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Delphi7.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po", "-SOURCEWRITE", "-FILEWRITE=ONLYTEMP")
        Assert.Equal(VbSource.Replace("`", """").Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/a.vb.tmp"))
        Assert.Equal(PasSource.Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/u.pas.tmp", Cp1251))
        Assert.Equal(VbSource.Replace("`", """"), File.ReadAllText(dir & "/src/a.vb"))
        Assert.Equal(PasSource, File.ReadAllText(dir & "/src/u.pas", Cp1251))
        Assert.False(File.Exists(dir & "/src/a.vb.bak"))
    End Sub

    <Fact>
    Public Sub TranslitTranslitShortSymbolAndAllSymbol_RestyleTheTexts()
        Dim texts = {"Щит, йод, хлеб, цапля, объём, был, конь, это", "ЧАЩА, цирк", "Цена 100 руб. OK"}
        ' Each entry holds the -TRANSLATE value and then the three expected texts, split on "|".
        ' SYMBOL changes letters and digits but keeps spaces and punctuation, so "Цена 100 руб.
        ' OK" becomes "xxxx xxx xxx. xx". ALLSYMBOL changes every character: "ЧАЩА, цирк" has 10
        ' characters and gives 10 Z.
        For Each mode In {"TRANSLIT|Shhit, jod, xleb, czaplya, ob``yom, by`l, kon`, e`to|CHASHHA, cirk|Cena 100 rub. OK",
                          "TRANSLITSHORT|Sit, yod, hleb, capla, obem, byl, kon, eto|CASA, cirk|Cena 100 rub. OK",
                          "SYMBOL=x|xxx, xxx, xxxx, xxxxx, xxxxx, xxx, xxxx, xxx|xxxx, xxxx|xxxx xxx xxx. xx",
                          "ALLSYMBOL=Z|" & New String("Z"c, texts(0).Length) & "|ZZZZZZZZZZ|ZZZZZZZZZZZZZZZZ"}
            Dim expected = mode.Split("|"c)
            ' With no -SOURCEDIR the file sits in dir itself. Both the input and the expected text
            ' are joined with vbLf, so the line endings must come through as they were.
            Dim dir = Sources("a.vb", String.Join(vbLf, texts.Select(Function(t) "Dim a = `" & t & "`")))
            Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-TRANSLATE=" & expected(0), "-SOURCEWRITE")
            Assert.Equal(String.Join(vbLf, expected.Skip(1).Select(Function(t) "Dim a = """ & t & """")), File.ReadAllText(dir & "/a.vb"))
        Next
    End Sub

    <Fact>
    Public Sub RemarkToTranslit_ChangesOnlyTheComments()
        Dim dir = Sources("src/a.vb", VbSource, "src/u.pas", PasSource)
        ' Without -SOURCEWRITE the result goes to dir/out and the sources stay as they are.
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Lazarus.Code.All", "-REMARKTOTRANSLIT")
        ' The text "Привет, мир" keeps its Cyrillic, because only comments are changed.
        Assert.Equal(VbSource.Replace("`", """").Replace("Комментарий", "Kommentarij").Replace("ещё", "eshhyo"), File.ReadAllText(dir & "/out/a.vb"))
        Assert.Equal(PasSource.Replace("Комментарий", "Kommentarij").Replace("блок", "blok"), File.ReadAllText(dir & "/out/u.pas"))
        Assert.Equal(VbSource.Replace("`", """"), File.ReadAllText(dir & "/src/a.vb"))
    End Sub

    <Fact>
    Public Sub ATextWithNoTranslation_StaysAsItWas_AndIsReported()
        Dim dir = WithDictionary("src/a.vb", VbSource)
        Dim lists = Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po", "-SOURCEWRITE")
        Assert.Contains("    Dim b = ""Жёлтый ящик OK""", File.ReadAllText(dir & "/src/a.vb"))
        Assert.Contains("Warning: No translation, the text stays as it is: Жёлтый ящик OK (" & dir & "/src/a.vb, line 4)", lists(2))
    End Sub

End Class
