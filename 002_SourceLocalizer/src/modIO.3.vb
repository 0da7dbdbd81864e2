Partial Module modIO

    ' CreateCommentedSourceFileList: messages.
    Private Const sListFileText As String = "Listing the source lines for "
    Private Const sListFileEnd As String = "..."
    Private Const sStatusReading As String = "Reading the source file..."
    Private Const sPullingFunctions As String = "Pulling functions..."
    Private Const sCommentFilePrefix As String = "Comment: "
    Private Const sCommentFileSuffix As String = ""
    Private Const sOpeningFile As String = "Opening "
    Private Const sLinesAddedText As String = "Lines added: "
    Private Const sFileErrorText As String = "The source file could not be read: "
    Private Const sListDoneText As String = "The source list is done."

    ' CreateCommentedSourceFileList: the modes that FunctionKeyWordStr names, and the text a
    ' skipped header or footer line becomes (empty, so that it is dropped as sEmptyLine).
    Private Const sModeSkipHeader As String = "SKIPHEADER"
    Private Const sModeSkipFooter As String = "SKIPFOOTER"
    Private Const sModeEndMarker As String = "ENDMARKER"
    Private Const sModeBracket As String = "BRACKET"
    Private Const sModeUpperCase As String = "UPPERCASE"
    Private Const iHeaderLines As Integer = 1
    Private Const sHeaderReplacement As String = ""
    Private Const sFooterReplacement As String = ""
    Private Const sEndMarkerReplacement As String = "END"
    Private Const sOpenBracket As String = "\{"
    Private Const sOpenBracketReplacement As String = ""
    Private Const sUpperPattern As String = "\s+"
    Private Const sUpperReplacement As String = " "

    ' CreateCommentedSourceFileList: line cleanup. Function definitions are left out; doubled
    ' quotes become single ones, and comment slashes at the start or end go.
    Private Const sfunctionPreserveLine As String = "^\s*function\b"
    Private Const sDoubleQuoteGood As String = """"""
    Private Const sDoubleQuoteReplacementGood As String = """"
    Private Const sStartEndSlashesDoubleGood As String = "^//|//$"
    Private Const sStartEndReplacement As String = ""
    Private Const sStartEndSlashesSingleGood As String = "^/|/$"
    Private Const sStartEndReplacementSingle As String = ""
    Private Const sBodyPatternA As String = "^\s+"
    Private Const sBodyReplacementA As String = ""
    Private Const sBodyPatternB As String = "\s+$"
    Private Const sBodyReplacementB As String = ""
    ' With "comment" in sCommentLine, comment lines are emptied (and so dropped); doc comments
    ' (''') stay.
    Private Const sCommentMarker As String = "COMMENT"
    Private Const sCommentLinePattern As String = "^\s*'"
    Private Const sCommentSkipPattern As String = "^\s*'''"
    Private Const sCommentLineReplacement As String = ""
    ' A line continued with " _" is added, then trimmed of the continuation until none is left.
    Private Const sLineBreakPattern As String = "\s_$"
    Private Const sLineBreakRemove As String = sLineBreakPattern
    Private Const sLineBreakReplacement As String = ""

    ' CreateCommentedSourceFileList: sentinels, counts and separators (character codes: 10 line
    ' feed, 58 colon). The block reads "prefix:", then one line each, then an empty line.
    Private Const sNoComment As String = ""
    Private Const sNoPrefix As String = ""
    Private Const sEmptyLine As String = ""
    Private Const sSSBlankString As String = ""
    Private Const giStringBuilderableSize As Integer = 0
    Private Const iInitialLineCount As Integer = 0
    Private Const iLineNumberStart As Integer = 0
    Private Const iLineStep As Integer = 1
    Private Const iLineStepA As Integer = 1
    Private Const iLineStepB As Integer = 1
    Private Const iMinimumTextLength As Integer = 0
    Private Const iLineBreakChar As Integer = 10
    Private Const iLineEndChar As Integer = 10
    Private Const iPrefixChar1 As Integer = 58
    Private Const iPrefixChar2 As Integer = 10
    Private Const iTextEndChar As Integer = 10

    ' CreateCommentedSourceFileList: filler state. These take part only in statements whose
    ' results nothing reads.
    Private gbAddTrace, gbAddTraceCopy, gbAppendFlag, gbAppendFlagCopy, gbAppendTrace As Boolean
    Private gbAppendTraceCopy, gbBodyTrace, gbBodyTraceCopy, gbBracketTrace As Boolean
    Private gbCommentColor, gbCommentColorDefault, gbCommentColorSet, gbCommentFlag As Boolean
    Private gbCommentFlagCopy, gbCommentTrace, gbCommentTraceCopy, gbFileDone As Boolean
    Private gbFileStateReset, gbFooterModeUsed, gbFooterTrace, gbHeaderCountReset As Boolean
    Private gbHeaderDefault, gbHeaderFlag, gbHeaderFlagCopy, gbHeaderFlagReset As Boolean
    Private gbHeaderMode, gbHeaderModeUsed, gbHeaderState, gbLineRead, gbListStarted As Boolean
    Private gbLoopFlag, gbLoopFlagCopy, gbLoopMarkReload, gbLoopMarkReset, gbMatchTrace As Boolean
    Private gbMatchTraceCopy, gbReadFlag, gbReadFlagCopy, gbReadTrace, gbSkipTrace As Boolean
    Private gbSkipTraceCopy, gbSkipTraceMirror, gbSortTrace, gbSortTraceCopy As Boolean
    Private gbUpperModeUsed, gbUpperState, gbUpperStateDefault, gbUpperTrace As Boolean
    Private giAppendLoopTotal, giAppendTotal, giBodyCount, giBodyState, giBodyStateValue As Integer
    Private giBodyStep, giBodyValue, giBracketState, giBracketStateValue, giBracketTotal As Integer
    Private giCommentBodyStep, giCommentFileCount, giCommentFileStep, giCommentState As Integer
    Private giCommentStateSource, giCommentStateValue, giEndCount, giEndModeCount As Integer
    Private giEndModeStep, giEndState, giEndStateValue, giEndStep, giEndStepIncrement As Integer
    Private giFileState, giFileStateAlt, giFileStateValue, giFileTotal, giFooterCount As Integer
    Private giHeaderModeCount, giHeaderModeStep, giHeaderPassCount, giHeaderPassStep As Integer
    Private giHeaderTotal, giHeaderTotalSeed, giLastStep, giLineState, giLineStateValue As Integer
    Private giLoopMark, giLoopMarkAlt, giLoopMarkCopy, giLoopMarkSeed, giLoopMarkValue As Integer
    Private giLoopTotal, giLoopValue, giLoopValueSource, giMatchCount, giMatchMark As Integer
    Private giMatchMarkDefault, giMatchMarkValue, giMatchState, giMatchStateValue As Integer
    Private giMatchStep, giMatchTotal, giMatchTotalStep, giPassStepValue, giPassTotal As Integer
    Private giProcessedCount, giProcessedReset, giProcessedStep, giReadMark As Integer
    Private giReadMarkDefault, giSkipState, giSkipStateValue, giStep, giStepReset As Integer
    Private giStepSnapshot, giStepTotal, giTextStep, giUpperStep As Integer
    Private gsBracketNote, gsBracketNoteDefault, gsCommentLabel, gsCommentMark As String
    Private gsCommentNote, gsCommentNoteDefault, gsCommentText, gsCommentTextDefault As String
    Private gsEndLabel, gsEndLabelDefault, gsEndNote, gsEndText, gsEndTextDefault As String
    Private gsLastToken, gsLastTokenDefault, gsLastTokenMatch, gsLineMark, gsLoopNote As String
    Private gsLoopNoteDefault, gsMatchNote, gsMatchNoteDefault, gsSortNote As String
    Private gsSortNoteDefault, gsUpperLabel, gsUpperLabelDefault, gsUpperNote As String
    Private gsUpperNoteDefault As String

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
        ' giStringBuilderableSize reserves room only; the text block starts empty. A negative size
        ' throws here, outside the Try.
        mystr.Capacity = giStringBuilderableSize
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
        Call WriteStatus(sStatusReading)
        Call WriteDebug(sPullingFunctions)
        If CommentString <> sNoComment Then
            giCommentState = giCommentStateSource
            Call WriteDebug(sCommentFilePrefix & CommentString & sCommentFileSuffix)
            If gbCommentColor Then
                gbCommentColorSet = gbCommentColorDefault
            End If
        End If
        Call WriteDebug(sOpeningFile & SourceFileAddressin)
        Dim fileReader As IO.StreamReader = Nothing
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
                fileReader = New IO.StreamReader(SourceFileAddressin, System.Text.Encoding.UTF8)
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
            Call WriteDebug(sLinesAddedText & LinesAdded.ToString)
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
            If fileReader IsNot Nothing Then fileReader.Close()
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

Partial Module Module1
    ''' <summary>The text blocks that CreateCommentedSourceFileList collects, one after another.</summary>
    Public sCommentString As New System.Text.StringBuilder
End Module
