Imports System.Text.RegularExpressions

Partial Module Module1

    ''' <summary>What ProcessSection reads of the run: the chosen source types and how paths show.</summary>
    Public Class clProject
        ''' <summary>The chosen source types that the settings file knows, one Project.Section.Name a line.</summary>
        Public SectionList As String = ""
        Public DefaultEncodingName As String = ""
        Public SectionEncodingName As String = ""
        Public NamePattern As String = ""
        Public NameReplacement As String = ""
        Public ShowPaths As Boolean = True
        Public LabelMode As String = "FULL"
    End Class

    Public Class clTotals
        Public ExtractedCount, FoundCount, OpenCount As Integer
    End Class

    ''' <summary>The index page held in memory; the source scan makes none.</summary>
    Public Class clPage
        Public Content As String = ""
    End Class

    ''' <summary>One row a processed file, written to the log.</summary>
    Public Class clSummaryReport
        Public Sub add(fileName As String, title As String, kind As Integer, textCount As Integer, translatedCount As Integer, wordCount As Integer, charCount As Integer)
            modIO.WriteLog(fileName & " (" & title & "): texts " & textCount & ", translated " & translatedCount & ", words " & wordCount & ", characters " & charCount)
        End Sub
    End Class

    Public CurrentProject As New clProject
    Public GrandTotals As New clTotals
    Public IndexPage As New clPage
    Public SummaryReport As New clSummaryReport

    ' What the processors leave for ProcessSection to add up.
    Public SourceLineCount, SourceCodeCount, SourceExtractedCount, SourceFoundCount, SourceMatchedCount, SourceReportA, SourceReportB, SourceReportC As Integer
    Public TextLineCount, TextCodeCount, TextExtractedCount, TextFoundCount, TextMatchedCount, TextReportA, TextReportB, TextReportC As Integer
    Public MarkupLineCount, MarkupCodeCount, MarkupReportA, MarkupReportB, MarkupReportC As Integer
    Private ScanLineCount, ScanCodeCount As Integer

    ''' <summary>
    ''' The run's source scan: the files under -SOURCEDIR, less those that -SOURCEFILEIGNOREREGULAR
    ''' matches, go through each section that a -SOURCETYPETRANSLATE names. The sections' keys come
    ''' from the settings file as "Project.Section:KEY=VALUE" lines, its known types as "TYPE=" lines.
    ''' The found, skipped and all lists go to the result folder, or beside the sources.
    ''' </summary>
    Private Sub CollectTexts()
        If Not IO.Directory.Exists(Options.SourceDir) Then ExitWithError("The source folder does not exist: " & Options.SourceDir)
        modIO.CurrentTask = "sources"
        LoadSearchPatterns()
        Dim keyCount As Integer
        Dim keys(), values(), comments() As String
        ReadKeyValueFile(PatternsFileName, keyCount, keys, values, comments, PatternsFileOption1, PatternsFileOption2)
        Dim known As New List(Of String)
        For i As Integer = 0 To keyCount - 1
            If keys(i).ToUpper = "TYPE" Then known.Add(values(i).Trim.ToUpper)
        Next
        Dim chosen() As String = Options.FileTypes.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
        CurrentProject.SectionList = String.Join(vbLf, chosen.Where(Function(t) known.Contains(t.ToUpper)))
        CurrentProject.NamePattern = If(Options.PathFind, "")
        CurrentProject.NameReplacement = If(Options.PathReplace, "")
        Dim files As String() = IO.Directory.GetFiles(Options.SourceDir, "*", IO.SearchOption.AllDirectories).Where(Function(f) Options.FileIgnorePattern = "" OrElse Not Regex.IsMatch(f, Options.FileIgnorePattern, RegexOptions.IgnoreCase)).OrderBy(Function(f) f, StringComparer.Ordinal).ToArray()

        For Each section As String In chosen.Select(Function(t) t.Substring(0, t.LastIndexOf("."c))).Distinct(StringComparer.OrdinalIgnoreCase)
            Dim keyList As New Text.StringBuilder, valueList As New Text.StringBuilder
            For i As Integer = 0 To keyCount - 1
                If keys(i).StartsWith(section & ":", StringComparison.OrdinalIgnoreCase) Then
                    keyList.Append(keys(i).Substring(section.Length + 1) & vbLf)
                    valueList.Append(values(i) & vbLf)
                End If
            Next
            Dim names() As String = section.Split("."c)
            ProcessSection(names(0), names(1), section, PatternsFileName, keyList.ToString(), valueList.ToString(), files, False)
        Next

        Dim folder As String = If(Options.OutputFolder <> "", Options.OutputFolder, Options.SourceDir)
        IO.File.WriteAllText(IO.Path.Combine(folder, "texts_found.txt"), gsbFoundList.ToString())
        IO.File.WriteAllText(IO.Path.Combine(folder, "texts_skipped.txt"), gsbSkippedList.ToString())
        IO.File.WriteAllText(IO.Path.Combine(folder, "texts_all.txt"), gsbAllList.ToString())
        Globals.StringsFound = gintFoundCount
        modIO.WriteStatus("Files: " & Globals.FilesProcessed & ", texts found: " & gintFoundCount & ", skipped: " & gintSkippedCount & ", unique: " & gStringEntries.Count)
        modIO.WriteStatus("Lists: " & IO.Path.Combine(folder, "texts_*.txt"))
    End Sub

    ''' <summary>
    ''' Reads a settings file of KEY=VALUE lines (separator) into keys and values; a line that starts
    ''' with commentStart is a comment, kept in comments at the index of the key that follows it. A
    ''' file name without a folder is read from the program's folder (a backslash in the program's
    ''' path, as the Generator starts it, separates folders there too).
    ''' </summary>
    Private Sub ReadKeyValueFile(ByVal fileName As String, ByRef keyCount As Integer, ByRef keys() As String, ByRef values() As String, ByRef comments() As String, ByVal separator As String, ByVal commentStart As String)
        If Not IO.Path.IsPathRooted(fileName) Then fileName = IO.Path.Combine(IO.Path.GetDirectoryName(GetType(Module1).Assembly.Location.Replace("\"c, IO.Path.DirectorySeparatorChar)), fileName)
        Dim lines() As String = IO.File.ReadAllLines(fileName)
        ReDim keys(lines.Length), values(lines.Length), comments(lines.Length)
        keyCount = 0
        Dim comment As String = ""
        For Each line As String In lines
            Dim at As Integer = line.IndexOf(separator)
            If line.TrimStart().StartsWith(commentStart) Then
                comment &= line & vbLf
            ElseIf at > 0 Then
                keys(keyCount) = line.Substring(0, at).Trim()
                values(keyCount) = line.Substring(at + separator.Length)
                comments(keyCount) = comment
                comment = ""
                keyCount += 1
            End If
        Next
    End Sub

    ''' <summary>The last value of key in a settings file, or "".</summary>
    Private Function ReadSetting(ByVal settingsFile As String, ByVal key As String) As String
        Dim keyCount As Integer
        Dim keys(), values(), comments() As String
        ReadKeyValueFile(settingsFile, keyCount, keys, values, comments, PatternsFileOption1, PatternsFileOption2)
        ReadSetting = ""
        For i As Integer = 0 To keyCount - 1
            If keys(i).ToUpper = key.ToUpper Then ReadSetting = values(i)
        Next
    End Function

    Private Sub ShowProgress(ByVal text As String, ByVal kind As String)
        modIO.WriteDebug(text)
    End Sub

    ''' <summary>The section's text patterns whose keys are among names ("[ALL][GETTEXT]"), as one alternation.</summary>
    Private Function SectionPatterns(ByVal names As String, ByVal keyCount As Integer, ByVal keys() As String, ByVal values() As String) As String
        Dim patterns As New List(Of String)
        For i As Integer = 0 To keyCount - 1
            If names.ToUpper.Contains(MatchedNameOpening & keys(i).ToUpper & MatchedNameClosing) Then patterns.Add("(?:" & values(i) & ")")
        Next
        Return String.Join("|", patterns)
    End Function

    ''' <summary>
    ''' Finds the texts of one file: each line is searched with the pattern, and SearchCodePart hands
    ''' every text found to ProcessCodeLine, with the file and the line number. Above level NO of
    ''' -SOURCEOPTIMIZELEVEL the text is first readied by PrepareSource, which drops the comments.
    ''' With -SOURCEWRITE the texts that ProcessCodeLine gave back changed are put into the source's
    ''' own lines, and with -REMARKTOTRANSLIT the comments that the remarks pattern finds (its
    ''' second group) are transliterated; then the file is written (see WriteSource).
    ''' </summary>
    Private Sub ScanFile(ByVal path As String, ByVal pattern As String, ByVal quote As String, ByVal escapedQuote As String, ByVal fileEncoding As System.Text.Encoding, ByVal remarks As String)
        ScanLineCount = 0 : ScanCodeCount = 0
        modText.ResetPartCounts()
        Try
            Dim original As String = IO.File.ReadAllText(path, fileEncoding)
            Dim text As String = original.Replace(vbCrLf, vbLf)
            Dim sourceLines() As String = text.Split(ChrW(10))
            If Options.Level <> ProcessingLevel.NO Then text = PrepareSource(text, IO.Path.GetExtension(path).TrimStart("."c))
            Dim lines() As String = text.TrimEnd(ChrW(10)).Split(ChrW(10))
            modText.CurrentFile = path
            Globals.FilesProcessed += 1
            ScanLineCount = lines.Length
            For index As Integer = 0 To lines.Length - 1
                If lines(index).Trim() <> "" Then ScanCodeCount += 1
                If pattern = "" Then Continue For
                modText.CurrentLine = index + 1
                modText.LineChanges.Clear()
                Dim matches As MatchCollection = Regex.Matches(lines(index), pattern)
                If matches.Count > 0 Then modText.SearchCodePart(lines(index), matches, quote, quote, escapedQuote, quote, 0, "", True, "", "")
                ' Each changed text replaces its first place after the one before, in the line as
                ' the file has it.
                Dim at As Integer = 0
                For Each change As KeyValuePair(Of String, String) In modText.LineChanges
                    at = sourceLines(index).IndexOf(change.Key, at)
                    If at < 0 Then Exit For
                    sourceLines(index) = sourceLines(index).Substring(0, at) & change.Value & sourceLines(index).Substring(at + change.Key.Length)
                    at += change.Value.Length
                Next
            Next
            If Options.RemarkToTranslit And remarks <> "" Then
                For index As Integer = 0 To sourceLines.Length - 1
                    sourceLines(index) = Regex.Replace(sourceLines(index), remarks, Function(m As Match) If(m.Groups(2).Success, m.Value.Substring(0, m.Groups(2).Index - m.Index) & Transliterated(m.Groups(2).Value), m.Value))
                Next
            End If
            If Options.WriteOutput Or Options.RemarkToTranslit Then WriteSource(path, original, String.Join(If(original.Contains(vbCrLf), vbCrLf, vbLf), sourceLines), fileEncoding)
        Catch ex As Exception
            LogError("Cannot read " & path & ": " & ex.Message)
        End Try
    End Sub

    Private Function Transliterated(ByVal text As String) As String
        modText.ApplyLiteralStyleDefault(text)
        Return text
    End Function

    ''' <summary>
    ''' Writes a source with its changes. With -SOURCEWRITE it goes to its own name with the
    ''' suffix of -FILEWRITE=ONLYTEMP; written in place, MakeBackups keeps a copy first. With only
    ''' -REMARKTOTRANSLIT it goes to the result folder (the same path below it as below
    ''' -SOURCEDIR), or beside the source with ".tmp" added. The encoding stays the file's, a
    ''' UTF-8 byte order mark as it was.
    ''' </summary>
    Private Sub WriteSource(ByVal path As String, ByVal original As String, ByVal text As String, ByVal fileEncoding As System.Text.Encoding)
        If text = original Then Return
        fileEncoding = KeepByteOrderMark(path, fileEncoding)
        Dim target As String = path & Options.OutputSuffix & Options.OutputExtension
        If Not Options.WriteOutput Then
            target = If(Options.OutputFolder <> "", IO.Path.Combine(Options.OutputFolder, path.Substring(Options.SourceDir.Length).TrimStart("/"c, "\"c)), path & ".tmp")
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
        ElseIf target = path Then
            MakeBackups({path}, "Backup", ".", "", IO.Path.GetFileName(path), False, fileEncoding)
        End If
        IO.File.WriteAllText(target, text, fileEncoding)
        WrittenSources.Add(target)
        modIO.WriteLog("Written: " & target)
    End Sub

    ''' <summary>The file's encoding; UTF-8 with a byte order mark only where the file has one.</summary>
    Private Function KeepByteOrderMark(ByVal path As String, ByVal fileEncoding As System.Text.Encoding) As System.Text.Encoding
        If fileEncoding.CodePage <> 65001 Then Return fileEncoding
        Dim bytes() As Byte = IO.File.ReadAllBytes(path)
        Return New System.Text.UTF8Encoding(bytes.Length >= 3 AndAlso bytes(0) = &HEF AndAlso bytes(1) = &HBB AndAlso bytes(2) = &HBF)
    End Function

    ''' <summary>The value of a section's key, or "".</summary>
    Private Function SectionValue(ByVal key As String, ByVal keyCount As Integer, ByVal keys() As String, ByVal values() As String) As String
        SectionValue = ""
        For i As Integer = 0 To keyCount - 1
            If keys(i).ToUpper = key Then SectionValue = values(i)
        Next
    End Function

    Private Sub ProcessSourceFile(ByVal path As String, ByVal displayName As String, ByVal matchedNames As String, ByVal keyCount As Integer, ByVal keys() As String, ByVal values() As String, ByVal escapedQuote As String, ByVal quote As String, ByVal isMarked As Boolean, ByVal label As String, ByVal fileEncoding As System.Text.Encoding, ByVal progress As clProcess, ByVal fileSize As Long, ByVal secureMode As Boolean)
        ScanFile(path, SectionPatterns(matchedNames, keyCount, keys, values), quote, escapedQuote, fileEncoding, SectionValue("COMMENT", keyCount, keys, values))
        SourceLineCount = ScanLineCount : SourceCodeCount = ScanCodeCount
        SourceExtractedCount = modText.PartCount : SourceFoundCount = modText.PartFoundCount : SourceMatchedCount = modText.PartMatchedCount
        SourceReportA = modText.PartMatchedCount : SourceReportB = modText.PartWordCount : SourceReportC = modText.PartCharCount
    End Sub

    ''' <summary>A text file (INI): the section's TEXT patterns find its texts, quoted with its QUOTE key or not.</summary>
    Private Sub ProcessTextFile(ByVal path As String, ByVal keyCount As Integer, ByVal keys() As String, ByVal values() As String, ByVal label As String, ByVal fileEncoding As System.Text.Encoding, ByVal linkName As String, ByVal title As String)
        ScanFile(path, SectionPatterns(MatchedNameOpening & "TEXT" & MatchedNameClosing, keyCount, keys, values), SectionValue(QuoteKey, keyCount, keys, values), SectionValue(EscapedQuoteKey, keyCount, keys, values), fileEncoding, SectionValue("COMMENT", keyCount, keys, values))
        TextLineCount = ScanLineCount : TextCodeCount = ScanCodeCount
        TextExtractedCount = modText.PartCount : TextFoundCount = modText.PartFoundCount : TextMatchedCount = modText.PartMatchedCount
        TextReportA = modText.PartMatchedCount : TextReportB = modText.PartWordCount : TextReportC = modText.PartCharCount
    End Sub

    Private Sub ProcessMarkupFile(ByVal path As String, ByVal displayName As String, ByVal matchedNames As String, ByVal keyCount As Integer, ByVal keys() As String, ByVal values() As String, ByVal escapedQuote As String, ByVal quote As String, ByVal isMarked As Boolean, ByVal label As String, ByVal fileEncoding As System.Text.Encoding, ByVal linkName As String, ByVal title As String, ByVal progress As clProcess)
        ' A form (Delphi .dfm, Lazarus .lfm): with -CONTEXT=FILENAME.OBJECT each text's context
        ' starts with the file's name.
        ParseFiles(path, 0, Nothing, Nothing, If(Options.Context = "FILENAME.OBJECT", IO.Path.GetFileNameWithoutExtension(path), ""), fileEncoding, displayName, linkName)
        Globals.FilesProcessed += 1
        MarkupLineCount = FileLineCount : MarkupCodeCount = FileStringCount
        MarkupReportA = FileReplacedCount : MarkupReportB = FileSkippedCount : MarkupReportC = FileCharCount
    End Sub

    ''' <summary>A text passes the text filter of -TEXTALLOW and -TEXTDENY.</summary>
    Public Function IsLocalizable(ByVal text As String, ByVal language As String) As Boolean
        Return SearchLanguagePattern(text, SearchModeText)
    End Function

    Public Function FormatFileHeader(ByVal fileName As String) As String
        Return fileName
    End Function

    ''' <summary>Sets result to the translation of source in the table that arg numbers (0 to 3); a miss leaves it.</summary>
    Public Sub FindTranslation(ByRef result As String, ByVal language As String, ByVal source As String, ByVal arg As Integer, ByVal lookA As Dictionary(Of String, String), ByVal lookB As Dictionary(Of String, String), ByVal lookC As Dictionary(Of String, String), ByVal lookD As Dictionary(Of String, String), ByVal options As String)
        Dim found As String = Nothing
        If {lookA, lookB, lookC, lookD}(arg).TryGetValue(source, found) Then result = found
    End Sub

    ''' <summary>The translation that the string table holds for text, or "" when it has none.</summary>
    Public Function MarkTranslationText(ByVal text As String, ByVal location As String, ByVal context As String, ByVal alternative As Boolean, ByVal language As String) As String
        Dim index As Integer = Array.IndexOf(gStringKeys, modIO.MakeResourceKey(text, context, ""))
        If index < 0 OrElse index >= gStringEntries.Count Then Return ""
        Dim entry As LocalizationEntry = CType(gStringEntries(index), LocalizationEntry)
        Return If(alternative, entry.Translation, entry.NewTranslation) & ""
    End Function

    ''' <summary>One entry of an output: format filled with a, b, the text, its context, its line and its number.</summary>
    Public Function FormatEntry(ByVal format As String, ByVal a As String, ByVal b As String, ByVal original As String, ByVal context As String, ByVal line As Integer, ByRef counter As Integer) As String
        counter += 1
        Return String.Format(format, a, b, original, context, line, counter)
    End Function

End Module
