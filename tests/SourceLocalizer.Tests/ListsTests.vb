Imports SourceLocalizer

''' <summary>The string and word lists that the later steps fill and read.</summary>
Public Class ListsTests

    <Fact>
    Public Sub UniqueStrings_MergeRepeatsKeepLinksAndSortByValueAndCount()
        ' Adding a value that is already there merges into the existing entry, so three values
        ' give three elements. The count and the link are what tell repeats apart.
        Dim list As New modText.clMasUniqueString
        list.Add("beta", "a.pas:3", "code", "1")
        list.Add("alpha", "a.pas:5", "code", "2")
        list.Add("beta", "b.pas:7", "form", "3")
        ' AddLink on a value that was never added still creates an entry; this makes gamma the
        ' third element.
        list.AddLink("gamma", "G1")
        list.AddLink("beta", "B1")
        Assert.Equal(3, list.ElementCount())
        Assert.Equal("B1", list.GetLink("beta"))
        Assert.Equal("G1", list.GetLink("gamma"))
        ' A value with no entry gives the empty string, not an error.
        Assert.Equal("", list.GetLink("delta"))

        list.SortByValue()
        ' GetList gives one line per value, joined by LF, as "value=link". Only the part before
        ' "=" is compared here.
        Assert.Equal({"alpha", "beta", "gamma"}, list.GetList().Split(ChrW(10)).Select(Function(l) l.Split("="c)(0)))
        ' beta was seen twice and linked once; alpha and gamma once each.
        list.SortByCount()
        ' beta counts 3 (two adds and one link), against 1 for alpha and 1 for gamma, so it comes
        ' first with its link after "=".
        Assert.Equal("beta=B1", list.GetList().Split(ChrW(10))(0))
    End Sub

    <Fact>
    Public Sub SpellCheckCache_AnswersARepeatedQuestionFromTheCache()
        ' The cache answers only while inUse is True. A word is kept together with its language.
        Dim cache As New Module1.clSpellCheckCache With {.inUse = True}
        Dim isOK, used As Boolean
        cache.cacheIsOK("слово", "ruRU", isOK, used)
        Assert.False(used)
        cache.Add("слово", "ruRU", True)
        cache.Add("wrod", "enUS", False)
        cache.cacheIsOK("слово", "ruRU", isOK, used)
        Assert.True(used And isOK)
        cache.cacheIsOK("wrod", "enUS", isOK, used)
        Assert.True(used And Not isOK)
        ' The same word under another language is a separate key, so the cache is not used.
        cache.cacheIsOK("слово", "enUS", isOK, used)
        Assert.False(used)

        ' inUse is False by default: Add is then not seen by cacheIsOK, which leaves both flags
        ' False.
        Dim off As New Module1.clSpellCheckCache
        off.Add("слово", "ruRU", True)
        off.cacheIsOK("слово", "ruRU", isOK, used)
        Assert.False(used Or isOK)
    End Sub

    <Fact>
    Public Sub AddItem_StopsAtTheOptionsLimitAndAtTheDemoCap()
        ' Options and colItems are module-level, so each test sets them afresh before it adds.
        Module1.Options = New Module1.AppOptions With {.LimitItems = True, .MaxItems = 3}
        Module1.colItems.Clear()
        For i = 1 To 5
            Module1.AddItem(New Module1.LocalizationEntry With {.value = "text " & i, .EntryKey = "key" & i})
        Next
        ' Of five adds with MaxItems 3, only the first three are kept.
        Assert.Equal(3, Module1.colItems.Count)
        ' ItemNames is zero-based, so index 2 is the third key.
        Assert.Equal("key3", Module1.ItemNames(2))

        Module1.Options.LimitItems = False
        Module1.colItems.Clear()
        ' Adding five past DemoLimit with LimitItems off checks that DemoLimit still caps the
        ' list.
        For i = 1 To modSecurity.clMyAppRule.DemoLimit + 5
            Module1.AddItem(New Module1.LocalizationEntry With {.value = "text " & i})
        Next
        Assert.Equal(modSecurity.clMyAppRule.DemoLimit, Module1.colItems.Count)
    End Sub

End Class
