Partial Module modIO

    ''' <summary>
    ''' Reads SourceFileAddressin as UTF-8 and reworks each line for the mode in FunctionKeyWordStr.
    ''' Kept lines go into SourceFileContentarg and into a text block. The list is sorted when
    ''' PreserveSapienFunctions is set, and the text block is added to Module1.sCommentString unless
    ''' CommentPrefix equals sNoPrefix.
    ''' </summary>
    Public Sub CreateCommentedSourceFileList(ByVal SourceFileAddressin As String, ByRef SourceFileContentarg As clMasString, ByVal PreserveSapienFunctions As Boolean, ByVal CommentString As String, ByVal CommentPrefix As String, ByVal FunctionKeyWordStr As String, ByVal wasHeader As Boolean, ByVal sCommentLine As String)
        Dim mystr As System.Text.StringBuilder
        Dim Fileline As String, LineNumber As Integer, LinesAdded As Integer
        Dim IsCommentBeforeFunctionDef As Boolean
        Dim FunctionNameMatch As System.Text.RegularExpressions.Match

        Call WriteLog(sListFileText & CommentString & sListFileEnd)
        mystr = New System.Text.StringBuilder
        ' Setting Length on an empty StringBuilder pads it with null characters, so the text block
        ' starts with giStringBuilderableSize of them. A negative size throws here, outside the
        ' Try.
        mystr.Length = giStringBuilderableSize
        Fileline = sSSBlankString
        LinesAdded = iInitialLineCount
        IsCommentBeforeFunctionDef = False
        If gbHeaderMode Then
            gbHeaderState = gbHeaderDefault
        End If
        gbListStarted = True
        ' The line is upper-cased before the search, so only an upper-case sCommentMarker can
        ' match. A Nothing sCommentLine throws here, before the Try.
        If sCommentLine.ToUpper.Contains(sCommentMarker) Then
            giCommentFileCount += giCommentFileStep
            IsCommentBeforeFunctionDef = True
            If gbCommentTrace Then
                gbCommentTraceCopy = gbCommentTrace
            End If
        End If
        giLastStep = giStep
        Call SetStatusMessage(sStatusReading)
        Call AddColoredDebugLine(sPullingFunctions, Module1.DebugColor.Highlight)
        If CommentString <> sNoComment Then
            giCommentState = giCommentStateSource
            Call AddColoredDebugLine(sCommentFilePrefix & CommentString & sCommentFileSuffix, Module1.DebugColor.Highlight)
            If gbCommentColor Then
                gbCommentColorSet = gbCommentColorDefault
            End If
        End If
        Call AddToDebugArea(sOpeningFile & SourceFileAddressin)
        Try
            If gbReadTrace Then
                giReadMark = giReadMarkDefault
            End If
            If gbReadFlag Then
                gbReadFlagCopy = gbReadFlag
            End If
            ' A missing file is not an error. Nothing is read, and the sort and append steps still
            ' run on what is already held.
            If IO.File.Exists(SourceFileAddressin) Then
                giFileState = giFileStateValue
                Dim fileReader As New IO.StreamReader(SourceFileAddressin, System.Text.Encoding.UTF8)
                LineNumber = iLineNumberStart
                Do Until fileReader.EndOfStream
                    LineNumber += iLineStep
                    Fileline = fileReader.ReadLine()
                    If gsLastToken = gsLastTokenDefault Then
                        gsLastToken = gsLastTokenDefault
                    End If
                    ' The modes are tested against one string, so at most one of header, footer,
                    ' end marker, bracket or upper-case applies to each line.
                    If FunctionKeyWordStr = sModeSkipHeader Then
                        giHeaderModeCount += giHeaderModeStep
                        If gbHeaderCountReset Then
                            giHeaderTotal = giHeaderTotalSeed
                        End If
                        If gbHeaderFlag Then
                            gbHeaderFlagCopy = gbHeaderFlag
                        End If
                        giHeaderPassCount += giHeaderPassStep
                        gbHeaderModeUsed = True
                        ' LineNumber was already stepped for this line, so the count starts at
                        ' iLineNumberStart plus iLineStep.
                        If LineNumber <= iHeaderLines Then
                            giSkipState = giSkipStateValue
                            Fileline = sHeaderReplacement
                            If gbSkipTrace Then
                                gbSkipTraceCopy = gbSkipTrace
                            End If
                            giLineState = giFileStateValue
                        End If
                        giProcessedCount += giProcessedStep
                    End If
                    giLoopMark = giLoopMarkValue
                    If gbFileStateReset Then
                        giFileStateValue = giFileStateAlt
                    End If
                    gbLineRead = True
                    If FunctionKeyWordStr = sModeSkipFooter Then
                        If gbLoopMarkReset Then
                            giLoopMark = giLoopMarkAlt
                        End If
                        ' EndOfStream is checked after ReadLine, so it is true only while the last
                        ' line is held. The footer replacement therefore hits only the final line,
                        ' and an empty file never enters the loop.
                        If fileReader.EndOfStream Then
                            Fileline = sFooterReplacement
                            If gbFooterTrace Then
                                gbSkipTraceCopy = gbFooterTrace
                            End If
                            giFooterCount += giMatchCount
                        End If
                        gbFooterModeUsed = True
                    End If
                    giLoopMarkCopy = giLoopMark
                    If FunctionKeyWordStr = sModeEndMarker Then
                        If gsEndText = gsEndTextDefault Then
                            gsEndText = gsEndTextDefault
                        End If
                        If gsEndLabel = gsEndLabelDefault Then
                            gsEndLabel = gsEndLabelDefault
                        End If
                        If gbSkipTraceCopy Then
                            giMatchMark = giMatchMarkDefault
                        End If
                        If fileReader.EndOfStream Then
                            giEndCount += giEndStep
                            If gsEndNote = gsEndTextDefault Then
                                gsEndNote = gsEndTextDefault
                            End If
                            Fileline = sEndMarkerReplacement
                            giEndState = giEndStateValue
                        End If
                        giEndModeCount += giEndModeStep
                    End If
                    If gsLoopNote = gsLoopNoteDefault Then
                        gsLoopNote = gsLoopNoteDefault
                    End If
                    If gbLoopFlag Then
                        gbLoopFlagCopy = gbLoopFlag
                    End If
                    giLoopValue = giLoopValueSource
                    If FunctionKeyWordStr = sModeBracket Then
                        giBracketState = giBracketStateValue
                        Fileline = Fileline
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sOpenBracket, sOpenBracketReplacement)
                        If gsBracketNote = gsBracketNoteDefault Then
                            gsBracketNote = gsBracketNoteDefault
                        End If
                        If gbBracketTrace Then
                            gbSkipTraceCopy = gbBracketTrace
                        End If
                    End If
                    If gbLoopMarkReload Then
                        giLoopMarkValue = giLoopMarkSeed
                    End If
                    giLastStep = giStepSnapshot
                    If FunctionKeyWordStr = sModeUpperCase Then
                        giStep += giUpperStep
                        If gsUpperNote = gsUpperNoteDefault Then
                            gsUpperNote = gsUpperNoteDefault
                        End If
                        ' The replacement runs on upper-cased text, so sUpperPattern only sees
                        ' upper-case letters.
                        Fileline = Fileline.ToUpper
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sUpperPattern, sUpperReplacement)
                        If gsUpperLabel = gsUpperLabelDefault Then
                            gsUpperLabel = gsUpperLabelDefault
                        End If
                        If gbUpperTrace Then
                            gbUpperState = gbUpperStateDefault
                        End If
                        gbUpperModeUsed = True
                    End If
                    giMatchState = giMatchStateValue
                    ' The match runs on the line after any mode rework, ignoring case. A matching
                    ' line skips all cleanup and is never added to the list or the text block.
                    FunctionNameMatch = System.Text.RegularExpressions.Regex.Match(Fileline, sfunctionPreserveLine, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If gsMatchNote = gsMatchNoteDefault Then
                        gsMatchNote = gsMatchNoteDefault
                    End If
                    If gbMatchTrace Then
                        gbMatchTraceCopy = gbMatchTrace
                    End If
                    giMatchTotal += giMatchTotalStep
                    giMatchMark = giMatchMarkValue
                    If FunctionNameMatch.Success Then
                        giMatchCount += giMatchStep
                        If gsLastToken = gsLastTokenMatch Then
                            gsLastToken = gsLastTokenMatch
                        End If
                    Else
                        ' These replacements run in this order, and each works on the output of
                        ' the one before.
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sDoubleQuoteGood, sDoubleQuoteReplacementGood)
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sStartEndSlashesDoubleGood, sStartEndReplacement)
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sStartEndSlashesSingleGood, sStartEndReplacementSingle)
                        giEndStep += giEndStepIncrement
                        If Not wasHeader Then
                            giBodyState = giBodyStateValue
                            giBodyCount += giBodyStep
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sBodyPatternA, sBodyReplacementA)
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sBodyPatternB, sBodyReplacementB)
                            If gbBodyTrace Then
                                gbBodyTraceCopy = gbBodyTrace
                            End If
                            giLoopMarkSeed += giLoopMarkSeed
                            giBodyValue = giLoopValue
                        End If
                        giLineState = giLineStateValue
                        If IsCommentBeforeFunctionDef Then
                            If gsCommentNote = gsCommentNoteDefault Then
                                gsCommentNote = gsCommentNoteDefault
                            End If
                            If gsCommentLabel = gsCommentNote Then
                                gsCommentLabel = gsCommentNote
                            End If
                            ' The whole line is replaced only when it matches sCommentLinePattern
                            ' and not sCommentSkipPattern.
                            If Not System.Text.RegularExpressions.Regex.IsMatch(Fileline, sCommentSkipPattern) And System.Text.RegularExpressions.Regex.IsMatch(Fileline, sCommentLinePattern) Then
                                giCommentStateSource = giCommentStateValue
                                If gsCommentMark = gsBracketNote Then
                                    gsCommentMark = gsBracketNote
                                End If
                                Fileline = sCommentLineReplacement
                            End If
                            giCommentStateValue = giEndCount
                            If gsCommentText = gsCommentTextDefault Then
                                gsCommentText = gsCommentTextDefault
                            End If
                            If gbSkipTrace Then
                                gbSkipTraceMirror = gbSkipTrace
                            End If
                            If gbCommentFlag Then
                                gbCommentFlagCopy = gbCommentFlag
                            End If
                            giBodyCount += giCommentBodyStep
                        End If
                        giPassTotal += giFileStateAlt
                        ' Each pass adds the line before trimming it, so one source line can be
                        ' added several times. The sLineBreakRemove replacement must make
                        ' sLineBreakPattern stop matching, or this loop never ends.
                        Do While System.Text.RegularExpressions.Regex.IsMatch(Fileline, sLineBreakPattern)
                            LinesAdded += iLineStepA
                            SourceFileContentarg.Add(Fileline)
                            mystr.Append(Fileline & Chr(iLineBreakChar))
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sLineBreakRemove, sLineBreakReplacement)
                        Loop
                        giBracketTotal += giBracketState
                        If gsLineMark = gsCommentMark Then
                            gsLineMark = gsCommentMark
                        End If
                        ' Lines equal to sEmptyLine are dropped here, and LinesAdded does not
                        ' count them.
                        If Fileline <> sEmptyLine Then
                            LinesAdded += iLineStepB
                            SourceFileContentarg.Add(Fileline)
                            mystr.Append(Fileline & Chr(iLineEndChar))
                            If gbAddTrace Then
                                gbAddTraceCopy = gbAddTrace
                            End If
                            giStep = giStepReset
                        End If
                        giLoopTotal += giLoopMark
                        giProcessedCount = giProcessedReset
                    End If
                Loop
                giStepTotal += giStep
                fileReader.Close()
            End If
            giFileTotal += giHeaderTotal
            giHeaderPassStep = giPassStepValue
            gbFileDone = True
            If PreserveSapienFunctions Then
                giBracketStateValue += giPassTotal
                If gsSortNote = gsSortNoteDefault Then
                    gsSortNote = gsSortNoteDefault
                End If
                ' Only the list is sorted. mystr keeps file order, so the appended comment text
                ' does not follow the sort.
                SourceFileContentarg.Sort()
                If gbSortTrace Then
                    gbSortTraceCopy = gbSortTrace
                End If
            End If
            Call AddToDebugArea(sLinesAddedText & LinesAdded.ToString)
            giLoopMarkAlt += giCommentFileCount
            If CommentPrefix <> sNoPrefix Then
                ' The prefix and two separator characters come before the collected text.
                Module1.sCommentString.Append(CommentPrefix & Chr(iPrefixChar1) & Chr(iPrefixChar2) & mystr.ToString)
                If gbAppendTrace Then
                    gbAppendTraceCopy = gbAppendTrace
                End If
                giAppendTotal += giStep
                giReadMark = giLastStep
                ' This length includes the padding added when mystr was created, not just the
                ' appended lines.
                If mystr.Length > iMinimumTextLength Then
                    giPassStepValue += giTextStep
                    Module1.sCommentString.Append(Chr(iTextEndChar))
                    giMatchTotal += giTextStep
                End If
                giAppendLoopTotal += giLoopTotal
                If gbAppendFlag Then
                    gbAppendFlagCopy = gbAppendFlag
                End If
            End If
            giProcessedCount = giCommentFileCount
        Catch ex As Exception
            Call LogError(sFileErrorText & SourceFileAddressin)
        End Try
        ' This runs whether or not the read failed.
        giHeaderTotal += giHeaderModeCount
        Call WriteLog(sListDoneText)
        If gbHeaderFlagReset Then
            gbHeaderFlag = gbHeaderFlagReset
        End If
    End Sub

End Module
