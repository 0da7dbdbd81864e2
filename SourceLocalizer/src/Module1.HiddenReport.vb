' Reads one text file, runs each of its lines through a list of typed regex rules, and appends
' what it finds to the shared report fields. Settings rules pick the encoding and the remove and
' exclude patterns. Line rules then track the language, gather block parts such as hints, context,
' notes, translation and plain text, and pass replace matches to modText.ApplyReplaceMatches. A
' block is written to the report when a later line stops matching its pattern. If writing is
' enabled, the collected lines go to the source path plus two suffix parts, and the written paths
' are recorded.
Imports System.Text.RegularExpressions

Partial Module Module1
    ' Hidden routines whose code this program does not hold: they do nothing, and a function returns Nothing.
    Public Function ToReportText(ByVal source As String) As String
        Return Nothing
    End Function
    Public Function EncodingFromName(ByVal name As String) As System.Text.Encoding
        Return Nothing
    End Function
    Public Sub LogProcessingError(ByVal message As String)
    End Sub

    ''' <summary>
    ''' ProcessIndexFile only appends to these fields and never clears them, so the report keeps
    ''' growing across calls, one file after another.
    ''' </summary>
    Public Class clHiddenReport
        Public ExcludedTextLines As String
        Public UnmatchedBlockLines As String
        Public BlockTranslationEntries As String
        Public WrittenFileList As String
        Public WrittenFileReferences As String
    End Class
    ''' <summary>
    ''' Holds the write switch and the two suffix parts that ProcessIndexFile joins onto the source
    ''' path to form the output file name.
    ''' </summary>
    Private Class clHiddenSettings
        Public WriteRewrittenFile As Boolean
        Public OutputSuffixFirstPart As String
        Public OutputSuffixSecondPart As String
    End Class
    ''' <summary>
    ''' Shared by every call of ProcessIndexFile.
    ''' </summary>
    Public IndexReport As New clHiddenReport
    Private IndexWriteSettings As New clHiddenSettings
    ''' <summary>
    ''' Each of these three builders gets the same header at the start of every call, before the
    ''' Try, so a header is added even for a file that is skipped or fails.
    ''' </summary>
    Public IlIIlIlIIllIIlllIIlIIlll As New System.Text.StringBuilder
    Public IlIIlIlIIllIIlllIIlIIIll As New System.Text.StringBuilder
    Public IlIIlIlIIllIIlllIIlIlIII As New System.Text.StringBuilder
    ''' <summary>
    ''' These two are reset at the start of every call and overwritten at the end with the replace
    ''' and found totals, even after an exception, so they describe only the last file.
    ''' </summary>
    Public IndexLineCount As Integer
    Public IndexCodeCount As Integer
    Public FileHeaderLeadingCharCode As Integer
    Public InitialIndexLineCount As Integer
    Public InitialIndexCodeCount As Integer
    Public InitialRuleIndex As Integer
    Public InitialReplaceTotal As Integer
    Public InitialFoundTotal As Integer
    Public InitialSourceLineNumber As Integer
    ''' <summary>
    ''' MinimumRuleCount gates the whole file. The other two set the settings scan bounds: with a
    ''' first index of 0, an offset of 1 and iRuleCount 5, indexes 0 to 4 are checked.
    ''' </summary>
    Public MinimumRuleCount As Integer
    Public SettingsRuleFirstIndex As Integer
    Public SettingsRuleLastIndexOffset As Integer
    Public MinimumLineCount As Integer
    Public FirstSourceLineNumber As Integer
    Public SourceLineIndexOffset As Integer
    Public ExcludedLineStartCharCode As Integer
    Public ExcludedLinePathCharCode As Integer
    Public LineRuleFirstIndex As Integer
    Public LineRuleLastIndexOffset As Integer
    Public UnmatchedBlockLineOpeningCharCode As Integer
    Public UnmatchedBlockLineClosingCharCode As Integer
    Public UnmatchedBlockLineEndCharCode As Integer
    Public MinimumReplaceMatchCount As Integer
    Public MissingTranslationOpeningCharCode As Integer
    Public MissingTranslationClosingCharCode As Integer
    Public MissingTranslationEndCharCode As Integer
    Public WrittenFileEndCharCode As Integer
    Public SuffixedFileEndCharCode As Integer
    Public FileReferenceEndCharCode As Integer
    ''' <summary>
    ''' Same mapping as the source loop, applied to lstNewLines when writing.
    ''' </summary>
    Public MinimumOutputLineCount As Integer
    Public FirstOutputLineNumber As Integer
    Public OutputLineIndexOffset As Integer
    Public FileHeaderLabel As String
    Public FileHeaderEnding As String
    Public InitialBlockHints As String
    Public InitialBlockTextList As String
    Public InitialBlockTranslation As String
    Public InitialBlockContext As String
    Public InitialBlockNotes As String
    Public InitialBlockPattern As String
    Public InitialFilePath As String
    Public DefaultRemovePattern As String
    Public DefaultExcludePattern As String
    Public EncodingRuleType As String
    Public RemoveRuleType As String
    Public ExcludeRuleType As String
    Public InitialSourceLine As String
    Public DefaultSourceLanguage As String
    Public UnsetRemovePattern As String
    Public RemovedTextReplacement As String
    Public UnsetExcludePattern As String
    Public ExcludedLinePathLabel As String
    Public ExcludedLineNumberLabel As String
    Public LanguageRuleType As String
    Public LanguageTestedGroupName As String
    Public LanguageGroupName As String
    Public BlockRuleType As String
    Public BlockMarkerReplacement As String
    Public HintsMatchSuffix As String
    Public BlockHintsPattern As String
    Public HintItemOpening As String
    Public HintFirstGroupName As String
    Public HintItemSeparator As String
    Public HintSecondGroupName As String
    Public HintItemClosing As String
    Public ContextMatchSuffix As String
    Public BlockContextPattern As String
    Public ContextGroupName As String
    Public NotesMatchSuffix As String
    Public BlockNotesPattern As String
    Public NoteItemOpening As String
    Public NoteFirstGroupName As String
    Public NoteItemSeparator As String
    Public NoteSecondGroupName As String
    Public NoteItemClosing As String
    Public TranslationMatchSuffix As String
    Public BlockTranslationPattern As String
    Public TranslationItemOpening As String
    Public TranslationFirstGroupName As String
    Public TranslationItemSeparator As String
    Public TranslationSecondGroupName As String
    Public TranslationItemClosing As String
    Public UnmatchedBlockLinePattern As String
    Public UnmatchedBlockLineLabel As String
    Public UnmatchedBlockLineNumberLabel As String
    Public UnmatchedBlockLineTextLabel As String
    Public TextListSeparator As String
    Public ReplaceRuleType As String
    ''' <summary>
    ''' These two are only passed through unchanged as arguments of modText.ApplyReplaceMatches.
    ''' </summary>
    Public IllIIlIIIIIlIIlllIlIIIll As String
    Public IllIIlIIIIIlIIlllIIIIIll As String
    ''' <summary>
    ''' Serves both as the empty marker tested before a block entry is written and as the value the
    ''' translation is reset to after each block.
    ''' </summary>
    Public UnsetBlockTranslation As String
    Public BlockEntryOpening As String
    Public UnsetBlockTextList As String
    Public TextListOpening As String
    Public TextListClosing As String
    Public UnsetBlockHints As String
    Public HintsBlockLineStart As String
    Public HintsBlockOpening As String
    Public HintsBlockClosing As String
    Public UnsetBlockContext As String
    Public ContextBlockLineStart As String
    Public ContextBlockOpening As String
    Public ContextBlockClosing As String
    Public UnsetBlockNotes As String
    Public NotesBlockLineStart As String
    Public NotesBlockOpening As String
    Public NotesBlockClosing As String
    Public BlockEntryEnding As String
    Public MissingTranslationLabel As String
    Public MissingTranslationLineLabel As String
    Public MissingTranslationTextLabel As String
    Public MissingTranslationMessage As String
    ''' <summary>
    ''' After a block, the text list, hints, context and notes are reset to these Cleared values but
    ''' tested against the Unset values, so a section is emitted for an empty block whenever the two
    ''' differ.
    ''' </summary>
    Public ClearedBlockTextList As String
    Public ClearedBlockHints As String
    Public ClearedBlockContext As String
    Public ClearedBlockNotes As String
    Public LineCountMismatchMessage As String
    Public LineCountMismatchMessageEnd As String
    Public WrittenFileLabel As String
    Public EmptyOutputSuffix As String
    Public SuffixedFileLabel As String
    Public FileReferenceListStart As String
    Public FileReferenceOpening As String
    Public FileReferencePathPattern As String
    Public FileReferencePathReplacement As String
    Public FileReferenceMiddle As String
    Public FileReferenceClosing As String
    Public EmptyReferenceOutputSuffix As String
    Public SuffixedReferenceOpening As String
    Public SuffixedReferencePathPattern As String
    Public SuffixedReferencePathReplacement As String
    Public SuffixedReferenceMiddle As String
    Public SuffixedReferenceClosing As String
    Public FileReferenceEnding As String
    Public IndexFileErrorMessage As String
    Public IndexFileErrorLineLabel As String

    ''' <summary>
    ''' arrTypes and arrPatterns are parallel: index i of one belongs to index i of the other.
    ''' sText, sExcludeText and sFile are only passed on to modText.ApplyReplaceMatches.
    ''' </summary>
    Private Sub ProcessIndexFile(sFilePath As String, sText As String, sExcludeText As String, sFile As String, iRuleCount As Integer, arrTypes As String(), arrPatterns As String())

        Dim sHeader As String = Chr(FileHeaderLeadingCharCode) & FileHeaderLabel & ToReportText(sFilePath) & FileHeaderEnding
        IlIIlIlIIllIIlllIIlIIlll.Append(sHeader)
        IlIIlIlIIllIIlllIIlIIIll.Append(sHeader)
        IlIIlIlIIllIIlllIIlIlIII.Append(sHeader)

        ' Block state lives only for this call, so a block still pending at end of file is never
        ' written: writing happens only when a later line fails the block pattern.
        Dim sHints As String = InitialBlockHints
        Dim sTextList As String = InitialBlockTextList
        Dim sTranslation As String = InitialBlockTranslation
        Dim sContext As String = InitialBlockContext
        Dim sNotes As String = InitialBlockNotes
        IndexLineCount = InitialIndexLineCount
        IndexCodeCount = InitialIndexCodeCount
        Dim bPending As Boolean = False
        Dim sBlockPattern As String = InitialBlockPattern
        Dim i As Integer = InitialRuleIndex
        Dim iReplaceTotal As Integer = InitialReplaceTotal
        Dim iFoundTotal As Integer = InitialFoundTotal
        Dim iLine As Integer = InitialSourceLineNumber
        Dim sPath As String = InitialFilePath
        ' Used both for reading and for writing, so the output keeps the encoding chosen by the
        ' rules.
        Dim oEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim sRemovePattern As String = DefaultRemovePattern
        Dim sExcludePattern As String = DefaultExcludePattern

        Try
            ' With too few rules nothing is read, yet the counters are still set from the initial
            ' totals at the end.
            If iRuleCount >= MinimumRuleCount Then

                Dim sLine As String
                Dim objReader As System.IO.StreamReader
                Dim lstLines As ArrayList
                Dim lstNewLines As ArrayList
                Dim sLanguage As String

                ' Read the settings for this file
                For i = SettingsRuleFirstIndex To iRuleCount - SettingsRuleLastIndexOffset
                    ' This constant is compared without ToUpper, so it must already be upper case
                    ' or no rule of this type will ever match. The same applies to the language and replace rules below.
                    If arrTypes(i).ToUpper = EncodingRuleType Then
                        ' Each matching rule overwrites the previous value, so the last encoding,
                        ' remove or exclude rule in the array wins.
                        oEncoding = EncodingFromName(arrPatterns(i))      ' Determine encoding of the file
                    End If
                    If arrTypes(i).ToUpper = RemoveRuleType.ToUpper Then
                        sRemovePattern = arrPatterns(i)
                    End If
                    If arrTypes(i).ToUpper = ExcludeRuleType.ToUpper Then
                        sExcludePattern = arrPatterns(i)
                    End If
                Next

                ' sPath is set before the reader opens, so an error while reading is logged with
                ' this file's path rather than InitialFilePath.
                sPath = sFilePath
                sLine = InitialSourceLine
                ' The whole file is loaded into lstLines before any rule runs.
                objReader = New System.IO.StreamReader(sPath, oEncoding)
                lstLines = New ArrayList()
                lstLines.Clear()

                While Not objReader.EndOfStream
                    sLine = objReader.ReadLine
                    lstLines.Add(sLine)
                End While
                objReader.Close()

                lstNewLines = New ArrayList()
                lstNewLines.Clear()

                sLanguage = DefaultSourceLanguage

                If lstLines.Count >= MinimumLineCount Then

                    For iLine = FirstSourceLineNumber To lstLines.Count
                        sLine = CStr(lstLines(iLine - SourceLineIndexOffset))

                        Dim sCheckLine As String = sLine

                        ' The remove pattern changes only the copy used for the exclude test; the
                        ' report and every later rule still use the original sLine.
                        If sRemovePattern <> UnsetRemovePattern Then
                            sCheckLine = Regex.Replace(sLine, sRemovePattern, RemovedTextReplacement)
                        End If

                        If sExcludePattern <> UnsetExcludePattern Then
                            ' Excluded text found in this line
                            If Regex.IsMatch(sCheckLine, sExcludePattern) Then
                                ' Each hit appends the original line, the path and the 1-based
                                ' line number.
                                IndexReport.ExcludedTextLines = IndexReport.ExcludedTextLines & Chr(ExcludedLineStartCharCode) & sLine & ExcludedLinePathLabel & Chr(ExcludedLinePathCharCode) & sPath & ExcludedLineNumberLabel & iLine
                            End If
                        End If

                        ' Rules run in array order for every line, so a language rule placed
                        ' before a replace rule already affects that replace on the same line.
                        For i = LineRuleFirstIndex To iRuleCount - LineRuleLastIndexOffset

                            If arrTypes(i).ToUpper = LanguageRuleType Then
                                ' The language group is taken only when the tested group
                                ' succeeded; sLanguage then carries over to following lines until
                                ' another language match.
                                Dim regexLanguage As Match = Regex.Match(sLine, arrPatterns(i), RegexOptions.IgnoreCase)
                                If regexLanguage.Groups.Item(LanguageTestedGroupName).Success Then
                                    sLanguage = regexLanguage.Groups.Item(LanguageGroupName).ToString
                                End If
                            End If

                            If arrTypes(i).ToUpper = BlockRuleType.ToUpper Then
                                Dim regexMatch As Match = Regex.Match(sLine, arrPatterns(i), RegexOptions.IgnoreCase)
                                Dim sBlockText As String = sLine

                                If regexMatch.Success Then
                                    bPending = True
                                    ' The pattern of the last block rule that matched is the one
                                    ' later used to decide when the block ends.
                                    sBlockPattern = arrPatterns(i)
                                    Dim bFound As Boolean = False

                                    ' The marker is replaced first; each of the four part patterns
                                    ' below is then tried on the remaining text with its own
                                    ' suffix appended.
                                    sBlockText = Regex.Replace(sBlockText, arrPatterns(i), BlockMarkerReplacement, RegexOptions.IgnoreCase)

                                    regexMatch = Regex.Match(sBlockText & HintsMatchSuffix, BlockHintsPattern, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        ' Hints and notes accumulate over all lines of a block,
                                        ' while context and translation are replaced, so the last
                                        ' match wins.
                                        sHints = sHints & HintItemOpening & ToReportText(regexMatch.Groups.Item(HintFirstGroupName).ToString.Trim) & HintItemSeparator & ToReportText(regexMatch.Groups.Item(HintSecondGroupName).ToString.Trim) & HintItemClosing
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & ContextMatchSuffix, BlockContextPattern, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sContext = ToReportText(regexMatch.Groups.Item(ContextGroupName).ToString.Trim)
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & NotesMatchSuffix, BlockNotesPattern, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sNotes = sNotes & NoteItemOpening & ToReportText(regexMatch.Groups.Item(NoteFirstGroupName).ToString.Trim) & NoteItemSeparator & ToReportText(regexMatch.Groups.Item(NoteSecondGroupName).ToString.Trim) & NoteItemClosing
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & TranslationMatchSuffix, BlockTranslationPattern, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sTranslation = TranslationItemOpening & ToReportText(regexMatch.Groups.Item(TranslationFirstGroupName).ToString.Trim) & TranslationItemSeparator & ToReportText(regexMatch.Groups.Item(TranslationSecondGroupName).ToString.Trim) & TranslationItemClosing
                                        bFound = True
                                    End If

                                    ' A block line with none of the four parts is either reported,
                                    ' when it matches UnmatchedBlockLinePattern, or added trimmed
                                    ' to the text list.
                                    If Not bFound Then
                                        If Regex.IsMatch(sBlockText, UnmatchedBlockLinePattern) Then
                                            IndexReport.UnmatchedBlockLines = IndexReport.UnmatchedBlockLines & UnmatchedBlockLineLabel & sFilePath & UnmatchedBlockLineNumberLabel & iLine.ToString & UnmatchedBlockLineTextLabel & Chr(UnmatchedBlockLineOpeningCharCode) & sLine & Chr(UnmatchedBlockLineClosingCharCode) & Chr(UnmatchedBlockLineEndCharCode)
                                        Else
                                            sTextList = sTextList & ToReportText(sBlockText.Trim) & TextListSeparator
                                        End If
                                    End If
                                End If
                            End If

                            If arrTypes(i).ToUpper = ReplaceRuleType Then
                                Dim colMatches As MatchCollection = Regex.Matches(sLine, arrPatterns(i))
                                ' Matching is case sensitive here, unlike the language and block
                                ' rules.
                                If colMatches.Count >= MinimumReplaceMatchCount Then
                                    modText.ApplyReplaceMatches(sLine, colMatches, IllIIlIIIIIlIIlllIlIIIll, sExcludeText, sFile, sPath, iLine, sText, True, sLanguage.ToLower, IllIIlIIIIIlIIlllIIIIIll)
                                    ' The Last counts are read right after the call, so they add
                                    ' up that call's results into the file totals.
                                    iReplaceTotal = iReplaceTotal + modText.LastReplaceCount
                                    iFoundTotal = iFoundTotal + modText.LastFoundCount
                                End If
                            End If
                        Next

                        If bPending Then
                            If Not Regex.IsMatch(sLine, sBlockPattern, RegexOptions.IgnoreCase) Then
                                If sTranslation <> UnsetBlockTranslation Then
                                    ' Entry order is fixed: translation, then text list, hints,
                                    ' context and notes, each only if it differs from its Unset
                                    ' value.
                                    IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & BlockEntryOpening & sTranslation
                                    If sTextList <> UnsetBlockTextList Then
                                        IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & TextListOpening & sTextList & TextListClosing
                                    End If
                                    If sHints <> UnsetBlockHints Then
                                        IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & HintsBlockLineStart & HintsBlockOpening & sHints & HintsBlockClosing
                                    End If
                                    If sContext <> UnsetBlockContext Then
                                        IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & ContextBlockLineStart & ContextBlockOpening & sContext & ContextBlockClosing
                                    End If
                                    If sNotes <> UnsetBlockNotes Then
                                        IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & NotesBlockLineStart & NotesBlockOpening & sNotes & NotesBlockClosing
                                    End If
                                    IndexReport.BlockTranslationEntries = IndexReport.BlockTranslationEntries & BlockEntryEnding
                                Else
                                    ' A block without a translation is reported with the number of
                                    ' the first line after the block, not the line where it
                                    ' started.
                                    IndexReport.UnmatchedBlockLines = IndexReport.UnmatchedBlockLines & MissingTranslationLabel & sFilePath & MissingTranslationLineLabel & iLine.ToString & MissingTranslationTextLabel & Chr(MissingTranslationOpeningCharCode) & MissingTranslationMessage & Chr(MissingTranslationClosingCharCode) & Chr(MissingTranslationEndCharCode)
                                End If

                                ' Translation, hints, notes, context and text list are cleared so
                                ' the next block starts empty.
                                bPending = False
                                sTranslation = UnsetBlockTranslation
                                sTextList = ClearedBlockTextList
                                sHints = ClearedBlockHints
                                sContext = ClearedBlockContext
                                sNotes = ClearedBlockNotes
                            End If
                        End If

                        ' Lines are kept in source order for the write step below.
                        lstNewLines.Add(sLine)
                    Next

                    If IndexWriteSettings.WriteRewrittenFile Then

                        If lstLines.Count <> lstNewLines.Count Then
                            LogProcessingError(LineCountMismatchMessage & sFilePath & LineCountMismatchMessageEnd)
                        End If

                        ' Write out the new file
                        Dim objWriter As New System.IO.StreamWriter(sPath & IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart, False, oEncoding)
                        ' The source path is always listed; the suffixed path is added only when
                        ' the joined suffix differs from EmptyOutputSuffix.
                        IndexReport.WrittenFileList &= WrittenFileLabel & sPath & Chr(WrittenFileEndCharCode)

                        If IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart <> EmptyOutputSuffix Then
                            IndexReport.WrittenFileList &= SuffixedFileLabel & sPath & IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart & Chr(SuffixedFileEndCharCode)
                        End If

                        ' The path is run through a regex replace for one part of the reference
                        ' and through ToReportText for the other.
                        IndexReport.WrittenFileReferences &= FileReferenceListStart & FileReferenceOpening & Regex.Replace(sPath, FileReferencePathPattern, FileReferencePathReplacement) & FileReferenceMiddle & ToReportText(sPath) & FileReferenceClosing

                        If IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart <> EmptyReferenceOutputSuffix Then
                            IndexReport.WrittenFileReferences &= SuffixedReferenceOpening & Regex.Replace(sPath & IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart, SuffixedReferencePathPattern, SuffixedReferencePathReplacement) & SuffixedReferenceMiddle & ToReportText(sPath & IndexWriteSettings.OutputSuffixFirstPart & IndexWriteSettings.OutputSuffixSecondPart) & SuffixedReferenceClosing
                        End If

                        IndexReport.WrittenFileReferences &= FileReferenceEnding & Chr(FileReferenceEndCharCode)

                        If lstNewLines.Count >= MinimumOutputLineCount Then
                            For iLine = FirstOutputLineNumber To lstNewLines.Count
                                sLine = CStr(lstNewLines(iLine - OutputLineIndexOffset))
                                If iLine = lstNewLines.Count Then
                                    objWriter.Write(sLine)
                                Else
                                    objWriter.WriteLine(sLine)
                                End If
                            Next
                        End If

                        objWriter.Close()
                    End If

                End If

            End If

        Catch ex As Exception
            ' iLine holds the source line being processed, or the output line during writing;
            ' sPath is still InitialFilePath if the failure came before it was set.
            LogProcessingError(IndexFileErrorMessage & sPath & IndexFileErrorLineLabel & iLine.ToString)
        End Try

        ' Totals are stored even after an exception, so they may be partial for a file that
        ' failed.
        IndexLineCount = iReplaceTotal
        IndexCodeCount = iFoundTotal

    End Sub

End Module
