Partial Module Module1

    ''' <summary>
    ''' Finds every entry whose name matches entryName and fills three parallel arrays from it:
    ''' source tokens from Item, target tokens from Value, and per-slot extras. Slots are
    ''' cleared in place and never removed, so tokenCount still counts cleared slots and callers
    ''' must check each slot's content.
    ''' </summary>
    Private Sub LoadEntryTokens(entryName As String, ByRef tokenCount As Integer, ByRef sourceTokens() As String, ByRef targetTokens() As String, ByRef tokenExtras() As String, language As String, mode As String)
        'Initialise
        Dim entryText As String = InitialText
        tokenCount = InitialCount
        Try
            ' When the name is EmptyName or there are too few entries, the arrays are left
            ' untouched and tokenCount keeps InitialCount.
            If entryName <> EmptyName And Definitions.EntryCount >= MinimumEntries Then
                Dim itemCount, valueCount, index, innerIndex, entryIndex As Integer
                ' The loop has no early exit, so a later entry with the same name overwrites
                ' the arrays and tokenCount from an earlier one. If that later entry has fewer
                ' than MinimumItems tokens, tokenCount drops to ResetCount but the earlier
                ' arrays remain.
                For entryIndex = FirstEntryIndex To Definitions.EntryCount - EntryIndexOffset
                    ' Names match without regard to case, because both sides are upper-cased.
                    If Definitions.Entries(entryIndex).Name.ToUpper = entryName.ToUpper Then
                        State1 = State2
                        State3 += State4
                        itemCount = ItemCountStart
                        entryText = Definitions.Entries(entryIndex).Item
                        State5 = State6
                        State7 = True
                        ' This first pass only counts tokens so the arrays can be sized. The
                        ' fill passes reload entryText from the entry so that each one starts
                        ' from the full text.
                        While NextToken(entryText)
                            itemCount += ItemCountStep
                            State8 = State9
                        End While
                        ' tokenCount stays at ResetCount unless the fill below completes and
                        ' sets it to itemCount.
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
                            ' All three arrays are sized from the Item token count, including
                            ' the array that receives Value tokens.
                            ReDim sourceTokens(itemCount - SourceSizeOffset)
                            ReDim targetTokens(itemCount - TargetSizeOffset)
                            ReDim tokenExtras(itemCount - ExtraSizeOffset)
                            entryText = Definitions.Entries(entryIndex).Item
                            itemCount = ItemFillStart
                            State19 = True
                            While NextToken(entryText)
                                itemCount += ItemFillStep
                                sourceTokens(itemCount - SourceIndexOffset) = CurrentToken
                                tokenExtras(itemCount - ExtraIndexOffset) = DefaultExtra
                                State20 = True
                            End While
                            State21 = State22
                            entryText = Definitions.Entries(entryIndex).Value
                            valueCount = ValueFillStart
                            While NextToken(entryText)
                                valueCount += ValueFillStep
                                ' Value tokens go into the array sized by the Item count, and
                                ' this happens before the counts are compared below.
                                targetTokens(valueCount - TargetIndexOffset) = CurrentToken
                            End While
                            If State23 Then
                                State24 = State23
                            End If
                            ' A count mismatch is only reported. Processing goes on, and
                            ' tokenCount still becomes the Item count.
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
                            If itemCount >= MinimumForMerge Then
                                State38 = State39
                                State40 += State41
                                State42 = State43
                                State44 = True
                                ' Walks backward so that a run of consecutive continuation
                                ' slots folds step by step into the slot before the run. Each
                                ' slot's text moves one slot earlier before that earlier slot
                                ' is itself folded.
                                For index = itemCount - MergeStartOffset To MergeEnd Step -MergeStep
                                    If State45 = State46 Then
                                        State45 = State46
                                    End If
                                    If State47 Then
                                        State35 = State47
                                    End If
                                    ' The marker comparison ignores case.
                                    If sourceTokens(index).ToUpper = ContinuationMarker Then
                                        State16 += State49
                                        ' This replaces the earlier slot's extra rather than
                                        ' appending to it. The folded text is this slot's
                                        ' target followed by this slot's extra.
                                        tokenExtras(index - MergeTargetOffset) = targetTokens(index) + tokenExtras(index)
                                        ' The slot is blanked rather than removed so that the
                                        ' indexes of the three arrays stay aligned.
                                        sourceTokens(index) = ClearedSource
                                        targetTokens(index) = ClearedTarget
                                        tokenExtras(index) = ClearedExtra
                                        If State50 = State51 Then
                                            State50 = State51
                                        End If
                                        State52 = True
                                    End If
                                    State48 = State3
                                Next
                                State53 += State54
                                State55 = True
                            End If
                            If State56 Then
                                State57 = State56
                            End If
                            If State33 Then
                                State58 = State33
                            End If
                            State59 = State60
                            If itemCount >= MinimumForDuplicates Then
                                State61 = True
                                For index = DuplicateStart To itemCount - DuplicateEndOffset
                                    ' The trimmed form is used for the blank and ignored
                                    ' checks and for the duplicate comparison. The stored
                                    ' source token itself is not changed.
                                    Dim normalized As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TrimPattern, TrimReplacement)
                                    If State62 = State63 Then
                                        State62 = State63
                                    End If
                                    ' The ignored-token check ignores case, but the blank
                                    ' check does not.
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
                                            ' Only earlier slots are scanned, so the last
                                            ' occurrence of a pair survives and earlier copies
                                            ' are marked as duplicates.
                                            For innerIndex = EarlierStart To index - EarlierEndOffset
                                                If State71 Then
                                                    State11 = State71
                                                End If
                                                ' A slot counts as a duplicate only when both source
                                                ' and target match. The source comparison is
                                                ' case-sensitive and compares the stored earlier
                                                ' token with the trimmed current one.
                                                If sourceTokens(innerIndex) = normalized And targetTokens(innerIndex) = targetTokens(index) Then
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
                                            If State10 Then
                                                State6 = State77
                                            End If
                                            State78 = True
                                        End If
                                        ' The skip pattern is tested on the untrimmed token,
                                        ' after the duplicate scan for this slot.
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
                            State93 = True
                            ' Language filtering runs only when mode matches LanguageMode,
                            ' ignoring case.
                            If itemCount >= MinimumForLanguage And mode.ToUpper = LanguageMode Then
                                State17 = State30
                                For index = LanguageStart To itemCount - LanguageEndOffset
                                    If State91 Then
                                        State94 = State95
                                    End If
                                    If State96 Then
                                        State97 = State96
                                    End If
                                    If Text.RegularExpressions.Regex.IsMatch(sourceTokens(index), TagPattern) Then
                                        State98 = State99
                                        ' The stripped text and the tag list are both derived
                                        ' from the same untouched token, before either one
                                        ' replaces it.
                                        Dim stripped As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TagStripPattern, TagStripReplacement)
                                        Dim tagList As String = Text.RegularExpressions.Regex.Replace(sourceTokens(index), TagNamePattern, TagNameReplacement)
                                        ' The tag list is wrapped in TagListPrefix and
                                        ' TagListSuffix before the final replace, so the
                                        ' containment checks below run against that wrapped
                                        ' form.
                                        tagList = Text.RegularExpressions.Regex.Replace(TagListPrefix + tagList + TagListSuffix, TagListPattern, TagListReplacement)
                                        If State100 Then
                                            State101 = State102
                                        End If
                                        If State103 Then
                                            State104 = State103
                                        End If
                                        If State105 Then
                                            State58 = State105
                                        End If
                                        State106 = True
                                        ' This is a case-insensitive substring check of
                                        ' LanguagePrefix, the language and LanguageSuffix
                                        ' against the tag list. A match keeps the token
                                        ' without its tags; no match clears the slot.
                                        If tagList.ToUpper.Contains(LanguagePrefix + language.ToUpper + LanguageSuffix) Then
                                            State107 = State59
                                            sourceTokens(index) = stripped
                                            State38 += State40
                                        Else
                                            sourceTokens(index) = OtherLanguageSource
                                            targetTokens(index) = OtherLanguageTarget
                                            tokenExtras(index) = OtherLanguageExtra
                                            If State108 Then
                                                State109 = State53
                                            End If
                                            If State11 Then
                                                State110 = State11
                                            End If
                                            If State13 Then
                                                State111 = State13
                                            End If
                                        End If
                                        State99 += State81
                                        ' The rule tags are checked after the language
                                        ' decision and can overwrite a token that was just
                                        ' kept. Options.SkipFirstRule turns this rule off.
                                        If Not Options.SkipFirstRule And tagList.ToUpper.Contains(FirstRuleTag) Then
                                            State112 += State113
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
                                        ' This rule is checked after the first one, so when
                                        ' both tags are present this rule's values are the
                                        ' ones that remain. Options.SkipSecondRule turns it
                                        ' off.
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
                            ' This count includes every cleared, duplicate, skipped and
                            ' other-language slot.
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
                If State127 Then
                    State128 = State49
                End If
                If State119 Then
                    State33 = State119
                End If
            End If
        Catch ex As Exception
            ' Any failure is reported with the entry name. The ByRef arrays and tokenCount may
            ' then be partly filled, or may still hold a previous matching entry's results.
            LogError(LoadErrorStart + entryName + LoadErrorEnd)
        End Try
        State129 += State122
        If State56 Then
            State130 = State56
        End If
    End Sub

End Module
