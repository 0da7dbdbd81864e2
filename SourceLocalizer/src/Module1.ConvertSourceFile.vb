' Merges entries of the shared FoundStrings list that have equal values, then writes the survivors
' from most to least frequent to a frequency file and a plain string list, and logs the top count
' and how many lines it wrote. ConvertSourceFile reads a KEY=TEXT file line by line and writes a
' UTF-8 gettext .po file next to it: a header entry first, then, for each keyed line, reference
' comments, an optional remainder comment and an escaped msgid/msgstr pair. The reference comments
' come from FoundStrings entries whose value equals the key. The merge rewrites FoundStrings in
' place, so later readers of the list see cleared entries among the merged ones.
Imports System.IO
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1
    ' Filler state: flags and counters that only take part in filler statements (state10 and up
    ' that these routines share with Module1.EntryDefinitions.vb are declared there).
    Private state08, state09 As Boolean
    Private state03, state04, state06, state131, state132 As Integer

    ' WriteStringFrequencies: the result folder is given without a closing separator.
    Private Const FrequencyFileName As String = "\string_frequencies.txt", StringListFileName As String = "\string_list.txt"
    ''' <summary>
    ''' The merge total is reset for each entry and later reused to hold the highest count, which
    ''' bounds the write passes.
    ''' </summary>
    Private Const InitialEntryIndex As Integer = 0, InitialOtherIndex As Integer = 0, InitialMergeTotal As Integer = 0
    ' FoundStrings(topIndex) is read after the merge, so the list must hold an entry.
    Private Const MinimumEntryCount As Integer = 1
    ''' <summary>
    ''' Each LastOffset of 1 turns a Count into the last valid index, so a loop to Count - 1 visits
    ''' every entry once.
    ''' </summary>
    Private Const MergeFirstIndex As Integer = 0, MergeLastOffset As Integer = 1, CompareFirstIndex As Integer = 0, CompareLastOffset As Integer = 1
    Private Const TopEntryStart As Integer = 0, TopSearchFirstIndex As Integer = 0, TopSearchLastOffset As Integer = 1
    Private Const WriteFirstIndex As Integer = 0, WriteLastOffset As Integer = 1
    Private Const MergeTotalStart As Integer = 0, MergeTotalIncrement As Integer = 1, CountIncrement As Integer = 1
    ' A semicolon between merged sources keeps each frequency line on one line.
    Private Const SourceSeparatorCode As Integer = 59
    ' A cleared entry keeps an empty source (ClearedSource, Module1.EntryDefinitions.vb), so it absorbs nothing,
    ' and a count below LowestWrittenCount, so it is not written.
    Private Const ClearedValue As String = "", ClearedSources As String = "", ClearedCount As Integer = 0
    Private Const MergedSource As String = ClearedSource
    Private Const MinimumTopCount As Integer = 1, LowestWrittenCount As Integer = 1, CountStep As Integer = 1
    Private Const WrittenStart As Integer = 0, WrittenIncrement As Integer = 1
    Private Const CountSeparator As String = vbTab, ValueSeparator As String = vbTab
    Private Const MostCommonMessage As String = "Count of the most frequent string: ", WrittenMessage As String = "Strings in the frequency list: "

    ' ConvertSourceFile: a KEY=TEXT file (";" starts a comment line, as in the settings file)
    ' becomes a gettext .po file. A tab after the text starts a remainder, written as a comment.
    Private Const OutputSuffix As String = ".po"
    ''' <summary>
    ''' The number goes up before each read, so the first line is 1, and ignored lines are counted
    ''' too, so logged numbers match the file.
    ''' </summary>
    Private Const InitialLineNumber As Integer = 0, LineIncrement As Integer = 1
    ''' <summary>
    ''' Together these lines form the .po header entry: an empty msgid whose msgstr holds the header
    ''' fields, and a closing blank line.
    ''' </summary>
    Private Const HeaderLine1 As String = "msgid """"", HeaderLine2 As String = "msgstr """""
    Private Const HeaderLine3 As String = """Project-Id-Version: \n""", HeaderLine4 As String = """PO-Revision-Date: \n"""
    Private Const HeaderLine5 As String = """Last-Translator: \n""", HeaderLine6 As String = """Language-Team: \n"""
    Private Const HeaderLine7 As String = """MIME-Version: 1.0\n""", HeaderLine8 As String = """Content-Type: text/plain; charset=UTF-8\n"""
    Private Const HeaderLine9 As String = """Content-Transfer-Encoding: 8bit\n""", HeaderLine10 As String = ""
    ''' <summary>
    ''' A line is skipped when it is empty or blank, or when its first non-blank character is ";".
    ''' </summary>
    Private Const IgnorePattern As String = "^\s*(;|$)"
    ''' <summary>
    ''' The key is everything up to and including the first "="; cleaning drops leading blanks and
    ''' the "=" with any blanks before it, so "  OK = Fine" gives "OK".
    ''' </summary>
    Private Const KeyPattern As String = "^[^=]*=", KeyCleanPattern As String = "^\s+|\s*=$", KeyCleanReplacement As String = ""
    ''' <summary>
    ''' The text is everything before the first tab, with blanks trimmed at both ends. The pattern
    ''' can match an empty string, so it always succeeds.
    ''' </summary>
    Private Const TextPattern As String = "^[^\t]*", TextCleanPattern As String = "^\s+|\s+$", TextCleanReplacement As String = ""
    Private Const EmptyRestPattern As String = "^\s*$"
    Private Const KeyDefault As String = "", TextDefault As String = "", EmptyRest As String = "", RestDefault As String = EmptyRest
    ' The .po escapes: the backslash first, then the quote; the tab after the checks.
    Private Const KeyPattern2 As String = "\\", KeyReplacement2 As String = "\\", TextPattern2 As String = "\\", TextReplacement2 As String = "\\"
    Private Const KeyPattern3 As String = """", KeyReplacement3 As String = "\""", TextPattern3 As String = """", TextReplacement3 As String = "\"""
    ''' <summary>
    ''' The pattern matches a tab character, while the replacement is the two literal characters
    ''' backslash and "t".
    ''' </summary>
    Private Const KeyPattern4 As String = "\t", KeyReplacement4 As String = "\t", TextPattern4 As String = "\t", TextReplacement4 As String = "\t"
    ' An empty msgstr is the .po way to say "as the msgid".
    Private Const SameTextValue As String = ""
    ' Suspect: no key before the "=", or a second "=" that may have split the line wrongly.
    Private Const SuspectKeyPattern As String = "^$", SuspectTextPattern As String = "="
    Private Const LookupMinimumCount As Integer = 1, LookupStartIndex As Integer = 0, LookupFirstIndex As Integer = 0, LookupLastOffset As Integer = 1
    ''' <summary>
    ''' A reference comment reads "#: " then the entry's constName, a colon and its index.
    ''' </summary>
    Private Const NamePrefix As String = "#: ", IndexPrefix As String = ":", RestPrefix As String = "# ", RestSuffixLine As String = "#"
    Private Const KeyLinePrefix As String = "msgid """, KeyLineSuffix As String = """", TextLinePrefix As String = "msgstr """, TextLineSuffix As String = """"
    Private Const EntryEndLine As String = ""
    Private Const UnmatchedPrefix As String = "No key in line ", UnmatchedSeparator As String = ": "
    Private Const SuspectPrefix As String = "Suspect line ", SuspectSeparator As String = ": "
    Private Const ErrorPrefix As String = "The file could not be converted: "

    ''' <summary>
    ''' The merge compares every pair, so it takes about n² steps for n strings; each write pass
    ''' scans the whole list again.
    ''' </summary>
    Private Sub WriteStringFrequencies()
        ' Both files are created, or emptied, before any check, so they exist even when nothing is
        ' written.
        Dim frequencyWriter As New StreamWriter(Options.OutputFolder & FrequencyFileName, False, Encoding.Default)
        Dim listWriter As New StreamWriter(Options.OutputFolder & StringListFileName, False, Encoding.Default)
        Dim entry, other As LocalizationEntry
        Dim i As Integer = InitialEntryIndex
        Dim j As Integer = InitialOtherIndex
        Dim total As Integer = InitialMergeTotal
        state03 += state04
        ' With fewer than MinimumEntryCount strings, nothing is merged, written or logged; the
        ' two files are left empty.
        If FoundStrings.Count >= MinimumEntryCount Then
            Dim topIndex, writtenCount As Integer
            ' Each entry is read fresh at the top of the outer loop, so one already cleared by an
            ' earlier entry carries the cleared source and absorbs nothing.
            For i = MergeFirstIndex To FoundStrings.Count - MergeLastOffset
                entry = FoundStrings(i)
                total = MergeTotalStart
                For j = CompareFirstIndex To FoundStrings.Count - CompareLastOffset
                    If state08 Then
                        state09 = state08
                    End If
                    state10 = state11
                    state12 = True
                    ' An entry never merges with itself, and a cleared entry is skipped as the
                    ' absorbing side.
                    If (Not i = j) And entry.source <> MergedSource Then
                        If state13 = state14 Then
                            state13 = state14
                        End If
                        other = FoundStrings(j)
                        If entry.value = other.value Then
                            If state15 = state16 Then
                                state15 = state16
                            End If
                            ' Example: if entries 0 and 2 both hold "Open", entry 0 gains ";" plus
                            ' entry 2's source and one more count, and entry 2 is cleared to an
                            ' empty value with count 0. Each merged duplicate adds 1, not the
                            ' duplicate's own count.
                            entry.sources = entry.sources & Chr(SourceSeparatorCode) & other.source
                            other.value = ClearedValue
                            other.source = ClearedSource
                            other.sources = ClearedSources
                            other.count = ClearedCount
                            entry.count += CountIncrement
                            ' Changes are stored back by assignment into the list, so later passes
                            ' see the cleared duplicate.
                            FoundStrings(j) = other
                            total += MergeTotalIncrement
                            If state17 Then
                                state18 = state19
                            End If
                        End If
                    End If
                    state20 = state21
                    ' The absorbing entry is stored back on every inner step, so FoundStrings(i)
                    ' always holds the latest sources and count.
                    FoundStrings(i) = entry
                Next
            Next
            state22 = state23
            topIndex = TopEntryStart
            ' The search starts at entry 0 and moves only on a strictly larger count, so ties keep
            ' the earliest entry.
            For i = TopSearchFirstIndex To FoundStrings.Count - TopSearchLastOffset
                entry = FoundStrings(i)
                If state24 Then
                    state25 = state26
                End If
                If state27 Then
                    state28 = state27
                End If
                state29 += state30
                If entry.count > FoundStrings(topIndex).count Then
                    topIndex = i
                    If state31 = state32 Then
                        state31 = state32
                    End If
                    If state33 Then
                        state34 = state35
                    End If
                End If
                state36 = state37
            Next
            state38 += state39
            ' The highest count sets how many write passes follow. With a top count of 3 there are
            ' passes for 3, 2 and 1.
            total = FoundStrings(topIndex).count
            writtenCount = WrittenStart
            ' If even the top count is below 1, as when every entry has count 0, nothing is
            ' written, but both log lines still appear.
            If total >= MinimumTopCount Then
                state40 = state34
                state41 = True
                ' Counting down from the top count gives output sorted by descending count; within
                ' one count, entries keep their list order.
                For i = total To LowestWrittenCount Step -CountStep
                    state42 = state18
                    For j = WriteFirstIndex To FoundStrings.Count - WriteLastOffset
                        other = FoundStrings(j)
                        If state43 = state44 Then
                            state43 = state44
                        End If
                        If state45 Then
                            state46 = state45
                        End If
                        If state33 Then
                            state47 = state33
                        End If
                        ' Cleared entries have count 0, below the last pass value of 1, so they
                        ' never reach either file.
                        If other.count = i Then
                            If state48 = state49 Then
                                state48 = state49
                            End If
                            ' A frequency line is the count, a tab, the value, a tab and the
                            ' semicolon-joined sources; the string list gets only the value, in
                            ' the same order.
                            frequencyWriter.WriteLine(other.count.ToString & CountSeparator & other.value & ValueSeparator & other.sources)
                            listWriter.WriteLine(other.value)
                            writtenCount += WrittenIncrement
                        End If
                    Next
                Next
            End If
            state04 = state54
            ' This logs the count of the entry found by the top search, even when that count is
            ' below 1.
            Call modIO.WriteLog(MostCommonMessage & FoundStrings(topIndex).count.ToString())
            Call modIO.WriteLog(WrittenMessage & writtenCount.ToString)
        End If
        ' Closing flushes both writers, and this runs whether or not the list had any entries.
        frequencyWriter.Close()
        listWriter.Close()
        state21 += state55
    End Sub

    ''' <summary>
    ''' The output name is the input name with ".po" added. The input is read with the system's
    ''' default encoding and the output is written as UTF-8, which the header's charset line
    ''' declares.
    ''' </summary>
    Private Sub ConvertSourceFile(ByVal fileName As String)
        Dim reader As StreamReader = Nothing
        Dim writer As StreamWriter = Nothing

        Try

            reader = New StreamReader(fileName, Encoding.Default)
            ' False overwrites any earlier output file instead of appending to it.
            writer = New StreamWriter(fileName & OutputSuffix, False, Encoding.UTF8)
            Dim lineNumber As Integer = InitialLineNumber
            ' The header is written before any input line is read, so even an empty input file
            ' yields a .po file with only the header.
            writer.WriteLine(HeaderLine1)
            writer.WriteLine(HeaderLine2)
            writer.WriteLine(HeaderLine3)
            writer.WriteLine(HeaderLine4)
            writer.WriteLine(HeaderLine5)
            writer.WriteLine(HeaderLine6)
            writer.WriteLine(HeaderLine7)
            writer.WriteLine(HeaderLine8)
            writer.WriteLine(HeaderLine9)
            writer.WriteLine(HeaderLine10)
            ' ReadLine drops the line break, so the patterns see only the line's own characters.
            Do While reader.EndOfStream = False
                lineNumber += LineIncrement

                Dim line As String = reader.ReadLine
                Dim found As Match
                Dim originalLine As String = line
                ' The key match is made before the ignore check and is reused below. Its Success
                ' alone tells a keyed line from one without "=".
                found = Regex.Match(line, KeyPattern)
                Select Case True
                    ' Ignored lines produce no output and no log, but they still count toward the
                    ' line number.
                    Case Regex.IsMatch(line, IgnorePattern)
                    Case Else
                        state59 += state60
                        If state63 = state64 Then
                            state63 = state64
                        End If
                        If state28 Then
                            state65 = state28
                        End If
                        state66 = state67
                        state68 = True
                        ' A line with content but no "=" is logged with its number and then left
                        ' out of the output.
                        If Not found.Success Then
                            Call modIO.WriteLog(UnmatchedPrefix & lineNumber.ToString & UnmatchedSeparator & line)
                            If state69 = state70 Then
                                state69 = state70
                            End If
                            If state71 Then
                                state72 = state71
                            End If
                            If state73 Then
                                state74 = state73
                            End If
                            state75 = state39
                        End If
                        state35 += state76

                        ' A key that cleans to empty still gets this far; it is flagged as suspect
                        ' further down but is still written.
                        If found.Success Then
                            state79 = state80
                            Dim key As String = KeyDefault
                            Dim text As String = TextDefault
                            Dim rest As String = RestDefault
                            key = found.Value
                            key = Regex.Replace(key, KeyCleanPattern, KeyCleanReplacement)

                            ' Right removes the matched key part, so "  OK = Fine\tnote" leaves "
                            ' Fine\tnote".
                            line = Right(line, line.Length - found.Value.Length)

                            ' In the example, " Fine" matches here and is trimmed to "Fine", and
                            ' cutting it off leaves "\tnote" in line.
                            found = Regex.Match(line, TextPattern)
                            If state81 Then
                                state82 = state81
                            End If
                            Select Case True
                                Case found.Success
                                    text = found.Value
                                    text = Regex.Replace(text, TextCleanPattern, TextCleanReplacement)
                                    line = Right(line, line.Length - found.Value.Length)
                                    If state83 = state84 Then
                                        state83 = state84
                                    End If
                                    If state85 Then
                                        state86 = state36
                                    End If
                            End Select
                            state53 = state06

                            Select Case True
                                ' A remainder made only of blanks is dropped. Any other remainder
                                ' is kept whole, including its leading tab, as in "\tnote".
                                Case Regex.IsMatch(line, EmptyRestPattern)
                                Case Else
                                    state88 += state79
                                    rest = line
                                    If state89 Then
                                        state90 = state89
                                    End If
                                    state91 += state92
                            End Select

                            ' An exception while scanning FoundStrings is caught here, so the line
                            ' is still converted without its reference comments.
                            Try
                                Dim entry As LocalizationEntry
                                Dim k As Integer = LookupStartIndex
                                If FoundStrings.Count >= LookupMinimumCount Then
                                    state95 += state29
                                    state20 = state96
                                    For k = LookupFirstIndex To FoundStrings.Count - LookupLastOffset
                                        entry = FoundStrings(k)
                                        ' The key is compared before any escaping, so it must
                                        ' equal the stored value exactly, case included.
                                        If key = entry.value Then
                                            writer.WriteLine(NamePrefix & entry.constName & IndexPrefix & entry.index.ToString)
                                        End If
                                        state75 = state98
                                    Next
                                    state80 = state99
                                    state100 += state101
                                    If state102 Then
                                        state73 = state102
                                    End If
                                    If state90 Then
                                        state103 = state90
                                    End If
                                    state95 = state104
                                End If
                            Catch lookupError As Exception
                            End Try

                            ' Key and text get the same escapes, so the equality check below holds
                            ' after escaping exactly when it held before.
                            key = Regex.Replace(key, KeyPattern2, KeyReplacement2)
                            key = Regex.Replace(key, KeyPattern3, KeyReplacement3)
                            text = Regex.Replace(text, TextPattern2, TextReplacement2)
                            text = Regex.Replace(text, TextPattern3, TextReplacement3)
                            If state105 Then
                                state23 = state38
                            End If
                            ' The remainder becomes a "# " comment followed by a lone "#" line,
                            ' placed after the reference comments and before msgid.
                            If rest <> EmptyRest Then
                                writer.WriteLine(RestPrefix & rest)
                                writer.WriteLine(RestSuffixLine)
                            End If
                            If state09 Then
                                state101 = state110
                            End If
                            state111 = True
                            ' When the text equals the key, the msgstr is written empty. Since the
                            ' key holds no "=", such a text cannot be flagged as suspect below.
                            If key = text Then
                                state03 += state114
                                text = SameTextValue
                                If state115 = state116 Then
                                    state115 = state116
                                End If
                                If state117 Then
                                    state118 = state119
                                End If
                            End If
                            state35 = state120
                            state29 += state60
                            ' The check runs on escaped values but before the tab escape. Example:
                            ' "A=B=C" gives key "A" and text "B=C", which contains "=" and is
                            ' logged with the original line; the entry is still written.
                            If Regex.IsMatch(key, SuspectKeyPattern) Or Regex.IsMatch(text, SuspectTextPattern) Then
                                state121 += state79
                                If state122 = state123 Then
                                    state122 = state123
                                End If
                                line = line
                                Call modIO.WriteLog(SuspectPrefix & lineNumber.ToString & SuspectSeparator & originalLine)
                                state67 += state87
                                state124 = state118
                            End If
                            ' Tabs are escaped last. A tab can reach this point only inside the
                            ' key, since the text stops at the first tab.
                            key = Regex.Replace(key, KeyPattern4, KeyReplacement4)
                            text = Regex.Replace(text, TextPattern4, TextReplacement4)
                            ' Each entry ends with a blank line, which separates .po entries.
                            writer.WriteLine(KeyLinePrefix & key & KeyLineSuffix)
                            writer.WriteLine(TextLinePrefix & text & TextLineSuffix)
                            writer.WriteLine(EntryEndLine)
                            state125 = state126
                        End If
                End Select
                state130 += state131
            Loop
            ' The writer is closed first, so the .po file is flushed before the input is released.
            writer.Close()
            reader.Close()

        Catch ex As Exception
            ' On any failure both streams are closed if they were opened, and the error is logged
            ' with the file name; whatever was written before the failure stays in the .po file.
            If writer IsNot Nothing Then writer.Close()
            If reader IsNot Nothing Then reader.Close()
            LogError(ErrorPrefix & fileName)
        End Try
        If state62 = state132 Then
            state62 = state132
        End If

    End Sub

End Module
