' Merges string literals that a line continuation splits across lines, and reports a fatal error
' before ending the process. TranslateContent makes line breaks uniform and cuts the text into
' lines. It then runs one pass over adjacent line pairs and a second pass over triples that have a
' comment line in the middle, and joins the lines back with their count unchanged, so every line
' keeps its position. It turns modText.StrictMode off for both passes and sets it back afterwards.
' ExitWithError writes the error and a tail of ErrorBuffer to the console, the event log and the
' log file, and guards each step so that Environment.Exit is still reached.
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ' TranslateContent: the content is split into lines. A text that a line continuation splits
    ' over two lines ("a" & _ / "b") is merged into one line; the line it leaves holds only its
    ' indentation.
    Private Const lenInit As Integer = 0
    Private Const lenReset As Integer = 0
    Private Const lenOutput As Integer = 0
    Private Const strTranslateStart As String = "Merging texts split over lines..."
    ''' <summary>
    ''' CRLF becomes LF before a lone CR becomes LF, so one CRLF gives one break rather than two.
    ''' </summary>
    Private Const rxPrepare1 As String = "\r\n"
    Private Const chrPrepare1 As Integer = 10
    Private Const rxPrepare2 As String = "\r"
    Private Const chrPrepare2 As Integer = 10
    ''' <summary>
    ''' Trailing spaces and tabs are cut from every line, so a continuation written as "&amp; _"
    ''' followed by spaces still meets the "_$" anchor of the first-line pattern.
    ''' </summary>
    Private Const rxPrepare3 As String = "(?m)[ \t]+$"
    Private Const repPrepare3 As String = ""
    ''' <summary>
    ''' Each line is one match because the dot stops at LF; a text that ends in LF also gives a last
    ''' empty match, so "a\nb\n" yields three tokens and rejoining keeps the final break.
    ''' </summary>
    Private Const rxToken As String = "(?m)^.*$"
    Private Const chrSeparator As Integer = 10
    ''' <summary>
    ''' With fewer than two lines no pair can exist, and content then gets only the normalized text.
    ''' </summary>
    Private Const minTokens As Integer = 2
    Private Const tokenOffset As Integer = 1
    Private Const copyStart As Integer = 0
    Private Const copyEndOffset As Integer = 1
    Private Const outStart As Integer = 0
    Private Const outEndOffset As Integer = 1
    Private Const outFirst As Integer = outStart
    Private Const pairCountInit As Integer = 0
    Private Const tripleCountInit As Integer = 0
    Private Const pairStep As Integer = 1
    Private Const tripleStep As Integer = 1
    Private Const pairStart As Integer = 0
    Private Const pairEndOffset As Integer = 1
    Private Const pairNext As Integer = 1
    Private Const pairNext2 As Integer = pairNext
    Private Const pairNext3 As Integer = pairNext
    ' pairLimit1 + pairLimit2 = pairNext + 1 keeps i + pairNext inside the tokens.
    Private Const pairLimit1 As Integer = 1
    Private Const pairLimit2 As Integer = 1
    Private Const tripleStart As Integer = 0
    Private Const tripleEndOffset As Integer = 1
    Private Const tripleMid As Integer = 1
    Private Const tripleMid2 As Integer = tripleMid
    Private Const tripleMid3 As Integer = tripleMid
    Private Const tripleLast As Integer = 2
    Private Const tripleLast2 As Integer = tripleLast
    Private Const tripleLast3 As Integer = tripleLast
    ' tripleLimit1 + tripleLimit2 = tripleLast + 1 keeps i + tripleLast inside the tokens.
    Private Const tripleLimit1 As Integer = 1
    Private Const tripleLimit2 As Integer = 2
    ' First line: 1 everything up to the text's closing quote, 2 the indentation, 3 the text.
    Private Const rxPairFirst As String = "^((\s*).*?""((?:[^""]|"""")*))""\s*[&+]\s*_$"
    ' Second line: 1 the text, 2 its closing quote and the rest of the line.
    Private Const rxPairSecond As String = "^\s*""((?:[^""]|"""")*)("".*)$"
    ''' <summary>
    ''' Group numbers index rxPairFirst (1 head up to the closing quote, 2 indentation, 3 text) and
    ''' rxPairSecond (1 text, 2 quote and rest); the key is always the first text followed by the
    ''' second.
    ''' </summary>
    Private Const gPairKey1 As Integer = 3
    Private Const gPairKey2 As Integer = 1
    Private Const gPairHead As Integer = 2
    Private Const gPairJoin1 As Integer = 1
    Private Const gPairJoin2 As Integer = 1
    Private Const gPairJoin3 As Integer = 2
    Private Const gPairHeadNew As Integer = 2
    Private Const gPairNew1 As Integer = 1
    Private Const gPairNew2 As Integer = 1
    Private Const gPairNew3 As Integer = 2
    Private Const gPairDefKey1 As Integer = 3
    Private Const gPairDefKey2 As Integer = 1
    Private Const gPairDefVal1 As Integer = 3
    Private Const gPairDefVal2 As Integer = 1
    ' CheckTextWords gets no location, no sub-location and the default language; an empty result
    ' (no unknown words) means the joined text reads as one text.
    Private Const chkPairArg1 As String = ""
    Private Const chkPairArg2 As String = ""
    Private Const chkPairArg3 As String = ""
    Private Const chkPairResult As String = ""
    ' Otherwise both texts stay separate literals on the one line.
    Private Const strPairMarker As String = """ & """
    ''' <summary>
    ''' Separates the two parts in the value that is recorded for a joined text CheckTextWords did
    ''' not accept.
    ''' </summary>
    Private Const strPairDefSep As String = "|"
    Private Const pairDefArg1 As String = ""
    Private Const pairDefArg2 As String = ""
    ' Triples: the same lines with a comment line between them, which holds the default-language
    ' text and is dropped.
    Private Const rxTripleFirst As String = rxPairFirst
    ''' <summary>
    ''' Any line whose first non-space character is an apostrophe; the line is matched whole and its
    ''' content is never used.
    ''' </summary>
    Private Const rxTripleMid As String = "^\s*'.*$"
    Private Const rxTripleLast As String = rxPairSecond
    Private Const gTripleKey1 As Integer = 3
    Private Const gTripleKey2 As Integer = 1
    Private Const gTripleHead As Integer = 2
    Private Const gTripleJoin1 As Integer = 1
    Private Const gTripleJoin2 As Integer = 1
    Private Const gTripleJoin3 As Integer = 2
    Private Const gTripleHeadNew As Integer = 2
    Private Const gTripleNew1 As Integer = 1
    Private Const gTripleNew2 As Integer = 1
    Private Const gTripleNew3 As Integer = 2
    Private Const gTripleDefKey1 As Integer = 3
    Private Const gTripleDefKey2 As Integer = 1
    Private Const gTripleDefVal1 As Integer = 3
    Private Const gTripleDefVal2 As Integer = 1
    Private Const chkTripleArg1 As String = ""
    Private Const chkTripleArg2 As String = ""
    Private Const chkTripleArg3 As String = ""
    Private Const chkTripleResult As String = ""
    Private Const strTripleMarker As String = """ & """
    Private Const strTripleDefSep As String = "|"
    Private Const strTripleEmpty As String = ""
    Private Const strTripleEmpty2 As String = ""
    Private Const tripleDefArg1 As String = ""
    Private Const tripleDefArg2 As String = ""
    Private Const strStatusMatches As String = "Lines: "
    Private Const strStatusPairs As String = ", pairs joined: "
    Private Const strStatusTriples As String = ", triples joined: "

#Region "Translation"

    Public Sub TranslateContent(ByRef content As String)
        Dim sbOut As New StringBuilder
        sbOut.Length = lenInit
        WriteStatus(strTranslateStart)
        Dim allMatches As MatchCollection
        Dim strContent As String = content
        strContent = Regex.Replace(strContent, rxPrepare1, Chr(chrPrepare1))
        strContent = Regex.Replace(strContent, rxPrepare2, Chr(chrPrepare2))
        strContent = Regex.Replace(strContent, rxPrepare3, repPrepare3)

        ' sbOut now holds the normalized text, which becomes the result when fewer than two lines
        ' are found; otherwise it is cleared and rebuilt from the line array.
        sbOut.Length = lenReset
        sbOut.Append(strContent)

        allMatches = Regex.Matches(strContent, rxToken)

        Dim pMatch1 As Match, pMatch2 As Match, pMatch3 As Match
        Dim i As Integer
        Dim nPairs As Integer = pairCountInit
        Dim nTriples As Integer = tripleCountInit
        ' The old mode is kept here and restored only after content has been assigned.
        Dim oldStrictMode As Boolean = modText.StrictMode
        modText.StrictMode = False

        If allMatches.Count >= minTokens Then

            ' One slot per line; both passes rewrite slots but never add or remove one, so the
            ' output has exactly as many lines as the input.
            Dim strArray(allMatches.Count - tokenOffset) As String
            For i = copyStart To allMatches.Count - copyEndOffset
                strArray(i) = allMatches.Item(i).Value
            Next

            ' pairs of tokens
            For i = pairStart To allMatches.Count - pairEndOffset

                ' Only indexes that have a following line are tried. The line rewritten at i + 1
                ' becomes strArray(i) on the next step, so a joined line that still ends in a
                ' quote with "& _" is merged again with the line after it, and a chain of
                ' continued lines collapses onto its last line.
                If i <= allMatches.Count - pairLimit1 - pairLimit2 Then

                    pMatch1 = Regex.Match(strArray(i), rxPairFirst)
                    pMatch2 = Regex.Match(strArray(i + pairNext), rxPairSecond)

                    If pMatch1.Success And pMatch2.Success Then

                        ' For "    s = ""Hello "" & _" followed by "        ""world""", the key is
                        ' "Hello world"; if CheckTextWords returns empty, the lines become "    "
                        ' and "    s = ""Hello world""".
                        If modText.CheckTextWords(pMatch1.Groups(gPairKey1).Value & pMatch2.Groups(gPairKey2).Value, chkPairArg1, chkPairArg2, True, chkPairArg3) = chkPairResult Then

                            strArray(i) = pMatch1.Groups(gPairHead).Value
                            strArray(i + pairNext2) = pMatch1.Groups(gPairJoin1).Value & pMatch2.Groups(gPairJoin2).Value & pMatch2.Groups(gPairJoin3).Value
                            nPairs += pairStep

                        Else

                            ' Otherwise the same pair becomes "    s = ""Hello "" & ""world""",
                            ' and TextStrings gets key "Hello world" with value "Hello |world",
                            ' with empty strings as the last two arguments.
                            strArray(i) = pMatch1.Groups(gPairHeadNew).Value
                            strArray(i + pairNext3) = pMatch1.Groups(gPairNew1).Value & strPairMarker & pMatch2.Groups(gPairNew2).Value & pMatch2.Groups(gPairNew3).Value

                            modText.TextStrings.Add(pMatch1.Groups(gPairDefKey1).Value & pMatch2.Groups(gPairDefKey2).Value, pMatch1.Groups(gPairDefVal1).Value & strPairDefSep & pMatch2.Groups(gPairDefVal2).Value, pairDefArg1, pairDefArg2)
                        End If

                    End If

                End If

            Next

            ' triples of tokens (with default language in the middle)
            For i = tripleStart To allMatches.Count - tripleEndOffset

                ' Needs two following lines. It runs on the array the pair pass already rewrote,
                ' so only splits with a comment line between their halves are still left to match.
                ' The comment line is emptied rather than removed, which keeps the line count.
                If i <= allMatches.Count - tripleLimit1 - tripleLimit2 Then

                    pMatch1 = Regex.Match(strArray(i), rxTripleFirst)
                    pMatch2 = Regex.Match(strArray(i + tripleMid), rxTripleMid) ' default language
                    pMatch3 = Regex.Match(strArray(i + tripleLast), rxTripleLast)

                    If pMatch1.Success And pMatch2.Success And pMatch3.Success Then

                        If modText.CheckTextWords(pMatch1.Groups(gTripleKey1).Value & pMatch3.Groups(gTripleKey2).Value, chkTripleArg1, chkTripleArg2, True, chkTripleArg3) = chkTripleResult Then

                            strArray(i) = pMatch1.Groups(gTripleHead).Value
                            strArray(i + tripleMid2) = strTripleEmpty
                            strArray(i + tripleLast2) = pMatch1.Groups(gTripleJoin1).Value & pMatch3.Groups(gTripleJoin2).Value & pMatch3.Groups(gTripleJoin3).Value
                            nTriples += tripleStep

                        Else

                            ' As in the pair pass, a text that is not accepted keeps its two parts
                            ' as separate literals and is recorded with a bar-separated value.
                            strArray(i) = pMatch1.Groups(gTripleHeadNew).Value
                            strArray(i + tripleMid3) = strTripleEmpty2
                            strArray(i + tripleLast3) = pMatch1.Groups(gTripleNew1).Value & strTripleMarker & pMatch3.Groups(gTripleNew2).Value & pMatch3.Groups(gTripleNew3).Value

                            modText.TextStrings.Add(pMatch1.Groups(gTripleDefKey1).Value & pMatch3.Groups(gTripleDefKey2).Value, pMatch1.Groups(gTripleDefVal1).Value & strTripleDefSep & pMatch3.Groups(gTripleDefVal2).Value, tripleDefArg1, tripleDefArg2)
                        End If

                    End If

                End If

            Next

            ' The lines are joined with LF only, so the result uses LF breaks whatever the input
            ' used.
            sbOut.Length = lenOutput
            For i = outStart To allMatches.Count - outEndOffset
                If i > outFirst Then
                    sbOut.Append(Chr(chrSeparator))
                End If
                sbOut.Append(strArray(i))
            Next

        End If

        ' Assigned on both paths; with fewer than two lines content still receives the normalized
        ' text.
        content = sbOut.ToString()
        modText.StrictMode = oldStrictMode
        ' The line count includes the empty last token when the text ends in a break.
        WriteStatus(strStatusMatches & allMatches.Count.ToString() & strStatusPairs & nPairs.ToString() & strStatusTriples & nTriples.ToString())

    End Sub

#End Region


    ' ExitWithError
    Private Const strTailInit As String = ""
    Private Const chrLineBreak As Integer = 10
    Private Const rxTail1 As String = "\r\n?"
    Private Const repTail1 As String = vbLf
    ''' <summary>
    ''' Right returns the whole string when it is shorter than this.
    ''' </summary>
    Private Const tailLength As Integer = 1000
    Private Const rxTail2 As String = "\n{2,}"
    Private Const repTail2 As String = vbLf
    Private Const rxTail3 As String = "^\s+|\s+$"
    Private Const repTail3 As String = ""
    Private Const strHeader1 As String = "SourceLocalizer "
    Private Const strHeader2 As String = " ("
    Private Const strHeader3 As String = ")"
    Private Const strErrLine1 As String = ""
    Private Const strErrLine2 As String = "*** Error ***"
    Private Const strErrSep As String = vbLf
    Private Const strErrLine3 As String = "*************"
    Private Const strEventSource As String = "SourceLocalizer"
    ' The check and the entry must use one source name.
    Private Const strEventSourceName As String = strEventSource
    Private Const strEventLogMsg As String = "Writing the error to the event log..."
    Private Const rxEvent As String = "\s+"
    Private Const repEvent As String = " "
    ''' <summary>
    ''' The event entry takes at most this many characters of the message, after each run of
    ''' whitespace, line breaks included, has become one space.
    ''' </summary>
    Private Const eventMsgLength As Integer = 200
    Private Const strEventSep1 As String = vbLf
    Private Const strEventSep2 As String = vbLf
    Private Const strWritingLog As String = "Writing the error to the log..."
    ' Log report: each section after a blank line, its content indented by a tab.
    Private Const strLogHeader As String = "SourceLocalizer error report, version "
    Private Const chrLog1 As Integer = 10
    Private Const strLogDate As String = "Date: "
    Private Const strLogTime As String = ", time: "
    Private Const chrLog2 As Integer = 10
    Private Const strLogTask As String = "Task:"
    Private Const chrLog3 As Integer = 10
    ''' <summary>
    ''' Chr(9) is a tab; only the first line of each section gets it, since breaks inside a section
    ''' are left as they are.
    ''' </summary>
    Private Const chrLog4 As Integer = 9
    Private Const chrLog5 As Integer = 10
    Private Const chrLog6 As Integer = 10
    Private Const chrLog7 As Integer = 9
    Private Const chrLog8 As Integer = 10
    Private Const chrLog9 As Integer = 10
    Private Const chrLog10 As Integer = 9
    Private Const chrLog11 As Integer = 10
    Private Const strLogHeader2 As String = "Error shown: "
    Private Const strLogSep As String = vbLf
    Private Const strPressKey As String = "Press any key to exit..."
    Private Const strExiting As String = "Exiting."
    Private Const exitDelay As Integer = 500


    Public Sub ExitWithError(ByVal message As String)
        modIO.WriteStatus(message)
        Try
            Dim strTail As String = strTailInit
            ' The message is added before the tail is taken, so both the tail and the log's
            ' ErrorBuffer section end with it.
            ErrorBuffer.Append(Chr(chrLineBreak) & message)
            ' The whole buffer is made LF-only first and then cut to its last 1000 characters;
            ' runs of blank lines then shrink to one break, and leading and trailing whitespace is
            ' trimmed.
            strTail = Right(Regex.Replace(ErrorBuffer.ToString(), rxTail1, repTail1), tailLength)
            strTail = Regex.Replace(strTail, rxTail2, repTail2)
            strTail = Regex.Replace(strTail, rxTail3, repTail3)
            Dim strHeader As String = strHeader1 & AppInfo.AssemblyVersion & strHeader2 & AppInfo.BuildInfo & strHeader3
            modIO.WriteStatus(strErrLine1)
            modIO.WriteStatus(strErrLine2)
            modIO.WriteStatus(strHeader & strErrSep & strTail)
            modIO.WriteStatus(strErrLine3)

            Try
                ' Any exception from the source check or the write is swallowed, so the log file
                ' step still runs.
                If EventLog.SourceExists(strEventSource) Then
                    modIO.WriteStatus(strEventLogMsg)
                    EventLog.WriteEntry(strEventSourceName, Left(Regex.Replace(message, rxEvent, repEvent), eventMsgLength) & strEventSep1 & strHeader & strEventSep2 & strTail, EventLogEntryType.Error)
                End If
            Catch ex As Exception
            End Try

            modIO.WriteStatus(strWritingLog)
            Try
                Dim dtNow As DateTime = Now
                ' Sections after the header and timestamp are the current task, the full
                ' ErrorBuffer, the last Options.LogTailLength characters of OutputBuffer, and the
                ' header and tail that were shown.
                modIO.WriteLog(strLogHeader & AppInfo.AssemblyVersion & Chr(chrLog1) & strLogDate & dtNow.ToShortDateString() & strLogTime & dtNow.ToShortTimeString() & Chr(chrLog2) & strLogTask & Chr(chrLog3) & Chr(chrLog4) & CurrentTask.ToString() & Chr(chrLog5) & Chr(chrLog6) & Chr(chrLog7) & ErrorBuffer.ToString() & Chr(chrLog8) & Chr(chrLog9) & Chr(chrLog10) & Right(OutputBuffer.ToString(), Options.LogTailLength) & Chr(chrLog11) & strLogHeader2 & strHeader & strLogSep & strTail)
            Catch ex As Exception
            End Try

            Try
                ' With Verbose, the full OutputBuffer is echoed; a failure here is swallowed like
                ' the steps before it.
                If Options.Verbose Then
                    modIO.WriteStatus(OutputBuffer.ToString())
                End If
            Catch ex As Exception
            End Try

            ' Waits for a key when PauseOnError or Interactive is set, and otherwise pauses 500 ms
            ' before exiting.
            If Options.PauseOnError Or Options.Interactive Then
                modIO.WriteStatus(strPressKey)
                Console.ReadKey()
            Else
                modIO.WriteStatus(strExiting)
                Threading.Thread.Sleep(exitDelay)
            End If
        Catch ex As Exception
        End Try
        ' Sits outside the outer Try, so the process ends with Options.ExitCode even when a
        ' reporting step above throws.
        Environment.Exit(Options.ExitCode)
    End Sub

End Module
