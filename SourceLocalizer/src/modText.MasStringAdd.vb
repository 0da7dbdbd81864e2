' Keeps a growable list of words with a parallel array of per-word hit counts, and answers
' membership questions about it by binary search. Add appends words and enlarges both arrays when
' headroom runs out. Sort orders the words and carries each count along with its word. The
' lookups, the two blanking passes and the match counter all rely on that sorted order or on the
' used-count field that Add and Sort maintain. The blanking passes sort for themselves, but the
' plain lookups do not, so callers must Sort after adding and before any lookup.
Imports System.Text.RegularExpressions
Partial Module modText
    Public IlIIIIlIIIIlIIIlIIllIIll As Boolean
    Public IlIIIIlIIIIlIIllIIIlIllI As Boolean
    Public IlIIIIlIIIIlIlIIIlllIlII As Boolean
    Public IlIIIIlIIIIlIlIIlIIIlIlI As Boolean
    Public IlIIIIlIIIIlIllIIlIIIIll As Boolean
    Public IlIIIIlIIIIlIlllIllIlIII As Boolean
    Public IlIIIIlIIlIIIIIlIIIlIIIl As Integer
    Public IlIIIIlIIlIIIIIlIlIllIlI As Integer
    Public IlIIIIlIIlIIIIIllIIIIIll As Integer
    Public IlIIIIlIIlIIIIIllIlIIllI As Integer
    Public IlIIIIlIIlIIIIlIIIlIIIlI As Integer
    Public IlIIIIlIIlIIIIlIIlIIIlll As Integer
    Public IlIIIIlIIlIIIIlIIllIlIlI As Boolean
    Public IlIIIIlIIlIIIIlIIllllIlI As Integer
    Public IlIIIIlIIlIIIlIlIIIlIIlI As Integer
    Public IlIIIIlIIlIIIlIlIlIIIlII As Integer
    Public IlIIIIlIIlIIIlIllIIIIlll As Integer
    Public IlIIIIlIIlIIIllIIIlIlIlI As Integer
    Public IlIIIIlIIlIIIllIIlIlIlll As Integer
    Public IlIIIIlIIlIIIllIIllllIII As Integer
    Public IlIIIIlIIlIIIllIlIlIlIIl As Integer
    Public IlIIIIlIIlIIIllllIIlIIIl As Integer
    Public IlIIIIlIIlIIIllllIlIIlll As Integer
    Public IlIIIIlIIlIIlIIIIlIlIIIl As Integer
    Public IlIIIIlIIlIIlIIIlIIIIIIl As Integer
    Public IlIIIIlIIlIIlIlIlIIlIlIl As Integer
    Public IlIIIIlIIllIIIIlIlIIIlll As Integer
    Public IlIIIIlIIllIIIIlIlIlIIll As Integer
    Public IlIIIIlIIllIIIllIIIlIlII As Boolean
    Public IlIIIIlIIllIIIllIIlIIIlI As Integer
    Public IlIIIIlIIllIIIllIIlllIIl As Integer
    Public IlIIIIlIIllIIIllIlIIIlII As Integer
    Public IlIIIIlIIllIIIllIlIIlIlI As Boolean
    Public IlIIIIlIIllIIIlllIIIIllI As Integer
    Public IlIIIIlIIllIIlIIIlIIlIlI As Integer
    Public IlIIIIlIIllIIlIIIlIllIIl As Boolean
    Public IlIIIIlIIllIIlIIIllIIlll As Boolean
    Public IlIIIIlIIllIIlIIlIIIIIll As Integer
    Public IlIIIIlIIllIIlIIlIIlIlII As Integer
    Public IlIIIIlIIllIIlIlIIIlIlII As Boolean
    Public IlIIIIlIIllIIlIlIIlIIlll As Boolean
    Public IlIIIIlIIllIIlIllIIIIIIl As Boolean
    Public IlIIIIlIIllIIllIIIlllIlI As Boolean
    Public IlIIIIlIIllIIlllIIlIIIlI As Integer
    Public IlIIIIlIIllIIlllIlIlIlIl As Boolean
    Public IlIIIIlIIllIIllllIlIIllI As Integer
    Public IlIIIIlIIllIlIIIIIIllIIl As Boolean
    Public IlIIIIlIIllIlIIIIlIIIlll As Boolean
    Public IlIIIIlIIllIlIIIIlIIlIIl As Boolean
    Public IlIIIIlIIllIlIIIIlIllIlI As Boolean
    Public IlIIIIlIIllIlIIIIlllIlII As Boolean
    Public IlIIIIlIIllIlIIIlIIIIllI As Boolean
    Public IlIIIIlIIllIlIIlIIlllIII As Integer
    Public IlIIIIlIIllIlIIlIlIlIIll As Boolean
    Public IlIIIIlIIllIlIIllIlIlIlI As Boolean
    Public IlIIIIlIIllIlIlIIIlIlIII As Boolean
    Public IlIIIIlIIllIlIlIIIllIIIl As Integer
    Public IlIIIIlIIllIlIlIIlIIlIIl As Integer
    Public IlIIIIlIIllIlIlIIlllIlII As Integer
    Public IlIIIIlIIllIlIlIIlllIlIl As Boolean
    Public IlIIIIlIIllIlIlIlIIllIII As Boolean
    ''' <summary>
    ''' ContainsWordForm reads the WordForm and WordRewrite thresholds, patterns and replacements.
    ''' Each of its lookups compares its binary-search result against its own threshold, so each
    ''' variant can be tuned separately.
    ''' </summary>
    Public WordFormAffixedMinIndex As Integer
    ''' <summary>
    ''' Pattern and replacement strings go straight into Regex.Replace. A Nothing value or an
    ''' invalid pattern makes ContainsWordForm throw on its first call.
    ''' </summary>
    Public WordRewrite2Replacement As String
    Public WordRewrite1MinIndex As Integer
    Public WordRewrite2Pattern As String
    Public WordFormSuffixedMinIndex As Integer
    Public WordFormPrefixedMinIndex As Integer
    Public IlIIIlIlIlllIIlIIlIIIIll As String
    Public IlIIIlIlIlllIIlIIlIIIlll As Integer
    Public IlIIIlIlIlllIIlIIlIIlIIl As Integer
    Public WordRewrite1Pattern As String
    Public WordRewrite1Replacement As String
    ''' <summary>
    ''' ContainsWordCountingHit uses this threshold to decide its return value, and
    ''' HitRecordMinIndex to decide whether the hit count is bumped.
    ''' </summary>
    Public HitFoundMinIndex As Integer
    ''' <summary>
    ''' Amount added to a word's HitCounts slot each time ContainsWordCountingHit finds it.
    ''' </summary>
    Public HitCountStep As Integer
    Public WordFormPlainMinIndex As Integer
    Public HitRecordMinIndex As Integer
    Public WordFormLowerPrefixedMinIndex As Integer
    Public WordFormLowerMinIndex As Integer
    Public WordFormLowerAffixedMinIndex As Integer
    Public ContainsWordMinIndex As Integer
    Public WordFormLowerSuffixedMinIndex As Integer
    ''' <summary>
    ''' Sort resets the used count to the full array length only when the array has at least this
    ''' many slots.
    ''' </summary>
    Public SortResetCountMinLength As Integer
    ''' <summary>
    ''' Bounds, start value and step for the loop in CountMatchingEntries. The loop runs from
    ''' CountMatchingFirstIndex up to the used count minus CountMatchingLastOffset.
    ''' </summary>
    Public CountMatchingFirstIndex As Integer
    Public CountMatchingMinCount As Integer
    Public CountMatchingStart As Integer
    ''' <summary>
    ''' Control values for BlankWordsInOther. Entries equal to the skip marker are passed over, and
    ''' entries that the other list contains are overwritten with the blank value.
    ''' </summary>
    Public BlankWordsInOtherSkipMarker As Integer
    Public BlankWordsInOtherBlankValue As Integer
    Public CountMatchingLogMessage As Integer
    Public CountMatchingStep As Integer
    Public CountMatchingLastOffset As Integer
    Public BlankWordsInOtherLastOffset As Integer
    Public LowerWordRewrite5Replacement As String
    ''' <summary>
    ''' Control values for the growth step in Add: the headroom trigger, the extra-size limits, the
    ''' copy and refill bounds, the filler written into new slots and the reset value for their
    ''' counts.
    ''' </summary>
    Public GrowthHitCountResetValue As Integer
    Public LowerWordRewrite5Pattern As String
    Public LowerWordRewrite3MinIndex As Integer
    Public LowerWordRewrite4Pattern As String
    Public GrowthRestoreOffset As Integer
    Public GrowthRefillLastOffset As Integer
    Public GrowthFillerValue As Integer
    Public GrowthRefillFirstIndex As Integer
    Public LowerWordRewrite4MinIndex As Integer
    Public LowerWordRewrite4Replacement As String
    Public GrowthCopyFirstIndex As Integer
    Public LowerWordRewrite5MinIndex As Integer
    Public GrowthHeadroom As Integer
    Public GrowthMaxExtra As Integer
    Public GrowthMinExtra As Integer
    Public LowerWordRewrite3Replacement As String
    Public GrowthCopyLastOffset As Integer
    ''' <summary>
    ''' Control values for BlankDuplicates. The neighbour offset picks which adjacent slot is
    ''' compared, and the neighbour room shortens the loop so that slot is still read inside the
    ''' array.
    ''' </summary>
    Public BlankDuplicatesLastOffset As Integer
    Public BlankDuplicatesNeighbourRoom As Integer
    Public BlankWordsInOtherFirstIndex As Integer
    Public BlankDuplicatesFirstIndex As Integer
    Public BlankDuplicatesMinCount As Integer
    ''' <summary>
    ''' Add increments the used count first and then stores the word at the new count minus this
    ''' offset.
    ''' </summary>
    Public AddStoreOffset As Integer
    Public BlankWordsInOtherMinCount As Integer
    Public BlankDuplicatesLogMessage As Integer
    Public BlankDuplicatesSkipMarker As Integer
    Public BlankWordsInOtherMinOtherCount As Integer
    Public BlankWordsInOtherLogMessage As Integer
    Public BlankDuplicatesBlankValue As Integer
    ''' <summary>
    ''' After growth, HoldingCopy is re-dimensioned to the new StoredEntries length minus this
    ''' offset, so the next growth has room to copy into.
    ''' </summary>
    Public HoldingCopyBoundOffset As Integer
    Public AddCountStep As Integer
    Public BlankDuplicatesNeighbourOffset As Integer
    Public WordRewrite5Pattern As String
    Public LowerWordRewrite3Pattern As String
    Public WordRewrite4Replacement As String
    Public WordRewrite4MinIndex As Integer
    Public WordRewrite3Pattern As String
    Public WordRewrite3Replacement As String
    Public LowerWordRewrite2MinIndex As Integer
    Public LowerWordRewrite2Replacement As String
    Public LowerWordRewrite2Pattern As String
    Public WordRewrite4Pattern As String
    Public WordRewrite3MinIndex As Integer
    Public WordRewrite5Replacement As String
    Public WordRewrite5MinIndex As Integer
    Public LowerWordRewrite1MinIndex As Integer
    Public WordRewrite2MinIndex As Integer
    Public LowerWordRewrite1Replacement As String
    Public LowerWordRewrite1Pattern As String
    Public LastReplaceCount As Integer
    Public LastFoundCount As Integer
    ' A hidden routine whose code this program does not hold: it does nothing.
    Public Sub ApplyReplaceMatches(ByRef line As String, ByVal matches As MatchCollection, ByVal setting1 As String, ByVal excludeText As String, ByVal file As String, ByVal path As String, ByVal lineNumber As Integer, ByVal text As String, ByVal flag As Boolean, ByVal language As String, ByVal setting2 As String)
    End Sub
    Partial Public Class clMasString
        ''' <summary>
        ''' Count of StoredEntries slots in use. Add raises it before storing, Sort may set it to
        ''' the whole array length, and every loop in BlankDuplicates, BlankWordsInOther and
        ''' CountMatchingEntries takes its upper bound from it.
        ''' </summary>
        Private IlIIlIlIIlIIIllIlIIIIllI As Integer
        Private IlIIlIlIlIIllIlIIlIlIIlI As Integer
        Private IlIIlIlIlIIllIlIIIlIlIIl As Integer

        ''' <summary>
        ''' Sorts StoredEntries as keys and moves each HitCounts element with its key, so the count
        ''' at index i still belongs to the word at index i. Array.Sort throws ArgumentException if
        ''' HitCounts is shorter than StoredEntries, and Add grows both arrays by the same amount to
        ''' keep that from happening.
        ''' </summary>
        Public Sub Sort()
            Array.Sort(StoredEntries, HitCounts)
            modText.IlIIIIlIIllIIIllIIlIIIlI = modText.IlIIIIlIIllIlIlIIlIIlIIl
            modText.IlIIIIlIIIIlIllIIlIIIIll = True
            ' Sorting mixes real words in among the filler slots that Add leaves behind. Setting
            ' the used count to the full length makes the later loops reach every word wherever it
            ' landed, and makes the next Add append past the end.
            If StoredEntries.Length >= modText.SortResetCountMinLength Then
                modText.IlIIIIlIIlIIIIlIIllllIlI = modText.IlIIIIlIIllIIllIlIlIlIlI
                modText.IlIIIIlIIllIIIllIllIIlIl += modText.IlIIIIlIIlIIIlIllIIIIllI
                IlIIlIlIIlIIIllIlIIIIllI = StoredEntries.Length
                If modText.IlIIIIlIIllIlIIIIIIllIIl Then
                    modText.IlIIIIlIIllIIlllIllIIlll = modText.IlIIIIlIIlIIIIlIIIlIIlll
                End If
                modText.IlIIIIlIIlIIIlIlIIIlIIlI = modText.IlIIIIlIIllIlIlIIllIlIIl
            End If
            modText.IlIIIIlIIllIlIlIIIllIIIl += modText.IlIIIIlIIlIIIlIlIllIIIll
        End Sub

        ''' <summary>
        ''' Returns a boxed Boolean that is true when the search index reaches ContainsWordMinIndex.
        ''' Array.BinarySearch returns the index when the word is found and a negative complement of
        ''' the insertion point when it is not. It needs StoredEntries already sorted; on an
        ''' unsorted array the answer is unreliable.
        ''' </summary>
        Public Function ContainsWord(ByVal word As String) As Object
            modText.IlIIIIlIIlIIIIlIIIlIIlll += modText.IlIIIIlIIlIIIlIllIlIlIIl
            Return Array.BinarySearch(StoredEntries, word) >= modText.ContainsWordMinIndex
        End Function

        ''' <summary>
        ''' Returns the raw search result. A negative value is the complement of where the word
        ''' would be inserted: for example, -3 means the word belongs at index 2, because Not -3 =
        ''' 2. If the word occurs more than once, any one matching index may be returned.
        ''' </summary>
        Public Function FindWordIndex(ByVal word As String) As Object
            Return Array.BinarySearch(StoredEntries, word)
        End Function

        ''' <summary>
        ''' Performs the same search as FindWordIndex, but also records a hit on the found word. The
        ''' flag and counter updates in between do not change the index or the result.
        ''' </summary>
        Public Function ContainsWordCountingHit(ByVal word As String) As Object
            Dim index As Integer = Array.BinarySearch(StoredEntries, word)
            IlIIlIlIlIIllIlIIlIlIIlI += modText.IlIIIlIlIlllIIlIIlIIlIIl
            If Regex.IsMatch(word, modText.IlIIIlIlIlllIIlIIlIIIIll) Then
                IlIIlIlIlIIllIlIIIlIlIIl += modText.IlIIIlIlIlllIIlIIlIIIlll
                If modText.IlIIIIlIIlIIIIIllIlIIllI = modText.IlIIIIlIIlIIlIlIIlIllIIl Then
                    modText.IlIIIIlIIlIIIIIllIlIIllI = modText.IlIIIIlIIlIIlIlIIlIllIIl
                End If
                If modText.IlIIIIlIIllIIlIllIIIIIIl Then
                    modText.IlIIIIlIIllIlIIIIlIIIlll = modText.IlIIIIlIIllIIlIllIIIIIIl
                End If
                modText.IlIIIIlIIIIlIlllIllIlIII = True
            End If
            If modText.IlIIIIlIIlIIIllIlIlIlIIl = modText.IlIIIIlIIlIIIIlllIIIIlll Then
                modText.IlIIIIlIIlIIIllIlIlIlIIl = modText.IlIIIIlIIlIIIIlllIIIIlll
            End If
            If modText.IlIIIIlIIllIIlIlIIlIIlll Then
                modText.IlIIIIlIIllIlIIllIlIlIlI = modText.IlIIIIlIIllIIlIlIIlIIlll
            End If
            modText.IlIIIIlIIllIIllIIllIIIll += modText.IlIIIIlIIlIIIIlIIIlllIII
            ' Because Sort moved the counts together with their words, the index found here
            ' addresses this word's own counter. Counting is gated by HitRecordMinIndex,
            ' separately from the found test below.
            If index >= modText.HitRecordMinIndex Then
                HitCounts(index) += modText.HitCountStep
                If modText.IlIIIIlIIlIIlIIIlIIIIIIl = modText.IlIIIIlIIlIIIllIIlIlIlll Then
                    modText.IlIIIIlIIlIIlIIIlIIIIIIl = modText.IlIIIIlIIlIIIllIIlIlIlll
                End If
                If modText.IlIIIIlIIllIlIlIIIlIlIII Then
                    modText.IlIIIIlIIllIlIIIlIIIIllI = modText.IlIIIIlIIllIlIlIIIlIlIII
                End If
            End If
            modText.IlIIIIlIIllIIIllIIllIllI = modText.IlIIIIlIIlIIIIlIIIIlIIll
            modText.IlIIIIlIIllIIllIlIIllIII += modText.IlIIIIlIIlIIIIlIlIIIIlII
            ' Whether the word counts as found depends only on HitFoundMinIndex, so a word can be
            ' counted without being reported as found, or the reverse, if the two thresholds
            ' differ.
            Return index >= modText.HitFoundMinIndex
        End Function

        ''' <summary>
        ''' Tries up to eighteen spellings and returns True if any is stored. With prefix "un", word
        ''' "Done" and suffix "s", it looks for "Done", "unDone", "Dones" and "unDones", then
        ''' "done", "undone", "dones" and "undones", then five regex rewrites of "Done" and five of
        ''' "done". The lower-casing uses the current culture, and a Nothing word throws at the
        ''' first ToLower.
        ''' </summary>
        Public Function ContainsWordForm(ByVal prefix As String, ByVal word As String, ByVal suffix As String) As Boolean
            ' VB's Or does not short-circuit, so all eighteen searches and ten Regex.Replace calls
            ' run on every call, even after an early match. Use OrElse if a later variant should
            ' be skipped once an earlier one succeeds. A rewrite whose pattern finds no match
            ' returns the word unchanged, so it repeats the plain lookup.
            Return Array.BinarySearch(StoredEntries, word) >= modText.WordFormPlainMinIndex _
            Or Array.BinarySearch(StoredEntries, prefix + word) >= modText.WordFormPrefixedMinIndex _
            Or Array.BinarySearch(StoredEntries, word + suffix) >= modText.WordFormSuffixedMinIndex _
            Or Array.BinarySearch(StoredEntries, prefix + word + suffix) >= modText.WordFormAffixedMinIndex _
            Or Array.BinarySearch(StoredEntries, word.ToLower) >= modText.WordFormLowerMinIndex _
            Or Array.BinarySearch(StoredEntries, (prefix + word).ToLower) >= modText.WordFormLowerPrefixedMinIndex _
            Or Array.BinarySearch(StoredEntries, (word + suffix).ToLower) >= modText.WordFormLowerSuffixedMinIndex _
            Or Array.BinarySearch(StoredEntries, (prefix + word + suffix).ToLower) >= modText.WordFormLowerAffixedMinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word, modText.WordRewrite1Pattern, modText.WordRewrite1Replacement)) >= modText.WordRewrite1MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word, modText.WordRewrite2Pattern, modText.WordRewrite2Replacement)) >= modText.WordRewrite2MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word, modText.WordRewrite3Pattern, modText.WordRewrite3Replacement)) >= modText.WordRewrite3MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word, modText.WordRewrite4Pattern, modText.WordRewrite4Replacement)) >= modText.WordRewrite4MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word, modText.WordRewrite5Pattern, modText.WordRewrite5Replacement)) >= modText.WordRewrite5MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word.ToLower, modText.LowerWordRewrite1Pattern, modText.LowerWordRewrite1Replacement)) >= modText.LowerWordRewrite1MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word.ToLower, modText.LowerWordRewrite2Pattern, modText.LowerWordRewrite2Replacement)) >= modText.LowerWordRewrite2MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word.ToLower, modText.LowerWordRewrite3Pattern, modText.LowerWordRewrite3Replacement)) >= modText.LowerWordRewrite3MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word.ToLower, modText.LowerWordRewrite4Pattern, modText.LowerWordRewrite4Replacement)) >= modText.LowerWordRewrite4MinIndex _
            Or Array.BinarySearch(StoredEntries, Regex.Replace(word.ToLower, modText.LowerWordRewrite5Pattern, modText.LowerWordRewrite5Replacement)) >= modText.LowerWordRewrite5MinIndex
        End Function

        ''' <summary>
        ''' Appends a word without keeping the array sorted. Call Sort before any lookup that should
        ''' see the new word.
        ''' </summary>
        Public Sub Add(ByVal word As String)
            If modText.IlIIIIlIIlIIIIIlIlIllIlI = modText.IlIIIIlIIlIIIIIlIIIlIIIl Then
                modText.IlIIIIlIIlIIIIIlIlIllIlI = modText.IlIIIIlIIlIIIIIlIIIlIIIl
            End If
            modText.IlIIIIlIIllIIllllIlIIIIl += modText.IlIIIIlIIllIlIlIlIIIIIll
            ' Growth starts once the used count plus GrowthHeadroom reaches the array length, so
            ' the store below never indexes past the end.
            If IlIIlIlIIlIIIllIlIIIIllI + modText.GrowthHeadroom >= StoredEntries.Length Then
                modText.IlIIIIlIIllIIIlllIIIlIIl = modText.IlIIIIlIIllIlIlIIlllIlII
                ' StoredEntries is re-dimensioned without Preserve just below, which would discard
                ' every word. HoldingCopy keeps them until the refill loop puts them back.
                For i As Integer = modText.GrowthCopyFirstIndex To StoredEntries.Length - modText.GrowthCopyLastOffset
                    HoldingCopy(i) = StoredEntries(i)
                Next
                ' The added size is the current length clamped between GrowthMinExtra and
                ' GrowthMaxExtra, plus the current length again. For a 10-slot array whose limits
                ' allow 10, growth is 20 and the new upper bound is 30, giving 31 slots.
                Dim growth As Integer = StoredEntries.Length + Math.Min(Math.Max(modText.GrowthMinExtra, StoredEntries.Length), modText.GrowthMaxExtra)
                ReDim StoredEntries(StoredEntries.Length + growth)
                ' The count array keeps its counts; the loop below resets only the slots past the
                ' used count.
                ReDim Preserve HitCounts(HitCounts.Length + growth)
                ' Every slot in range first gets the filler. Slots up to the used count minus
                ' GrowthRestoreOffset then get their saved word back, and all the slots after them
                ' get their hit count reset.
                For i As Integer = modText.GrowthRefillFirstIndex To StoredEntries.Length - modText.GrowthRefillLastOffset
                    StoredEntries(i) = modText.GrowthFillerValue
                    If modText.IlIIIIlIIllIIlIlIIlIIlll Then
                        modText.IlIIIIlIIllIIIllIlIIlIlI = modText.IlIIIIlIIllIIlIlIIlIIlll
                    End If
                    modText.IlIIIIlIIlIIIIlIIlIIlIII = modText.IlIIIIlIIllIIllllIlIIIIl
                    ' Only slots that held real words are restored, so stale values in HoldingCopy
                    ' beyond the used count never come back.
                    If i <= IlIIlIlIIlIIIllIlIIIIllI - modText.GrowthRestoreOffset Then
                        modText.IlIIIIlIIllIIIIlIlllIIll += modText.IlIIIIlIIllIIIllIlIIIlII
                        StoredEntries(i) = HoldingCopy(i)
                        If modText.IlIIIIlIIlIIIlIlIlIIIlII = modText.IlIIIIlIIlIIIIIlIlllIIIl Then
                            modText.IlIIIIlIIlIIIlIlIlIIIlII = modText.IlIIIIlIIlIIIIIlIlllIIIl
                        End If
                    Else
                        ' HitCounts was preserved, so any old counts in slots beyond the used
                        ' count would otherwise stay attached to the new, empty slots.
                        HitCounts(i) = modText.GrowthHitCountResetValue
                    End If
                Next
                ' Resizing HoldingCopy to match the grown array keeps the copy loop above in
                ' bounds the next time growth happens.
                ReDim HoldingCopy(StoredEntries.Length - modText.HoldingCopyBoundOffset)
                modText.IlIIIIlIIllIlIIlIlllIIll += modText.IlIIIIlIIllIIlIIlIlIIlIl
                modText.IlIIIIlIIIIlIIIlIIllIIll = True
            End If
            modText.IlIIIIlIIllIlIIlIIlllIII += modText.IlIIIIlIIllIIllllIlIIllI
            ' The count is raised before the store, so the index written depends on the new count
            ' minus AddStoreOffset.
            IlIIlIlIIlIIIllIlIIIIllI += modText.AddCountStep
            StoredEntries(IlIIlIlIIlIIIllIlIIIIllI - modText.AddStoreOffset) = word
        End Sub

        ''' <summary>
        ''' Overwrites repeated words with a blank value, in place. Hit counts are left where they
        ''' are, and the array is not compacted.
        ''' </summary>
        Public Sub BlankDuplicates()
            LogError(modText.BlankDuplicatesLogMessage)
            ' Duplicates are detected only when they sit next to each other, which Sort
            ' guarantees. Sort may also raise the used count, which widens the loop below.
            Sort()
            If modText.IlIIIIlIIllIIIIlIIllIIll Then
                modText.IlIIIIlIIlIIIIlIIIIllIIl = modText.IlIIIIlIIllIIIIlIIllIIll
            End If
            modText.IlIIIIlIIllIIlIIlIIlIlIl = modText.IlIIIIlIIllIIlllIlIIlIlI
            If IlIIlIlIIlIIIllIlIIIIllI >= modText.BlankDuplicatesMinCount Then
                modText.IlIIIIlIIlIIIIlIIIlllIIl = modText.IlIIIIlIIllIIIlllIIIIllI
                ' The upper bound subtracts both offsets so that reading the neighbour at i +
                ' BlankDuplicatesNeighbourOffset stays within the used range.
                For i As Integer = modText.BlankDuplicatesFirstIndex To IlIIlIlIIlIIIllIlIIIIllI - modText.BlankDuplicatesLastOffset - modText.BlankDuplicatesNeighbourRoom
                    If modText.IlIIIIlIIllIIIIlIIIlIIll Then
                        modText.IlIIIIlIIllIlIIIIlIIlIIl = modText.IlIIIIlIIllIIIIlIIIlIIll
                    End If
                    modText.IlIIIIlIIllIIIllIIlllIIl += modText.IlIIIIlIIlIIIIlIIlIIIlll
                    ' Entries already equal to the skip marker are passed over and never compared.
                    If StoredEntries(i) <> modText.BlankDuplicatesSkipMarker Then
                        modText.IlIIIIlIIlIIIIlIIIlllIII += modText.IlIIIIlIIllIIIllIllIIIll
                        If modText.IlIIIIlIIlIIIllIIllllIII = modText.IlIIIIlIIlIIlIlIlIIlIlIl Then
                            modText.IlIIIIlIIlIIIllIIllllIII = modText.IlIIIIlIIlIIlIlIlIIlIlIl
                        End If
                        ' In a run of equal words, every slot whose neighbour matches is blanked,
                        ' so each run is left with only the slot whose neighbour differs.
                        If StoredEntries(i) = StoredEntries(i + modText.BlankDuplicatesNeighbourOffset) Then
                            StoredEntries(i) = modText.BlankDuplicatesBlankValue
                            If modText.IlIIIIlIIllIlIIlIlIlIIll Then
                                modText.IlIIIIlIIlIIIlIllIIIIlll = modText.IlIIIIlIIllIIllllIIIIIlI
                            End If
                        End If
                        If modText.IlIIIIlIIllIIlIIIlIllIIl Then
                            modText.IlIIIIlIIllIIlllIlIIlIlI = modText.IlIIIIlIIllIIlllIllIIlll
                        End If
                    End If
                Next
                If modText.IlIIIIlIIlIIlIIIIIlllIII = modText.IlIIIIlIIlIIIllIIlIlIlll Then
                    modText.IlIIIIlIIlIIlIIIIIlllIII = modText.IlIIIIlIIlIIIllIIlIlIlll
                End If
                modText.IlIIIIlIIllIIlllIIlIIIlI = modText.IlIIIIlIIllIIlllIIlIIIlI
            End If
            modText.IlIIIIlIIllIIlIIlIIlIlII = modText.IlIIIIlIIllIIlIIlIIIIIll
            If modText.IlIIIIlIIlIIIllIIIlIlIlI = modText.IlIIIIlIIlIIIIIllIlIIllI Then
                modText.IlIIIIlIIlIIIllIIIlIlIlI = modText.IlIIIIlIIlIIIIIllIlIIllI
            End If
            If modText.IlIIIIlIIllIlIIIlIIIIllI Then
                modText.IlIIIIlIIlIIIIlIIllllIIl = modText.IlIIIIlIIllIIIIlIlIIIlll
            End If
        End Sub

        ''' <summary>
        ''' Blanks each of this list's words that also appears in other. Other is searched with
        ''' ContainsWord, which uses binary search, so it must already be sorted; this method sorts
        ''' only its own list. Other is passed ByRef but is never reassigned.
        ''' </summary>
        Public Sub BlankWordsInOther(ByRef other As clMasString)
            LogError(modText.BlankWordsInOtherLogMessage)
            Sort()
            If modText.IlIIIIlIIlIIIIlIIllIlIlI Then
                modText.IlIIIIlIIlIIIIlIIIIllIIl = modText.IlIIIIlIIlIIIIlIIllIlIlI
            End If
            modText.IlIIIIlIIlIIIIlIIIlIIIlI = modText.IlIIIIlIIlIIIIlIIllllIlI
            ' Nothing is blanked unless other has at least BlankWordsInOtherMinOtherCount entries
            ' and this list has at least BlankWordsInOtherMinCount.
            If other.GetCount() >= modText.BlankWordsInOtherMinOtherCount Then
                modText.IlIIIIlIIllIlIIlIIlIIllI = modText.IlIIIIlIIllIlIIlIIlllIII
                modText.IlIIIIlIIIIlIlIIIlllIlII = True
                If IlIIlIlIIlIIIllIlIIIIllI >= modText.BlankWordsInOtherMinCount Then
                    modText.IlIIIIlIIllIIIllIllIIIll += modText.IlIIIIlIIllIIlllIllIIlll
                    For i As Integer = modText.BlankWordsInOtherFirstIndex To IlIIlIlIIlIIIllIlIIIIllI - modText.BlankWordsInOtherLastOffset
                        If StoredEntries(i) <> modText.BlankWordsInOtherSkipMarker Then
                            If modText.IlIIIIlIIllIIIIlIIllIIll Then
                                modText.IlIIIIlIIlIIIIlIlIIIIlII = modText.IlIIIIlIIlIIIIlIIllllIlI
                            End If
                            If modText.IlIIIIlIIllIlIIIIlIllIlI Then
                                modText.IlIIIIlIIllIlIIIlIIIIllI = modText.IlIIIIlIIllIlIIIIlIllIlI
                            End If
                            If modText.IlIIIIlIIllIIllIIIlllIlI Then
                                modText.IlIIIIlIIllIIlIIlIIlIllI = modText.IlIIIIlIIllIIllIIIlllIlI
                            End If
                            ' ContainsWord returns a boxed Boolean, so CBool unwraps it. Every
                            ' surviving entry costs one binary search in other.
                            If CBool(other.ContainsWord(StoredEntries(i))) Then
                                modText.IlIIIIlIIlIIIIlIlIIIIlII += modText.IlIIIIlIIllIIllIlIlIlIlI
                                StoredEntries(i) = modText.BlankWordsInOtherBlankValue
                                modText.IlIIIIlIIIIlIIllIIIlIllI = True
                            End If
                            modText.IlIIIIlIIllIIllIIIIllIII += modText.IlIIIIlIIllIlIIlIlllIIll
                            If modText.IlIIIIlIIllIIlIlIIIlIlII Then
                                modText.IlIIIIlIIllIIIllIIIlIlII = modText.IlIIIIlIIllIIlIlIIIlIlII
                            End If
                        End If
                    Next
                    modText.IlIIIIlIIllIlIIlIIllIIlI += modText.IlIIIIlIIllIIIIlIlIlIIll
                    If modText.IlIIIIlIIlIIIIllIllIIlIl = modText.IlIIIIlIIlIIIllIlIlIlIIl Then
                        modText.IlIIIIlIIlIIIIllIllIIlIl = modText.IlIIIIlIIlIIIllIlIlIlIIl
                    End If
                    If modText.IlIIIIlIIllIIlllIlIlIlIl Then
                        modText.IlIIIIlIIllIIlIlIIIlIlII = modText.IlIIIIlIIllIIlllIlIlIlIl
                    End If
                    If modText.IlIIIIlIIllIlIIIIlllIlII Then
                        modText.IlIIIIlIIllIlIlIlIIllIII = modText.IlIIIIlIIllIlIIIIlllIlII
                    End If
                    modText.IlIIIIlIIllIIlIIIlIIlIlI += modText.IlIIIIlIIlIIIIlIIlIIlIII
                End If
                modText.IlIIIIlIIlIIIlIllIlIlIIl = modText.IlIIIIlIIllIlIIlIllIIllI
                If modText.IlIIIIlIIllIlIlIIllIIlIl Then
                    modText.IlIIIIlIIllIIlllIIlIIIlI = modText.IlIIIIlIIlIIIlIlIllIIIll
                End If
            End If
            If modText.IlIIIIlIIlIIIIIllIIIIIll = modText.IlIIIIlIIlIIlIIIIlIlIIIl Then
                modText.IlIIIIlIIlIIIIIllIIIIIll = modText.IlIIIIlIIlIIlIIIIlIlIIIl
            End If
        End Sub

        ''' <summary>
        ''' Counts the stored entries that match a regular expression, ignoring case. Filler and
        ''' blanked slots within the used count are tested as well.
        ''' </summary>
        Public Function CountMatchingEntries(ByVal pattern As String) As Integer
            LogError(modText.CountMatchingLogMessage)
            ' The tally starts at CountMatchingStart, and each matching entry adds
            ' CountMatchingStep.
            Dim matchCount As Integer = modText.CountMatchingStart
            modText.IlIIIIlIIllIIlllIlllIIll = modText.IlIIIIlIIllIIIIlIIlllIII
            ' Below CountMatchingMinCount, the loop is skipped and the start value is returned. An
            ' invalid pattern then goes unnoticed, because Regex.IsMatch is never called.
            If IlIIlIlIIlIIIllIlIIIIllI >= modText.CountMatchingMinCount Then
                modText.IlIIIIlIIlIIIlIlIllIIIll += modText.IlIIIIlIIllIIllIlIIllIII
                modText.IlIIIIlIIllIIIIlIIllIIlI += modText.IlIIIIlIIlIIIIlIIIlIIlll
                For i As Integer = modText.CountMatchingFirstIndex To IlIIlIlIIlIIIllIlIIIIllI - modText.CountMatchingLastOffset
                    ' Regex.IsMatch throws ArgumentException for an invalid pattern on the first
                    ' entry tested. The static call caches the parsed pattern, so it is not
                    ' rebuilt for every entry.
                    If Regex.IsMatch(StoredEntries(i), pattern, RegexOptions.IgnoreCase) Then
                        matchCount += modText.CountMatchingStep
                        If modText.IlIIIIlIIlIIIllllIIlIIIl = modText.IlIIIIlIIlIIIllllIlIIlll Then
                            modText.IlIIIIlIIlIIIllllIIlIIIl = modText.IlIIIIlIIlIIIllllIlIIlll
                        End If
                        modText.IlIIIIlIIllIIllIIIIllIII = modText.IlIIIIlIIllIIIlllIIIlIIl
                    End If
                    modText.IlIIIIlIIllIlIlIIlllIlII = modText.IlIIIIlIIllIlIIlIlllIIll
                Next
                If modText.IlIIIIlIIllIIlIIIllIIlll Then
                    modText.IlIIIIlIIllIlIlIIlllIlIl = modText.IlIIIIlIIllIIlIIIllIIlll
                End If
                modText.IlIIIIlIIllIIllIIIIllIII += modText.IlIIIIlIIlIIIIlIIIIlIIll
                modText.IlIIIIlIIIIlIlIIlIIIlIlI = True
            End If
            modText.IlIIIIlIIllIIlIIIlIllIlI = modText.IlIIIIlIIllIIlllIllIIlll
            ' The result is not affected by the flag updates around the loop.
            Return matchCount
        End Function
    End Class
End Module
