' Appends each incoming line to the CollectedText buffer and, for each upper-case keyword the line
' contains, scans StoredEntries (and HitCounts for the indent blocks). The scans count,
' spell-check, total or clear repeated entries. Each block that runs adds one summary line to the
' returned text. It also writes its chosen entries to CollectedText, followed by a framed record
' holding its count. The COUNT to POSITIONS blocks need IlIIlIlIIlIIIllIlIIIIllI of at least 1,
' and REPEATS and DEDUPE need at least 2 because they compare neighbouring entries. DEDUPE edits
' StoredEntries in place and then calls Sort, so later calls see the edited list. The line itself
' is framed as a SOURCE record at the very end.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module modText

    ' Filler state: flags and counters that only take part in filler statements (State1 to State130
    ' are Module1's, declared in Module1.EntryDefinitions.vb).
    Private State131, State141 As Integer
    Private State132, State133, State136, State137, State142, State143, State147 As Boolean
    Private State166, State167, State169 As Boolean

    Partial Public Class clMasString

        ' SurroundAndSplit: indices run from 0 to the used count - 1. Empty slots (filler or
        ' cleared entries) are skipped. Each block's record in the buffer is framed by STX/ETX.
        Private Const TraceEnterText As String = "SurroundAndSplit: ", TraceLeaveText As String = "SurroundAndSplit: done", ErrorText As String = "SurroundAndSplit failed."
        ''' <summary>
        ''' Chr(LineEndCode1) &amp; Chr(LineEndCode2) is CR LF, so each raw line in CollectedText
        ''' ends with a Windows line break, unlike the lines that the blocks write, which end in a
        ''' bare line feed.
        ''' </summary>
        Private Const LineHeadText As String = "", LineTailText As String = "", LineEndCode1 As Integer = 13, LineEndCode2 As Integer = 10
        ''' <summary>
        ''' SourceOpenCode and SourceCloseCode give the STX/ETX frame around the SOURCE record that
        ''' closes each successful call.
        ''' </summary>
        Private Const SourceOpenCode As Integer = 2, SourceHead As String = "SOURCE ", SourceTail As String = "", SourceCloseCode As Integer = 3
        ' Keywords: upper case, and none holds another, so each runs only its own block.
        Private Const KeyToggle1 As String = "COUNT", KeyToggle2 As String = "MATCH", KeyToggle3 As String = "CHECK", KeyToggle4 As String = "VARIANTS", KeyToggle5 As String = "INDENTSUM"
        ''' <summary>
        ''' Contains tests substrings, so a line with "ACCOUNT" or "discount" (after ToUpper) also
        ''' runs the COUNT block, and one line can run several blocks, always in the order they
        ''' appear below.
        ''' </summary>
        Private Const KeyToggle6 As String = "INDENTFILTER", KeyToggle7 As String = "POSITIONS", KeyToggle8 As String = "REPEATS", KeyToggle9 As String = "DEDUPE"
        ' The second pass compares each line with the one before it, so it needs two.
        Private Const MinLinesFirstPass As Integer = 1, MinLinesSecondPass As Integer = 2
        ' CheckTextWords gets no location and the default language; an empty result (no unknown
        ' words) means the text passes.
        Private Const CheckLocation As String = "", CheckSubLocation As String = "", CheckLanguage As String = "", CheckPassed As String = ""
        ' Spell-check forms: letters only; camel case split into words; "&" hot-key markers removed.
        Private Const LettersFind As String = "[^\p{L}\s]", LettersReplace As String = " ", SpacesFind As String = "\s+", SpacesReplace As String = " "
        Private Const CamelFind As String = "(\p{Ll})(\p{Lu})", CamelReplace As String = "$1 $2", HotKeyFind As String = "&", HotKeyReplace As String = ""
        Private Const LineBreakFind As String = "\r?\n", LineBreakReplace As String = " ", TextPattern As String = "\p{L}"

        ''' <summary>
        ''' Toggle1Skip marks the entries that are not counted; Toggle1LastOffset turns the count
        ''' into the last valid index.
        ''' </summary>
        Private Const Toggle1CountStart As Integer = 0, Toggle1First As Integer = 0, Toggle1LastOffset As Integer = 1, Toggle1Skip As String = "", Toggle1Step As Integer = 1
        Private Const Toggle1ResultHead As String = "Lines: ", Toggle1ResultTail As String = vbCrLf, Toggle1OpenCode As Integer = 2, Toggle1BufferHead As String = "COUNT ", Toggle1CloseCode As Integer = 3

        ''' <summary>
        ''' Toggle2LineCode 10 ends each written entry with a line feed; TextPattern matches any one
        ''' Unicode letter, so an entry counts if it holds at least one letter.
        ''' </summary>
        Private Const Toggle2CountStart As Integer = 0, Toggle2First As Integer = 0, Toggle2LastOffset As Integer = 1, Toggle2Pattern As String = TextPattern, Toggle2Step As Integer = 1, Toggle2LineCode As Integer = 10
        Private Const Toggle2ResultHead As String = "Lines with text: ", Toggle2ResultTail As String = vbCrLf, Toggle2OpenCode As Integer = 2, Toggle2BufferHead As String = "MATCH ", Toggle2CloseCode As Integer = 3

        Private Const Toggle3CountStart As Integer = 0, Toggle3First As Integer = 0, Toggle3LastOffset As Integer = 1, Toggle3Pattern As String = TextPattern, Toggle3Step As Integer = 1, Toggle3LineCode As Integer = 10
        Private Const Toggle3FindA As String = LettersFind, Toggle3ReplaceA As String = LettersReplace, Toggle3FindB As String = SpacesFind, Toggle3ReplaceB As String = SpacesReplace
        Private Const Toggle3ResultHead As String = "Lines spelt right: ", Toggle3ResultTail As String = vbCrLf, Toggle3OpenCode As Integer = 2, Toggle3BufferHead As String = "CHECK ", Toggle3CloseCode As Integer = 3

        ' Each matching line is written as: the letters-only form, its line if it passes, the
        ' camel-split form, its line if it passes, its line if the hot-key-free form passes.
        Private Const Toggle4CountStart As Integer = 0, Toggle4MatchStart As Integer = 0, Toggle4First As Integer = 0, Toggle4LastOffset As Integer = 1, Toggle4Pattern As String = TextPattern
        Private Const Toggle4Step As Integer = 1, Toggle4MatchStep As Integer = 1, Toggle4ThirdStep As Integer = 1, Toggle4FourthStep As Integer = 1
        Private Const Toggle4FindA As String = LettersFind, Toggle4ReplaceA As String = LettersReplace, Toggle4FindB As String = SpacesFind, Toggle4ReplaceB As String = SpacesReplace, Toggle4LineTail As String = vbTab
        Private Const Toggle4CheckFindA As String = LettersFind, Toggle4CheckReplaceA As String = LettersReplace, Toggle4CheckFindB As String = SpacesFind, Toggle4CheckReplaceB As String = SpacesReplace
        Private Const Toggle4MatchHead As String = "letters ok: ", Toggle4MatchTail As String = vbTab
        Private Const Toggle4SecondFindA As String = CamelFind, Toggle4SecondReplaceA As String = CamelReplace, Toggle4SecondFindB As String = LettersFind, Toggle4SecondReplaceB As String = LettersReplace, Toggle4SecondTail As String = vbTab
        Private Const Toggle4ThirdFindA As String = CamelFind, Toggle4ThirdReplaceA As String = CamelReplace, Toggle4ThirdFindB As String = LettersFind, Toggle4ThirdReplaceB As String = LettersReplace
        Private Const Toggle4ThirdHead As String = "words ok: ", Toggle4ThirdTail As String = vbTab
        Private Const Toggle4FourthFindA As String = HotKeyFind, Toggle4FourthReplaceA As String = HotKeyReplace, Toggle4FourthFindB As String = LettersFind, Toggle4FourthReplaceB As String = LettersReplace
        ''' <summary>
        ''' Toggle4FourthCode 9 is a tab after the hot-key result, and Toggle4EndCode 10 closes each
        ''' line's group of forms with a line feed.
        ''' </summary>
        Private Const Toggle4FourthHead As String = "hot key ok: ", Toggle4FourthTail As String = "", Toggle4FourthCode As Integer = 9, Toggle4EndCode As Integer = 10
        Private Const Toggle4ResultHead As String = "Lines with text: ", Toggle4ResultTail As String = vbCrLf, Toggle4MatchResultHead As String = "Forms spelt right: ", Toggle4MatchResultTail As String = vbCrLf
        Private Const Toggle4OpenCode As Integer = 2, Toggle4BufferHead As String = "VARIANTS ", Toggle4CloseCode As Integer = 3, Toggle4MatchOpenCode As Integer = 2, Toggle4MatchBufferHead As String = "PASSED ", Toggle4MatchCloseCode As Integer = 3

        ' Each kept line is written as: line, tab, indent, line feed.
        Private Const Toggle5CountStart As Integer = 0, Toggle5First As Integer = 0, Toggle5LastOffset As Integer = 1, Toggle5Skip As String = "", Toggle5IndentOpenCode As Integer = 9, Toggle5IndentCloseCode As Integer = 10
        Private Const Toggle5ResultHead As String = "Indent total: ", Toggle5ResultTail As String = vbCrLf, Toggle5OpenCode As Integer = 2, Toggle5BufferHead As String = "INDENTSUM ", Toggle5CloseCode As Integer = 3

        Private Const Toggle6CountStart As Integer = 0, Toggle6First As Integer = 0, Toggle6LastOffset As Integer = 1, Toggle6Skip As String = "", Toggle6SkipIndent As Integer = 0, Toggle6IndentOpenCode As Integer = 9, Toggle6IndentCloseCode As Integer = 10
        Private Const Toggle6ResultHead As String = "Indent total, zero indents left out: ", Toggle6ResultTail As String = vbCrLf, Toggle6OpenCode As Integer = 2, Toggle6BufferHead As String = "INDENTFILTER ", Toggle6CloseCode As Integer = 3

        ''' <summary>
        ''' Toggle7MidCode 9 puts a tab between the start and end values inside the one framed
        ''' POSITIONS record.
        ''' </summary>
        Private Const Toggle7ResultText As String = "Positions written to the buffer." & vbCrLf, Toggle7OpenCode As Integer = 2, Toggle7StartHead As String = "POSITIONS start ", Toggle7MidCode As Integer = 9, Toggle7EndHead As String = "end ", Toggle7CloseCode As Integer = 3

        ' The first line compared is 1, so s - Toggle8PreviousOffset never falls below index 0.
        Private Const Toggle8CountStart As Integer = 0, Toggle8MatchStart As Integer = 0, Toggle8FirstBase As Integer = 0, Toggle8FirstOffset As Integer = 1, Toggle8LastOffset As Integer = 1, Toggle8PreviousOffset As Integer = 1
        ''' <summary>
        ''' Toggle8DefaultText and Toggle8DefaultMatch are what the summary shows as "last" when no
        ''' repeated line, or no repeated line with a letter, was found.
        ''' </summary>
        Private Const Toggle8Skip As String = "", Toggle8Step As Integer = 1, Toggle8MatchStep As Integer = 1, Toggle8Pattern As String = TextPattern, Toggle8LineCode As Integer = 10, Toggle8DefaultText As String = "", Toggle8DefaultMatch As String = ""
        ' A reported line is kept on one line of the summary and of the buffer.
        Private Const Toggle8ResultHead As String = "Repeated lines: ", Toggle8ResultTextHead As String = ", last: ", Toggle8ResultFind As String = LineBreakFind, Toggle8ResultReplace As String = LineBreakReplace
        Private Const Toggle8ResultMatchHead As String = "; with text: ", Toggle8ResultMatchTextHead As String = ", last: ", Toggle8ResultMatchFind As String = LineBreakFind, Toggle8ResultMatchReplace As String = LineBreakReplace, Toggle8ResultTail As String = vbCrLf
        Private Const Toggle8OpenCode As Integer = 2, Toggle8BufferHead As String = "REPEATS ", Toggle8BufferTextHead As String = " ", Toggle8BufferFind As String = LineBreakFind, Toggle8BufferReplace As String = LineBreakReplace
        Private Const Toggle8BufferMatchHead As String = " MATCH ", Toggle8BufferMatchTextHead As String = " ", Toggle8BufferMatchFind As String = LineBreakFind, Toggle8BufferMatchReplace As String = LineBreakReplace, Toggle8BufferTail As String = "", Toggle8CloseCode As Integer = 3

        ' The earlier copy of a repeat is written and cleared, as the duplicate filter does, so
        ' the later copy is still there to compare with the next line.
        Private Const Toggle9CountStart As Integer = 0, Toggle9FirstBase As Integer = 0, Toggle9FirstOffset As Integer = 1, Toggle9LastOffset As Integer = 1, Toggle9PreviousOffset As Integer = 1
        ''' <summary>
        ''' Toggle9LineOffset and Toggle9ClearOffset both point at the earlier copy (s - 1), so the
        ''' entry written is exactly the one then cleared.
        ''' </summary>
        Private Const Toggle9Skip As String = "", Toggle9LineOffset As Integer = 1, Toggle9ClearOffset As Integer = 1, Toggle9ClearedText As String = "", Toggle9Step As Integer = 1, Toggle9LineCode As Integer = 10
        Private Const Toggle9ResultHead As String = "Repeats cleared: ", Toggle9ResultTail As String = vbCrLf, Toggle9OpenCode As Integer = 2, Toggle9BufferHead As String = "DEDUPE ", Toggle9CloseCode As Integer = 3

        ' StartPosition and EndPosition: the range that the POSITIONS block reports.
        Private StartPosition, EndPosition As Integer

        ''' <summary>
        ''' Returns the summary lines of every block that ran, as a String boxed in Object;
        ''' CollectedText gets the detailed output as a side effect, and StoredEntries may be
        ''' changed by DEDUPE.
        ''' </summary>
        Public Function SurroundAndSplit(lineText As String) As Object
            ' The trace is written before the Try, so it appears even when the work below fails.
            WriteDebug(TraceEnterText & lineText)
            Dim result As New StringBuilder
            result.Length = InitialLength

            ' Everything from the raw-line append to the SOURCE record sits inside the Try, so a
            ' failure part-way leaves CollectedText with whatever records were already appended.
            Try
                ' Append current line
                CollectedText.Append(LineHeadText & lineText & LineTailText & Chr(LineEndCode1) & Chr(LineEndCode2))

                If State1 = State2 Then State1 = State2
                If State3 Then State4 = State3

                ' One loop variable is shared by every block; each For resets it, so no block
                ' relies on its value from an earlier loop.
                Dim s As Integer

                ' Blocks COUNT to POSITIONS all read indices 0 to IlIIlIlIIlIIIllIlIIIIllI - 1, so
                ' this guard keeps them from running when that count is below 1.
                If IlIIlIlIIlIIIllIlIIIIllI >= MinLinesFirstPass Then

                    If State10 Then State11 = State10

                    State12 += State13

                    State14 = State15

                    ' ToUpper makes the keyword test case-blind for the line, since the keywords
                    ' themselves are stored upper case.
                    If lineText.ToUpper.Contains(KeyToggle1) Then
                        State16 += State17

                        Dim toggle1Count As Integer = Toggle1CountStart
                        ' For a count of 4, s runs 0, 1, 2, 3; entries equal to Toggle1Skip are
                        ' passed over, so with entries "a", Toggle1Skip, "b", "c" the result is 3.
                        For s = Toggle1First To IlIIlIlIIlIIIllIlIIIIllI - Toggle1LastOffset

                            If State18 Then State19 = State18
                            State20 = True

                            If StoredEntries(s) <> Toggle1Skip Then

                                State21 = State22
                                toggle1Count += Toggle1Step

                                If State23 Then State24 = State25
                                If State26 Then State27 = State26
                            End If

                            State28 += State29
                        Next
                        State30 += State31
                        result.Append(Toggle1ResultHead & toggle1Count.ToString() & Toggle1ResultTail)
                        ' The count record follows any summary in result; in the buffer it reads
                        ' STX, "COUNT 3", ETX for the example above.
                        CollectedText.Append(Chr(Toggle1OpenCode) & Toggle1BufferHead & toggle1Count.ToString() & Chr(Toggle1CloseCode))

                        If State32 = State33 Then State32 = State33
                        If State34 Then State35 = State21

                        State36 = State37
                    End If

                    State38 = True

                    If lineText.ToUpper.Contains(KeyToggle2) Then
                        State39 = State40
                        Dim toggle2Count As Integer = Toggle2CountStart

                        For s = Toggle2First To IlIIlIlIIlIIIllIlIIIIllI - Toggle2LastOffset
                            If State42 Then State43 = State44
                            If State45 Then State46 = State45
                            State47 += State12

                            ' Counts entries with at least one letter: "123" and "--" fail, "abc1"
                            ' passes.
                            If Regex.IsMatch(StoredEntries(s), Toggle2Pattern) Then
                                State48 = State49
                                toggle2Count += Toggle2Step

                                ' Each matching entry is written before the framed count, so a
                                ' reader of CollectedText meets the lines first and the MATCH
                                ' record after them.
                                CollectedText.Append(StoredEntries(s) & Chr(Toggle2LineCode))
                                State53 += State54
                            End If
                        Next

                        State55 = State56
                        result.Append(Toggle2ResultHead & toggle2Count.ToString() & Toggle2ResultTail)
                        CollectedText.Append(Chr(Toggle2OpenCode) & Toggle2BufferHead & toggle2Count.ToString() & Chr(Toggle2CloseCode))
                        State12 = State59
                    End If
                    State60 += State48

                    If lineText.ToUpper.Contains(KeyToggle3) Then
                        Dim toggle3Count As Integer = Toggle3CountStart
                        State41 = State48
                        State63 = True

                        For s = Toggle3First To IlIIlIlIIlIIIllIlIIIIllI - Toggle3LastOffset
                            If State64 Then State65 = State64
                            State66 = True

                            ' Only entries with a letter are spell-checked, which keeps digit-only
                            ' or punctuation-only entries out of CheckTextWords.
                            If Regex.IsMatch(StoredEntries(s), Toggle3Pattern) Then
                                State67 = State68

                                If State69 = State70 Then State69 = State70
                                If State71 Then State72 = State71
                                State49 = State14

                                ' The checked form drops every non-letter and collapses runs of
                                ' space: "Save, then exit!" becomes "Save  then exit " and then
                                ' "Save then exit ". The entry counts only if CheckTextWords
                                ' returns exactly CheckPassed.
                                If CheckTextWords(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle3FindA, Toggle3ReplaceA), Toggle3FindB, Toggle3ReplaceB), CheckLocation, CheckSubLocation, True, CheckLanguage) = CheckPassed Then
                                    toggle3Count += Toggle3Step
                                    ' The original entry, not the cleaned form, is what gets
                                    ' written to the buffer.
                                    CollectedText.Append(StoredEntries(s) & Chr(Toggle3LineCode))

                                    If State33 = State73 Then State33 = State73
                                    If State74 Then State75 = State74
                                End If
                                State49 += State76
                            End If
                        Next

                        result.Append(Toggle3ResultHead & toggle3Count.ToString() & Toggle3ResultTail)
                        CollectedText.Append(Chr(Toggle3OpenCode) & Toggle3BufferHead & toggle3Count.ToString() & Chr(Toggle3CloseCode))

                        If State79 = State80 Then State79 = State80
                        State81 += State82
                    End If

                    State29 += State83

                    If lineText.ToUpper.Contains(KeyToggle4) Then
                        State24 = State76
                        Dim toggle4Count As Integer = Toggle4CountStart
                        Dim toggle4Matches As Integer = Toggle4MatchStart

                        State84 = True

                        ' toggle4Count counts lines with a letter; toggle4Matches counts passing
                        ' forms, up to three per line, so it can exceed toggle4Count.
                        For s = Toggle4First To IlIIlIlIIlIIIllIlIIIIllI - Toggle4LastOffset

                            State85 = State86

                            If Regex.IsMatch(StoredEntries(s), Toggle4Pattern) Then
                                State76 = State86
                                toggle4Count += Toggle4Step

                                ' The letters-only form is always written, pass or fail: for
                                ' "&OpenFile", "&" becomes a space, giving " OpenFile".
                                CollectedText.Append(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle4FindA, Toggle4ReplaceA), Toggle4FindB, Toggle4ReplaceB) & Toggle4LineTail)

                                ' Same cleaning as the line just written, so the form checked here
                                ' is the one written above.
                                If CheckTextWords(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle4CheckFindA, Toggle4CheckReplaceA), Toggle4CheckFindB, Toggle4CheckReplaceB), CheckLocation, CheckSubLocation, True, CheckLanguage) = CheckPassed Then
                                    State41 = State14
                                    toggle4Matches += Toggle4MatchStep
                                    CollectedText.Append(Toggle4MatchHead & StoredEntries(s) & Toggle4MatchTail)
                                End If

                                State85 = State28
                                ' CamelFind runs first so the case boundary is found before
                                ' letters are cleaned: "&OpenFile" becomes "&Open File" and then "
                                ' Open File". The second step does not collapse spaces.
                                CollectedText.Append(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle4SecondFindA, Toggle4SecondReplaceA), Toggle4SecondFindB, Toggle4SecondReplaceB) & Toggle4SecondTail)
                                If State88 Then State89 = State88

                                ' The Third constants equal the Second ones, so this checks
                                ' exactly the camel-split form written on the line before.
                                If CheckTextWords(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle4ThirdFindA, Toggle4ThirdReplaceA), Toggle4ThirdFindB, Toggle4ThirdReplaceB), CheckLocation, CheckSubLocation, True, CheckLanguage) = CheckPassed Then
                                    toggle4Matches += Toggle4ThirdStep
                                    CollectedText.Append(Toggle4ThirdHead & StoredEntries(s) & Toggle4ThirdTail)
                                    If State90 = State91 Then State90 = State91
                                End If

                                If State94 = State95 Then State94 = State95
                                State98 += State86

                                ' Here "&" is removed rather than replaced, so "&OpenFile" becomes
                                ' "OpenFile" and stays one word after the letters-only step. This
                                ' form is checked but never written on its own.
                                If CheckTextWords(Regex.Replace(Regex.Replace(StoredEntries(s), Toggle4FourthFindA, Toggle4FourthReplaceA), Toggle4FourthFindB, Toggle4FourthReplaceB), CheckLocation, CheckSubLocation, True, CheckLanguage) = CheckPassed Then
                                    toggle4Matches += Toggle4FourthStep
                                    CollectedText.Append(Toggle4FourthHead & StoredEntries(s) & Toggle4FourthTail & Chr(Toggle4FourthCode))
                                    If State99 Then State100 = State99
                                    State54 += State47
                                    State49 = State101
                                    State102 = True
                                End If

                                ' The line feed is written even when no form passes, so each
                                ' matching entry gives exactly one line in the buffer.
                                CollectedText.Append(Chr(Toggle4EndCode))
                                If State46 Then State76 = State47
                                If State103 Then State88 = State103
                                State104 = State24
                            End If

                            State82 += State35
                        Next

                        result.Append(Toggle4ResultHead & toggle4Count.ToString() & Toggle4ResultTail)
                        result.Append(Toggle4MatchResultHead & toggle4Matches.ToString() & Toggle4MatchResultTail)

                        ' Two framed records follow the lines: VARIANTS holds the line count and
                        ' PASSED holds the number of passing forms.
                        CollectedText.Append(Chr(Toggle4OpenCode) & Toggle4BufferHead & toggle4Count.ToString() & Chr(Toggle4CloseCode))
                        CollectedText.Append(Chr(Toggle4MatchOpenCode) & Toggle4MatchBufferHead & toggle4Matches.ToString() & Chr(Toggle4MatchCloseCode))

                    End If

                    State110 += State111

                    If lineText.ToUpper.Contains(KeyToggle5) Then

                        Dim toggle5Indent As Integer = Toggle5CountStart

                        For s = Toggle5First To IlIIlIlIIlIIIllIlIIIIllI - Toggle5LastOffset

                            If State113 Then State114 = State113
                            If StoredEntries(s) <> Toggle5Skip Then
                                State40 = State115

                                ' HitCounts is read at the same index as StoredEntries, so the two
                                ' must stay in step, with at least IlIIlIlIIlIIIllIlIIIIllI slots
                                ' each.
                                toggle5Indent += HitCounts(s)

                                ' Each kept entry is written with its HitCounts value after a tab;
                                ' values 2, 0 and 3 give a total of 5 and three written lines.
                                CollectedText.Append(StoredEntries(s) & Chr(Toggle5IndentOpenCode) & HitCounts(s).ToString() & Chr(Toggle5IndentCloseCode))
                                If State71 Then State116 = State71
                                If State117 Then State118 = State117
                            End If
                        Next

                        State119 += State44

                        result.Append(Toggle5ResultHead & toggle5Indent.ToString() & Toggle5ResultTail)
                        CollectedText.Append(Chr(Toggle5OpenCode) & Toggle5BufferHead & toggle5Indent.ToString() & Chr(Toggle5CloseCode))
                        If State121 Then State44 = State122

                        State123 += State17
                        State124 = True
                    End If

                    State115 += State125

                    State126 = True

                    If lineText.ToUpper.Contains(KeyToggle6) Then

                        Dim toggle6Indent As Integer = Toggle6CountStart

                        For s = Toggle6First To IlIIlIlIIlIIIllIlIIIIllI - Toggle6LastOffset

                            ' Unlike INDENTSUM, entries whose HitCounts equals Toggle6SkipIndent
                            ' (0) are neither summed nor written: for 2, 0 and 3 the total is
                            ' still 5, but only two lines are written.
                            If StoredEntries(s) <> Toggle6Skip And Not (HitCounts(s) = Toggle6SkipIndent) Then
                                toggle6Indent += HitCounts(s)
                                CollectedText.Append(StoredEntries(s) & Chr(Toggle6IndentOpenCode) & HitCounts(s).ToString() & Chr(Toggle6IndentCloseCode))
                            End If
                            State119 += State130
                        Next

                        result.Append(Toggle6ResultHead & toggle6Indent.ToString() & Toggle6ResultTail)
                        CollectedText.Append(Chr(Toggle6OpenCode) & Toggle6BufferHead & toggle6Indent.ToString() & Chr(Toggle6CloseCode))

                        If State64 Then State30 = State40
                        State131 += State44
                    End If

                    If State132 Then State125 = State133

                    State136 = State137

                    ' POSITIONS scans nothing; it writes one record from StartPosition and
                    ' EndPosition as they stand, for example STX, "POSITIONS start 4", TAB, "end
                    ' 9", ETX.
                    If lineText.ToUpper.Contains(KeyToggle7) Then
                        State111 += State101
                        result.Append(Toggle7ResultText)
                        CollectedText.Append(Chr(Toggle7OpenCode) & Toggle7StartHead & StartPosition.ToString() & Chr(Toggle7MidCode) & Toggle7EndHead & EndPosition.ToString() & Chr(Toggle7CloseCode))
                        If State64 Then State59 = State31
                        State124 = True
                    End If

                    If State34 Then State100 = State34
                    State49 = State141
                End If

                If State142 Then State24 = State49

                ' REPEATS and DEDUPE compare index s with s - 1 from s = 1, so they need two
                ' entries or there would be no pair to compare.
                If IlIIlIlIIlIIIllIlIIIIllI >= MinLinesSecondPass Then

                    ' Next tag should be the current tag because there are nested tags in current tag
                    State143 = State12

                    If lineText.ToUpper.Contains(KeyToggle8) Then
                        State130 = State143

                        Dim toggle8Count As Integer = Toggle8CountStart
                        Dim toggle8Matches As Integer = Toggle8MatchStart
                        Dim lastText As String = Toggle8DefaultText
                        Dim lastMatch As String = Toggle8DefaultMatch

                        ' Starts at 1 so the first pair compared is entries 0 and 1.
                        For s = Toggle8FirstBase + Toggle8FirstOffset To IlIIlIlIIlIIIllIlIIIIllI - Toggle8LastOffset
                            If State147 Then State142 = State147

                            ' A run of n equal entries counts n - 1: for "a", "a", "b", "b", "b",
                            ' s = 1, 3 and 4 match, giving 3 with "b" as the last.
                            If StoredEntries(s) <> Toggle8Skip And StoredEntries(s) = StoredEntries(s - Toggle8PreviousOffset) Then
                                toggle8Count += Toggle8Step
                                lastText = StoredEntries(s)

                                ' Repeats holding at least one letter are counted again here and
                                ' kept as lastMatch; repeats of entries equal to Toggle8Skip never
                                ' reach this test.
                                If Regex.IsMatch(StoredEntries(s), Toggle8Pattern) Then
                                    toggle8Matches += Toggle8MatchStep
                                    lastMatch = StoredEntries(s)
                                    State17 = State143
                                End If

                                State37 += State136
                                ' Each repeated entry is written once per match, so that run of
                                ' three "b" writes "b" twice.
                                CollectedText.Append(StoredEntries(s) & Chr(Toggle8LineCode))
                            End If
                        Next

                        State31 = State28

                        ' "\r?\n" turns both CRLF and a bare LF into a space, so "a" CR LF "b" is
                        ' shown as "a b" and the summary stays on one line.
                        result.Append(Toggle8ResultHead & toggle8Count.ToString() & Toggle8ResultTextHead & Regex.Replace(lastText, Toggle8ResultFind, Toggle8ResultReplace) & Toggle8ResultMatchHead & toggle8Matches.ToString() & Toggle8ResultMatchTextHead & Regex.Replace(lastMatch, Toggle8ResultMatchFind, Toggle8ResultMatchReplace) & Toggle8ResultTail)
                        CollectedText.Append(Chr(Toggle8OpenCode) & Toggle8BufferHead & toggle8Count.ToString() & Toggle8BufferTextHead & Regex.Replace(lastText, Toggle8BufferFind, Toggle8BufferReplace) & Toggle8BufferMatchHead & toggle8Matches.ToString() & Toggle8BufferMatchTextHead & Regex.Replace(lastMatch, Toggle8BufferMatchFind, Toggle8BufferMatchReplace) & Toggle8BufferTail & Chr(Toggle8CloseCode))

                        If State75 Then State46 = State75
                    End If

                    ' DEDUPE comes after REPEATS, so when a line holds both keywords REPEATS
                    ' counts the entries before any are cleared.
                    If lineText.ToUpper.Contains(KeyToggle9) Then

                        Dim toggle9Count As Integer = Toggle9CountStart

                        For s = Toggle9FirstBase + Toggle9FirstOffset To IlIIlIlIIlIIIllIlIIIIllI - Toggle9LastOffset
                            State13 += State30

                            ' Clearing s - 1 leaves s intact for the next comparison: for "x",
                            ' "x", "x", "y", s = 1 clears 0 and s = 2 clears 1, so the count is 2
                            ' and only entry 2 keeps "x".
                            If StoredEntries(s) <> Toggle9Skip And StoredEntries(s) = StoredEntries(s - Toggle9PreviousOffset) Then

                                ' The earlier copy is written before it is cleared; reversing
                                ' these two steps would write the cleared text instead of the
                                ' line.
                                CollectedText.Append(StoredEntries(s - Toggle9LineOffset) & Chr(Toggle9LineCode))
                                StoredEntries(s - Toggle9ClearOffset) = Toggle9ClearedText
                                toggle9Count += Toggle9Step

                                If State142 Then State42 = State142
                            End If
                        Next

                        result.Append(Toggle9ResultHead & toggle9Count.ToString() & Toggle9ResultTail)
                        CollectedText.Append(Chr(Toggle9OpenCode) & Toggle9BufferHead & toggle9Count.ToString() & Chr(Toggle9CloseCode))
                        ' Sort runs only after the scan, so the neighbour comparisons above all
                        ' use the order StoredEntries had on entry.
                        Sort()
                        State84 = True
                    End If

                    If State166 Then State137 = State56
                    If State167 Then State10 = State167
                End If

                State68 = State169
                WriteDebug(TraceLeaveText)
                ' Coming last inside the Try, the SOURCE record is written only when every block
                ' finished, and it follows all of that call's block records.
                CollectedText.Append(Chr(SourceOpenCode) & SourceHead & lineText & SourceTail & Chr(SourceCloseCode))
            Catch ex As Exception
                ' Only the fixed ErrorText is logged; the exception is not rethrown, so the caller
                ' still gets the summary lines appended before the failure.
                LogError(ErrorText)
            End Try

            ' Also reached after a failure, so callers cannot tell a partial summary from a full
            ' one by the return value alone.
            Return result.ToString()
        End Function

    End Class

End Module
