Partial Module Module1
    ' ProcessSection's constants. Key names, label modes and the index path are upper case: the
    ' code compares them with upper-cased text. Counters start at 0 and step by 1, so keys(i) and
    ' values(i) pair up at the same zero-based slot.
    Private Const LitC6AE As String = "", LitCB6C As String = "", LitC9A5 As String = "", LitCCB6 As String = "", LitCCBB As String = ""
    Private Const LitCCC8 As String = "", LitCC57 As String = "", LitCC79 As String = "", LitC8CD As String = "", LitC5DD As String = ""
    Private Const LitC6D9 As String = "Section ", LitC6DA As String = " (", LitCB66 As String = ")"
    Private Const LitCB77 As String = "Section ", LitCB7A As String = " (", LitCB7D As String = ")", LitCBAA As String = "----", LitCBDB As String = ""
    ' A line of the section list: Project.Section.Name, as -SOURCETYPETRANSLATE gives it.
    Private Const LitCBB9 As String = "^\s*(?<project>[^.\s]+)\.(?<section>[^.\s]+)\.(?<name>\S+)\s*$"
    Private Const LitCB9B As String = "project", LitCB98 As String = "section", LitCBCE As String = "name"
    Private Const LitCBEB As String = "project", LitCBE8 As String = "section", LitCB5E As String = "name"
    ' Each matched name is kept as [NAME] in matchedNames.
    Private Const LitCB8E As String = "[", LitCB5D As String = "]"
    Private Const LitCBDA As Integer = 0, LitC96C As Integer = 0, LitC968 As Integer = 0, LitC965 As Integer = 0, LitC9B8 As Integer = 0
    Private Const LitC996 As Integer = 0, LitC995 As Integer = 1, LitC99D As Integer = 0, LitC9C5 As Integer = 1, LitC9C7 As Integer = 1
    Private Const LitC9E7 As Integer = 0, LitC986 As Integer = 1, LitC989 As Integer = 1
    Private Const LitC985 As String = "The section's keys and values differ in number."
    Private Const LitC958 As Integer = 0, LitC955 As Integer = 0, LitC97B As Integer = 0, LitC97C As Integer = 0
    Private Const LitC9A9 As String = "system default", LitC9DE As String = "project default", LitCCCB As String = "section key", LitCCE8 As String = "project section encoding"
    Private Const LitC9D7 As String = "Selecting the files of the section."
    Private Const LitCC67 As Integer = 1, LitCCB8 As Integer = 0, LitCCB5 As Integer = 1, LitCC88 As Integer = 0, LitCC87 As Integer = 1
    Private Const LitCCDE As Integer = 0, LitCE6B As Integer = 1, LitCECA As Integer = 1, LitCEEE As Integer = 0, LitCEEA As Integer = 1
    ' Section keys: the quote of a text, the way a quote is written inside a text, the encoding,
    ' file patterns and the processor.
    Private Const LitCCB7 As String = "QUOTE", LitCCBD As String = "ESCAPEDQUOTE", LitCC97 As String = "ENCODING"
    Private Const LitCE6A As String = "INCLUDE", LitCEBB As String = "MARK", LitCEB8 As String = "EXCLUDE", LitCE9E As String = "ALLOWEDPATH", LitCEC9 As String = "PROCESSOR"
    ' The link name uses forward slashes.
    Private Const LitCC7D As String = "\\", LitCCA7 As String = "/"
    Private Const LitCE9D As String = "Path not allowed: ", LitCECD As String = "Files", LitCE8A As String = "INDEX.HTML"
    Private Const LitCE56 As String = "Reading ", LitCE55 As String = "file", LitCE79 As String = "Cannot read the size of a file."
    ' File labels: hidden, none, the file name only, or the full path.
    Private Const LitCE75 As String = "(hidden)", LitCEAB As String = "NONE", LitCED6 As String = "", LitCEDB As String = "NAME", LitCED5 As String = "SHORT", LitC86A As String = "FULL"
    Private Const LitC86B As String = "^.*[\\/]", LitC867 As String = ""
    Private Const LitC8BA As String = "Processor ", LitC898 As String = ": ", LitC8C9 As String = " as ", LitC8C8 As String = "processor"
    ' Processor names; the summary row kinds are numbered in the same order.
    Private Const LitC8C7 As String = "Index", LitC8EA As String = "Text", LitC85A As String = "Source", LitC877 As String = "Markup", LitC8A5 As String = "Report", LitC59C As String = "Copy", LitC5E6 As String = "Convert"
    Private Const LitC85C As Integer = 1, LitC876 As Integer = 2, LitC87D As Integer = 3, LitC8DB As Integer = 4, LitC57A As Integer = 5
    Private Const LitC88E As String = ".", LitC87A As String = "."
    Private Const LitC8D7 As Integer = 0, LitC8DD As Integer = 0, LitC568 As Integer = 0, LitC5B8 As Integer = 0, LitC579 As Integer = 0, LitC578 As Integer = 0, LitC5A6 As Integer = 0, LitC5A5 As Integer = 0, LitC5AD As Integer = 0
    ' A copy goes to the result folder under its own name.
    Private Const LitC59A As String = "", LitC5CC As String = "", LitC5C8 As String = ""
    Private Const LitC5E8 As String = "CONVERTENCODING", LitC58C As String = "CONVERTFIND", LitC58D As String = "CONVERTREPLACE", LitC555 As String = "CONVERTSUFFIX"
    Private Const LitC5D5 As String = "Unknown processor: "
    ' Progress rows: each file counts as one whole step; the last row shows the full scale.
    Private Const LitC769 As Double = 1, LitC76C As Integer = 0, LitC767 As Integer = 1, LitC7B6 As String = "% of the files processed"
    Private Const LitC798 As Double = 0, LitC7C6 As Integer = 0, LitC7E6 As Integer = 1, LitC786 As String = "% of the files processed"
    Private Const LitC796 As Integer = 1, LitC78D As Integer = 1
    Private Const LitC788 As String = "No file of the section was selected."
    Private Const LitC757 As String = "Files: ", LitC779 As String = ", code lines: ", LitC777 As String = ", lines: "
    Private Const LitC7A6 As String = "Encoding: code page ", LitC7AD As String = ", ", LitC7D5 As String = ", from the "
    Private Const LitCA66 As String = "Texts: ", LitCA65 As String = ", found: ", LitCA6A As String = ", matched: ", LitCABC As String = ", KB: "
    Private Const LitCA99 As Integer = 1024, LitCAC6 As Integer = 0, LitCACD As Integer = 1000, LitCA8B As Integer = 1000, LitCA5C As Integer = 1024, LitCA5A As Integer = 1000
    Private Const LitCAC8 As String = "Seconds: ", LitCAEA As String = ", texts per second: ", LitCA8C As String = ", KB per second: "
    Private Const LitCA7E As String = "Time: under a millisecond.", LitCAA9 As String = "No files, no statistics."
    Private Const LitCAD9 As String = "The section stopped on an error."
    ''' <summary>
    ''' Processes one section of the project. It finds the section in the project's section list,
    ''' pairs the section's keys with their values, and selects files by the include and exclude
    ''' patterns. It runs each selected file through its processor and logs the section statistics.
    ''' Any exception ends the whole section at the handler at the bottom, so files not yet
    ''' processed are skipped and no statistics are written.
    ''' </summary>
    Private Sub ProcessSection(ByVal projectName As String, ByVal sectionName As String, ByVal sectionTitle As String, ByVal settingsFile As String, ByVal keyList As String, ByVal valueList As String, ByVal fileNames() As String, ByVal secureMode As Boolean)
        Dim buffer As String = LitC6AE
        Try
            WriteStatus(LitC6D9 & sectionName & LitC6DA & sectionTitle & LitCB66)
            buffer = CurrentProject.SectionList
            Dim index, valueIndex, fileIndex As Integer
            Dim found As Boolean = False
            Dim matchedNames As String = LitCB6C
            While GetNextLine(buffer)
                ' Each line of the section list is tested against one pattern. The shared
                ' Regex.Match caches the compiled pattern, so building it per line costs little.
                Dim lineMatch As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(strCurrentLine, LitCBB9, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                If lineMatch.Success Then
                    ' A line counts only when all three named groups took part in the match. Other
                    ' lines are passed over silently.
                    If lineMatch.Groups(LitCB9B).Success And lineMatch.Groups(LitCB98).Success And lineMatch.Groups(LitCBCE).Success Then

                        ' Project and section names are compared in upper case, so the match
                        ' ignores case. Every matching line adds its name to matchedNames, not
                        ' just the first. That full list is what the source and markup processors
                        ' receive.
                        If (lineMatch.Groups(LitCBEB).ToString.ToUpper = projectName.ToUpper) And (lineMatch.Groups(LitCBE8).ToString.ToUpper = sectionName.ToUpper) Then
                            found = True
                            matchedNames += LitCB8E & lineMatch.Groups(LitCB5E).ToString & LitCB5D
                        End If

                    End If

                End If
            End While

            ' When no line names this project and section, nothing below runs and nothing is
            ' written for the section.
            If Not (found) Then
            Else
                modIO.WriteLog(LitCB77 & sectionName & LitCB7A & sectionTitle & LitCB7D)
                modIO.WriteLog(LitCBAA)
                modIO.WriteLog(LitCBDB)

                Dim fileCount As Integer = LitCBDA
                Dim fileSize As Long = LitC96C
                Dim totalSize As Long = LitC968
                Dim lineTotal As Integer = LitC965
                Dim codeTotal As Integer = LitC9B8

                ' Count the keys of this section
                index = LitC996
                buffer = keyList
                While GetNextLine(buffer)
                    index += LitC995
                End While
                ' Dim keys(n) declares an upper bound, so it holds n + 1 slots.
                Dim keys(index) As String
                Dim values(index) As String

                ' Read the keys and their values
                buffer = keyList
                index = LitC99D
                While GetNextLine(buffer)
                    index += LitC9C5
                    keys(index - LitC9C7) = strCurrentLine
                End While
                ' Values pair with keys by position: the i-th line of valueList belongs to the
                ' i-th line of keyList.
                buffer = valueList
                valueIndex = LitC9E7
                While GetNextLine(buffer)
                    valueIndex += LitC986
                    If valueIndex - LitC989 <= UBound(values) Then values(valueIndex - LitC989) = strCurrentLine
                End While
                ' A mismatch between the two counts is only logged. Processing goes on with
                ' whatever pairs were filled in; values past the keys' slots are not stored.
                If index <> valueIndex Then
                    LogError(LitC985)
                End If

                Dim extractedCount As Integer = LitC958
                Dim matchedCount As Integer = LitC955
                Dim foundCount As Integer = LitC97B
                Dim elapsed As Integer = GetElapsedMilliseconds(LitC97C)
                ' Encoding precedence grows through the method. The system default comes first,
                ' then the project default, then any encoding key in the section. The project's
                ' section encoding is applied last and so overrides all of them. encodingSource
                ' records which one won, for the log line further down.
                Dim fileEncoding As System.Text.Encoding = System.Text.Encoding.Default
                Dim encodingSource As String = LitC9A9
                If CurrentProject.DefaultEncodingName <> LitC9A5 Then
                    fileEncoding = GetFileEncoding(CurrentProject.DefaultEncodingName)
                    encodingSource = LitC9DE
                End If
                modIO.WriteLog(LitC9D7)
                ' The count must be saved here because index is reused as the loop variable of
                ' both key loops below, which overwrite it.
                Dim keyCount As Integer = index
                If keyCount >= LitCC67 Then
                    Dim firstSetting As String = LitCCB6
                    Dim secondSetting As String = LitCCBB
                    Dim sectionFiles As List(Of clFileInSection)
                    ' Every key is visited. When a key occurs more than once, the later value
                    ' overwrites the earlier one.
                    For index = LitCCB8 To keyCount - LitCCB5
                        ' The upper-cased key is compared with the literal as it stands. This test
                        ' and the ones like it only match when that literal is upper case. The
                        ' processor test further down upper-cases both sides.
                        If keys(index).ToUpper = LitCCB7 Then
                            firstSetting = values(index)
                        End If
                        If keys(index).ToUpper = LitCCBD Then
                            secondSetting = values(index)
                        End If
                        If keys(index).ToUpper = LitCC97 Then
                            fileEncoding = GetFileEncoding(values(index))
                            encodingSource = LitCCCB
                        End If
                    Next
                    ' This runs after the key loop, so a project-level section encoding overrides
                    ' an encoding key set in the section itself.
                    If CurrentProject.SectionEncodingName <> LitCCC8 Then
                        fileEncoding = GetFileEncoding(CurrentProject.SectionEncodingName)
                        encodingSource = LitCCE8
                    End If

                    ' Collect the files of this section
                    sectionFiles = New List(Of clFileInSection)()
                    sectionFiles.Clear()
                    For fileIndex = LitCC88 To fileNames.Length - LitCC87
                        buffer = fileNames(fileIndex)
                        ' A file name equal to this literal is skipped before any pattern is
                        ' tried.
                        If buffer <> LitCC57 Then
                            Dim displayName As String = buffer
                            ' The display name is rewritten only when a name pattern is set. The
                            ' file path itself is left unchanged.
                            If CurrentProject.NamePattern <> LitCC79 Then
                                displayName = System.Text.RegularExpressions.Regex.Replace(displayName, CurrentProject.NamePattern, CurrentProject.NameReplacement, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                            End If
                            Dim linkName As String = buffer
                            linkName = System.Text.RegularExpressions.Regex.Replace(linkName, LitCC7D, LitCCA7)

                            ' Add to collection
                            Dim fileEntry As New clFileInSection()
                            fileEntry.fileName = fileNames(fileIndex)
                            fileEntry.DisplayName = displayName
                            fileEntry.name = linkName

                            Dim isIncluded As Boolean = False
                            Dim isExcluded As Boolean = False

                            ' All keys are tested against the full path in buffer. A file is kept
                            ' only when at least one include pattern matches and no exclude
                            ' pattern matches, whatever order the keys come in. The mark flag is
                            ' set by its own pattern and does not affect selection.
                            For index = LitCCDE To keyCount - LitCE6B
                                If keys(index).ToUpper = LitCE6A Then
                                    ' Patterns come from the section values. An invalid pattern
                                    ' makes Regex.IsMatch throw, which ends the whole section at
                                    ' the outer handler.
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isIncluded = True
                                    End If
                                End If
                                If keys(index).ToUpper = LitCEBB Then
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        fileEntry.used = True
                                    End If
                                End If
                                If keys(index).ToUpper = LitCEB8 Then
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isExcluded = True
                                    End If
                                End If
                                If keys(index).ToUpper = LitCE9E Then
                                    ' This tests the key's value, not the file path, against the
                                    ' allowed path pattern. A value outside it excludes the file
                                    ' even when an include pattern matched.
                                    If Not System.Text.RegularExpressions.Regex.IsMatch(values(index), modSecurity.LicenseDetails.AllowedPathPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isExcluded = True
                                        WriteStatus(LitCE9D & buffer)
                                    End If
                                End If
                                If keys(index).ToUpper = LitCEC9.ToUpper Then
                                    ' When several processor keys are present, the last one wins.
                                    fileEntry.file = values(index)
                                End If
                            Next
                            If isIncluded And Not isExcluded Then
                                sectionFiles.Add(fileEntry)
                            End If
                        End If
                    Next
                    If sectionFiles.Count >= LitCECA Then

                        ' fileCount is set only here. When no file is selected, it keeps its
                        ' initial value, and that value decides which branch the statistics step
                        ' takes.
                        fileCount = sectionFiles.Count

                        Dim progress As New clProcess()
                        progress.Title = LitCECD
                        progress.StepCount = fileCount

                        ' Process the files of this section
                        For fileIndex = LitCEEE To sectionFiles.Count - LitCEEA
                            Dim entry As New clFileInSection
                            entry = sectionFiles(fileIndex)

                            Dim label As String
                            ' This one entry takes its size from the in-memory index page instead
                            ' of from disk.
                            If entry.fileName.ToUpper = LitCE8A Then
                                fileSize = IndexPage.Content.Length
                                totalSize += fileSize
                            Else
                                ' When FileInfo fails, the error is logged and the file counts as
                                ' size 0.
                                Try
                                    ' Display progress
                                    ShowProgress(LitCE56 & entry.fileName, LitCE55)
                                    Dim info As New System.IO.FileInfo(entry.fileName)
                                    fileSize = info.Length
                                    totalSize += fileSize
                                Catch ex As Exception
                                    fileSize = 0
                                    LogError(LitCE79)
                                End Try
                            End If

                            label = entry.fileName
                            ' With paths hidden, a fixed label is used whatever the label mode
                            ' says.
                            If Not CurrentProject.ShowPaths Then
                                label = LitCE75
                            ElseIf CurrentProject.LabelMode.ToUpper = LitCEAB Then
                                label = LitCED6
                            ElseIf CurrentProject.LabelMode.ToUpper = LitCEDB Or CurrentProject.LabelMode.ToUpper = LitCED5 Then
                                label = System.Text.RegularExpressions.Regex.Replace(label, LitC86B, LitC867)
                            ElseIf CurrentProject.LabelMode.ToUpper = LitC86A Then
                                label = label
                            End If

                            buffer = entry.fileName
                            ShowProgress(LitC8BA & entry.file & LitC898 & buffer & LitC8C9 & label, LitC8C8)
                            ' This processor name is compared exactly, with case. Every other
                            ' processor name below is compared in upper case on both sides.
                            If entry.file = LitC8C7 Then
                                ' All three processors that take both settings receive
                                ' secondSetting before firstSetting.
                                IlIIlIlIIllIIllIlIIIIllI(buffer, LitC8CD, secondSetting, firstSetting, keyCount, keys, values)
                                lineTotal += IlIIlIlIIllIIllIlIIIIIll
                                codeTotal += IlIIlIlIIllIIllIlIIIIIIl
                            ElseIf entry.file.ToUpper = LitC8EA.ToUpper Then
                                ProcessTextFile(buffer, keyCount, keys, values, label, fileEncoding, entry.name, projectName & LitC88E & sectionName)
                                ' The counts and report values are module-level results of the
                                ' call just made. They have to be read here, before the next
                                ' file's call replaces them.
                                lineTotal += TextLineCount
                                codeTotal += TextCodeCount
                                extractedCount += TextExtractedCount
                                foundCount += TextFoundCount
                                matchedCount += TextMatchedCount
                                SummaryReport.add(entry.DisplayName, projectName, LitC85C, TextCodeCount, TextReportA, TextReportB, TextReportC)
                            ElseIf entry.file.ToUpper = LitC85A.ToUpper Then
                                ProcessSourceFile(buffer, entry.DisplayName, matchedNames, keyCount, keys, values, secondSetting, firstSetting, entry.used, label, fileEncoding, progress, fileSize, secureMode)
                                lineTotal += SourceLineCount
                                codeTotal += SourceCodeCount
                                extractedCount += SourceExtractedCount
                                foundCount += SourceFoundCount
                                matchedCount += SourceMatchedCount
                                SummaryReport.add(entry.DisplayName, projectName, LitC876, SourceCodeCount, SourceReportA, SourceReportB, SourceReportC)
                            ElseIf entry.file.ToUpper = LitC877.ToUpper Then
                                ProcessMarkupFile(buffer, entry.DisplayName, matchedNames, keyCount, keys, values, secondSetting, firstSetting, entry.used, label, fileEncoding, entry.name, projectName & LitC87A & sectionName, progress)
                                lineTotal += MarkupLineCount
                                codeTotal += MarkupCodeCount
                                SummaryReport.add(entry.DisplayName, projectName, LitC87D, MarkupCodeCount, MarkupReportA, MarkupReportB, MarkupReportC)
                            ElseIf entry.file.ToUpper = LitC8A5.ToUpper Then
                                SummaryReport.add(entry.DisplayName, projectName, LitC8DB, LitC8D7, LitC8DD, LitC568, LitC5B8)
                            ElseIf entry.file.ToUpper = LitC59C.ToUpper Then
                                ' A copied file has no separate code count, so its line count is
                                ' added to both totals.
                                modIO.CopyFile(buffer, LitC59A, LitC5CC, LitC5C8, True)
                                lineTotal += modIO.CopiedLineCount
                                codeTotal += modIO.CopiedLineCount
                            ElseIf entry.file.ToUpper = LitC5E6.ToUpper Then
                                modIO.ConvertFile(buffer, entry.name, ReadSetting(settingsFile, LitC5E8), ReadSetting(settingsFile, LitC58C), ReadSetting(settingsFile, LitC58D), ReadSetting(settingsFile, LitC555), fileEncoding)
                                lineTotal += modIO.ConvertedLineCount
                                codeTotal += modIO.ConvertedLineCount
                                extractedCount += modIO.ConvertedExtractedCount
                                ' Conversion has no found or matched counts of its own, so fixed
                                ' literals are added in their place.
                                foundCount += LitC579
                                matchedCount += LitC578
                                SummaryReport.add(entry.DisplayName, projectName, LitC57A, modIO.ConvertedExtractedCount, LitC5A6, LitC5A5, LitC5AD)
                            Else
                                ' An unknown processor is logged and the file is skipped. Its
                                ' progress row is still written and Current still advances, so
                                ' progress counts every selected file.
                                LogError(LitC5D5 & entry.file)
                            End If
                            modIO.WriteLog(LitC5DD)
                            modIO.WriteLog(progress.GetProgressText(LitC769, LitC76C, LitC767, LitC7B6))
                            ' Current advances after the row is written, so each row is formatted
                            ' before its own file is counted.
                            progress.CurrentStep += LitC796
                        Next
                        modIO.WriteLog(progress.GetProgressText(LitC798, LitC7C6, LitC7E6, LitC786))
                    Else
                        modIO.WriteLog(LitC788)
                    End If

                    ' Section statistics
                    If fileCount >= LitC78D Then
                        ' The open count adds the strings found but not matched, for example 40
                        ' found and 31 matched adds 9.
                        GrandTotals.ExtractedCount += extractedCount
                        GrandTotals.FoundCount += foundCount
                        GrandTotals.OpenCount += (foundCount - matchedCount)
                        modIO.WriteLog(LitC757 & fileCount.ToString() & LitC779 & codeTotal.ToString() & LitC777 & lineTotal.ToString())
                        modIO.WriteLog(LitC7A6 & fileEncoding.CodePage.ToString() & LitC7AD & fileEncoding.HeaderName.ToString() & LitC7D5 & encodingSource)
                        ' The division here is floating point, and Math.Round rounds halves to
                        ' even, so 2.5 becomes 2 and 3.5 becomes 4.
                        modIO.WriteLog(LitCA66 & extractedCount.ToString() & LitCA65 & foundCount.ToString() & LitCA6A & matchedCount.ToString() & LitCABC & Math.Round(totalSize / LitCA99).ToString())
                        ' Until this line, elapsed holds the starting mark taken before
                        ' processing. After it, elapsed holds the time spent on the section.
                        elapsed = GetElapsedMilliseconds(elapsed)
                        ' Both rates below divide by elapsed, so they are written only when it
                        ' differs from this literal. Otherwise a separate line is logged instead.
                        If elapsed <> LitCAC6 Then
                            modIO.WriteLog(LitCAC8 & (elapsed / LitCACD).ToString() & LitCAEA & Math.Round(extractedCount / elapsed * LitCA8B).ToString() & LitCA8C & Math.Round(totalSize / LitCA5C / elapsed * LitCA5A).ToString())
                        Else
                            modIO.WriteLog(LitCA7E)
                        End If
                    Else
                        modIO.WriteLog(LitCAA9)
                    End If
                End If
            End If
        Catch ex As Exception
            LogError(LitCAD9)
        End Try
    End Sub
End Module
