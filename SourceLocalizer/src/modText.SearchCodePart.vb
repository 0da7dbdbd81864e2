' Rewrites a source text in two ways: SearchCodePart cuts a document at the regex matches it
' receives, passes each matched span through ProcessStringPart and splices the results back
' between the untouched text around them, while the other two routines swap fixed pairs of words
' held in module fields. SearchCodePart shares module state with the rest of modText: it reseeds
' processedStringParts from initialCollectedParts on each call, appends each raw match to it, and
' moves the line counter once per match. The word routines read whatever the fields hold at call
' time, apply the pairs in table order, and log any failure rather than rethrow it.
Option Strict On
Imports System.Text.RegularExpressions

Partial Module modText

    ' SearchCodePart: Match.Index is zero-based and Mid is one-based, so starts are shifted by 1;
    ' the offsets of 1 pick the last match (Count - 1).
    Private Const minimumMatchCount As Integer = 1
    ''' <summary>
    ''' firstMatch and leadingCodeMatch both name match 0, the match whose Index marks where the
    ''' leading text ends.
    ''' </summary>
    Private Const firstMatch As Integer = 0
    Private Const leadingCodeMatch As Integer = 0
    ''' <summary>
    ''' The first match must start at index 1 or later for any leading text to exist.
    ''' </summary>
    Private Const minimumLeadingCodeIndex As Integer = 1
    Private Const leadingCodeStart As Integer = 1
    Private Const firstPartIndex As Integer = 0
    Private Const lastPartOffset As Integer = 1
    Private Const lastPartIndexOffset As Integer = 1
    Private Const openingQuoteLength As Integer = 1
    Private Const closingQuoteLength As Integer = 1
    ''' <summary>
    ''' nextMatchOffset selects the following match when measuring the gap after the current one.
    ''' </summary>
    Private Const nextMatchOffset As Integer = 1
    ''' <summary>
    ''' These offsets are all 1, so matches.Count - 1 is the last match's index; with 3 matches that
    ''' is match 2.
    ''' </summary>
    Private Const lastMatchOffset As Integer = 1
    Private Const lastMatchLengthOffset As Integer = 1
    Private Const trailingMatchOffset As Integer = 1
    Private Const trailingMatchLengthOffset As Integer = 1
    Private Const remainingMatchOffset As Integer = 1
    Private Const remainingMatchLengthOffset As Integer = 1
    ''' <summary>
    ''' Adding 1 to the zero-based end Index + Length gives the one-based Mid start of the trailing
    ''' text.
    ''' </summary>
    Private Const trailingStartOffset As Integer = 1
    Private Const emptyResult As String = ""
    Private Const stringPartOption As String = ""

    ' Loop bounds cover every entry of the word tables (33 special words, 66 defined commands).
    Private Const firstSpecialWord As Integer = 0
    ''' <summary>
    ''' lastSpecialWord must equal the last index of the 33-entry arrays; a larger bound throws
    ''' inside the Try, and the error is logged.
    ''' </summary>
    Private Const lastSpecialWord As Integer = 32
    Private Const firstDefinedCommand As Integer = 0
    ''' <summary>
    ''' lastDefinedCommand likewise matches the 66-entry arrays, indexes 0 to 65.
    ''' </summary>
    Private Const lastDefinedCommand As Integer = 65
    ''' <summary>
    ''' A languageMode of 1 switches the first eleven replacement words to their alternates.
    ''' </summary>
    Private Const alternateWordsMode As Integer = 1
    ''' <summary>
    ''' alternateIndex01 through alternateIndex11 map to array slots 0 through 10, so
    ''' alternateWordDe01 replaces de(0).
    ''' </summary>
    Private Const alternateIndex01 As Integer = 0
    Private Const alternateIndex02 As Integer = 1
    Private Const alternateIndex03 As Integer = 2
    Private Const alternateIndex04 As Integer = 3
    Private Const alternateIndex05 As Integer = 4
    Private Const alternateIndex06 As Integer = 5
    Private Const alternateIndex07 As Integer = 6
    Private Const alternateIndex08 As Integer = 7
    Private Const alternateIndex09 As Integer = 8
    Private Const alternateIndex10 As Integer = 9
    Private Const alternateIndex11 As Integer = 10
    ''' <summary>
    ''' These texts are the only detail passed to LogError; the caught exception itself is not
    ''' logged.
    ''' </summary>
    Private Const specialWordsErrorText As String = "Special words could not be replaced."
    Private Const definedCommandsErrorText As String = "Defined commands could not be replaced."

    ''' <summary>
    ''' Special words are paired by suffix: specialWordEnNN is replaced by specialWordDeNN.
    ''' </summary>
    Private specialWordEn00, specialWordEn01, specialWordEn02, specialWordEn03, specialWordEn04, specialWordEn05, specialWordEn06, specialWordEn07, specialWordEn08, specialWordEn09, specialWordEn10 As String
    Private specialWordEn11, specialWordEn12, specialWordEn13, specialWordEn14, specialWordEn15, specialWordEn16, specialWordEn17, specialWordEn18, specialWordEn19, specialWordEn20, specialWordEn21 As String
    Private specialWordEn22, specialWordEn23, specialWordEn24, specialWordEn25, specialWordEn26, specialWordEn27, specialWordEn28, specialWordEn29, specialWordEn30, specialWordEn31, specialWordEn32 As String
    Private specialWordDe00, specialWordDe01, specialWordDe02, specialWordDe03, specialWordDe04, specialWordDe05, specialWordDe06, specialWordDe07, specialWordDe08, specialWordDe09, specialWordDe10 As String
    Private specialWordDe11, specialWordDe12, specialWordDe13, specialWordDe14, specialWordDe15, specialWordDe16, specialWordDe17, specialWordDe18, specialWordDe19, specialWordDe20, specialWordDe21 As String
    Private specialWordDe22, specialWordDe23, specialWordDe24, specialWordDe25, specialWordDe26, specialWordDe27, specialWordDe28, specialWordDe29, specialWordDe30, specialWordDe31, specialWordDe32 As String
    ''' <summary>
    ''' Alternates are numbered 01 to 11 but fill slots 0 to 10 of the replacement array.
    ''' </summary>
    Private alternateWordDe01, alternateWordDe02, alternateWordDe03, alternateWordDe04, alternateWordDe05, alternateWordDe06, alternateWordDe07, alternateWordDe08, alternateWordDe09, alternateWordDe10, alternateWordDe11 As String
    ''' <summary>
    ''' Defined commands are paired by suffix the same way: definedCommandEnNN becomes
    ''' definedCommandDeNN.
    ''' </summary>
    Private definedCommandEn00, definedCommandEn01, definedCommandEn02, definedCommandEn03, definedCommandEn04, definedCommandEn05, definedCommandEn06, definedCommandEn07, definedCommandEn08, definedCommandEn09, definedCommandEn10 As String
    Private definedCommandEn11, definedCommandEn12, definedCommandEn13, definedCommandEn14, definedCommandEn15, definedCommandEn16, definedCommandEn17, definedCommandEn18, definedCommandEn19, definedCommandEn20, definedCommandEn21 As String
    Private definedCommandEn22, definedCommandEn23, definedCommandEn24, definedCommandEn25, definedCommandEn26, definedCommandEn27, definedCommandEn28, definedCommandEn29, definedCommandEn30, definedCommandEn31, definedCommandEn32 As String
    Private definedCommandEn33, definedCommandEn34, definedCommandEn35, definedCommandEn36, definedCommandEn37, definedCommandEn38, definedCommandEn39, definedCommandEn40, definedCommandEn41, definedCommandEn42, definedCommandEn43 As String
    Private definedCommandEn44, definedCommandEn45, definedCommandEn46, definedCommandEn47, definedCommandEn48, definedCommandEn49, definedCommandEn50, definedCommandEn51, definedCommandEn52, definedCommandEn53, definedCommandEn54 As String
    Private definedCommandEn55, definedCommandEn56, definedCommandEn57, definedCommandEn58, definedCommandEn59, definedCommandEn60, definedCommandEn61, definedCommandEn62, definedCommandEn63, definedCommandEn64, definedCommandEn65 As String
    Private definedCommandDe00, definedCommandDe01, definedCommandDe02, definedCommandDe03, definedCommandDe04, definedCommandDe05, definedCommandDe06, definedCommandDe07, definedCommandDe08, definedCommandDe09, definedCommandDe10 As String
    Private definedCommandDe11, definedCommandDe12, definedCommandDe13, definedCommandDe14, definedCommandDe15, definedCommandDe16, definedCommandDe17, definedCommandDe18, definedCommandDe19, definedCommandDe20, definedCommandDe21 As String
    Private definedCommandDe22, definedCommandDe23, definedCommandDe24, definedCommandDe25, definedCommandDe26, definedCommandDe27, definedCommandDe28, definedCommandDe29, definedCommandDe30, definedCommandDe31, definedCommandDe32 As String
    Private definedCommandDe33, definedCommandDe34, definedCommandDe35, definedCommandDe36, definedCommandDe37, definedCommandDe38, definedCommandDe39, definedCommandDe40, definedCommandDe41, definedCommandDe42, definedCommandDe43 As String
    Private definedCommandDe44, definedCommandDe45, definedCommandDe46, definedCommandDe47, definedCommandDe48, definedCommandDe49, definedCommandDe50, definedCommandDe51, definedCommandDe52, definedCommandDe53, definedCommandDe54 As String
    Private definedCommandDe55, definedCommandDe56, definedCommandDe57, definedCommandDe58, definedCommandDe59, definedCommandDe60, definedCommandDe61, definedCommandDe62, definedCommandDe63, definedCommandDe64, definedCommandDe65 As String

    ''' <summary>
    ''' processedStringParts is rebuilt on every SearchCodePart call, starting from
    ''' initialCollectedParts.
    ''' </summary>
    Private initialPart, initialCollectedParts, processedStringParts As String
    Private line, lineBackup As Integer
    ''' <summary>
    ''' Read after each ProcessStringPart call to decide whether that match's line step is kept.
    ''' </summary>
    Private end_noStringProcessing As Boolean

    ''' <summary>
    ''' Rebuilds doc as leading text, processed match, gap, processed match and so on, then trailing
    ''' text. For a 10-character doc with matches at Index 2 (Length 3) and Index 6 (Length 2):
    ''' leading is Mid(doc,1,2), chars 0-1; match one is Mid(doc,3,3), chars 2-4; the gap is
    ''' Mid(doc,6,1), char 5; match two is Mid(doc,7,2), chars 6-7; trailing is Mid(doc,9,2), chars
    ''' 8-9. With no matches, doc keeps its text.
    ''' </summary>
    Public Sub SearchCodePart(ByRef doc As String, ByVal matches As MatchCollection, ByVal openingQuote As String, ByVal closingQuote As String, ByVal quoteReplacerOpen As String, ByVal quoteReplacerClose As String, ByVal currentIgnoredStringsCount As Integer, ByVal formatSpecifier As String, ByVal firstQuote As Boolean, ByVal formatSpecifierFirst As String, ByVal formatSpecifierLast As String)
        ' tmp is overwritten by each pass of the loop, so initialPart only remains when there are
        ' no matches.
        Dim tmp As String = initialPart
        ' All slicing uses returnDoc, the text as it was on entry, so the match offsets still line
        ' up even if ProcessStringPart reassigns doc through its parameter; doc is overwritten
        ' with resultingDoc at the end in any case.
        Dim returnDoc As String = doc
        Dim resultingDoc As String = returnDoc
        ' processedStringParts collects each match's raw text, as it was before ProcessStringPart
        ' handled it.
        processedStringParts = initialCollectedParts
        Try
            If matches.Count >= minimumMatchCount Then
                resultingDoc = emptyResult
                ' When the first match starts at index 0, nothing precedes it and resultingDoc
                ' stays empty.
                If matches(firstMatch).Index >= minimumLeadingCodeIndex Then
                    ' If the opening quote is not the first character in the string, we have to get the leading code that is not part of the string.
                    resultingDoc = Mid(returnDoc, leadingCodeStart, matches(leadingCodeMatch).Index)
                End If
                For currentQuoteIndex = firstPartIndex To matches.Count - lastPartOffset
                    ' The Mid start Index + 1 converts the zero-based Index, so tmp is exactly the
                    ' match's own text.
                    tmp = Mid(returnDoc, matches(currentQuoteIndex).Index + openingQuoteLength, matches(currentQuoteIndex).Length)
                    processedStringParts += tmp
                    ' Whatever tmp holds after this call is what gets spliced into resultingDoc.
                    ProcessStringPart(tmp, doc, closingQuote, quoteReplacerOpen, quoteReplacerClose, currentIgnoredStringsCount, formatSpecifier, formatSpecifierFirst, formatSpecifierLast, True, stringPartOption)

                    ' line advances by lineStep for each match; if end_noStringProcessing is set
                    ' at this point, line returns to lineBackup and the step just added is
                    ' discarded.
                    line += lineStep
                    resultingDoc += tmp
                    If end_noStringProcessing Then line = lineBackup

                    ' Record the separation characters if there were any.
                    If currentQuoteIndex <> matches.Count - lastPartIndexOffset Then
                        ' Index + Length + 1 is the one-based position just past this match, and
                        ' next.Index - Index - Length counts the characters up to the next match,
                        ' which is 0 for adjacent matches and so gives an empty gap.
                        resultingDoc += Mid(returnDoc, matches(currentQuoteIndex).Index + matches(currentQuoteIndex).Length + closingQuoteLength, matches(currentQuoteIndex + nextMatchOffset).Index - matches(currentQuoteIndex).Index - matches(currentQuoteIndex).Length)

                    End If
                Next

                ' Add everything up after the last quote.
                ' If any text remains after the last occurrence, add it too. If no text remains after the last occurrence, the string processing is complete.
                If matches(matches.Count - lastMatchOffset).Index + matches(matches.Count - lastMatchLengthOffset).Length <> returnDoc.Length Then
                    resultingDoc += Mid(returnDoc, matches(matches.Count - trailingMatchOffset).Index + matches(matches.Count - trailingMatchLengthOffset).Length + trailingStartOffset, returnDoc.Length - (matches(matches.Count - remainingMatchOffset).Index + matches(matches.Count - remainingMatchLengthOffset).Length))
                End If
            End If
        Catch ex As Exception
            ' Any exception discards the partial rebuild and doc keeps its original text, but
            ' processedStringParts and line keep the changes made before the failure.
            resultingDoc = returnDoc
        End Try
        doc = resultingDoc
    End Sub

    ''' <summary>
    ''' Replaces each special word with its paired word throughout content, first in the stored case
    ''' and then in upper case; languageMode 1 swaps in the alternate words for the first eleven
    ''' pairs.
    ''' </summary>
    Public Sub SearchCodePart_noStringProcessing(ByRef content As String, ByVal languageMode As Integer)
        Try
            ' The arrays are rebuilt from the fields on every call, so changes to the fields take
            ' effect on the next call; en(i) always pairs with de(i).
            Dim en As String() = {specialWordEn00, specialWordEn01, specialWordEn02, specialWordEn03, specialWordEn04,
                specialWordEn05, specialWordEn06, specialWordEn07, specialWordEn08, specialWordEn09,
                specialWordEn10, specialWordEn11, specialWordEn12, specialWordEn13, specialWordEn14,
                specialWordEn15, specialWordEn16, specialWordEn17, specialWordEn18, specialWordEn19,
                specialWordEn20, specialWordEn21, specialWordEn22, specialWordEn23, specialWordEn24,
                specialWordEn25, specialWordEn26, specialWordEn27, specialWordEn28, specialWordEn29,
                specialWordEn30, specialWordEn31, specialWordEn32}
            Dim de As String() = {specialWordDe00, specialWordDe01, specialWordDe02, specialWordDe03, specialWordDe04,
                specialWordDe05, specialWordDe06, specialWordDe07, specialWordDe08, specialWordDe09,
                specialWordDe10, specialWordDe11, specialWordDe12, specialWordDe13, specialWordDe14,
                specialWordDe15, specialWordDe16, specialWordDe17, specialWordDe18, specialWordDe19,
                specialWordDe20, specialWordDe21, specialWordDe22, specialWordDe23, specialWordDe24,
                specialWordDe25, specialWordDe26, specialWordDe27, specialWordDe28, specialWordDe29,
                specialWordDe30, specialWordDe31, specialWordDe32}
            ' Only the local de array changes here: slots 11 to 32, the en array and the fields
            ' themselves stay as they were.
            If languageMode = alternateWordsMode Then
                de(alternateIndex01) = alternateWordDe01
                de(alternateIndex02) = alternateWordDe02
                de(alternateIndex03) = alternateWordDe03
                de(alternateIndex04) = alternateWordDe04
                de(alternateIndex05) = alternateWordDe05
                de(alternateIndex06) = alternateWordDe06
                de(alternateIndex07) = alternateWordDe07
                de(alternateIndex08) = alternateWordDe08
                de(alternateIndex09) = alternateWordDe09
                de(alternateIndex10) = alternateWordDe10
                de(alternateIndex11) = alternateWordDe11
            End If
            ' Replace special words.
            For i = firstSpecialWord To lastSpecialWord
                ' Replace is ordinal and case-sensitive, and pairs run in index order, so text
                ' produced by an earlier pair can be replaced again by a later one.
                content = content.Replace(en(i), de(i))
                ' The upper-case pass covers all-caps occurrences only: with a pair abc to xyz,
                ' "abc" becomes "xyz" and "ABC" becomes "XYZ", but "Abc" is left alone.
                content = content.Replace(en(i).ToUpper, de(i).ToUpper)
            Next
        Catch ex As Exception
            ' The failure is logged, not rethrown; because content is assigned after each Replace,
            ' it keeps every replacement made before the failing one.
            LogError(specialWordsErrorText)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the 66 defined-command pairs to content in index order, as one case-sensitive pass
    ''' with no alternate mode and no upper-case pass.
    ''' </summary>
    Public Sub ReplaceDefinedCommands(ByRef content As String)
        Try
            Dim en As String() = {definedCommandEn00, definedCommandEn01, definedCommandEn02, definedCommandEn03, definedCommandEn04,
                definedCommandEn05, definedCommandEn06, definedCommandEn07, definedCommandEn08, definedCommandEn09,
                definedCommandEn10, definedCommandEn11, definedCommandEn12, definedCommandEn13, definedCommandEn14,
                definedCommandEn15, definedCommandEn16, definedCommandEn17, definedCommandEn18, definedCommandEn19,
                definedCommandEn20, definedCommandEn21, definedCommandEn22, definedCommandEn23, definedCommandEn24,
                definedCommandEn25, definedCommandEn26, definedCommandEn27, definedCommandEn28, definedCommandEn29,
                definedCommandEn30, definedCommandEn31, definedCommandEn32, definedCommandEn33, definedCommandEn34,
                definedCommandEn35, definedCommandEn36, definedCommandEn37, definedCommandEn38, definedCommandEn39,
                definedCommandEn40, definedCommandEn41, definedCommandEn42, definedCommandEn43, definedCommandEn44,
                definedCommandEn45, definedCommandEn46, definedCommandEn47, definedCommandEn48, definedCommandEn49,
                definedCommandEn50, definedCommandEn51, definedCommandEn52, definedCommandEn53, definedCommandEn54,
                definedCommandEn55, definedCommandEn56, definedCommandEn57, definedCommandEn58, definedCommandEn59,
                definedCommandEn60, definedCommandEn61, definedCommandEn62, definedCommandEn63, definedCommandEn64,
                definedCommandEn65}
            Dim de As String() = {definedCommandDe00, definedCommandDe01, definedCommandDe02, definedCommandDe03, definedCommandDe04,
                definedCommandDe05, definedCommandDe06, definedCommandDe07, definedCommandDe08, definedCommandDe09,
                definedCommandDe10, definedCommandDe11, definedCommandDe12, definedCommandDe13, definedCommandDe14,
                definedCommandDe15, definedCommandDe16, definedCommandDe17, definedCommandDe18, definedCommandDe19,
                definedCommandDe20, definedCommandDe21, definedCommandDe22, definedCommandDe23, definedCommandDe24,
                definedCommandDe25, definedCommandDe26, definedCommandDe27, definedCommandDe28, definedCommandDe29,
                definedCommandDe30, definedCommandDe31, definedCommandDe32, definedCommandDe33, definedCommandDe34,
                definedCommandDe35, definedCommandDe36, definedCommandDe37, definedCommandDe38, definedCommandDe39,
                definedCommandDe40, definedCommandDe41, definedCommandDe42, definedCommandDe43, definedCommandDe44,
                definedCommandDe45, definedCommandDe46, definedCommandDe47, definedCommandDe48, definedCommandDe49,
                definedCommandDe50, definedCommandDe51, definedCommandDe52, definedCommandDe53, definedCommandDe54,
                definedCommandDe55, definedCommandDe56, definedCommandDe57, definedCommandDe58, definedCommandDe59,
                definedCommandDe60, definedCommandDe61, definedCommandDe62, definedCommandDe63, definedCommandDe64,
                definedCommandDe65}
            ' Order matters here too: a replacement text that contains a later command's text will
            ' be replaced again.
            For i = firstDefinedCommand To lastDefinedCommand
                content = content.Replace(en(i), de(i))
            Next
        Catch ex As Exception
            ' As with the special words, content keeps the replacements applied before the
            ' failure.
            LogError(definedCommandsErrorText)
        End Try
    End Sub

End Module
