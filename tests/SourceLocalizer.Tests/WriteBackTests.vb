Imports SourceLocalizer.Tests.SourcesTests

''' <summary>Sources written back: texts translated from the dictionaries or restyled, comments transliterated.</summary>
Public Class WriteBackTests

    Private Const VbSource As String = "Module M" & vbCrLf & "    ' Комментарий" & vbCrLf & "    Dim a = `Привет, мир` ' ещё" & vbCrLf & "    Dim b = `Жёлтый ящик OK`" & vbCrLf & "End Module" & vbCrLf
    Private Const PasSource As String = "// Комментарий" & vbCrLf & "ShowMessage('Привет, мир'); { блок }" & vbCrLf

    Private Shared Function WithDictionary(ByVal ParamArray files As String()) As String
        Return Sources({"en.po", "msgid """"" & vbLf & "msgstr """"" & vbLf & vbLf & "msgid ""Привет, мир""" & vbLf & "msgstr ""Hello, world"""}.Concat(files).ToArray())
    End Function

    Private Shared ReadOnly Cp1251 As Text.Encoding = Text.Encoding.GetEncoding(1251)

    <Fact>
    Public Sub TextsTranslatedFromAPo_AreWrittenBackInPlace_WithABackup()
        Dim dir = WithDictionary("src/a.vb", VbSource, "src/u.pas|1251", PasSource)
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Delphi7.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po", "-SOURCEWRITE")
        Assert.Equal(VbSource.Replace("`", """").Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/a.vb"))
        Assert.Equal(PasSource.Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/u.pas", Cp1251))
        Assert.Equal(VbSource.Replace("`", """"), File.ReadAllText(dir & "/src/a.vb.bak"))
    End Sub

    <Fact>
    Public Sub WithOnlyTemp_TheTranslationGoesToTmpFiles_AndTheSourcesStayUntouched()
        Dim dir = WithDictionary("src/a.vb", VbSource, "src/u.pas|1251", PasSource)
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Delphi7.Code.All", "-FILELANGTRANREAD=" & dir & "/en.po", "-SOURCEWRITE", "-FILEWRITE=ONLYTEMP")
        Assert.Equal(VbSource.Replace("`", """").Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/a.vb.tmp"))
        Assert.Equal(PasSource.Replace("Привет, мир", "Hello, world"), File.ReadAllText(dir & "/src/u.pas.tmp", Cp1251))
        Assert.Equal(VbSource.Replace("`", """"), File.ReadAllText(dir & "/src/a.vb"))
        Assert.Equal(PasSource, File.ReadAllText(dir & "/src/u.pas", Cp1251))
        Assert.False(File.Exists(dir & "/src/a.vb.bak"))
    End Sub

    <Fact>
    Public Sub TranslitTranslitShortSymbolAndAllSymbol_RestyleTheTexts()
        For Each mode In {"TRANSLIT|Privet, mir|Zhyoltyy yashchik OK", "TRANSLITSHORT|Privet, mir|Jeltyy asik OK", "SYMBOL=X|XXXXXX, XXX|XXXXXX XXXX OK", "ALLSYMBOL=Y|YYYYYY, YYY|YYYYYY YYYY YY"}
            Dim expected = mode.Split("|"c)
            Dim dir = Sources("a.vb", VbSource)
            Scan(dir, "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-TRANSLATE=" & expected(0), "-SOURCEWRITE")
            Assert.Equal(VbSource.Replace("`", """").Replace("Привет, мир", expected(1)).Replace("Жёлтый ящик OK", expected(2)), File.ReadAllText(dir & "/a.vb"))
        Next
    End Sub

    <Fact>
    Public Sub RemarkToTranslit_ChangesOnlyTheComments()
        Dim dir = Sources("src/a.vb", VbSource, "src/u.pas", PasSource)
        Scan(dir, "-SOURCEDIR=" & dir & "/src", "-SOURCETYPETRANSLATE=VisualBasicNET.Code.All", "-SOURCETYPETRANSLATE=Lazarus.Code.All", "-REMARKTOTRANSLIT")
        Assert.Equal(VbSource.Replace("`", """").Replace("Комментарий", "Kommentariy").Replace("ещё", "eshchyo"), File.ReadAllText(dir & "/out/a.vb"))
        Assert.Equal(PasSource.Replace("Комментарий", "Kommentariy").Replace("блок", "blok"), File.ReadAllText(dir & "/out/u.pas"))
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
