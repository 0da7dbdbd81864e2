' Processes one section of the current project. It first scans the project's section list for
' lines naming this project and section, then splits the section's key and value lists into
' parallel arrays and settles the quote settings and the file encoding. Next it keeps the
' candidate files whose paths pass the section's patterns and hands each one to the processor
' named by the PROCESSOR key. The counts read after each processor call are summed into section
' totals and logged with timing rates, then added to GrandTotals; per-file rows go to
' SummaryReport. The key and value arrays, matchedNames and the chosen encoding are built once and
' then shared by every file's processor call.
Partial Module Module1
    ' ProcessSection's constants. Key names, label modes and the index path are upper case: the
    ' code compares them with upper-cased text. Counters start at 0 and step by 1, so keys(i) and
    ' values(i) pair up at the same zero-based slot.
    Private Const InitialBuffer As String = "", InitialMatchedNames As String = "", UnsetDefaultEncodingName As String = "", DefaultQuote As String = "", DefaultEscapedQuote As String = ""
    Private Const UnsetSectionEncodingName As String = "", SkippedFileName As String = "", UnsetNamePattern As String = "", LitC8CD As String = "", FileRowSpacer As String = ""
    Private Const StatusSectionLabel As String = "Section ", StatusTitleOpening As String = " (", StatusTitleClosing As String = ")"
    Private Const LogSectionLabel As String = "Section ", LogTitleOpening As String = " (", LogTitleClosing As String = ")", SectionHeadingUnderline As String = "----", SectionHeadingSpacer As String = ""
    ' A line of the section list: Project.Section.Name, as -SOURCETYPETRANSLATE gives it.
    Private Const SectionLinePattern As String = "^\s*(?<project>[^.\s]+)\.(?<section>[^.\s]+)\.(?<name>\S+)\s*$"
    ''' <summary>
    ''' The group names used to test that each part matched; they are the same names as on the next
    ''' line.
    ''' </summary>
    Private Const TestedProjectGroupName As String = "project", TestedSectionGroupName As String = "section", TestedNameGroupName As String = "name"
    Private Const ProjectGroupName As String = "project", SectionGroupName As String = "section", NameGroupName As String = "name"
    ' Each matched name is kept as [NAME] in matchedNames.
    Private Const MatchedNameOpening As String = "[", MatchedNameClosing As String = "]"
    Private Const InitialFileCount As Integer = 0, InitialFileSize As Integer = 0, InitialTotalSize As Integer = 0, InitialLineTotal As Integer = 0, InitialCodeTotal As Integer = 0
    ''' <summary>
    ''' KeySlotOffset and ValueSlotOffset turn the one-based line counter into the zero-based slot
    ''' it was just raised to.
    ''' </summary>
    Private Const KeyCountStart As Integer = 0, KeyCountStep As Integer = 1, KeyReadStart As Integer = 0, KeyReadStep As Integer = 1, KeySlotOffset As Integer = 1
    Private Const ValueReadStart As Integer = 0, ValueReadStep As Integer = 1, ValueSlotOffset As Integer = 1
    Private Const KeyValueCountMismatchMessage As String = "The section's keys and values differ in number."
    Private Const InitialExtractedCount As Integer = 0, InitialMatchedCount As Integer = 0, InitialFoundCount As Integer = 0, SectionTimerOrigin As Integer = 0
    ''' <summary>
    ''' Labels for the statistics line, each naming the step that last set the encoding.
    ''' </summary>
    Private Const SystemDefaultEncodingSource As String = "system default", ProjectDefaultEncodingSource As String = "project default", SectionKeyEncodingSource As String = "section key", ProjectSectionEncodingSource As String = "project section encoding"
    Private Const SelectingFilesMessage As String = "Selecting the files of the section."
    ''' <summary>
    ''' Loop end offsets of 1 turn a count into the last zero-based index: three keys run the loop
    ''' from 0 to 2.
    ''' </summary>
    Private Const MinimumKeyCount As Integer = 1, SettingKeyLoopStart As Integer = 0, SettingKeyLoopEndOffset As Integer = 1, FileNameLoopStart As Integer = 0, FileNameLoopEndOffset As Integer = 1
    Private Const PatternKeyLoopStart As Integer = 0, PatternKeyLoopEndOffset As Integer = 1, MinimumSelectedFileCount As Integer = 1, SectionFileLoopStart As Integer = 0, SectionFileLoopEndOffset As Integer = 1
    ' Section keys: the quote of a text, the way a quote is written inside a text, the encoding,
    ' file patterns and the processor.
    Private Const QuoteKey As String = "QUOTE", EscapedQuoteKey As String = "ESCAPEDQUOTE", EncodingKey As String = "ENCODING"
    Private Const IncludeKey As String = "INCLUDE", MarkKey As String = "MARK", ExcludeKey As String = "EXCLUDE", LitCE9E As String = "ALLOWEDPATH", ProcessorKey As String = "PROCESSOR"
    ' The link name uses forward slashes.
    Private Const LinkBackslashPattern As String = "\\", LinkSlash As String = "/"
    Private Const LitCE9D As String = "Path not allowed: ", FilesProgressTitle As String = "Files", IndexPageFileName As String = "INDEX.HTML"
    Private Const ReadingProgressLabel As String = "Reading ", ReadingProgressKind As String = "file", FileSizeErrorMessage As String = "Cannot read the size of a file."
    ' File labels: hidden, none, the file name only, or the full path.
    Private Const HiddenPathsLabel As String = "(hidden)", NoneLabelMode As String = "NONE", NoneModeLabel As String = "", NameLabelMode As String = "NAME", ShortLabelMode As String = "SHORT", LitC86A As String = "FULL"
    ''' <summary>
    ''' Greedy pattern: it removes everything up to the last slash or backslash of a path.
    ''' </summary>
    Private Const FolderPartPattern As String = "^.*[\\/]", FolderPartReplacement As String = ""
    Private Const ProcessorProgressLabel As String = "Processor ", ProcessorNameSeparator As String = ": ", FileLabelSeparator As String = " as ", ProcessorProgressKind As String = "processor"
    ' Processor names; the summary row kinds are numbered in the same order.
    Private Const IndexProcessorName As String = "Index", TextProcessorName As String = "Text", SourceProcessorName As String = "Source", MarkupProcessorName As String = "Markup", ReportProcessorName As String = "Report", CopyProcessorName As String = "Copy", ConvertProcessorName As String = "Convert"
    ''' <summary>
    ''' Kind numbers put in the summary rows; Index and Copy files add no summary row.
    ''' </summary>
    Private Const TextSummaryKind As Integer = 1, SourceSummaryKind As Integer = 2, MarkupSummaryKind As Integer = 3, ReportSummaryKind As Integer = 4, ConvertSummaryKind As Integer = 5
    Private Const TextTitleSeparator As String = ".", MarkupTitleSeparator As String = "."
    ''' <summary>
    ''' Zero counts for the Report row and for the found and matched figures of Convert files.
    ''' </summary>
    Private Const ReportRowTextCount As Integer = 0, ReportRowTranslatedCount As Integer = 0, ReportRowWordCount As Integer = 0, ReportRowCharCount As Integer = 0, ConvertFoundCount As Integer = 0, ConvertMatchedCount As Integer = 0, ConvertRowTranslatedCount As Integer = 0, ConvertRowWordCount As Integer = 0, ConvertRowCharCount As Integer = 0
    ' A copy goes to the result folder under its own name.
    Private Const CopyTargetFolder As String = "", CopyNamePrefix As String = "", CopyNameSuffix As String = ""
    ''' <summary>
    ''' Setting names read by ReadSetting from the section's settings file for Convert files.
    ''' </summary>
    Private Const ConvertEncodingSetting As String = "CONVERTENCODING", ConvertFindSetting As String = "CONVERTFIND", ConvertReplaceSetting As String = "CONVERTREPLACE", ConvertSuffixSetting As String = "CONVERTSUFFIX"
    Private Const UnknownProcessorMessage As String = "Unknown processor: "
    ' Progress rows: each file counts as one whole step; the last row shows the full scale.
    Private Const FileRowStepProgress As Double = 1, FileRowPercentStep As Integer = 0, FileRowCallInterval As Integer = 1, FileRowProgressSuffix As String = "% of the files processed"
    Private Const LastRowStepProgress As Double = 0, LastRowPercentStep As Integer = 0, LastRowCallInterval As Integer = 1, LastRowProgressSuffix As String = "% of the files processed"
    Private Const ProgressCurrentStepIncrement As Integer = 1, MinimumStatisticsFileCount As Integer = 1
    Private Const NoFileSelectedMessage As String = "No file of the section was selected."
    Private Const FilesStatisticsLabel As String = "Files: ", CodeLinesStatisticsLabel As String = ", code lines: ", LinesStatisticsLabel As String = ", lines: "
    Private Const EncodingStatisticsLabel As String = "Encoding: code page ", EncodingHeaderSeparator As String = ", ", EncodingSourceStatisticsLabel As String = ", from the "
    Private Const TextsStatisticsLabel As String = "Texts: ", FoundStatisticsLabel As String = ", found: ", MatchedStatisticsLabel As String = ", matched: ", KilobytesStatisticsLabel As String = ", KB: "
    ''' <summary>
    ''' 1024 bytes make a kilobyte and 1000 milliseconds make a second in the statistics.
    ''' </summary>
    Private Const BytesPerKilobyte As Integer = 1024, ZeroElapsedMilliseconds As Integer = 0, ElapsedMillisecondsPerSecond As Integer = 1000, TextRateMillisecondsPerSecond As Integer = 1000, SizeRateBytesPerKilobyte As Integer = 1024, SizeRateMillisecondsPerSecond As Integer = 1000
    Private Const SecondsStatisticsLabel As String = "Seconds: ", TextsPerSecondStatisticsLabel As String = ", texts per second: ", KilobytesPerSecondStatisticsLabel As String = ", KB per second: "
    Private Const UnderMillisecondMessage As String = "Time: under a millisecond.", NoStatisticsMessage As String = "No files, no statistics."
    Private Const SectionErrorMessage As String = "The section stopped on an error."
    ''' <summary>
    ''' Runs one section from start to end; past the status line nothing happens unless the section
    ''' list holds at least one line for this project and section. keyList and valueList are line
    ''' lists read in step, so the Nth key pairs with the Nth value. fileNames are the candidate
    ''' paths, each filtered by the section's patterns. secureMode is passed on only to the source
    ''' processor.
    ''' </summary>
    Private Sub ProcessSection(ByVal projectName As String, ByVal sectionName As String, ByVal sectionTitle As String, ByVal settingsFile As String, ByVal keyList As String, ByVal valueList As String, ByVal fileNames() As String, ByVal secureMode As Boolean)
        ' buffer is reused as the text that GetNextLine walks through for the section list, the
        ' key list and the value list in turn, and later holds the current file name.
        Dim buffer As String = InitialBuffer
        Try
            ' The status line is written before the section list is checked, so it appears even
            ' for sections that turn out to have no entry.
            WriteStatus(StatusSectionLabel & sectionName & StatusTitleOpening & sectionTitle & StatusTitleClosing)
            buffer = CurrentProject.SectionList
            Dim index, valueIndex, fileIndex As Integer
            Dim found As Boolean = False
            Dim matchedNames As String = InitialMatchedNames
            ' Each pass reads strCurrentLine after GetNextLine returns True, so the loop depends
            ' on GetNextLine setting that shared field for the line just taken from buffer.
            While GetNextLine(buffer)
                ' Example: the line "Shop.Web.Main" gives project Shop, section Web and name Main;
                ' a line with only two dotted parts does not match and is passed over.
                Dim lineMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strCurrentLine, SectionLinePattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If lineMatch.Success Then
                    If lineMatch.Groups(TestedProjectGroupName).Success And lineMatch.Groups(TestedSectionGroupName).Success And lineMatch.Groups(TestedNameGroupName).Success Then

                        ' Project and section are compared after upper-casing both sides, so
                        ' "shop.WEB.x" counts for project Shop, section Web. Every matching line
                        ' adds its name: lines Main and Help give "[Main][Help]", and a repeated
                        ' name is added again.
                        If (lineMatch.Groups(ProjectGroupName).ToString.ToUpper = projectName.ToUpper) And (lineMatch.Groups(SectionGroupName).ToString.ToUpper = sectionName.ToUpper) Then
                            found = True
                            matchedNames += MatchedNameOpening & lineMatch.Groups(NameGroupName).ToString & MatchedNameClosing
                        End If

                    End If

                End If
            End While

            ' found is False when no line named this project and section; the section then gets no
            ' log heading, no file work and no statistics.
            If found Then
                modIO.WriteLog(LogSectionLabel & sectionName & LogTitleOpening & sectionTitle & LogTitleClosing)
                modIO.WriteLog(SectionHeadingUnderline)
                modIO.WriteLog(SectionHeadingSpacer)

                Dim fileCount As Integer = InitialFileCount
                Dim fileSize As Long = InitialFileSize
                Dim totalSize As Long = InitialTotalSize
                Dim lineTotal As Integer = InitialLineTotal
                Dim codeTotal As Integer = InitialCodeTotal

                ' Count the keys of this section
                index = KeyCountStart
                ' This first pass only counts lines so the arrays can be sized before they are
                ' filled; keyList is then read again from its start.
                buffer = keyList
                While GetNextLine(buffer)
                    index += KeyCountStep
                End While
                ' VB sizes arrays by upper bound, so index lines give index + 1 slots. Example:
                ' three keys give keys(0) to keys(3); slots 0 to 2 are filled and slot 3 stays
                ' Nothing, which the later loops never reach because they stop at keyCount - 1.
                Dim keys(index) As String
                Dim values(index) As String

                ' Read the keys and their values
                buffer = keyList
                index = KeyReadStart
                While GetNextLine(buffer)
                    index += KeyReadStep
                    ' The counter is raised before storing, so the Nth line goes to slot N - 1 and
                    ' index ends equal to the number of keys.
                    keys(index - KeySlotOffset) = strCurrentLine
                End While
                buffer = valueList
                valueIndex = ValueReadStart
                While GetNextLine(buffer)
                    valueIndex += ValueReadStep
                    ' The bound check keeps extra value lines from overflowing the array. With
                    ' three keys, values has slots 0 to 3, so a fourth value is kept and any fifth
                    ' or later value is dropped.
                    If valueIndex - ValueSlotOffset <= UBound(values) Then values(valueIndex - ValueSlotOffset) = strCurrentLine
                End While
                ' A mismatch between the two counts is only logged. Processing goes on with
                ' whatever pairs were filled in; values past the keys' slots are not stored.
                If index <> valueIndex Then
                    LogError(KeyValueCountMismatchMessage)
                End If

                Dim extractedCount As Integer = InitialExtractedCount
                Dim matchedCount As Integer = InitialMatchedCount
                Dim foundCount As Integer = InitialFoundCount
                ' elapsed holds the value read at the start of the section and is passed back to
                ' GetElapsedMilliseconds at the end; that result is then treated as the section's
                ' running time in milliseconds.
                Dim elapsed As Integer = GetElapsedMilliseconds(SectionTimerOrigin)
                ' Encoding precedence, where the last writer wins: the system default, then the
                ' project default when set, then any ENCODING key of the section, then the
                ' project's section encoding, which overrides them all. encodingSource follows
                ' each step so the statistics show where the encoding came from.
                Dim fileEncoding As System.Text.Encoding = System.Text.Encoding.Default
                Dim encodingSource As String = SystemDefaultEncodingSource
                If CurrentProject.DefaultEncodingName <> UnsetDefaultEncodingName Then
                    fileEncoding = GetFileEncoding(CurrentProject.DefaultEncodingName)
                    encodingSource = ProjectDefaultEncodingSource
                End If
                modIO.WriteLog(SelectingFilesMessage)
                ' keyCount keeps the number of keys because index is reused as the loop counter
                ' below; the loops must take their bounds from keyCount, not from index.
                Dim keyCount As Integer = index
                ' With no keys there is nothing to include, so file selection, processing and
                ' statistics are all skipped; only the selecting message is logged.
                If keyCount >= MinimumKeyCount Then
                    Dim firstSetting As String = DefaultQuote
                    Dim secondSetting As String = DefaultEscapedQuote
                    Dim sectionFiles As List(Of clFileInSection)
                    ' If QUOTE, ESCAPEDQUOTE or ENCODING appears more than once, the last one in
                    ' the list wins, because each match overwrites the earlier value.
                    For index = SettingKeyLoopStart To keyCount - SettingKeyLoopEndOffset
                        If keys(index).ToUpper = QuoteKey Then
                            firstSetting = values(index)
                        End If
                        If keys(index).ToUpper = EscapedQuoteKey Then
                            secondSetting = values(index)
                        End If
                        If keys(index).ToUpper = EncodingKey Then
                            fileEncoding = GetFileEncoding(values(index))
                            encodingSource = SectionKeyEncodingSource
                        End If
                    Next
                    If CurrentProject.SectionEncodingName <> UnsetSectionEncodingName Then
                        fileEncoding = GetFileEncoding(CurrentProject.SectionEncodingName)
                        encodingSource = ProjectSectionEncodingSource
                    End If

                    ' Collect the files of this section
                    sectionFiles = New List(Of clFileInSection)()
                    sectionFiles.Clear()
                    ' Example of the two names built for each file: for "docs\a\b.htm" the link
                    ' name becomes "docs/a/b.htm". The display name comes from the project's name
                    ' pattern and replacement when a pattern is set, and is the path itself
                    ' otherwise.
                    For fileIndex = FileNameLoopStart To fileNames.Length - FileNameLoopEndOffset
                        buffer = fileNames(fileIndex)
                        ' Entries equal to the skipped-file value are passed over without any log
                        ' line.
                        If buffer <> SkippedFileName Then
                            Dim displayName As String = buffer
                            If CurrentProject.NamePattern <> UnsetNamePattern Then
                                displayName = System.Text.RegularExpressions.Regex.Replace(displayName, CurrentProject.NamePattern, CurrentProject.NameReplacement, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                            End If
                            Dim linkName As String = buffer
                            linkName = System.Text.RegularExpressions.Regex.Replace(linkName, LinkBackslashPattern, LinkSlash)

                            ' Add to collection
                            Dim fileEntry As New clFileInSection()
                            fileEntry.fileName = fileNames(fileIndex)
                            fileEntry.DisplayName = displayName
                            fileEntry.name = linkName

                            Dim isIncluded As Boolean = False
                            Dim isExcluded As Boolean = False

                            ' All keys are scanned for each file. A file is kept only if at least
                            ' one INCLUDE pattern matches its path and no EXCLUDE pattern matches.
                            ' Key order does not matter, since both flags only ever go from False
                            ' to True, and the patterns ignore case.
                            For index = PatternKeyLoopStart To keyCount - PatternKeyLoopEndOffset
                                If keys(index).ToUpper = IncludeKey Then
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isIncluded = True
                                    End If
                                End If
                                ' MARK does not affect selection; it only sets used on the entry,
                                ' which is later passed to the source and markup processors.
                                If keys(index).ToUpper = MarkKey Then
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        fileEntry.used = True
                                    End If
                                End If
                                If keys(index).ToUpper = ExcludeKey Then
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isExcluded = True
                                    End If
                                End If
                                ' ALLOWEDPATH tests the key's value against the allowed-path
                                ' pattern from modSecurity. When that test does not match, the
                                ' file is excluded just as by EXCLUDE, and a status line names the
                                ' file.
                                If keys(index).ToUpper = LitCE9E Then
                                    If Not System.Text.RegularExpressions.Regex.IsMatch(values(index), modSecurity.LicenseDetails.AllowedPathPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isExcluded = True
                                        WriteStatus(LitCE9D & buffer)
                                    End If
                                End If
                                ' The PROCESSOR value comes from the key list, not from the file,
                                ' so the last PROCESSOR key decides the processor for every file
                                ' of the section.
                                If keys(index).ToUpper = ProcessorKey.ToUpper Then
                                    fileEntry.file = values(index)
                                End If
                            Next
                            If isIncluded And Not isExcluded Then
                                sectionFiles.Add(fileEntry)
                            End If
                        End If
                    Next
                    ' When no file survives the filters, fileCount stays 0, so the statistics
                    ' block below also reports that there is nothing to show.
                    If sectionFiles.Count >= MinimumSelectedFileCount Then

                        fileCount = sectionFiles.Count

                        Dim progress As New clProcess()
                        progress.Title = FilesProgressTitle
                        ' StepCount is the number of selected files, so the progress rows written
                        ' after each file run from the first file to the last.
                        progress.StepCount = fileCount

                        ' Process the files of this section
                        For fileIndex = SectionFileLoopStart To sectionFiles.Count - SectionFileLoopEndOffset
                            Dim entry As New clFileInSection
                            entry = sectionFiles(fileIndex)

                            Dim label As String
                            ' The whole path is upper-cased and compared with INDEX.HTML, so only
                            ' an entry that is exactly that name uses the in-memory index page.
                            ' Its size is the character count of IndexPage.Content, not a size on
                            ' disk. A path such as "web\index.html" goes to the disk branch.
                            If entry.fileName.ToUpper = IndexPageFileName Then
                                fileSize = IndexPage.Content.Length
                                totalSize += fileSize
                            Else
                                ' When FileInfo fails, the error is logged and the file counts as
                                ' size 0.
                                Try
                                    ' Display progress
                                    ShowProgress(ReadingProgressLabel & entry.fileName, ReadingProgressKind)
                                    Dim info As New System.IO.FileInfo(entry.fileName)
                                    fileSize = info.Length
                                    totalSize += fileSize
                                Catch ex As Exception
                                    ' A failed size read adds nothing to totalSize, so the KB
                                    ' figures count only files whose size could be read.
                                    fileSize = 0
                                    LogError(FileSizeErrorMessage)
                                End Try
                            End If

                            label = entry.fileName
                            If Not CurrentProject.ShowPaths Then
                                label = HiddenPathsLabel
                            ElseIf CurrentProject.LabelMode.ToUpper = NoneLabelMode Then
                                label = NoneModeLabel
                            ElseIf CurrentProject.LabelMode.ToUpper = NameLabelMode Or CurrentProject.LabelMode.ToUpper = ShortLabelMode Then
                                label = System.Text.RegularExpressions.Regex.Replace(label, FolderPartPattern, FolderPartReplacement)
                            ElseIf CurrentProject.LabelMode.ToUpper = LitC86A Then
                                label = label
                            End If

                            buffer = entry.fileName
                            ShowProgress(ProcessorProgressLabel & entry.file & ProcessorNameSeparator & buffer & FileLabelSeparator & label, ProcessorProgressKind)
                            ' The Index name is compared exactly as written, while the other
                            ' processor names are compared after upper-casing both sides, so
                            ' "index" falls through to the unknown-processor branch.
                            If entry.file = IndexProcessorName Then
                                ' The escaped-quote setting is passed before the quote setting,
                                ' here and in the source and markup calls.
                                ProcessIndexFile(buffer, LitC8CD, secondSetting, firstSetting, keyCount, keys, values)
                                ' Each processor's counts are read right after its call and before
                                ' the next file's call, then added to the section totals.
                                lineTotal += IndexLineCount
                                codeTotal += IndexCodeCount
                            ElseIf entry.file.ToUpper = TextProcessorName.ToUpper Then
                                ProcessTextFile(buffer, keyCount, keys, values, label, fileEncoding, entry.name, projectName & TextTitleSeparator & sectionName)
                                lineTotal += TextLineCount
                                codeTotal += TextCodeCount
                                extractedCount += TextExtractedCount
                                foundCount += TextFoundCount
                                matchedCount += TextMatchedCount
                                ' Each summary row carries the display name, the project, the kind
                                ' number and the file's counts.
                                SummaryReport.add(entry.DisplayName, projectName, TextSummaryKind, TextCodeCount, TextReportA, TextReportB, TextReportC)
                            ElseIf entry.file.ToUpper = SourceProcessorName.ToUpper Then
                                ' Only the source processor receives the progress object, the file
                                ' size and secureMode.
                                ProcessSourceFile(buffer, entry.DisplayName, matchedNames, keyCount, keys, values, secondSetting, firstSetting, entry.used, label, fileEncoding, progress, fileSize, secureMode)
                                lineTotal += SourceLineCount
                                codeTotal += SourceCodeCount
                                extractedCount += SourceExtractedCount
                                foundCount += SourceFoundCount
                                matchedCount += SourceMatchedCount
                                SummaryReport.add(entry.DisplayName, projectName, SourceSummaryKind, SourceCodeCount, SourceReportA, SourceReportB, SourceReportC)
                            ElseIf entry.file.ToUpper = MarkupProcessorName.ToUpper Then
                                ' Markup adds to the line and code totals but not to the
                                ' extracted, found or matched counts.
                                ProcessMarkupFile(buffer, entry.DisplayName, matchedNames, keyCount, keys, values, secondSetting, firstSetting, entry.used, label, fileEncoding, entry.name, projectName & MarkupTitleSeparator & sectionName, progress)
                                lineTotal += MarkupLineCount
                                codeTotal += MarkupCodeCount
                                SummaryReport.add(entry.DisplayName, projectName, MarkupSummaryKind, MarkupCodeCount, MarkupReportA, MarkupReportB, MarkupReportC)
                            ElseIf entry.file.ToUpper = ReportProcessorName.ToUpper Then
                                ' A Report entry does no file work; it only adds a summary row
                                ' whose counts are all the zero constants.
                                SummaryReport.add(entry.DisplayName, projectName, ReportSummaryKind, ReportRowTextCount, ReportRowTranslatedCount, ReportRowWordCount, ReportRowCharCount)
                            ElseIf entry.file.ToUpper = CopyProcessorName.ToUpper Then
                                ' A copied file's line count is added to both the line total and
                                ' the code total.
                                modIO.CopyFile(buffer, CopyTargetFolder, CopyNamePrefix, CopyNameSuffix, True)
                                lineTotal += modIO.CopiedLineCount
                                codeTotal += modIO.CopiedLineCount
                            ElseIf entry.file.ToUpper = ConvertProcessorName.ToUpper Then
                                ' The four convert settings are read from the settings file again
                                ' for every converted file. The found and matched counts added
                                ' here are the zero constants, so only extracted texts grow the
                                ' section's text totals.
                                modIO.ConvertFile(buffer, entry.name, ReadSetting(settingsFile, ConvertEncodingSetting), ReadSetting(settingsFile, ConvertFindSetting), ReadSetting(settingsFile, ConvertReplaceSetting), ReadSetting(settingsFile, ConvertSuffixSetting), fileEncoding)
                                lineTotal += modIO.ConvertedLineCount
                                codeTotal += modIO.ConvertedLineCount
                                extractedCount += modIO.ConvertedExtractedCount
                                foundCount += ConvertFoundCount
                                matchedCount += ConvertMatchedCount
                                SummaryReport.add(entry.DisplayName, projectName, ConvertSummaryKind, modIO.ConvertedExtractedCount, ConvertRowTranslatedCount, ConvertRowWordCount, ConvertRowCharCount)
                            Else
                                ' An unknown processor is only logged; the file still counts in
                                ' fileCount and still gets a progress row.
                                LogError(UnknownProcessorMessage & entry.file)
                            End If
                            modIO.WriteLog(FileRowSpacer)
                            ' The progress row is written before CurrentStep is raised, so the row
                            ' for the first file is written at step 0.
                            modIO.WriteLog(progress.GetProgressText(FileRowStepProgress, FileRowPercentStep, FileRowCallInterval, FileRowProgressSuffix))
                            progress.CurrentStep += ProgressCurrentStepIncrement
                        Next
                        modIO.WriteLog(progress.GetProgressText(LastRowStepProgress, LastRowPercentStep, LastRowCallInterval, LastRowProgressSuffix))
                    Else
                        modIO.WriteLog(NoFileSelectedMessage)
                    End If

                    ' Section statistics
                    If fileCount >= MinimumStatisticsFileCount Then
                        GrandTotals.ExtractedCount += extractedCount
                        GrandTotals.FoundCount += foundCount
                        ' Open texts are those found but not matched; for example, found 10 and
                        ' matched 7 adds 3.
                        GrandTotals.OpenCount += (foundCount - matchedCount)
                        modIO.WriteLog(FilesStatisticsLabel & fileCount.ToString() & CodeLinesStatisticsLabel & codeTotal.ToString() & LinesStatisticsLabel & lineTotal.ToString())
                        modIO.WriteLog(EncodingStatisticsLabel & fileEncoding.CodePage.ToString() & EncodingHeaderSeparator & fileEncoding.HeaderName.ToString() & EncodingSourceStatisticsLabel & encodingSource)
                        ' Sizes are shown in rounded kilobytes, so 5120 bytes gives 5. Math.Round
                        ' rounds halves to even by default, so 2.5 KB shows as 2.
                        modIO.WriteLog(TextsStatisticsLabel & extractedCount.ToString() & FoundStatisticsLabel & foundCount.ToString() & MatchedStatisticsLabel & matchedCount.ToString() & KilobytesStatisticsLabel & Math.Round(totalSize / BytesPerKilobyte).ToString())
                        elapsed = GetElapsedMilliseconds(elapsed)
                        ' A zero duration would make the rates divide by zero, so it gets its own
                        ' message instead.
                        If elapsed <> ZeroElapsedMilliseconds Then
                            ' Example: 300 texts and 3,072,000 bytes in 1500 ms give 1.5 seconds,
                            ' 300 / 1500 * 1000 = 200 texts per second, and 3,072,000 / 1024 /
                            ' 1500 * 1000 = 2000 KB per second.
                            modIO.WriteLog(SecondsStatisticsLabel & (elapsed / ElapsedMillisecondsPerSecond).ToString() & TextsPerSecondStatisticsLabel & Math.Round(extractedCount / elapsed * TextRateMillisecondsPerSecond).ToString() & KilobytesPerSecondStatisticsLabel & Math.Round(totalSize / SizeRateBytesPerKilobyte / elapsed * SizeRateMillisecondsPerSecond).ToString())
                        Else
                            modIO.WriteLog(UnderMillisecondMessage)
                        End If
                    Else
                        modIO.WriteLog(NoStatisticsMessage)
                    End If
                End If
            End If
        Catch ex As Exception
            ' The exception itself is not logged; whatever the section wrote to the log before the
            ' error stays there.
            LogError(SectionErrorMessage)
        End Try
    End Sub
End Module
