' Encodes text into prefixed hex digits and decodes encoded phrases back through a lookup table,
' using regular expressions for matching and replacement. Every pattern, prefix, length, offset,
' divisor and threshold comes from the public module fields, which none of these routines assign,
' so they must be set before any call. EncodeMasUniquePhrasesBrute emits hex per character, while
' DecodeMasUniquePhrasesBrute applies one pattern replacement to the whole string.
' DecodeMasUniquePhrases walks a text line by line, swaps each encoded match for the phrase
' objMasUniqueString.GetLink returns, and rejoins the lines with a separator character.
' EncodeMasUniquePhrases concatenates a range of list items.
Imports System.Text.RegularExpressions

Partial Module modText

    ''' <summary>
    ''' The string fields supply regex patterns, replacement texts, output prefixes and starting
    ''' values; the intMas integers supply substring lengths, loop bounds, match offsets, divisors,
    ''' moduli and thresholds read by the routines below.
    ''' </summary>
    Public strMasEmptyResult As String
    Public strMasDecodeStripPattern As String
    Public strMasDecodeFailed As String
    Public strMasListStart As String
    Public strMasRegExDecodeReplace As String
    Public strMasWidePrefix As String
    Public strMasRegExMatch As String
    Public strMasEncodedPattern As String
    Public strMasCharPrefix As String
    Public strMasRegExDecode As String
    Public strMasDecodeLineStart As String
    Public strMasDecodePhraseStart As String
    Public strMasDecodeResultStart As String
    Public strMasUniqueStringSTART As String
    Public strMasRegExMatch2 As String
    Public strMasDecodeStripReplace As String
    Public strMasRegExReplace As String
    Public strMasDecodeWorkStart As String
    Public blnState01 As Boolean
    Public intState01 As Integer
    Public intState02 As Integer
    Public strState01 As String
    Public intMasListFirst As Integer
    Public intState03 As Integer
    Public blnState02 As Boolean
    Public blnState03 As Boolean
    Public intState04 As Integer
    Public intState05 As Integer
    Public intState06 As Integer
    Public intState07 As Integer
    Public intState08 As Integer
    Public intState09 As Integer
    Public strState02 As String
    Public strState03 As String
    Public intState10 As Integer
    Public blnState04 As Boolean
    Public intMasListEndOffset As Integer
    Public intMasLastMatchOffsetB As Integer
    Public strState04 As String
    Public blnState05 As Boolean
    Public strState05 As String
    Public blnState06 As Boolean
    Public blnState07 As Boolean
    Public blnState08 As Boolean
    Public blnState09 As Boolean
    Public blnState10 As Boolean
    Public intMasCharLowLength As Integer
    Public intMasWideLowMod As Integer
    Public intMasMatchLastOffset As Integer
    Public intState11 As Integer
    Public intMasNextMatchOffset As Integer
    Public intState12 As Integer
    Public intState13 As Integer
    Public intMasMinEncodeLength As Integer
    Public intState14 As Integer
    Public blnState11 As Boolean
    Public intState15 As Integer
    Public intMasWideLowDiv1 As Integer
    Public intMasWideHighDiv1 As Integer
    Public intState16 As Integer
    Public intState17 As Integer
    Public blnState12 As Boolean
    Public blnState13 As Boolean
    Public blnState14 As Boolean
    Public intState18 As Integer
    Public intState19 As Integer
    Public blnState15 As Boolean
    Public intMasCharHighMod As Integer
    Public blnState16 As Boolean
    Public intState20 As Integer
    Public intState21 As Integer
    Public blnState17 As Boolean
    Public blnState18 As Boolean
    Public intState22 As Integer
    Public intState23 As Integer
    Public intMasWideHighMod As Integer
    Public intMasWideTestLength As Integer
    Public intState24 As Integer
    Public strState06 As String
    Public intState25 As Integer
    Public strState07 As String
    Public blnState19 As Boolean
    Public intMasLineSeparatorChr As Integer
    Public intMasMinListCount As Integer
    Public intState26 As Integer
    Public intState27 As Integer
    Public intMasWideHighDiv3 As Integer
    Public intState28 As Integer
    Public intMasSplitChrB As Integer
    Public intState29 As Integer
    Public blnState20 As Boolean
    Public intMasCharHighDiv As Integer
    Public strState08 As String
    Public intMasLastMatchOffsetA As Integer
    Public intMasFirstMatch As Integer
    Public intState30 As Integer
    Public intState31 As Integer
    Public intMasWideThreshold As Integer
    Public intState32 As Integer
    Public intState33 As Integer
    Public intMasWideLowLength As Integer
    Public intMasEncodeEndOffset As Integer
    Public intMasWideHighLength As Integer
    Public blnState21 As Boolean
    Public intState34 As Integer
    Public blnState22 As Boolean
    Public blnState23 As Boolean
    Public strState09 As String
    Public intState35 As Integer
    Public intMasCharLowMod As Integer
    Public intState36 As Integer
    Public intMasSplitChrA As Integer
    Public intMasMatchStart As Integer
    Public strState10 As String
    Public intState37 As Integer
    Public intState38 As Integer
    Public strState11 As String
    Public intState39 As Integer
    Public intState40 As Integer
    Public intMasCharHighLength As Integer
    Public blnState24 As Boolean
    Public intState41 As Integer
    Public intMasMinMatchCount As Integer
    Public intState42 As Integer
    Public strState12 As String
    Public intMasMatchEndOffset As Integer
    Public intState43 As Integer
    Public intMasWideLowDiv2 As Integer
    Public intState44 As Integer
    Public strState13 As String
    Public intState45 As Integer
    Public intMasEncodeStart As Integer
    Public blnState25 As Boolean
    Public intMasWideHighDiv2 As Integer
    ''' <summary>
    ''' Phrase table used by DecodeMasUniquePhrases through GetLink; it must be assigned before
    ''' decoding, since calling GetLink on Nothing raises NullReferenceException.
    ''' </summary>
    Public objMasUniqueString As modText.clMasUniqueString

    Public Function RegExReplace_NonPattern(ByVal strOriginal As String) As String
        ' The second pattern runs on the output of the first, so text produced by
        ' strMasRegExReplace can itself be matched by strMasRegExMatch2 and turned into the two
        ' characters built from intMasSplitChrA and intMasSplitChrB.
        Dim strReturn As String = Regex.Replace(Regex.Replace(strOriginal, strMasRegExMatch, strMasRegExReplace), strMasRegExMatch2, Chr(intMasSplitChrA) & Chr(intMasSplitChrB))
        intState40 = intState12
        Return strReturn
    End Function

    Public Function DecodeMasUniquePhrasesBrute(ByVal strOriginal As String) As String

        ' Regex.Replace returns the input unchanged when strMasRegExDecode finds no match.
        DecodeMasUniquePhrasesBrute = Regex.Replace(strOriginal, strMasRegExDecode, strMasRegExDecodeReplace)

    End Function

    Public Function EncodeMasUniquePhrasesBrute(ByVal strOriginal As String) As String
        Dim strReturn As String = strMasUniqueStringSTART
        blnState20 = True

        ' Input shorter than intMasMinEncodeLength skips the loop and returns only
        ' strMasUniqueStringSTART.
        If strOriginal.Length >= intMasMinEncodeLength Then
            intState39 = intState07

            ' Both bounds are inclusive; if intMasEncodeStart exceeds the end value the loop body
            ' never runs, and each Substring below raises ArgumentOutOfRangeException if intPos
            ' plus its length field passes the end of the string, so the end offset and the
            ' lengths must be chosen together.
            For intPos As Integer = intMasEncodeStart To strOriginal.Length - intMasEncodeEndOffset
                If blnState13 Then
                    blnState16 = blnState13
                End If

                ' Asc reads only the first character of the substring, so the test compares that
                ' character's code with intMasWideThreshold.
                If Asc(strOriginal.Substring(intPos, intMasWideTestLength)) > intMasWideThreshold Then
                    intState11 = intState43
                    intState05 += intState34
                    If strState03 = strState07 Then
                        strState03 = strState07
                    End If
                    ' In Visual Basic, integer division binds tighter than Mod, so the code is
                    ' divided by each divisor in turn and only the final quotient is reduced by
                    ' the modulus before Hex formats it.
                    strReturn = strReturn & strMasWidePrefix & Hex(Asc(strOriginal.Substring(intPos, intMasWideHighLength)) \ intMasWideHighDiv1 \ intMasWideHighDiv2 \ intMasWideHighDiv3 Mod intMasWideHighMod) & Hex(Asc(strOriginal.Substring(intPos, intMasWideLowLength)) \ intMasWideLowDiv1 \ intMasWideLowDiv2 Mod intMasWideLowMod)
                    If blnState02 Then
                        blnState04 = blnState02
                    End If
                End If

                ' This runs for every position, including those that already received the wide
                ' prefix above, because there is no Else. With a divisor and moduli of 16, for
                ' instance, character code 200 gives 200 \ 16 Mod 16 = 12 and 200 Mod 16 = 8,
                ' appending C and 8 after strMasCharPrefix.
                strReturn = strReturn & strMasCharPrefix & Hex(Asc(strOriginal.Substring(intPos, intMasCharHighLength)) \ intMasCharHighDiv Mod intMasCharHighMod) & Hex(Asc(strOriginal.Substring(intPos, intMasCharLowLength)) Mod intMasCharLowMod)
            Next    'intPos

            intState15 = intState40
            intState02 += intState37
            If blnState03 Then
                intState44 = intState45
            End If
            If blnState07 Then
                blnState24 = blnState07
            End If
            intState19 += intState27
            blnState19 = True
        End If

        intState44 += intState12
        Return strReturn

    End Function

    Public Function EncodeMasUniquePhrases(ByVal alsInput As Generic.List(Of String)) As String
        Dim strReturn As String = strMasListStart

        If strState03 = strState09 Then
            strState03 = strState09
        End If

        ' A Nothing list raises NullReferenceException here; a list with fewer than
        ' intMasMinListCount items returns only strMasListStart.
        If alsInput.Count >= intMasMinListCount Then
            intState25 = intState10

            Dim intBaseFor As Integer
            ' The range is inclusive and items are joined with no separator; a Nothing item fails
            ' at ToString.
            For intBaseFor = intMasListFirst To alsInput.Count - intMasListEndOffset
                strReturn &= alsInput(intBaseFor).ToString
            Next    'intBaseFor

            If strState04 = strState12 Then
                strState04 = strState12
            End If

            If blnState21 Then
                blnState09 = blnState21
            End If

            intState20 += intState10
        End If

        intState41 = intState29
        Return strReturn

    End Function

    Public Sub DecodeMasUniquePhrases(ByRef strOriginal As String)

        Dim strReturn As String = strMasDecodeResultStart
        ' GetNextLine works on this local copy, so the caller's variable keeps its value until the
        ' single assignment at the end.
        Dim strSource As String = strOriginal
        Dim strTemp2 As String = strMasDecodeWorkStart

        intState42 = intState01
        blnState25 = True

        ' Each pass reads the current line from Module1.strCurrentLine after GetNextLine returns
        ' True, and the loop ends when it returns False.
        Do While Module1.GetNextLine(strSource)
            strTemp2 = Module1.strCurrentLine
            Dim regexResult As MatchCollection = Regex.Matches(strTemp2, strMasEncodedPattern)

            If strState05 = strState10 Then
                strState05 = strState10
            End If

            ' Lines with fewer than intMasMinMatchCount matches skip the rebuild and are appended
            ' as read.
            If regexResult.Count >= intMasMinMatchCount Then
                Dim strTemp As String = strMasDecodeLineStart
                ' The text before the selected first match replaces the start value, so
                ' strMasDecodeLineStart never reaches the output.
                strTemp = Left(strTemp2, regexResult(intMasFirstMatch).Index)

                For iBF As Integer = intMasMatchStart To regexResult.Count - intMasMatchEndOffset
                    Dim strTempB As String = strMasDecodePhraseStart

                    ' The match is upper-cased in the current culture and stripped before lookup.
                    ' GetLink therefore sees a normalized form, not the original casing.
                    strTempB = objMasUniqueString.GetLink(Regex.Replace(regexResult(iBF).Value.ToUpper, strMasDecodeStripPattern, strMasDecodeStripReplace))

                    If blnState14 Then
                        intState13 = intState33
                    End If
                    intState07 = intState16
                    blnState10 = True

                    ' If GetLink returns the failure marker (the empty link of an unknown phrase),
                    ' the raw matched text is kept, so undecodable phrases pass through unchanged.
                    If strTempB <> strMasDecodeFailed Then
                        If strState13 = strState01 Then
                            strState13 = strState01
                        End If
                        strTemp &= strTempB
                        intState26 += intState23

                    Else
                        intState45 = intState41
                        strTemp &= regexResult(iBF).Value

                        If strState06 = strState02 Then
                            strState06 = strState02
                        End If

                        If blnState18 Then
                            intState24 = intState01
                        End If

                    End If    'not decodable

                    intState03 += intState04

                    If blnState01 Then
                        intState06 = intState28
                    End If

                    If blnState08 Then
                        blnState01 = blnState08
                    End If

                    intState35 = intState36

                    ' Gap text is appended only between a match and the one intMasNextMatchOffset
                    ' later, and this test keeps that index inside the collection.
                    If iBF < regexResult.Count - intMasMatchLastOffset Then
                        intState30 += intState31

                        ' The gap runs from the end of the current match to the start of the next
                        ' one. For the line ab[X]cd[Y]ef, with matches at index 2 and 7, each
                        ' three long, this appends Substring(5, 7 - 5), which is cd.
                        strTemp &= strTemp2.Substring(regexResult(iBF).Index + regexResult(iBF).Length, regexResult(iBF + intMasNextMatchOffset).Index - (regexResult(iBF).Index + regexResult(iBF).Length))

                        If blnState05 Then
                            blnState12 = blnState05
                        End If

                        If blnState11 Then
                            blnState17 = blnState11
                        End If

                        intState04 = intState38
                    End If
                Next    'iBF

                ' Appends everything after the selected last match; in the line above, Right(line,
                ' 12 - (7 + 3)) yields ef. Index and length may come from different matches when
                ' the two offset fields differ.
                strTemp &= Right(strTemp2, strTemp2.Length - (regexResult(regexResult.Count - intMasLastMatchOffsetA).Index + regexResult(regexResult.Count - intMasLastMatchOffsetB).Length))

                strTemp2 = strTemp

                If strState08 = strState11 Then
                    strState08 = strState11
                End If

                If blnState15 Then
                    blnState22 = blnState15
                End If

                intState03 = intState08
            End If

            If blnState18 Then
                intState22 = intState28
            End If

            blnState06 = True

            ' The separator is skipped while strReturn still equals strMasEmptyResult, so when
            ' strMasDecodeResultStart equals that marker, no separator precedes the first line and
            ' one separates each later line.
            If strReturn <> strMasEmptyResult Then
                intState21 += intState17
                strReturn &= Chr(intMasLineSeparatorChr)
                If blnState23 Then
                    intState45 = intState30
                End If
            End If

            strReturn &= strTemp2
            intState09 += intState30
            intState18 = intState28

        Loop

        intState31 += intState20
        ' Because the parameter is ByRef, the caller's string is replaced by the fully rebuilt
        ' text only after every line has been processed.
        strOriginal = strReturn

    End Sub

End Module
