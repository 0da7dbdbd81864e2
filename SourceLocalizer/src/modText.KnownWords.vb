' Checks a word for typing slips by building edited spellings and asking the spellers whether they
' know each one. When any edit is known, it appends a report line to Module1's shared
' StringBuilder. CheckWordSpelling tries three edits in a fixed order: dropping one of two equal
' adjacent letters, moving a letter left by one to three places, and replacing a letter with a
' nearby key from a ЙЦУКЕН table. Each later edit runs only while the earlier ones found nothing
' known. Every candidate goes through WordList.IsKnownWord, which tries the primary dictionary and
' then the secondary one, and the module-level counters hold running totals over all calls.
Imports System.Text.RegularExpressions

Partial Module modText
    ''' <summary>The primary language's speller, which CheckWordSpelling asks about each candidate.</summary>
    Public WordList As New clKnownWords
    ''' <summary>True lets CheckWordSpelling run in any check mode, not only in ModeFull.</summary>
    Public CheckAllWords As Boolean
    ''' <summary>
    ''' LastCheckState is set to CheckStartValue at the start of each CheckWordSpelling call.
    ''' KnownWordCount and KnownWordChars grow by one and by the word's length each time a
    ''' KEYS-tagged mode finds the word itself known. KeyNeighbourTotal grows by the neighbour keys
    ''' tried when the mode also carries COUNT. None of them is reset in this file.
    ''' </summary>
    Public LastCheckState, KnownWordCount, KnownWordChars, KeyNeighbourTotal As Integer

    ' One mode runs all three checks: the gate lets only ModeFull through while CheckAllWords is off.
    Private Const ModeFull As String = "FULL", ModeDouble As String = ModeFull, ModeSwap As String = ModeFull, ModeKeyboard As String = ModeFull
    ''' <summary>
    ''' These tags are matched case-insensitively anywhere in checkMode through ToUpper.Contains, so
    ''' a mode such as "keys count" turns on both the known-word counting and the neighbour total.
    ''' </summary>
    Private Const KeyboardModeTag As String = "KEYS", NeighbourCountModeTag As String = "COUNT"
    ''' <summary>
    ''' The pattern is unanchored, so any word holding at least one letter passes the gate. Digits
    ''' or punctuation beside the letters stay in the word and take part in the doubled and swapped
    ''' edits.
    ''' </summary>
    Private Const WordPattern As String = "\p{L}+"
    Private Const CheckStartValue As Integer = 0, EmptyCandidate As String = "", EmptySuggestion As String = "", EmptyChar As String = "", EmptyNeighbours As String = "", NoNeighbours As String = ""
    ''' <summary>
    ''' hitCount counts every known candidate across all edits. Exactly one hit selects the short
    ''' report line; two or more select the line with kind and count.
    ''' </summary>
    Private Const ZeroHits As Integer = 0, SingleHit As Integer = 1, MultiHitMinimum As Integer = 2, SingleHitStep As Integer = 1, MultiHitStep As Integer = 1
    Private Const DoubleHitStep As Integer = 1, SwapHitStep As Integer = 1, KeyHitStep As Integer = 1, KnownWordStep As Integer = 1, NeighbourCountStep As Integer = 1
    ' A swap's kind is its distance (1 to 3); the other kinds follow it.
    Private Const NoErrorKind As Integer = 0, SwapDistanceFirst As Integer = 1, SwapDistanceLast As Integer = 3, KindDouble As Integer = 4, KindNearKey As Integer = 5, KindFarKey As Integer = 6
    ''' <summary>
    ''' Each check requires errorKind to still be NoErrorKind. The swap check therefore runs only
    ''' when no doubled-letter candidate was known, and the keyboard check only when neither earlier
    ''' check found one.
    ''' </summary>
    Private Const DoubleRequiredKind As Integer = NoErrorKind, SwapRequiredKind As Integer = NoErrorKind, KeyRequiredKind As Integer = NoErrorKind
    ''' <summary>
    ''' Kinds 1 to 6 map one-to-one onto KindDescription1 to KindDescription6; kind 0 keeps
    ''' NoErrorText.
    ''' </summary>
    Private Const DescribeKind1 As Integer = 1, DescribeKind2 As Integer = 2, DescribeKind3 As Integer = 3, DescribeKind4 As Integer = 4, DescribeKind5 As Integer = 5, DescribeKind6 As Integer = 6
    Private Const KindDescription1 As String = "swapped letters", KindDescription2 As String = "letter moved by two", KindDescription3 As String = "letter moved by three"
    Private Const KindDescription4 As String = "doubled letter", KindDescription5 As String = "neighbouring key", KindDescription6 As String = "key in the next row", NoErrorText As String = ""
    ''' <summary>
    ''' The doubled-letter loop runs y from 0 to Length - 2 so that y + 1 stays inside the word; for
    ''' "ааб" it compares positions 0-1 and 1-2.
    ''' </summary>
    Private Const MinDoubleLength As Integer = 2, DoubleLoopStart As Integer = 0, DoubleEndOffset As Integer = 1, DoubleEndMargin As Integer = 1
    Private Const DoubleCharLength As Integer = 1, DoubleNextOffset As Integer = 1, DoubleNextLength As Integer = 1, DoubleRemoveLength As Integer = 1
    ''' <summary>
    ''' Swap positions run from 0 to Length - 1 - distance, which keeps position + distance inside
    ''' the word. A three-letter word tries distances 1 and 2 only, since Length - 1 = 2 rules out
    ''' 3.
    ''' </summary>
    Private Const MinSwapLength As Integer = 2, SwapLengthMargin As Integer = 1, SwapLoopStart As Integer = 0, SwapEndOffset As Integer = 1
    Private Const SwapCharLength As Integer = 1, SwapRemoveOffset As Integer = 1, SwapRemoveLength As Integer = 1
    ''' <summary>
    ''' The key loop visits every position from 0 to Length - 1, while MinKeyLength keeps one-letter
    ''' words out of the keyboard check.
    ''' </summary>
    Private Const MinKeyLength As Integer = 2, KeyLoopStart As Integer = 0, KeyEndOffset As Integer = 1, KeyCharLength As Integer = 1
    Private Const MinNeighbourLength As Integer = 1, NeighbourLoopStart As Integer = 0, NeighbourEndOffset As Integer = 1, NeighbourCharLength As Integer = 1, NeighbourTestLength As Integer = 1
    ''' <summary>
    ''' A replacement inserts the neighbour at charPos and then removes the shifted original at
    ''' charPos + 1, so the word keeps its length.
    ''' </summary>
    Private Const ReplaceRemoveOffset As Integer = 1, ReplaceRemoveLength As Integer = 1, ZeroNeighbourCount As Integer = 0
    ''' <summary>
    ''' MultiLineEnd is character code 10, a line feed, appended after each multi-hit line.
    ''' </summary>
    Private Const ReportSeparator1 As String = ": ", ReportSeparator2 As String = " -> ", MultiSeparator1 As String = ": kind ", MultiSeparator2 As String = ", ", MultiSeparator3 As String = " hits -> ", MultiLineEnd As Integer = 10
    ''' <summary>
    ''' This is the only text logged when anything inside the checks throws; the exception itself is
    ''' not passed to LogError.
    ''' </summary>
    Private Const CheckErrorMessage As String = "Spelling suggestions failed."

    ' The ЙЦУКЕН keys, one row each: the key, then its neighbours in the same keyboard row (near),
    ' NeighbourSeparator, and those in the rows above and below (far). ё has no letter beside it.
    Private Const KeyTableRowBound As Integer = 32, KeyTableColumnBound As Integer = 1, KeyLookupFirst As Integer = 0, KeyLookupLast As Integer = 32
    ''' <summary>
    ''' Positions 0 and 1 of a neighbour string count as near keys. Where a key has only one
    ''' same-row neighbour, position 1 is the separator and is skipped, so still only same-row
    ''' letters count as near. For "ц ф", only ц is near, and ф at position 2 is far.
    ''' </summary>
    Private Const KeyLookupColumn As Integer = 0, NeighbourLookupColumn As Integer = 1, NeighbourSeparator As String = " ", NearNeighbourLimit As Integer = 1
    ''' <summary>
    ''' Each KeyRowN/KeyColN pair places KeyTextN. Odd N fill column 0 with the key, and even N fill
    ''' column 1 of the same row with its neighbour string.
    ''' </summary>
    Private Const KeyRow1 As Integer = 0, KeyCol1 As Integer = 0, KeyText1 As String = "й", KeyRow2 As Integer = 0, KeyCol2 As Integer = 1, KeyText2 As String = "ц ф"
    Private Const KeyRow3 As Integer = 1, KeyCol3 As Integer = 0, KeyText3 As String = "ц", KeyRow4 As Integer = 1, KeyCol4 As Integer = 1, KeyText4 As String = "йу фы"
    Private Const KeyRow5 As Integer = 2, KeyCol5 As Integer = 0, KeyText5 As String = "у", KeyRow6 As Integer = 2, KeyCol6 As Integer = 1, KeyText6 As String = "цк ыв"
    Private Const KeyRow7 As Integer = 3, KeyCol7 As Integer = 0, KeyText7 As String = "к", KeyRow8 As Integer = 3, KeyCol8 As Integer = 1, KeyText8 As String = "уе ва"
    Private Const KeyRow9 As Integer = 4, KeyCol9 As Integer = 0, KeyText9 As String = "е", KeyRow10 As Integer = 4, KeyCol10 As Integer = 1, KeyText10 As String = "кн ап"
    Private Const KeyRow11 As Integer = 5, KeyCol11 As Integer = 0, KeyText11 As String = "н", KeyRow12 As Integer = 5, KeyCol12 As Integer = 1, KeyText12 As String = "ег пр"
    Private Const KeyRow13 As Integer = 6, KeyCol13 As Integer = 0, KeyText13 As String = "г", KeyRow14 As Integer = 6, KeyCol14 As Integer = 1, KeyText14 As String = "нш ро"
    Private Const KeyRow15 As Integer = 7, KeyCol15 As Integer = 0, KeyText15 As String = "ш", KeyRow16 As Integer = 7, KeyCol16 As Integer = 1, KeyText16 As String = "гщ ол"
    Private Const KeyRow17 As Integer = 8, KeyCol17 As Integer = 0, KeyText17 As String = "щ", KeyRow18 As Integer = 8, KeyCol18 As Integer = 1, KeyText18 As String = "шз лд"
    Private Const KeyRow19 As Integer = 9, KeyCol19 As Integer = 0, KeyText19 As String = "з", KeyRow20 As Integer = 9, KeyCol20 As Integer = 1, KeyText20 As String = "щх дж"
    Private Const KeyRow21 As Integer = 10, KeyCol21 As Integer = 0, KeyText21 As String = "х", KeyRow22 As Integer = 10, KeyCol22 As Integer = 1, KeyText22 As String = "зъ жэ"
    Private Const KeyRow23 As Integer = 11, KeyCol23 As Integer = 0, KeyText23 As String = "ъ", KeyRow24 As Integer = 11, KeyCol24 As Integer = 1, KeyText24 As String = "х э"
    Private Const KeyRow25 As Integer = 12, KeyCol25 As Integer = 0, KeyText25 As String = "ф", KeyRow26 As Integer = 12, KeyCol26 As Integer = 1, KeyText26 As String = "ы йця"
    Private Const KeyRow27 As Integer = 13, KeyCol27 As Integer = 0, KeyText27 As String = "ы", KeyRow28 As Integer = 13, KeyCol28 As Integer = 1, KeyText28 As String = "фв цуяч"
    Private Const KeyRow29 As Integer = 14, KeyCol29 As Integer = 0, KeyText29 As String = "в", KeyRow30 As Integer = 14, KeyCol30 As Integer = 1, KeyText30 As String = "ыа укчс"
    Private Const KeyRow31 As Integer = 15, KeyCol31 As Integer = 0, KeyText31 As String = "а", KeyRow32 As Integer = 15, KeyCol32 As Integer = 1, KeyText32 As String = "вп кесм"
    Private Const KeyRow33 As Integer = 16, KeyCol33 As Integer = 0, KeyText33 As String = "п", KeyRow34 As Integer = 16, KeyCol34 As Integer = 1, KeyText34 As String = "ар енми"
    Private Const KeyRow35 As Integer = 17, KeyCol35 As Integer = 0, KeyText35 As String = "р", KeyRow36 As Integer = 17, KeyCol36 As Integer = 1, KeyText36 As String = "по нгит"
    Private Const KeyRow37 As Integer = 18, KeyCol37 As Integer = 0, KeyText37 As String = "о", KeyRow38 As Integer = 18, KeyCol38 As Integer = 1, KeyText38 As String = "рл гшть"
    Private Const KeyRow39 As Integer = 19, KeyCol39 As Integer = 0, KeyText39 As String = "л", KeyRow40 As Integer = 19, KeyCol40 As Integer = 1, KeyText40 As String = "од шщьб"
    Private Const KeyRow41 As Integer = 20, KeyCol41 As Integer = 0, KeyText41 As String = "д", KeyRow42 As Integer = 20, KeyCol42 As Integer = 1, KeyText42 As String = "лж щзбю"
    Private Const KeyRow43 As Integer = 21, KeyCol43 As Integer = 0, KeyText43 As String = "ж", KeyRow44 As Integer = 21, KeyCol44 As Integer = 1, KeyText44 As String = "дэ зхю"
    Private Const KeyRow45 As Integer = 22, KeyCol45 As Integer = 0, KeyText45 As String = "э", KeyRow46 As Integer = 22, KeyCol46 As Integer = 1, KeyText46 As String = "ж хъ"
    Private Const KeyRow47 As Integer = 23, KeyCol47 As Integer = 0, KeyText47 As String = "я", KeyRow48 As Integer = 23, KeyCol48 As Integer = 1, KeyText48 As String = "ч фы"
    Private Const KeyRow49 As Integer = 24, KeyCol49 As Integer = 0, KeyText49 As String = "ч", KeyRow50 As Integer = 24, KeyCol50 As Integer = 1, KeyText50 As String = "яс ыв"
    Private Const KeyRow51 As Integer = 25, KeyCol51 As Integer = 0, KeyText51 As String = "с", KeyRow52 As Integer = 25, KeyCol52 As Integer = 1, KeyText52 As String = "чм ва"
    Private Const KeyRow53 As Integer = 26, KeyCol53 As Integer = 0, KeyText53 As String = "м", KeyRow54 As Integer = 26, KeyCol54 As Integer = 1, KeyText54 As String = "си ап"
    Private Const KeyRow55 As Integer = 27, KeyCol55 As Integer = 0, KeyText55 As String = "и", KeyRow56 As Integer = 27, KeyCol56 As Integer = 1, KeyText56 As String = "мт пр"
    Private Const KeyRow57 As Integer = 28, KeyCol57 As Integer = 0, KeyText57 As String = "т", KeyRow58 As Integer = 28, KeyCol58 As Integer = 1, KeyText58 As String = "иь ро"
    Private Const KeyRow59 As Integer = 29, KeyCol59 As Integer = 0, KeyText59 As String = "ь", KeyRow60 As Integer = 29, KeyCol60 As Integer = 1, KeyText60 As String = "тб ол"
    Private Const KeyRow61 As Integer = 30, KeyCol61 As Integer = 0, KeyText61 As String = "б", KeyRow62 As Integer = 30, KeyCol62 As Integer = 1, KeyText62 As String = "ью лд"
    Private Const KeyRow63 As Integer = 31, KeyCol63 As Integer = 0, KeyText63 As String = "ю", KeyRow64 As Integer = 31, KeyCol64 As Integer = 1, KeyText64 As String = "б дж"
    Private Const KeyRow65 As Integer = 32, KeyCol65 As Integer = 0, KeyText65 As String = "ё", KeyRow66 As Integer = 32, KeyCol66 As Integer = 1, KeyText66 As String = ""

    ''' <summary>Asks the Office speller of the primary language (modText.CheckTextWords.vb's) whether it knows a word.</summary>
    Public Class clKnownWords
        ''' <summary>True when the speller knows the word in the primary or the secondary language; False when neither does or both fail.</summary>
        Public Function IsKnownWord(ByVal word As String) As Boolean
            ' The array literal fixes the order: the primary dictionary is asked first, and the
            ' secondary only when the primary says no or throws.
            For Each language As Object In {mPrimaryDictionary, mSecondaryDictionary}
                Try
                    ' The speller's answer arrives as an object and is converted with CBool. An
                    ' exception from one language is swallowed, so the loop moves on to the next.
                    If CBool(mValidator.isValid(word, language, mValidatorState)) Then Return True
                Catch ex As Exception
                End Try
            Next
            Return False
        End Function
    End Class

    ''' <summary>
    ''' Returns True when at least one edited form of word is known to the speller, and appends that
    ''' word's report line to Module1.SuggestionReport. When the gate is closed, or after an
    ''' exception, the return value is never assigned and the function returns False. In ModeFull
    ''' the word itself is never looked up, only its edits.
    ''' </summary>
    Public Function CheckWordSpelling(ByVal word As String, ByVal checkMode As String) As Boolean
        ' The reset comes before the gate, so the value holds the start value even when no check
        ' runs.
        LastCheckState = CheckStartValue
        ' Or evaluates both operands. With CheckAllWords on, a non-FULL mode passes this gate but
        ' still skips the doubled and swapped checks, because those compare checkMode with
        ' ModeFull again.
        If checkMode = ModeFull Or CheckAllWords Then
            Try
                Dim candidate As String = EmptyCandidate
                ' The suggestion keeps the last known candidate; with several hits, the earlier
                ' ones are overwritten.
                Dim suggestion As String = EmptySuggestion
                Dim hitCount As Integer = ZeroHits
                ' errorKind records the kind of the most recent hit and also acts as the gate that
                ' stops later checks once one has hit.
                Dim errorKind As Integer = NoErrorKind
                Dim errorText As String
                ' A null word makes Regex.IsMatch throw ArgumentNullException, which the Catch
                ' below logs. A word with no letter skips every check and returns False.
                If Regex.IsMatch(word, WordPattern) Then
                    'doubled letters
                    If word.Length >= MinDoubleLength And errorKind = DoubleRequiredKind And checkMode = ModeDouble Then
                        ' For example, "ппривет" matches at y = 0, and removing that letter gives
                        ' "привет".
                        For y As Integer = DoubleLoopStart To word.Length - DoubleEndOffset - DoubleEndMargin
                            If word.Substring(y, DoubleCharLength) = word.Substring(y + DoubleNextOffset, DoubleNextLength) Then
                                candidate = word
                                ' Removing position y rather than y + 1 gives the same text, since
                                ' both letters are equal.
                                candidate = candidate.Remove(y, DoubleRemoveLength)
                                If WordList.IsKnownWord(candidate) Then
                                    hitCount += DoubleHitStep
                                    suggestion = candidate
                                    errorKind = KindDouble
                                End If
                            End If
                        Next y
                    End If

                    'swapped letters
                    If word.Length >= MinSwapLength And errorKind = SwapRequiredKind And checkMode = ModeSwap Then
                        ' Distance 1 swaps two adjacent letters; distances 2 and 3 move a letter
                        ' left over one or two others.
                        For distance As Integer = SwapDistanceFirst To SwapDistanceLast
                            If word.Length - SwapLengthMargin >= distance Then
                                For position As Integer = SwapLoopStart To word.Length - SwapEndOffset - distance
                                    candidate = word
                                    ' Trace for "абвг", distance 2, position 0: inserting "в" at 0
                                    ' gives "вабвг", and removing index 3 (the original "в",
                                    ' shifted right by the insert) gives "вабг". With distance 1,
                                    ' "ба" becomes "аба" and then "аб".
                                    candidate = candidate.Insert(position, candidate.Substring(position + distance, SwapCharLength))
                                    candidate = candidate.Remove(position + SwapRemoveOffset + distance, SwapRemoveLength)
                                    If WordList.IsKnownWord(candidate) Then
                                        hitCount += SwapHitStep
                                        suggestion = candidate
                                        ' The kind is the distance itself, which lines up with
                                        ' KindDescription1 to KindDescription3.
                                        errorKind = distance
                                    End If
                                Next position
                            End If
                        Next distance
                    End If

                    'neighbouring keyboard keys
                    If word.Length >= MinKeyLength And errorKind = KeyRequiredKind Then
                        Dim useKeyboard As Boolean = False
                        ' In ModeFull the keyboard check always runs. Otherwise it needs the KEYS
                        ' tag and a word the speller already knows. Because And does not
                        ' short-circuit, the speller is asked about the word even when the tag is
                        ' absent.
                        If checkMode = ModeKeyboard Then
                            useKeyboard = True
                        ElseIf checkMode.ToUpper.Contains(KeyboardModeTag) And WordList.IsKnownWord(word) Then
                            useKeyboard = True
                            ' These counters grow only on the tagged path, never in ModeFull.
                            KnownWordCount += KnownWordStep
                            KnownWordChars += word.Length
                        End If
                        If useKeyboard Then
                            ' The table is rebuilt on every call that reaches this branch.
                            Dim keyTable(KeyTableRowBound, KeyTableColumnBound) As String
                            keyTable(KeyRow1, KeyCol1) = KeyText1
                            keyTable(KeyRow2, KeyCol2) = KeyText2
                            keyTable(KeyRow3, KeyCol3) = KeyText3
                            keyTable(KeyRow4, KeyCol4) = KeyText4
                            keyTable(KeyRow5, KeyCol5) = KeyText5
                            keyTable(KeyRow6, KeyCol6) = KeyText6
                            keyTable(KeyRow7, KeyCol7) = KeyText7
                            keyTable(KeyRow8, KeyCol8) = KeyText8
                            keyTable(KeyRow9, KeyCol9) = KeyText9
                            keyTable(KeyRow10, KeyCol10) = KeyText10
                            keyTable(KeyRow11, KeyCol11) = KeyText11
                            keyTable(KeyRow12, KeyCol12) = KeyText12
                            keyTable(KeyRow13, KeyCol13) = KeyText13
                            keyTable(KeyRow14, KeyCol14) = KeyText14
                            keyTable(KeyRow15, KeyCol15) = KeyText15
                            keyTable(KeyRow16, KeyCol16) = KeyText16
                            keyTable(KeyRow17, KeyCol17) = KeyText17
                            keyTable(KeyRow18, KeyCol18) = KeyText18
                            keyTable(KeyRow19, KeyCol19) = KeyText19
                            keyTable(KeyRow20, KeyCol20) = KeyText20
                            keyTable(KeyRow21, KeyCol21) = KeyText21
                            keyTable(KeyRow22, KeyCol22) = KeyText22
                            keyTable(KeyRow23, KeyCol23) = KeyText23
                            keyTable(KeyRow24, KeyCol24) = KeyText24
                            keyTable(KeyRow25, KeyCol25) = KeyText25
                            keyTable(KeyRow26, KeyCol26) = KeyText26
                            keyTable(KeyRow27, KeyCol27) = KeyText27
                            keyTable(KeyRow28, KeyCol28) = KeyText28
                            keyTable(KeyRow29, KeyCol29) = KeyText29
                            keyTable(KeyRow30, KeyCol30) = KeyText30
                            keyTable(KeyRow31, KeyCol31) = KeyText31
                            keyTable(KeyRow32, KeyCol32) = KeyText32
                            keyTable(KeyRow33, KeyCol33) = KeyText33
                            keyTable(KeyRow34, KeyCol34) = KeyText34
                            keyTable(KeyRow35, KeyCol35) = KeyText35
                            keyTable(KeyRow36, KeyCol36) = KeyText36
                            keyTable(KeyRow37, KeyCol37) = KeyText37
                            keyTable(KeyRow38, KeyCol38) = KeyText38
                            keyTable(KeyRow39, KeyCol39) = KeyText39
                            keyTable(KeyRow40, KeyCol40) = KeyText40
                            keyTable(KeyRow41, KeyCol41) = KeyText41
                            keyTable(KeyRow42, KeyCol42) = KeyText42
                            keyTable(KeyRow43, KeyCol43) = KeyText43
                            keyTable(KeyRow44, KeyCol44) = KeyText44
                            keyTable(KeyRow45, KeyCol45) = KeyText45
                            keyTable(KeyRow46, KeyCol46) = KeyText46
                            keyTable(KeyRow47, KeyCol47) = KeyText47
                            keyTable(KeyRow48, KeyCol48) = KeyText48
                            keyTable(KeyRow49, KeyCol49) = KeyText49
                            keyTable(KeyRow50, KeyCol50) = KeyText50
                            keyTable(KeyRow51, KeyCol51) = KeyText51
                            keyTable(KeyRow52, KeyCol52) = KeyText52
                            keyTable(KeyRow53, KeyCol53) = KeyText53
                            keyTable(KeyRow54, KeyCol54) = KeyText54
                            keyTable(KeyRow55, KeyCol55) = KeyText55
                            keyTable(KeyRow56, KeyCol56) = KeyText56
                            keyTable(KeyRow57, KeyCol57) = KeyText57
                            keyTable(KeyRow58, KeyCol58) = KeyText58
                            keyTable(KeyRow59, KeyCol59) = KeyText59
                            keyTable(KeyRow60, KeyCol60) = KeyText60
                            keyTable(KeyRow61, KeyCol61) = KeyText61
                            keyTable(KeyRow62, KeyCol62) = KeyText62
                            keyTable(KeyRow63, KeyCol63) = KeyText63
                            keyTable(KeyRow64, KeyCol64) = KeyText64
                            keyTable(KeyRow65, KeyCol65) = KeyText65
                            keyTable(KeyRow66, KeyCol66) = KeyText66
                            Dim currentChar As String = EmptyChar
                            Dim neighbours As String = EmptyNeighbours
                            Dim neighbourCount As Integer = ZeroNeighbourCount
                            ' Every position is tried against its neighbours, so one word can
                            ' collect several hits, one per known replacement.
                            For charPos As Integer = KeyLoopStart To word.Length - KeyEndOffset
                                candidate = word
                                currentChar = candidate.Substring(charPos, KeyCharLength)
                                neighbours = NoNeighbours
                                ' The scan covers all rows without stopping. A character with no
                                ' row, such as a digit or a Latin letter, leaves neighbours at
                                ' NoNeighbours.
                                For row As Integer = KeyLookupFirst To KeyLookupLast
                                    If keyTable(row, KeyLookupColumn) = currentChar Then
                                        neighbours = keyTable(row, NeighbourLookupColumn)
                                    End If
                                Next row
                                ' The empty neighbour string of ё, and characters without a row,
                                ' fail this test, so their positions produce no candidates.
                                If neighbours.Length >= MinNeighbourLength Then
                                    For neighbourPos As Integer = NeighbourLoopStart To neighbours.Length - NeighbourEndOffset
                                        candidate = word
                                        ' Trace for "кот" at charPos 1: the neighbours of о are
                                        ' "рл гшть". Position 0 gives "крт" (near), and position 3
                                        ' gives "кгт" (far).
                                        candidate = candidate.Insert(charPos, neighbours.Substring(neighbourPos, NeighbourCharLength))
                                        candidate = candidate.Remove(charPos + ReplaceRemoveOffset, ReplaceRemoveLength)
                                        ' The candidate is built before this test, but for the
                                        ' separator it is neither counted nor looked up.
                                        If neighbours.Substring(neighbourPos, NeighbourTestLength) <> NeighbourSeparator Then
                                            ' This counts every neighbour tried across the word.
                                            ' For "кот", к gives 4, о gives 6 and т gives 4,
                                            ' making 14 in all.
                                            neighbourCount += NeighbourCountStep
                                            If WordList.IsKnownWord(candidate) Then
                                                hitCount += KeyHitStep
                                                suggestion = candidate
                                                If neighbourPos <= NearNeighbourLimit Then
                                                    errorKind = KindNearKey
                                                Else
                                                    errorKind = KindFarKey
                                                End If
                                            End If
                                        End If
                                    Next neighbourPos
                                End If
                            Next charPos
                            ' The per-word count is added only when the mode carries COUNT;
                            ' otherwise it is dropped when the call ends.
                            If checkMode.ToUpper.Contains(NeighbourCountModeTag) Then
                                KeyNeighbourTotal += neighbourCount
                            End If
                        End If
                    End If
                End If

                ' errorText is used only by the single-hit line; the multi-hit line prints the
                ' kind number instead.
                errorText = NoErrorText
                If errorKind = DescribeKind1 Then
                    errorText = KindDescription1
                ElseIf errorKind = DescribeKind2 Then
                    errorText = KindDescription2
                ElseIf errorKind = DescribeKind3 Then
                    errorText = KindDescription3
                ElseIf errorKind = DescribeKind4 Then
                    errorText = KindDescription4
                ElseIf errorKind = DescribeKind5 Then
                    errorText = KindDescription5
                ElseIf errorKind = DescribeKind6 Then
                    errorText = KindDescription6
                End If

                ' For example, "ппривет" with one known candidate appends "ппривет: doubled letter
                ' -> привет" followed by Chr(ReportLineEnd).
                If hitCount = SingleHit Then
                    ' SuggestionCount grows by one per word with any hit, however many hits that
                    ' word had.
                    Module1.SuggestionCount += SingleHitStep
                    Module1.SuggestionReport.Append(word & ReportSeparator1 & errorText & ReportSeparator2 & suggestion & Chr(ReportLineEnd))
                ElseIf hitCount >= MultiHitMinimum Then
                    Module1.SuggestionCount += MultiHitStep
                    ' Two hits from the key check produce a line such as "word: kind 5, 2 hits ->
                    ' suggestion". Both the kind and the suggestion come from the latest hit, even
                    ' if earlier hits were of another kind.
                    Module1.SuggestionReport.Append(word & MultiSeparator1 & errorKind.ToString & MultiSeparator2 & hitCount.ToString & MultiSeparator3 & suggestion & Chr(MultiLineEnd))
                End If
                ' Any hit makes the result True. A word none of whose edits are known returns
                ' False without touching the report.
                CheckWordSpelling = hitCount > ZeroHits
            Catch ex As Exception
                ' Counters updated before the exception keep their changes, and the function then
                ' returns False.
                LogError(CheckErrorMessage)
            End Try
        End If
    End Function
End Module

Partial Module Module1
    ''' <summary>CheckWordSpelling's lines (word, kind, suggestion) and the number of words that got one.</summary>
    Public SuggestionReport As New System.Text.StringBuilder
    ''' <summary>
    ''' Neither this count nor SuggestionReport is cleared in this file, so both accumulate over
    ''' every call.
    ''' </summary>
    Public SuggestionCount As Integer
End Module
