' Finds a named entry in Definitions and turns its Item and Value texts into parallel zero-based
' arrays of source tokens, target tokens and per-slot extras, which LoadEntryTokens hands back
' through its ByRef parameters. After filling, the arrays pass through fixed stages in this order:
' continuation slots are folded into the slot before them, earlier duplicates are blanked,
' skip-pattern matches are blanked, and in language mode bracketed tags keep, strip or blank each
' slot. Blanked slots stay in place, so tokenCount counts them too. A count mismatch and any
' thrown exception are reported through LogError instead of propagating.
Partial Module Module1

    ' Filler state: flags and counters that only take part in filler statements.
    Public State1, State2, State3, State4, State14, State15, State16, State17, State18, State21, State22, State25 As Integer
    Public State26, State27, State28, State29, State30, State31, State32, State38, State39, State40, State41, State42, State43, State45, State46, State48 As Integer
    Public State49, State53, State54, State59, State60, State62, State63, State64, State65, State66, State67, State69, State70, State74 As Integer
    Public State75, State76, State79, State80, State81, State82, State83, State87, State92, State94, State95, State98, State99, State101, State102 As Integer
    Public State113, State114, State116, State117, State118, State121, State122, State123, State126 As Integer
    Public State10, State11, State12, State13, State19, State20, State23, State24, State33, State34, State35, State36, State37, State44, State47 As Boolean
    Public State55, State56, State68, State71, State72, State73, State84, State85, State86, State88, State89 As Boolean
    Public State90, State91, State96, State100, State103, State104, State105, State110, State111, State115, State119, State120 As Boolean
    Public State124, State125, State130 As Boolean

    ''' <summary>
    ''' The named token lists that LoadEntryTokens reads: Item holds the source tokens and Value the
    ''' target tokens, both comma-separated. Nothing fills them yet, so EntryCount stays 0.
    ''' </summary>
    Public Structure EntryDefinitions
        ''' <summary>
        ''' Number of slots in Entries that LoadEntryTokens searches; its loop reads indexes 0 to
        ''' EntryCount - 1, so Entries must hold at least that many elements.
        ''' </summary>
        Public EntryCount As Integer
        ''' <summary>
        ''' LoadEntryTokens reads Name, Item and Value of each element, matching Name
        ''' case-insensitively.
        ''' </summary>
        Public Entries() As NamedCount
    End Structure
    ''' <summary>
    ''' Module-wide and shared by every call; LoadEntryTokens only reads it.
    ''' </summary>
    Public Definitions As EntryDefinitions

    ' LoadEntryTokens: zero-based slots, filled one token a step.
    Private Const InitialText As String = "", InitialCount As Integer = 0, ResetCount As Integer = 0, EmptyName As String = "", DefaultExtra As String = ""
    ''' <summary>
    ''' The search runs only when at least MinimumEntries definitions exist; EntryIndexOffset turns
    ''' EntryCount into the last zero-based index.
    ''' </summary>
    Private Const MinimumEntries As Integer = 1, FirstEntryIndex As Integer = 0, EntryIndexOffset As Integer = 1
    Private Const ItemCountStart As Integer = 0, ItemCountStep As Integer = 1, MinimumItems As Integer = 1
    ''' <summary>
    ''' Each offset turns a token count into an upper bound for ReDim, so 3 tokens give arrays with
    ''' slots 0 to 2.
    ''' </summary>
    Private Const SourceSizeOffset As Integer = 1, TargetSizeOffset As Integer = 1, ExtraSizeOffset As Integer = 1
    ''' <summary>
    ''' The fill counters are incremented before they are used, so subtracting 1 puts the first
    ''' token in slot 0.
    ''' </summary>
    Private Const ItemFillStart As Integer = 0, ItemFillStep As Integer = 1, SourceIndexOffset As Integer = 1, ExtraIndexOffset As Integer = 1
    Private Const ValueFillStart As Integer = 0, ValueFillStep As Integer = 1, TargetIndexOffset As Integer = 1
    ''' <summary>
    ''' The pieces wrap the entry name; an entry Menu with 3 items and 2 values logs: The items and
    ''' values of entry "Menu" differ in number.
    ''' </summary>
    Private Const MismatchMessageStart As String = "The items and values of entry """, MismatchMessageEnd As String = """ differ in number."
    Private Const LoadErrorStart As String = "The entry """, LoadErrorEnd As String = """ could not be loaded."
    ' The merge walks from the last slot down to slot 1, the first one with a slot before it.
    Private Const MinimumForMerge As Integer = 2, MergeStartOffset As Integer = 1, MergeEnd As Integer = 1, MergeTargetOffset As Integer = 1
    ''' <summary>
    ''' A slot whose whole source token equals this marker continues the slot before it.
    ''' </summary>
    Private Const ContinuationMarker As String = "+"
    ''' <summary>
    ''' The duplicate pass visits every slot from 0 to count - 1, but compares only slots at index 1
    ''' or later, each against all slots before it.
    ''' </summary>
    Private Const MinimumForDuplicates As Integer = 1, DuplicateStart As Integer = 0, DuplicateEndOffset As Integer = 1
    Private Const MinimumDuplicateIndex As Integer = 1, EarlierStart As Integer = 0, EarlierEndOffset As Integer = 1
    ''' <summary>
    ''' TrimPattern strips leading and trailing whitespace for the duplicate comparison only; the
    ''' stored tokens keep theirs.
    ''' </summary>
    Private Const TrimPattern As String = "^\s+|\s+$", TrimReplacement As String = "", BlankToken As String = "", IgnoredToken As String = ""
    ' No token is skipped unless a pattern is given here.
    Private Const SkipPattern As String = "(?!)"
    ' Language mode: a token's tags stand in brackets at its end, separated by spaces ("Hallo [de at]").
    ' The tag list is wrapped in spaces so that " DE " matches a whole tag only.
    Private Const MinimumForLanguage As Integer = 1, LanguageStart As Integer = 0, LanguageEndOffset As Integer = 1, LanguageMode As String = "LANGUAGE"
    ''' <summary>
    ''' TagPattern detects a bracket group at the end of a token, and TagStripPattern removes that
    ''' group together with the whitespace around it.
    ''' </summary>
    Private Const TagPattern As String = "\[[^\]]*\]\s*$", TagStripPattern As String = "\s*\[[^\]]*\]\s*$", TagStripReplacement As String = ""
    ''' <summary>
    ''' The greedy prefix makes the capture the contents of the last bracket pair; this is only
    ''' applied after TagPattern has matched.
    ''' </summary>
    Private Const TagNamePattern As String = "^.*\[([^\]]*)\]\s*$", TagNameReplacement As String = "$1"
    ''' <summary>
    ''' Whitespace runs collapse to one space, so tags separated by several spaces or tabs still
    ''' produce single-space-separated names.
    ''' </summary>
    Private Const TagListPrefix As String = " ", TagListSuffix As String = " ", TagListPattern As String = "\s+", TagListReplacement As String = " "
    ''' <summary>
    ''' The rule tags are padded like the language so they match whole tags only; the tag list is
    ''' upper-cased before the test, so these must stay upper case.
    ''' </summary>
    Private Const LanguagePrefix As String = " ", LanguageSuffix As String = " ", FirstRuleTag As String = " RULE1 ", SecondRuleTag As String = " RULE2 "
    ' Every slot that is folded, duplicated, skipped, in another language or ruled out is blanked.
    Private Const ClearedSource As String = "", ClearedTarget As String = "", ClearedExtra As String = ""
    Private Const DuplicateSource As String = "", DuplicateTarget As String = "", DuplicateExtra As String = ""
    Private Const SkippedSource As String = "", SkippedTarget As String = "", SkippedExtra As String = ""
    Private Const OtherLanguageSource As String = "", OtherLanguageTarget As String = "", OtherLanguageExtra As String = ""
    Private Const FirstRuleSource As String = "", FirstRuleTarget As String = "", FirstRuleExtra As String = ""
    Private Const SecondRuleSource As String = "", SecondRuleTarget As String = "", SecondRuleExtra As String = ""

    ''' <summary>
    ''' Looks up entryName in Definitions case-insensitively and fills the three arrays and
    ''' tokenCount. When no entry matches or the matched entry yields no Item tokens, tokenCount
    ''' stays 0 and the arrays are left as passed. A match does not end the search: every later
    ''' entry with the same name is processed again and replaces the arrays. language is only read
    ''' when mode is LANGUAGE.
    ''' </summary>
    Private Sub LoadEntryTokens(entryName As String, ByRef tokenCount As Integer, ByRef sourceTokens() As String, ByRef targetTokens() As String, ByRef tokenExtras() As String, language As String, mode As String)
        'Initialise
        Dim entryText As String = InitialText
        ' tokenCount stays 0 until a matched entry has been processed fully, so an exception
        ' midway reports no tokens even though the arrays may already be resized.
        tokenCount = InitialCount
        Try
            ' Both operands of And are evaluated; with fewer than MinimumEntries definitions the
            ' search is skipped entirely.
            If entryName <> EmptyName And Definitions.EntryCount >= MinimumEntries Then
                Dim itemCount, valueCount, index, innerIndex, entryIndex As Integer
                For entryIndex = FirstEntryIndex To Definitions.EntryCount - EntryIndexOffset
                    ' A Name of Nothing raises an exception on ToUpper, which ends the whole
                    ' search through the Catch below.
                    If Definitions.Entries(entryIndex).Name.ToUpper = entryName.ToUpper Then
                        State1 = State2
                        State3 += State4
                        itemCount = ItemCountStart
                        entryText = Definitions.Entries(entryIndex).Item
                        ' Counting pass: each True from TakeFirstToken counts one token; the
                        ' tokens themselves are not kept yet.
                        While TakeFirstToken(entryText)
                            itemCount += ItemCountStep
                        End While
                        ' Reset on every match, so a later same-named entry without tokens reports
                        ' 0 while the arrays of an earlier match remain.
                        tokenCount = ResetCount
                        If State10 Then
                            State11 = State10
                        End If
                        If State12 Then
                            State13 = State12
                        End If
                        State15 = State16
                        If itemCount >= MinimumItems Then
                            State17 = State18
                            ' ReDim without Preserve discards whatever the caller passed in; all
                            ' three arrays get exactly itemCount slots.
                            ReDim sourceTokens(itemCount - SourceSizeOffset)
                            ReDim targetTokens(itemCount - TargetSizeOffset)
                            ReDim tokenExtras(itemCount - ExtraSizeOffset)
                            ' The fill pass restarts from the full Item text so that it reads the
                            ' same tokens the counting pass saw.
                            entryText = Definitions.Entries(entryIndex).Item
                            itemCount = ItemFillStart
                            State19 = True
                            While TakeFirstToken(entryText)
                                itemCount += ItemFillStep
                                ' token1Head is stored after each call that returns True.
                                sourceTokens(itemCount - SourceIndexOffset) = token1Head
                                ' Every extra starts as DefaultExtra; only the merge step below
                                ' replaces it.
                                tokenExtras(itemCount - ExtraIndexOffset) = DefaultExtra
                                State20 = True
                            End While
                            State21 = State22
                            ' Value tokens are paired with Item tokens purely by position.
                            entryText = Definitions.Entries(entryIndex).Value
                            valueCount = ValueFillStart
                            While TakeFirstToken(entryText)
                                valueCount += ValueFillStep
                                ' Value tokens go into the array sized by the Item count, and
                                ' this happens before the counts are compared below. Tokens past
                                ' the Item count are not stored.
                                If valueCount - TargetIndexOffset <= UBound(targetTokens) Then targetTokens(valueCount - TargetIndexOffset) = token1Head
                            End While
                            If State23 Then
                                State24 = State23
                            End If
                            ' A mismatch is only logged; processing continues, with unpaired
                            ' target slots left Nothing by ReDim or with surplus values dropped.
                            If itemCount <> valueCount Then
                                State25 += State26
                                If State27 = State28 Then
                                    State27 = State28
                                End If
                                LogError(MismatchMessageStart + entryName + MismatchMessageEnd)
                                State29 = State30
                            End If
                            State31 = State32
                            If State33 Then
                                State34 = State33
                            End If
                            If State35 Then
                                State36 = State35
                            End If
                            State37 = True
                            ' Walking downward lets a chain of continuations fold into one slot.
                            ' Example: sources Save, +, + with targets Save, as, copy. Index 2
                            ' sets tokenExtras(1) to "copy" followed by tokenExtras(2) and blanks
                            ' slot 2; index 1 then sets tokenExtras(0) to "as" followed by
                            ' tokenExtras(1), so slot 0 ends with as and then copy, in their
                            ' original order.
                            If itemCount >= MinimumForMerge Then
                                State38 = State39
                                State40 += State41
                                State42 = State43
                                State44 = True
                                ' The loop stops at slot 1, so a marker in slot 0 is never folded
                                ' and stays as an ordinary token.
                                For index = itemCount - MergeStartOffset To MergeEnd Step -MergeStep
                                    If State45 = State46 Then
                                        State45 = State46
                                    End If
                                    If State47 Then
                                        State35 = State47
                                    End If
                                    ' The previous slot's extras are replaced, not appended to, by
                                    ' this slot's target followed by this slot's own extras; the
                                    ' marker slot itself is then blanked.
                                    If sourceTokens(index).ToUpper = ContinuationMarker Then
                                        State16 += State49
                                        tokenExtras(index - MergeTargetOffset) = targetTokens(index) + tokenExtras(index)
                                        sourceTokens(index) = ClearedSource
                                        targetTokens(index) = ClearedTarget
                                        tokenExtras(index) = ClearedExtra
                                    End If
                                    State48 = State3
                                Next
                                State53 += State54
                                State55 = True
                            End If
                            State59 = State60
                            If itemCount >= MinimumForDuplicates Then
                                For index = DuplicateStart To itemCount - DuplicateEndOffset
                                    ' The trimmed form is used only for comparison; sourceTokens
                                    ' keeps the original spacing.
                                    Dim normalized As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TrimPattern, TrimReplacement)
                                    If State62 = State63 Then
                                        State62 = State63
                                    End If
                                    ' Slots whose trimmed source equals BlankToken or IgnoredToken
                                    ' take no part in the duplicate search or the skip check.
                                    If normalized <> BlankToken And normalized.ToUpper <> IgnoredToken.ToUpper Then
                                        If State64 = State65 Then
                                            State64 = State65
                                        End If
                                        If State66 = State28 Then
                                            State66 = State28
                                        End If
                                        State25 += State67
                                        State68 = True
                                        If index >= MinimumDuplicateIndex Then
                                            If State69 = State63 Then
                                                State69 = State63
                                            End If
                                            State70 += State22
                                            For innerIndex = EarlierStart To index - EarlierEndOffset
                                                If State71 Then
                                                    State11 = State71
                                                End If
                                                ' A slot counts as a duplicate only when both source
                                                ' and target match. The source comparison is
                                                ' case-sensitive and compares the trimmed earlier
                                                ' token with the trimmed current one.
                                                If Text.RegularExpressions.Regex.Replace(sourceTokens(innerIndex), TrimPattern, TrimReplacement) = normalized And targetTokens(innerIndex) = targetTokens(index) Then
                                                    ' The earlier copy is blanked and the current one
                                                    ' kept, so the last occurrence survives. Sources
                                                    ' Save, " Save ", Open with targets Sichern,
                                                    ' Sichern, Öffnen leave slot 0 blanked and slot 1
                                                    ' still holding " Save "; with different targets
                                                    ' both slots stay.
                                                    sourceTokens(innerIndex) = DuplicateSource
                                                    targetTokens(innerIndex) = DuplicateTarget
                                                    tokenExtras(innerIndex) = DuplicateExtra
                                                    If State72 Then
                                                        State73 = State72
                                                    End If
                                                    State16 = State67
                                                End If
                                            Next
                                            State16 = State74
                                            If State75 = State76 Then
                                                State75 = State76
                                            End If
                                        End If
                                        ' Tested on the untrimmed token; the duplicate loop above
                                        ' may blank earlier slots but never the current one, so
                                        ' this check still sees it.
                                        If Text.RegularExpressions.Regex.IsMatch(sourceTokens(index), SkipPattern) Then
                                            sourceTokens(index) = SkippedSource
                                            targetTokens(index) = SkippedTarget
                                            tokenExtras(index) = SkippedExtra
                                            If State79 = State80 Then
                                                State79 = State80
                                            End If
                                        End If
                                        State81 = State82
                                        If State23 Then
                                            State53 = State83
                                        End If
                                    End If
                                Next
                                If State84 Then
                                    State85 = State84
                                End If
                            End If
                            If State86 Then
                                State87 = State42
                            End If
                            If State88 Then
                                State89 = State88
                            End If
                            If State90 Then
                                State91 = State90
                            End If
                            State41 += State92
                            ' mode is compared case-insensitively; in language mode a token
                            ' without a trailing bracket group passes through unchanged.
                            If itemCount >= MinimumForLanguage And mode.ToUpper = LanguageMode Then
                                State17 = State30
                                For index = LanguageStart To itemCount - LanguageEndOffset
                                    If State91 Then
                                        State94 = State95
                                    End If
                                    If Text.RegularExpressions.Regex.IsMatch(sourceTokens(index), TagPattern) Then
                                        State98 = State99
                                        ' For Hallo [de  at]: stripped is Hallo and tagList
                                        ' becomes " de at ", whose upper-case form contains " DE "
                                        ' for language de, so the slot keeps Hallo; for language
                                        ' fr the slot is blanked.
                                        Dim stripped As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TagStripPattern, TagStripReplacement)
                                        Dim tagList As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TagNamePattern, TagNameReplacement)
                                        tagList = Text.RegularExpressions.Regex.Replace(TagListPrefix + tagList + TagListSuffix, TagListPattern, TagListReplacement)
                                        If State100 Then
                                            State101 = State102
                                        End If
                                        If State103 Then
                                            State104 = State103
                                        End If
                                        ' Whole-tag match only: the padding on both sides keeps a
                                        ' language d from matching the tag de.
                                        If tagList.ToUpper.Contains(LanguagePrefix + language.ToUpper + LanguageSuffix) Then
                                            sourceTokens(index) = stripped
                                            State38 += State40
                                        Else
                                            sourceTokens(index) = OtherLanguageSource
                                            targetTokens(index) = OtherLanguageTarget
                                            tokenExtras(index) = OtherLanguageExtra
                                            If State11 Then
                                                State110 = State11
                                            End If
                                            If State13 Then
                                                State111 = State13
                                            End If
                                        End If
                                        State99 += State81
                                        ' The rule checks run after the language decision, so a
                                        ' rule tag blanks the slot even when its language matched;
                                        ' each Options flag turns its rule off.
                                        If Not Options.SkipFirstRule And tagList.ToUpper.Contains(FirstRuleTag) Then
                                            sourceTokens(index) = FirstRuleSource
                                            targetTokens(index) = FirstRuleTarget
                                            tokenExtras(index) = FirstRuleExtra
                                            If State73 Then
                                                State25 = State114
                                            End If
                                            If State115 Then
                                                State72 = State115
                                            End If
                                        End If
                                        State116 += State94
                                        If State117 = State118 Then
                                            State117 = State118
                                        End If
                                        ' Independent of the first rule: a slot tagged with both
                                        ' rules is blanked unless both Options flags are set.
                                        If Not Options.SkipSecondRule And tagList.ToUpper.Contains(SecondRuleTag) Then
                                            sourceTokens(index) = SecondRuleSource
                                            targetTokens(index) = SecondRuleTarget
                                            tokenExtras(index) = SecondRuleExtra
                                            If State119 Then
                                                State84 = State119
                                            End If
                                            State53 += State99
                                            State120 = True
                                        End If
                                        State121 = State67
                                    End If
                                    State49 = State122
                                Next
                                State55 = True
                            End If
                            State18 += State123
                            ' No stage removes slots, so tokenCount is the Item token count with
                            ' blanked slots included; callers see those slots as cleared values
                            ' within 0 to tokenCount - 1.
                            tokenCount = itemCount
                            If State124 Then
                                State125 = State124
                            End If
                            State4 += State14
                        End If
                        State98 = State70
                        State126 += State1
                        If State10 Then
                            State88 = State10
                        End If
                        State29 = State21
                    End If
                    State15 += State1
                Next
                If State119 Then
                    State33 = State119
                End If
            End If
        Catch ex As Exception
            ' Any exception from the stages above lands here; tokenCount keeps the value reached
            ' so far, and the arrays keep whatever was written before the failure.
            LogError(LoadErrorStart + entryName + LoadErrorEnd)
        End Try
        If State56 Then
            State130 = State56
        End If
    End Sub

End Module
