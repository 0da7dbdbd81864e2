Imports System.Text.RegularExpressions

Partial Module modText
    ''' <summary>
    ''' Suggests a fix for a word that may be a typo: a doubled letter, moved letters or a
    ''' neighbouring key. It runs only when checkMode is ModeFull or CheckAllWords is set, and
    ''' reports through Module1.
    ''' </summary>
    Public Function CheckWordSpelling(ByVal word As String, ByVal checkMode As String) As Boolean
        ' Reset before the mode test, so every call leaves the start value, even one that
        ' checks nothing.
        LastCheckState = CheckStartValue
        If checkMode = ModeFull Or CheckAllWords Then
            Try
                Dim candidate As String = EmptyCandidate
                Dim suggestion As String = EmptySuggestion
                Dim hitCount As Integer = ZeroHits
                ' Each check below runs only while errorKind still equals its required kind,
                ' so a hit that sets errorKind can keep a later check from running.
                Dim errorKind As Integer = NoErrorKind
                Dim errorText As String
                ' Words not matching WordPattern skip all checks; hitCount stays ZeroHits and
                ' decides alone whether a report line is written.
                If Regex.IsMatch(word, WordPattern) Then
                    'doubled letters
                    If word.Length >= MinDoubleLength And errorKind = DoubleRequiredKind And checkMode = ModeDouble Then
                        ' The upper bound keeps both Substring calls inside the word for the
                        ' last pair compared.
                        For y As Integer = DoubleLoopStart To word.Length - DoubleEndOffset - DoubleEndMargin
                            If word.Substring(y, DoubleCharLength) = word.Substring(y + DoubleNextOffset, DoubleNextLength) Then
                                candidate = word
                                ' Each candidate starts again from word, so it differs from
                                ' word by one removed copy of the repeated character.
                                candidate = candidate.Remove(y, DoubleRemoveLength)
                                If WordList.IsKnownWord(candidate) Then
                                    ' Every known candidate adds a hit, but suggestion keeps
                                    ' only the last one found; the same holds in the other
                                    ' checks.
                                    hitCount += DoubleHitStep
                                    suggestion = candidate
                                    errorKind = KindDouble
                                End If
                            End If
                        Next y
                    End If

                    'swapped letters
                    If word.Length >= MinSwapLength And errorKind = SwapRequiredKind And checkMode = ModeSwap Then
                        ' errorKind is set to the distance itself, so swap kinds share their
                        ' numbers with the DescribeKind values.
                        For distance As Integer = SwapDistanceFirst To SwapDistanceLast
                            ' Skips distances the word is too short for, so the inner loop
                            ' never indexes past its end.
                            If word.Length - SwapLengthMargin >= distance Then
                                For position As Integer = SwapLoopStart To word.Length - SwapEndOffset - distance
                                    candidate = word
                                    ' The insert shifts the rest of the word right by one, so
                                    ' the removal index must allow for that shift to drop the
                                    ' original character.
                                    candidate = candidate.Insert(position, candidate.Substring(position + distance, SwapCharLength))
                                    candidate = candidate.Remove(position + SwapRemoveOffset + distance, SwapRemoveLength)
                                    If WordList.IsKnownWord(candidate) Then
                                        hitCount += SwapHitStep
                                        suggestion = candidate
                                        errorKind = distance
                                    End If
                                Next position
                            End If
                        Next distance
                    End If

                    'neighbouring keyboard keys
                    If word.Length >= MinKeyLength And errorKind = KeyRequiredKind Then
                        Dim useKeyboard As Boolean = False
                        If checkMode = ModeKeyboard Then
                            useKeyboard = True
                        ElseIf checkMode.ToUpper.Contains(KeyboardModeTag) And WordList.IsKnownWord(word) Then
                            useKeyboard = True
                            KnownWordCount += KnownWordStep
                            KnownWordChars += word.Length
                        End If
                        If useKeyboard Then
                            ' Rebuilt on every call that reaches this step; each row holds a
                            ' key in KeyLookupColumn and its neighbours in
                            ' NeighbourLookupColumn.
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
                            For charPos As Integer = KeyLoopStart To word.Length - KeyEndOffset
                                candidate = word
                                currentChar = candidate.Substring(charPos, KeyCharLength)
                                ' A character with no row keeps NoNeighbours; the length test
                                ' below decides whether it is tried at all.
                                neighbours = NoNeighbours
                                ' No exit on a match, so if a character sits in several rows,
                                ' the last row wins.
                                For row As Integer = KeyLookupFirst To KeyLookupLast
                                    If keyTable(row, KeyLookupColumn) = currentChar Then
                                        neighbours = keyTable(row, NeighbourLookupColumn)
                                    End If
                                Next row
                                If neighbours.Length >= MinNeighbourLength Then
                                    For neighbourPos As Integer = NeighbourLoopStart To neighbours.Length - NeighbourEndOffset
                                        candidate = word
                                        ' Insert then remove replaces the character at charPos
                                        ' with one neighbour, leaving the length unchanged.
                                        candidate = candidate.Insert(charPos, neighbours.Substring(neighbourPos, NeighbourCharLength))
                                        candidate = candidate.Remove(charPos + ReplaceRemoveOffset, ReplaceRemoveLength)
                                        ' Separator positions are neither counted nor looked
                                        ' up, though a candidate is still built for them.
                                        If neighbours.Substring(neighbourPos, NeighbourTestLength) <> NeighbourSeparator Then
                                            neighbourCount += NeighbourCountStep
                                            If WordList.IsKnownWord(candidate) Then
                                                hitCount += KeyHitStep
                                                suggestion = candidate
                                                ' Earlier positions in the neighbour string count as
                                                ' near keys and later ones as far, so the order of
                                                ' neighbours matters.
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
                            ' neighbourCount is summed for every call but added to the total
                            ' only when checkMode contains the tag.
                            If checkMode.ToUpper.Contains(NeighbourCountModeTag) Then
                                KeyNeighbourTotal += neighbourCount
                            End If
                        End If
                    End If
                End If

                ' Stays NoErrorText when errorKind matches no described kind.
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

                ' The two report formats differ: a multi-hit line carries the kind number and
                ' hit count, and its suggestion is only the last one found.
                If hitCount = SingleHit Then
                    Module1.SuggestionCount += SingleHitStep
                    Module1.SuggestionReport.Append(word & ReportSeparator1 & errorText & ReportSeparator2 & suggestion & Chr(ReportLineEnd))
                ElseIf hitCount >= MultiHitMinimum Then
                    Module1.SuggestionCount += MultiHitStep
                    Module1.SuggestionReport.Append(word & MultiSeparator1 & errorKind.ToString & MultiSeparator2 & hitCount.ToString & MultiSeparator3 & suggestion & Chr(MultiLineEnd))
                End If
            Catch ex As Exception
                ' Any failure during the check is logged with a fixed message and no report
                ' line; counters already raised keep their values.
                LogError(CheckErrorMessage)
            End Try
        End If
    End Function
End Module
