' Spell-checks one text at a time and returns that text's unknown words. CheckTextWords clears the
' per-text lists and picks the primary or alternate language settings. It then runs the text
' through a chain of regex clean-ups, splits it with WordPattern and sends each word through skip
' patterns, code and user lists, the ignore list, and then either the OpenOffice dictionary path
' or the cached Hunspell path. Unknown words go to mResults (unless suppressed) and to the
' returned string, known words go to mKnownWords, and both states go through RecordWord. The
' module lists hold only the last text, while the checked and skipped counts, mResults,
' mCleanTexts, the cache and SpellWordStates grow over the run.
Option Strict Off
Option Explicit On
Option Compare Binary

Imports System.Text.RegularExpressions

Partial Module modText

    ' The lists of the last text checked (words separated by a space) and the run's counts.
    Public mRejectedWords, mAlternateWords, mPatternWords, mKnownWords, mIgnoredWords, mUserListWords, mCodeListWords As String
    ''' <summary>
    ''' mCheckedTextCount and mSkippedTextCount are never reset here, so they total the run.
    ''' mKnownWordCount and mIgnoredWordCount restart at zero for each text and decide whether a
    ''' separator is needed before the next word.
    ''' </summary>
    Public mKnownWordCount, mIgnoredWordCount, mCheckedTextCount, mSkippedTextCount As Integer
    ' Words matching mSkipPattern are not checked; InitSpellChecker sets it. The code and user word
    ' lists are off.
    Public mSkipPattern As String = NoSkipPattern, mUseWordLists As Boolean
    ' The alternate language's settings: nothing sets them, so its texts are not checked.
    Public mAltCheckPrimary, mAltCheckSpecial, mAltCheckSecondary, mAltUseWordLists As Boolean
    Public mAltSkipPattern As String = NoSkipPattern
    ''' <summary>
    ''' These stand in for the primary and secondary dictionary objects only when the language
    ''' passed equals AlternateLanguage.
    ''' </summary>
    Public mAltPrimaryDictionary, mAltSecondaryDictionary As Object
    ' InitSpellChecker's objects: OpenOffice's spell checker, its user dictionary list, the locales
    ' of slots 1 and 2 and isValid's properties (none); the Hunspell spellers of slot 1 and its
    ' second dictionary, of slots 2 and 4, and of slot 3 and its second dictionary.
    Public mValidator, mDictionary, mPrimaryDictionary, mSecondaryDictionary As Object
    ''' <summary>
    ''' An empty array passed as the third argument of every ISVALID call, for both the primary and
    ''' the secondary dictionary.
    ''' </summary>
    Public mValidatorState() As Object = {}
    ''' <summary>
    ''' Each pair is chosen by comparing the language passed with a SpellLanguage constant. All of
    ''' those constants are empty, so a caller passing "" gets the A spellers and any other language
    ''' gets the B spellers.
    ''' </summary>
    Public mSpellerA1, mSpellerB1, mSpellerA2, mSpellerB2, mSpellerA3, mSpellerB3 As Object
    ''' <summary>
    ''' mExcludedTexts is matched against the whole raw text. mUserWords, mCodeWords and
    ''' mIgnoreWords are matched per word with context through MatchesContext, and mProjectWords
    ''' only through Lookup.
    ''' </summary>
    Public mExcludedTexts, mUserWords, mProjectWords, mCodeWords, mIgnoreWords As New clSpellWordList
    ''' <summary>
    ''' The cache is consulted before any Hunspell call in spelling mode, and the fresh answer is
    ''' stored after the spellers run.
    ''' </summary>
    Public mSpellCache As New clSpellCheckCache
    ' Every unknown word of the run (word, location, category, note), and the texts with none.
    Public mResults As New clMasUniqueString
    Public mCleanTexts As New List(Of String)
    ''' <summary>Each word checked in the run, with its last state (WordStateKnown or WordStateUnknown).</summary>
    Public SpellWordStates As New Dictionary(Of String, String)

    ' Options.CheckMode: only the dictionary (OpenOffice) and spelling (Hunspell) modes check words.
    Private Const ModeDictionary As String = "DICTIONARY", ModeSpelling As String = "SPELLING", ModeSourceA As String = ModeDictionary, ModeSourceB As String = ModeSpelling, NoCheckMode As String = ""
    ' With no language for English words, words of Latin letters only are not checked.
    Private Const NoSkipPattern As String = "", EnglishWordPattern As String = "^[A-Za-z]+$"
    ' The alternate language is one no caller names; the spellers are chosen by the language passed.
    Private Const AlternateLanguage As String = "ALTERNATE", SpellLanguageA As String = "", SpellLanguageB As String = "", SpellLanguageC As String = "", SpellLanguageD As String = ""
    ' Each list starts empty, and a separator goes only between two words.
    Private Const InitialRejectedWords As String = "", InitialAlternateWords As String = "", InitialPatternWords As String = "", InitialKnownWords As String = "", InitialIgnoredWords As String = "", InitialUserListWords As String = ""
    Private Const InitialUnknownWords As String = "", InitialLocalAlternateWords As String = "", InitialLocalRejectedWords As String = "", InitialLocalPatternWords As String = "", InitialLocalUserListWords As String = "", InitialLocalCodeListWords As String = ""
    Private Const UnknownListStart As String = InitialUnknownWords, AlternateListStart As String = InitialLocalAlternateWords, RejectedListStart As String = InitialLocalRejectedWords
    Private Const PatternListStart As String = InitialLocalPatternWords, UserListStart As String = InitialLocalUserListWords, CodeListStart As String = InitialLocalCodeListWords
    ''' <summary>
    ''' Example of how the lists grow: the list starts as "", and adding "alpha" gives "alpha"
    ''' because the list still equals its start. Adding "beta" then finds the list no longer equal
    ''' to its start, puts the space first, and gives "alpha beta".
    ''' </summary>
    Private Const UnknownListSeparator As String = " ", AlternateListSeparator As String = " ", RejectedListSeparator As String = " ", PatternListSeparator As String = " ", UserListSeparator As String = " ", CodeListSeparator As String = " "
    Private Const ClearedRejectedWords As String = "", ClearedPatternWords As String = ""
    ''' <summary>
    ''' The known and ignored lists use counts instead: a space is added only once the count has
    ''' reached 1. So the first word goes in bare and the second is preceded by a space.
    ''' </summary>
    Private Const InitialKnownWordCount As Integer = 0, InitialIgnoredWordCount As Integer = 0, IgnoredSeparatorThreshold As Integer = 1, KnownSeparatorThreshold As Integer = 1
    ''' <summary>
    ''' Chr(32) is a space, so all lists share the same separator.
    ''' </summary>
    Private Const IgnoredSeparatorChar As Integer = 32, KnownSeparatorChar As Integer = 32, IgnoredCountStep As Integer = 1, KnownCountStep As Integer = 1
    Private Const CheckedTextStep As Integer = 1, SkippedTextStep As Integer = 1, UnknownCountStep As Integer = 1, AlternateHitStepA As Integer = 1, AlternateHitStepB As Integer = 1
    ''' <summary>
    ''' The loop runs from index 0 to Count - 1. A text with no word matches never enters it and is
    ''' not added to mCleanTexts.
    ''' </summary>
    Private Const MinWordCount As Integer = 1, FirstWordIndex As Integer = 0, LastWordOffset As Integer = 1, InitialUnknownCount As Integer = 0, NoUnknownWords As Integer = 0
    ' The clean-up, markup, skip and category patterns are each "(?!)", which never
    ' matches, so the text is checked as it is and every unknown word is rejected.
    Private Const CleanupPattern1 As String = "(?!)", CleanupReplacement1 As String = "", CleanupPattern2 As String = "(?!)", CleanupReplacement2 As String = "", CleanupPattern3 As String = "(?!)", CleanupReplacement3 As String = ""
    Private Const CleanupPattern4 As String = "(?!)", CleanupReplacement4 As String = "", CleanupPattern5 As String = "(?!)", CleanupReplacement5 As String = "", CleanupPattern6 As String = "(?!)", CleanupReplacement6 As String = ""
    Private Const CleanupPattern7 As String = "(?!)", CleanupReplacement7 As String = "", CleanupPattern8 As String = "(?!)", CleanupReplacement8 As String = "", CleanupPattern9 As String = "(?!)", CleanupReplacement9 As String = ""
    Private Const CleanupPattern10 As String = "(?!)", CleanupReplacement10 As String = "", CleanupPattern11 As String = "(?!)", CleanupReplacement11 As String = ""
    Private Const MarkupFileType As String = "Form", MarkupPattern As String = "(?!)", MarkupReplacement As String = ""
    Private Const SkipWordPattern As String = "(?!)", SpecialWordPattern1 As String = "(?!)", SpecialWordPattern2 As String = "(?!)"
    Private Const IgnoredWordPattern As String = "(?!)", IgnoredWordReplacement As String = "", KnownWordPattern As String = "(?!)", KnownWordReplacement As String = ""
    ' One character of context on each side of a word, where the text has it.
    Private Const NoTextBefore As String = "", NoTextAfter As String = "", BeforeMinIndex As Integer = 1, BeforeOffset As Integer = 1, BeforeLength As Integer = 1, AfterMargin As Integer = 1, AfterLength As Integer = 1
    Private Const DefaultWordNote As String = "", IgnoreListsOff As String = "", CodeWordsPrefix As String = "", CodeWordsSuffix As String = "", UserWordsPrefix As String = "", UserWordsSuffix As String = ""
    ' Spelling mode: words with "Ё" are tried with the alternate spelling too.
    Private Const SpecialCharMarker As String = "Ё", ExcludeMarker As String = "Ё", IncludeMarker As String = "Е", SpellCacheKind As String = "", SpellCacheAddKind As String = SpellCacheKind
    ' A location reads "file:line".
    Private Const NoLocation As String = "", NoLocationValue As String = "", NoSubLocationValue As String = "", LocationPrefix As String = "", SubLocationSeparator As String = ":"
    Private Const InitialCategory As String = "", CategoryAlternate As String = "alternate", CategoryUnknown As String = "unknown", CategorySpecial As String = "special", CategorySpecialSuffix As String = ""
    Private Const WordStateKnown As String = "KNOWN", WordStateUnknown As String = "UNKNOWN", IgnoredLogPrefix As String = "Ignored word: ", CheckTextErrorMessage As String = "A text could not be spell-checked."

    ''' <summary>
    ''' Returns the text's unknown words joined by spaces, or only its alternate-spelling words when
    ''' ReportAlternatesOnly is set. Returns "" when the text is too short, the mode does not check
    ''' words, or the text is excluded. suppressReport is converted with CBool where it is used, so
    ''' it must hold a value CBool accepts, such as "True" or "False".
    ''' </summary>
    Public Function CheckTextWords(ByVal text As String, ByVal location As String, ByVal subLocation As String,
                                   ByVal suppressReport As String, ByVal language As String) As String

        ' Resetting first means a text that leaves early exposes empty lists instead of the
        ' previous text's words. mCodeListWords is overwritten at the end instead.
        mRejectedWords = InitialRejectedWords
        mAlternateWords = InitialAlternateWords
        mPatternWords = InitialPatternWords
        mKnownWords = InitialKnownWords
        mKnownWordCount = InitialKnownWordCount
        mIgnoredWords = InitialIgnoredWords
        mIgnoredWordCount = InitialIgnoredWordCount
        mUserListWords = InitialUserListWords

        Dim result As String
        Dim checkPrimary, checkSpecial, checkSecondary As Boolean       ' spell check options
        Dim skipPattern As String                                       ' words matching this pattern are skipped
        Dim useWordLists As Boolean                                     ' check the code and user word lists
        Dim primaryDict As Object = New Object                          ' primary dictionary
        Dim secondaryDict As Object = New Object                        ' secondary dictionary

        ' checkSpecial takes blnSpeller3 and checkSecondary takes blnSpeller2, so the numbering
        ' does not follow the variable order.
        checkPrimary = blnSpeller1
        checkSpecial = blnSpeller3
        checkSecondary = blnSpeller2
        skipPattern = mSkipPattern
        useWordLists = mUseWordLists
        primaryDict = mPrimaryDictionary
        secondaryDict = mSecondaryDictionary

        ' The comparison is case-sensitive under Option Compare Binary. A match replaces all seven
        ' settings at once, so the alternate language never mixes with primary settings.
        If language = AlternateLanguage Then
            checkPrimary = mAltCheckPrimary
            checkSpecial = mAltCheckSpecial
            checkSecondary = mAltCheckSecondary
            skipPattern = mAltSkipPattern
            useWordLists = mAltUseWordLists
            primaryDict = mAltPrimaryDictionary
            secondaryDict = mAltSecondaryDictionary
        End If

        Dim unknownWords As String = InitialUnknownWords                ' words that were not found
        Dim alternateWords As String = InitialLocalAlternateWords       ' words found with an alternate spelling
        Dim rejectedWords As String = InitialLocalRejectedWords         ' unknown words
        Dim patternWords As String = InitialLocalPatternWords           ' unknown words matching a special pattern
        Dim userListWords As String = InitialLocalUserListWords         ' words found in the user word list
        Dim codeListWords As String = InitialLocalCodeListWords         ' words found in the code word list

        ' A null text throws here, before the Try, so the exception reaches the caller. A short
        ' text leaves every count unchanged.
        If text.Length >= Module1.Options.MinTextLength Then

            ' The text is counted as checked before the exclusion test, so skipped texts are a
            ' subset of checked texts.
            If Module1.Options.CheckMode.ToUpper = ModeSourceA Or Module1.Options.CheckMode.ToUpper = ModeSourceB Then
                mCheckedTextCount += CheckedTextStep

                ' The whole original text must equal a listed entry exactly, using the HashSet's
                ' case-sensitive comparison.
                If mExcludedTexts.IsExcluded(text) = True Then
                    mSkippedTextCount += SkippedTextStep
                Else
                    Try
                        ' Each replacement works on the previous one's output, so the order of the
                        ' eight clean-ups, NormalizeText, the markup step and the last three is
                        ' part of the result.
                        Dim cleanText As String = text
                        cleanText = Regex.Replace(cleanText, CleanupPattern1, CleanupReplacement1)
                        cleanText = Regex.Replace(cleanText, CleanupPattern2, CleanupReplacement2)
                        cleanText = Regex.Replace(cleanText, CleanupPattern3, CleanupReplacement3)
                        cleanText = Regex.Replace(cleanText, CleanupPattern4, CleanupReplacement4)
                        cleanText = Regex.Replace(cleanText, CleanupPattern5, CleanupReplacement5)
                        cleanText = Regex.Replace(cleanText, CleanupPattern6, CleanupReplacement6)
                        cleanText = Regex.Replace(cleanText, CleanupPattern7, CleanupReplacement7)
                        cleanText = Regex.Replace(cleanText, CleanupPattern8, CleanupReplacement8)
                        cleanText = NormalizeText(cleanText)

                        ' This is a case-insensitive substring test on the file-type option, so
                        ' any FileTypes value containing "form" enables the markup step.
                        If Module1.Options.FileTypes.ToUpper.Contains(MarkupFileType.ToUpper) Then
                            cleanText = Regex.Replace(cleanText, MarkupPattern, MarkupReplacement)
                        End If

                        cleanText = Regex.Replace(cleanText, CleanupPattern9, CleanupReplacement9)
                        cleanText = Regex.Replace(cleanText, CleanupPattern10, CleanupReplacement10)
                        cleanText = Regex.Replace(cleanText, CleanupPattern11, CleanupReplacement11)

                        ' Match indexes and lengths refer to cleanText, not to the original text,
                        ' so the context characters below come from the cleaned text.
                        Dim words As MatchCollection = Regex.Matches(cleanText, WordPattern)

                        If words.Count >= MinWordCount Then
                            Dim i As Integer
                            Dim unknownCount As Integer = InitialUnknownCount

                            For i = FirstWordIndex To words.Count - LastWordOffset
                                Dim wordNote As String = DefaultWordNote

                                If Regex.IsMatch(words(i).Value, SkipWordPattern) Then
                                    ' the word is skipped
                                Else
                                    If Module1.Options.IgnoreListMode <> IgnoreListsOff Then
                                        If mUserWords.Lookup(words(i).Value) = True Then
                                        End If
                                        If mProjectWords.Lookup(words(i).Value) = True Then
                                        End If
                                    End If

                                    ' Hits in these lists are only recorded; they do not mark the
                                    ' word known, and checking continues below. The code list is
                                    ' tested first, so a word in both lists lands only in
                                    ' codeListWords. With empty prefixes and suffixes, each test
                                    ' reduces to a lookup of the bare word.
                                    If useWordLists Then
                                        If mCodeWords.MatchesContext(CodeWordsPrefix, words(i).Value, CodeWordsSuffix) Then
                                            If codeListWords <> CodeListStart Then
                                                codeListWords &= CodeListSeparator
                                            End If
                                            codeListWords &= words(i).Value
                                        ElseIf mUserWords.MatchesContext(UserWordsPrefix, words(i).Value, UserWordsSuffix) Then
                                            If userListWords <> UserListStart Then
                                                userListWords &= UserListSeparator
                                            End If
                                            userListWords &= words(i).Value
                                        End If
                                    End If

                                    Dim textBefore As String = NoTextBefore       ' text in front of the word
                                    Dim textAfter As String = NoTextAfter         ' text after the word

                                    ' A word at index 0 has nothing before it. Otherwise the
                                    ' single character just in front is taken.
                                    If words(i).Index >= BeforeMinIndex Then
                                        textBefore = cleanText.Substring(words(i).Index - BeforeOffset, BeforeLength)
                                    End If

                                    ' The after-character is taken only when at least one
                                    ' character follows the word's end.
                                    If words(i).Index + words(i).Length <= cleanText.Length - AfterMargin Then
                                        textAfter = cleanText.Substring(words(i).Index + words(i).Length, AfterLength)
                                    End If

                                    ' An empty skipPattern skips nothing. And evaluates both
                                    ' sides, and an empty regex matches every word, but the first
                                    ' test keeps the result False.
                                    If skipPattern <> NoSkipPattern And Regex.IsMatch(words(i).Value, skipPattern) Then
                                        ' the word matches the skip pattern
                                    Else
                                        ' Starting True means a word counts as known whenever no
                                        ' check runs. For example, in dictionary mode with
                                        ' checkPrimary off, neither branch below applies and every
                                        ' word is known.
                                        Dim isKnown As Boolean = True             ' the word was found
                                        Dim hasAlternate As Boolean = False       ' the word was found with an alternate spelling
                                        Dim wordLocation, wordCategory As String

                                        If Module1.Options.CheckMode.ToUpper = ModeDictionary And checkPrimary Then
                                            ' In dictionary mode an ignored word simply stays
                                            ' known. Unlike spelling mode, it is not added to
                                            ' mIgnoredWords and nothing is logged.
                                            If mIgnoreWords.MatchesContext(textBefore, words(i).Value, textAfter) Then
                                                ' the word is in the ignore list
                                            Else
                                                ' Order decides the outcome. A hit in the first
                                                ' query (third argument False) marks the word
                                                ' unknown even if the second query or the validator
                                                ' would accept it. A hit in the second query keeps
                                                ' it known, and only otherwise does ISVALID decide.
                                                ' With DictionaryDisabled set, only ISVALID's answer
                                                ' counts.
                                                If Not Module1.Options.DictionaryDisabled And Not IsNothing(mDictionary.QUERYDICTIONARYENTRY(words(i).Value, primaryDict, False, True)) Then
                                                    isKnown = False
                                                ElseIf Not Module1.Options.DictionaryDisabled And Not IsNothing(mDictionary.QUERYDICTIONARYENTRY(words(i).Value, primaryDict, True, True)) Then
                                                    ' the word is in the dictionary
                                                ElseIf mValidator.ISVALID(words(i).Value, primaryDict, mValidatorState) = False Then
                                                    isKnown = False
                                                End If
                                            End If

                                            If Not isKnown Then
                                                ' The secondary dictionary gets the same three steps
                                                ' but can only rescue a word. A first-query hit
                                                ' keeps it unknown, a second-query hit or ISVALID
                                                ' True makes it known, and no hit at all leaves it
                                                ' unknown.
                                                If checkSecondary Then
                                                    If Not Module1.Options.DictionaryDisabled And Not IsNothing(mDictionary.QUERYDICTIONARYENTRY(words(i).Value, secondaryDict, False, True)) Then
                                                        isKnown = False
                                                    ElseIf Not Module1.Options.DictionaryDisabled And Not IsNothing(mDictionary.QUERYDICTIONARYENTRY(words(i).Value, secondaryDict, True, True)) Then
                                                        isKnown = True
                                                    ElseIf mValidator.ISVALID(words(i).Value, secondaryDict, mValidatorState) = True Then
                                                        isKnown = True
                                                    End If
                                                End If
                                            End If

                                        ElseIf Module1.Options.CheckMode.ToUpper = ModeSpelling Then
                                            ' An ignored word also keeps isKnown True. It
                                            ' therefore appears in mIgnoredWords and, below, in
                                            ' mKnownWords as well, and is recorded as known.
                                            If mIgnoreWords.MatchesContext(textBefore, words(i).Value, textAfter) Then
                                                If mIgnoredWordCount >= IgnoredSeparatorThreshold Then
                                                    mIgnoredWords &= Chr(IgnoredSeparatorChar)
                                                End If
                                                mIgnoredWordCount += IgnoredCountStep
                                                mIgnoredWords &= Regex.Replace(words(i).Value, IgnoredWordPattern, IgnoredWordReplacement)

                                                If Not CBool(suppressReport) Then
                                                    WriteLog(IgnoredLogPrefix & words(i).Value)
                                                End If
                                            Else
                                                Dim isSpelled As Boolean = False          ' the spell checker knows the word
                                                Dim isCached As Boolean = False           ' the result was taken from the cache
                                                ' The lookup passes isSpelled and isCached for the
                                                ' cache to fill. Only when isCached stays False do
                                                ' the spellers run, and their answer is stored
                                                ' afterwards.
                                                mSpellCache.cacheIsOK(words(i).Value, SpellCacheKind, isSpelled, isCached)

                                                If Not isCached Then
                                                    ' With checkPrimary off and no cached answer,
                                                    ' isSpelled stays False and nothing is cached. Every
                                                    ' such word is therefore reported unknown.
                                                    If checkPrimary Then
                                                        ' SPELL is called late-bound on an Object, which
                                                        ' Option Strict Off allows. Its result is converted
                                                        ' with CBool.
                                                        If language = SpellLanguageA Then
                                                            isSpelled = CBool(mSpellerA1.SPELL(words(i).Value))
                                                        Else
                                                            isSpelled = CBool(mSpellerB1.SPELL(words(i).Value))
                                                        End If

                                                        ' The second speller is asked only after the first
                                                        ' rejects the word.
                                                        If Not isSpelled And checkSecondary Then
                                                            If language = SpellLanguageB Then
                                                                isSpelled = CBool(mSpellerA2.SPELL(words(i).Value))
                                                            Else
                                                                isSpelled = CBool(mSpellerB2.SPELL(words(i).Value))
                                                            End If
                                                        End If

                                                        ' The third speller here only sets hasAlternate and
                                                        ' leaves isSpelled False. The word stays unknown but
                                                        ' is reported in the alternate category.
                                                        If words(i).Value.ToUpper.Contains(SpecialCharMarker) Then
                                                            If Not isSpelled And checkSpecial Then
                                                                If language = SpellLanguageC Then
                                                                    hasAlternate = CBool(mSpellerA3.SPELL(words(i).Value))
                                                                Else
                                                                    hasAlternate = CBool(mSpellerB3.SPELL(words(i).Value))
                                                                End If
                                                            End If
                                                        End If

                                                        ' Traced by marker: a word without ExcludeMarker
                                                        ' skips the first block, and if the third speller
                                                        ' knows it, the word becomes known here. A word with
                                                        ' ExcludeMarker but no IncludeMarker runs only the
                                                        ' first block and can end as alternate. A word with
                                                        ' both markers runs both blocks: the first sets
                                                        ' hasAlternate, and the second clears it and marks
                                                        ' the word known.
                                                        If Not words(i).Value.ToUpper.Contains(ExcludeMarker) Or words(i).Value.ToUpper.Contains(IncludeMarker) Then
                                                            If Not isSpelled And checkSpecial Then
                                                                If language = SpellLanguageD Then
                                                                    If CBool(mSpellerA3.SPELL(words(i).Value)) Then
                                                                        hasAlternate = False
                                                                        isSpelled = True
                                                                        ' The hit is counted only on a fresh lookup; words
                                                                        ' answered from the cache do not add to the
                                                                        ' statistic again.
                                                                        Module1.Stats.AlternateSpellingHits += AlternateHitStepA
                                                                    End If
                                                                Else
                                                                    If CBool(mSpellerB3.SPELL(words(i).Value)) Then
                                                                        hasAlternate = False
                                                                        isSpelled = True
                                                                        Module1.Stats.AlternateSpellingHits += AlternateHitStepB
                                                                    End If
                                                                End If
                                                            End If
                                                        End If

                                                        ' Only isSpelled is cached, not hasAlternate. A
                                                        ' marker word that was unknown but found by the
                                                        ' third speller is therefore reported as unknown,
                                                        ' not alternate, when it later comes from the cache.
                                                        mSpellCache.Add(words(i).Value, SpellCacheAddKind, isSpelled)
                                                    End If
                                                End If

                                                If Not isSpelled Then
                                                    isKnown = False
                                                End If
                                            End If
                                        End If

                                        ' Each unknown word lands in exactly one of
                                        ' alternateWords, rejectedWords or patternWords, as well
                                        ' as in unknownWords.
                                        If Not isKnown Then
                                            unknownCount += UnknownCountStep

                                            If unknownWords <> UnknownListStart Then
                                                unknownWords &= UnknownListSeparator
                                            End If
                                            unknownWords &= words(i).Value

                                            ' Example: location "main" with subLocation "12" gives
                                            ' "main:12", and location "main" with an empty
                                            ' subLocation gives "main". An empty location gives an
                                            ' empty result even when a subLocation is passed.
                                            wordLocation = NoLocation
                                            If location <> NoLocationValue Then
                                                wordLocation = LocationPrefix & location
                                                If subLocation <> NoSubLocationValue Then
                                                    wordLocation = wordLocation & SubLocationSeparator & subLocation
                                                End If
                                            End If

                                            ' Precedence: alternate wins over the special
                                            ' patterns, and a word matching either special pattern
                                            ' is special instead of unknown.
                                            wordCategory = InitialCategory
                                            If hasAlternate Then
                                                wordCategory &= CategoryAlternate
                                                If alternateWords <> AlternateListStart Then
                                                    alternateWords &= AlternateListSeparator
                                                End If
                                                alternateWords &= words(i).Value
                                            Else
                                                If Not Regex.IsMatch(words(i).Value, SpecialWordPattern1) And Not Regex.IsMatch(words(i).Value, SpecialWordPattern2) Then
                                                    wordCategory &= CategoryUnknown
                                                    If rejectedWords <> RejectedListStart Then
                                                        rejectedWords &= RejectedListSeparator
                                                    End If
                                                    rejectedWords &= words(i).Value
                                                Else
                                                    wordCategory &= CategorySpecial
                                                    wordCategory &= CategorySpecialSuffix
                                                    If patternWords <> PatternListStart Then
                                                        patternWords &= PatternListSeparator
                                                    End If
                                                    patternWords &= words(i).Value
                                                End If
                                            End If

                                            ' Reporting can be suppressed, but the word's state is
                                            ' recorded either way.
                                            If Not CBool(suppressReport) Then
                                                mResults.Add(words(i).Value, wordLocation, wordCategory, wordNote)
                                            End If
                                            RecordWord(words(i).Value, WordStateUnknown)
                                        Else
                                            If mKnownWordCount >= KnownSeparatorThreshold Then
                                                mKnownWords &= Chr(KnownSeparatorChar)
                                            End If
                                            mKnownWordCount += KnownCountStep
                                            ' The word goes to the list after KnownWordPattern's
                                            ' replacement, while RecordWord receives it unchanged.
                                            mKnownWords &= Regex.Replace(words(i).Value, KnownWordPattern, KnownWordReplacement)
                                            RecordWord(words(i).Value, WordStateKnown)
                                        End If
                                    End If
                                End If
                            Next

                            ' A text counts as clean when none of its words was unknown, including
                            ' when every word was skipped. It is not added when an exception was
                            ' caught part-way, since this test is then never reached.
                            If unknownCount = NoUnknownWords Then
                                mCleanTexts.Add(text)
                            End If
                        End If

                    Catch ex As Exception
                        ' Only a fixed message is logged. Words gathered before the failure stay
                        ' in the locals and are still published and returned below.
                        LogError(CheckTextErrorMessage)
                    End Try
                End If
            End If
        End If

        ' The module lists receive this text's words only here, so they are empty after an early
        ' exit and partial after a caught exception.
        mRejectedWords = rejectedWords
        mAlternateWords = alternateWords
        mPatternWords = patternWords
        mUserListWords = userListWords
        mCodeListWords = codeListWords

        ' This reduces only the return value and the module lists. mResults and SpellWordStates
        ' already hold every unknown word of the text.
        If Module1.Options.ReportAlternatesOnly Then
            unknownWords = mAlternateWords
            mRejectedWords = ClearedRejectedWords
            mPatternWords = ClearedPatternWords
        End If

        result = unknownWords
        Return result

    End Function

    ''' <summary>Keeps the word's state for the run.</summary>
    Private Sub RecordWord(ByVal word As String, ByVal state As String)
        ' The indexer adds or overwrites, so a word seen again takes its latest state. Keys are
        ' case-sensitive, so "Word" and "word" are kept apart.
        SpellWordStates(word) = state
    End Sub

    ''' <summary>A list of words (or texts) that CheckTextWords looks words up in.</summary>
    Public Class clSpellWordList
        ''' <summary>
        ''' The set uses the default string comparer, which is ordinal and case-sensitive, so every
        ''' lookup below matches exact spelling only.
        ''' </summary>
        Public ReadOnly Items As New HashSet(Of String)
        Public Function Lookup(ByVal word As String) As Boolean
            Return Items.Contains(word)
        End Function
        ''' <summary>Whether the word is listed alone, with the text before it, with the text after it or with both.</summary>
        Public Function MatchesContext(ByVal before As String, ByVal word As String, ByVal after As String) As Boolean
            ' Example: with before "(", word "abc" and after ")", any of "abc", "(abc", "abc)" or
            ' "(abc)" in the list gives True. Empty context reduces all four tests to the bare
            ' word.
            Return Items.Contains(word) OrElse Items.Contains(before & word) OrElse Items.Contains(word & after) OrElse Items.Contains(before & word & after)
        End Function
        Public Function IsExcluded(ByVal text As String) As Boolean
            ' This is the same exact membership test as Lookup, applied to a whole text.
            Return Items.Contains(text)
        End Function
    End Class

End Module
