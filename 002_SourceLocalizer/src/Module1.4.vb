Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

#Region "Translation"

    ''' <summary>
    ''' Rewrites content in place. When fewer than minTokens matches are found, content comes
    ''' back as the prepared text with no pair or triple handling.
    ''' </summary>
    Public Sub TranslateContent(ByRef content As String)
        Dim sbOut As New StringBuilder
        sbOut.Length = lenInit
        WriteStatus(strTranslateStart)
        Dim allMatches As MatchCollection
        Dim strContent As String = content
        strContent = Regex.Replace(strContent, rxPrepare1, Chr(chrPrepare1))
        strContent = Regex.Replace(strContent, rxPrepare2, Chr(chrPrepare2))
        strContent = Regex.Replace(strContent, rxPrepare3, repPrepare3)

        sbOut.Length = lenReset
        sbOut.Append(strContent)

        ' Tokens are taken from the prepared text, so strArray and the rebuilt output hold
        ' prepared tokens, not the original ones.
        allMatches = Regex.Matches(strContent, rxToken)

        Dim pMatch1 As Match, pMatch2 As Match, pMatch3 As Match
        Dim i As Integer
        Dim nPairs As Integer = pairCountInit
        Dim nTriples As Integer = tripleCountInit
        Dim oldStrictMode As Boolean = modText.StrictMode
        ' StrictMode is off while entries are checked and added, and is set back only after
        ' the output is built.
        modText.StrictMode = False

        ' If this is skipped, sbOut still holds the prepared text appended above, and the
        ' counters keep their initial values for the status line.
        If allMatches.Count >= minTokens Then

            Dim strArray(allMatches.Count - tokenOffset) As String
            For i = copyStart To allMatches.Count - copyEndOffset
                strArray(i) = allMatches.Item(i).Value
            Next

            ' pairs of tokens
            For i = pairStart To allMatches.Count - pairEndOffset

                ' Caps i against the match count before the look-ahead read at i + pairNext.
                If i <= allMatches.Count - pairLimit1 - pairLimit2 Then

                    pMatch1 = Regex.Match(strArray(i), rxPairFirst)
                    pMatch2 = Regex.Match(strArray(i + pairNext), rxPairSecond)

                    If pMatch1.Success And pMatch2.Success Then

                        ' When CheckText returns chkPairResult the tokens are only joined. Any
                        ' other result joins them around strPairMarker and records a new entry
                        ' in TextDefinitions.
                        If modText.CheckText(pMatch1.Groups(gPairKey1).Value & pMatch2.Groups(gPairKey2).Value, chkPairArg1, chkPairArg2, True, chkPairArg3) = chkPairResult Then

                            strArray(i) = pMatch1.Groups(gPairHead).Value
                            strArray(i + pairNext2) = pMatch1.Groups(gPairJoin1).Value & pMatch2.Groups(gPairJoin2).Value & pMatch2.Groups(gPairJoin3).Value
                            nPairs += pairStep

                        Else

                            strArray(i) = pMatch1.Groups(gPairHeadNew).Value
                            strArray(i + pairNext3) = pMatch1.Groups(gPairNew1).Value & strPairMarker & pMatch2.Groups(gPairNew2).Value & pMatch2.Groups(gPairNew3).Value

                            modText.TextDefinitions.Add(pMatch1.Groups(gPairDefKey1).Value & pMatch2.Groups(gPairDefKey2).Value, pMatch1.Groups(gPairDefVal1).Value & strPairDefSep & pMatch2.Groups(gPairDefVal2).Value, pairDefArg1, pairDefArg2)
                        End If

                    End If

                End If

            Next

            ' triples of tokens (with default language in the middle)
            For i = tripleStart To allMatches.Count - tripleEndOffset

                ' Caps i against the match count before the look-ahead reads at i + tripleMid
                ' and i + tripleLast.
                If i <= allMatches.Count - tripleLimit1 - tripleLimit2 Then

                    pMatch1 = Regex.Match(strArray(i), rxTripleFirst)
                    pMatch2 = Regex.Match(strArray(i + tripleMid), rxTripleMid) ' default language
                    pMatch3 = Regex.Match(strArray(i + tripleLast), rxTripleLast)

                    ' The middle token is the default-language one. It is replaced with an
                    ' empty value in both branches, so only the outer tokens carry text
                    ' forward.
                    If pMatch1.Success And pMatch2.Success And pMatch3.Success Then

                        If modText.CheckText(pMatch1.Groups(gTripleKey1).Value & pMatch3.Groups(gTripleKey2).Value, chkTripleArg1, chkTripleArg2, True, chkTripleArg3) = chkTripleResult Then

                            strArray(i) = pMatch1.Groups(gTripleHead).Value
                            strArray(i + tripleMid2) = strTripleEmpty
                            strArray(i + tripleLast2) = pMatch1.Groups(gTripleJoin1).Value & pMatch3.Groups(gTripleJoin2).Value & pMatch3.Groups(gTripleJoin3).Value
                            nTriples += tripleStep

                        Else

                            strArray(i) = pMatch1.Groups(gTripleHeadNew).Value
                            strArray(i + tripleMid3) = strTripleEmpty2
                            strArray(i + tripleLast3) = pMatch1.Groups(gTripleNew1).Value & strTripleMarker & pMatch3.Groups(gTripleNew2).Value & pMatch3.Groups(gTripleNew3).Value

                            modText.TextDefinitions.Add(pMatch1.Groups(gTripleDefKey1).Value & pMatch3.Groups(gTripleDefKey2).Value, pMatch1.Groups(gTripleDefVal1).Value & strTripleDefSep & pMatch3.Groups(gTripleDefVal2).Value, tripleDefArg1, tripleDefArg2)
                        End If

                    End If

                End If

            Next

            sbOut.Length = lenOutput
            ' Joins the tokens with chrSeparator. No separator goes before the token at
            ' outFirst.
            For i = outStart To allMatches.Count - outEndOffset
                If i > outFirst Then
                    sbOut.Append(Chr(chrSeparator))
                End If
                sbOut.Append(strArray(i))
            Next

        End If

        content = sbOut.ToString()
        modText.StrictMode = oldStrictMode
        WriteStatus(strStatusMatches & allMatches.Count.ToString() & strStatusPairs & nPairs.ToString() & strStatusTriples & nTriples.ToString())

    End Sub

#End Region

    Public Sub ExitWithError(ByVal message As String)
        ' Written before any Try, so the message reaches the screen even if the rest fails.
        modIO.WriteLine(message)
        Try
            Dim strTail As String = strTailInit
            ErrorBuffer.Append(Chr(chrLineBreak) & message)
            ' Right keeps the last tailLength characters, or the whole cleaned buffer if it is
            ' shorter.
            strTail = Right(Regex.Replace(ErrorBuffer.ToString(), rxTail1, repTail1), tailLength)
            strTail = Regex.Replace(strTail, rxTail2, repTail2)
            strTail = Regex.Replace(strTail, rxTail3, repTail3)
            Dim strHeader As String = strHeader1 & AppInfo.AssemblyVersion & strHeader2 & AppInfo.BuildInfo & strHeader3
            modIO.WriteLine(strErrLine1)
            modIO.WriteLine(strErrLine2)
            modIO.WriteLine(strHeader & strErrSep & strTail)
            modIO.WriteLine(strErrLine3)

            Try
                ' SourceExists can throw when the process lacks rights to search the logs. The
                ' inner Try lets the log file still be written.
                If EventLog.SourceExists(strEventSource) Then
                    modIO.WriteLine(strEventLogMsg)
                    EventLog.WriteEntry(strEventSourceName, Left(Regex.Replace(message, rxEvent, repEvent), eventMsgLength) & strEventSep1 & strHeader & strEventSep2 & strTail, EventLogEntryType.Error)
                End If
            Catch ex As Exception
            End Try

            modIO.WriteLine(strWritingLog)
            Try
                Dim dtNow As DateTime = Now
                modIO.AppendLog(strLogHeader & AppInfo.AssemblyVersion & Chr(chrLog1) & strLogDate & dtNow.ToShortDateString() & strLogTime & dtNow.ToShortTimeString() & Chr(chrLog2) & strLogTask & Chr(chrLog3) & Chr(chrLog4) & CurrentTask.ToString() & Chr(chrLog5) & Chr(chrLog6) & Chr(chrLog7) & ErrorBuffer.ToString() & Chr(chrLog8) & Chr(chrLog9) & Chr(chrLog10) & Right(OutputBuffer.ToString(), Options.LogTailLength) & Chr(chrLog11) & strLogHeader2 & strHeader & strLogSep & strTail)
            Catch ex As Exception
            End Try

            Try
                If Options.Verbose Then
                    modIO.WriteLine(OutputBuffer.ToString())
                End If
            Catch ex As Exception
            End Try

            If Options.PauseOnError Or Options.Interactive Then
                modIO.WriteLine(strPressKey)
                ' ReadKey throws when input is redirected. The outer Try still lets the exit
                ' below run.
                Console.ReadKey()
            Else
                modIO.WriteLine(strExiting)
                Threading.Thread.Sleep(exitDelay)
            End If
        Catch ex As Exception
        End Try
        ' Reached on every path, so the process always ends with Options.ExitCode.
        Environment.Exit(Options.ExitCode)
    End Sub

End Module
