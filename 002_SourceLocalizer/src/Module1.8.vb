Partial Module Module1
    ' Filler state of ProcessSection: set and compared only, read by nothing else.
    Private Junk5ACA, Junk5DB6, Junk5DCD, Junk7669, Junk768C, Junk76A5, Junk76BB, Junk76D9, Junk79CC, Junk79EA, Junk7B69, Junk7B77 As Boolean
    Private Junk7BA9, Junk7BBB, Junk7BEB, Junk7BED, Junk7C85, Junk7CCA, Junk7CE6 As Boolean
    Private Junk9559, Junk9565, Junk9576, Junk957D, Junk9585, Junk9587, Junk9598, Junk959C, Junk95B5, Junk95CA, Junk95CE, Junk95EA As Integer
    Private Junk9655, Junk9659, Junk966C, Junk9676, Junk9678, Junk9697, Junk9699, Junk96AA, Junk96AD, Junk96AE, Junk96B5, Junk96BC As Integer
    Private Junk96CD, Junk96D6, Junk96ED, Junk9755, Junk9766, Junk976C, Junk978A, Junk9799, Junk979D, Junk97AA, Junk97BB, Junk97BC As Integer
    Private Junk97CA, Junk97CD, Junk97DD, Junk97DE, Junk97E5, Junk9859, Junk9868, Junk986C, Junk9879, Junk9885, Junk989C, Junk98A6 As Integer
    Private Junk98B5, Junk98B9, Junk98CC, Junk98DA, Junk98EA, Junk98ED, Junk995D, Junk9968, Junk998C, Junk998D, Junk9999, Junk999B As Integer
    Private Junk99BB, Junk99CD, Junk99DB, Junk99EA, Junk99EC, Junk9A55, Junk9A5B, Junk9A6A, Junk9A77, Junk9A78, Junk9A96, Junk9AAE As Integer
    Private Junk9AC5, Junk9AD6, Junk9B55, Junk9B66, Junk9B7B, Junk9B7D, Junk9B8E, Junk9B98, Junk9B9D, Junk9BA6, Junk9BA8, Junk9BBD As Integer
    Private Junk9BD5, Junk9BDB, Junk9BE5, Junk9C66, Junk9C76, Junk9C7E, Junk9C86, Junk9C8D, Junk9C9D, Junk9CA7, Junk9CB5, Junk9CBC As Integer
    Private Junk9CBE, Junk9CC8, Junk9CD7, Junk9CDE, Junk9CEB, Junk9D55, Junk9D58, Junk9D69, Junk9D86, Junk9D97, Junk9DA8, Junk9DB6 As Integer
    Private Junk9DC5, Junk9DD9, Junk9E58, Junk9E65, Junk9E6E, Junk9E78, Junk9E8B, Junk9E98, Junk9EAE, Junk9EB8, Junk9EB9, Junk9EC8 As Integer
    Private Junk9ECA, Junk9ECD, Junk9EDC, JunkB556, JunkB58C, JunkB5AA, JunkB5B6, JunkB5B8, JunkB5EE, JunkB756, JunkB766, JunkB767 As Integer
    Private JunkB76A, JunkB789, JunkB79B, JunkB7A6, JunkB7A7, JunkB7B5, JunkB7B6, JunkB7B8, JunkB7BD, JunkB7E9, JunkB85A, JunkB85D As Integer
    Private JunkB86D, JunkB87C, JunkB8BD, JunkB8C5, JunkB8D6, JunkBA56, JunkBA57, JunkBA68, JunkBA78, JunkBA8B, JunkBA95, JunkBA97 As Integer
    Private JunkBA9E, JunkBAA5, JunkBAAD, JunkBABC, JunkBADC, JunkBD66, JunkBD88, JunkBD9E, JunkBDA7, JunkBDB5, JunkBDB8, JunkBDBD As Integer
    Private JunkBDCD, JunkBDCE, JunkBDD8, JunkBE57, JunkBE5D, JunkBE7D, JunkBEA6, JunkBEA7, JunkBED5, JunkBED6, JunkBED8, JunkC65C As Integer
    Private JunkC677, JunkC67B, JunkC69B, JunkC6AE, JunkC6B5, JunkC6BC, JunkC6CE, JunkC6EE As Integer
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
                If JunkB8D6 = JunkB7E9 Then : JunkB8D6 = JunkB7E9 : End If
                If lineMatch.Success Then
                    If JunkBDCE = JunkBEA7 Then : JunkBDCE = JunkBEA7 : End If
                    If Junk966C Then : Junk9D58 = Junk966C : End If
                    If Junk9C7E Then : End If
                    ' A line counts only when all three named groups took part in the match. Other
                    ' lines are passed over silently.
                    If lineMatch.Groups(LitCB9B).Success And lineMatch.Groups(LitCB98).Success And lineMatch.Groups(LitCBCE).Success Then
                        If JunkC6AE Then : JunkC6CE = JunkC6AE : End If
                        Junk98DA += Junk9C7E

                        ' Project and section names are compared in upper case, so the match
                        ' ignores case. Every matching line adds its name to matchedNames, not
                        ' just the first. That full list is what the source and markup processors
                        ' receive.
                        If (lineMatch.Groups(LitCBEB).ToString.ToUpper = projectName.ToUpper) And (lineMatch.Groups(LitCBE8).ToString.ToUpper = sectionName.ToUpper) Then
                            Junk9755 += Junk9678
                            If JunkB5B6 = JunkBDB5 Then : JunkB5B6 = JunkBDB5 : End If
                            found = True
                            matchedNames += LitCB8E & lineMatch.Groups(LitCB5E).ToString & LitCB5D
                            If Junk9D86 Then : JunkC6B5 = Junk9D86 : End If
                            Junk96CD += Junk98B5
                            Junk98B9 = Junk96AE
                        End If

                        Junk97DE += Junk978A
                        If Junk9EC8 Then : JunkC65C = Junk9EC8 : End If
                        Junk96AE += Junk957D

                    End If

                    If JunkB7A6 = JunkBADC Then : JunkB7A6 = JunkBADC : End If
                    Junk7CE6 = True
                End If
                Junk9E8B = Junk96D6
                JunkBDA7 = Junk98CC
            End While

            If JunkB87C = JunkBA78 Then : JunkB87C = JunkBA78 : End If

            If Junk9587 Then : Junk9EAE = Junk9598 : End If

            If Junk95CA Then : JunkC6BC = Junk95CA : End If
            If Junk9AC5 Then : Junk9A6A = Junk9AC5 : End If

            If Junk9697 Then : End If

            Junk978A += Junk9CDE

            ' When no line names this project and section, nothing below runs and nothing is
            ' written for the section.
            If Not (found) Then
                Junk9C86 += Junk9C76
                Junk79EA = True
            Else
                Junk9E6E = Junk9EDC
                If JunkB76A = JunkBDB5 Then : JunkB76A = JunkBDB5 : End If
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
                Junk768C = True
                While GetNextLine(buffer)
                    index += LitC995
                    Junk9859 += JunkBDA7
                End While
                Junk9968 = Junk9879
                ' Dim keys(n) declares an upper bound, so it holds n + 1 slots.
                Dim keys(index) As String
                Dim values(index) As String

                ' Read the keys and their values
                buffer = keyList
                index = LitC99D
                Junk7C85 = True
                While GetNextLine(buffer)
                    index += LitC9C5
                    keys(index - LitC9C7) = strCurrentLine
                End While
                ' Values pair with keys by position: the i-th line of valueList belongs to the
                ' i-th line of keyList.
                buffer = valueList
                valueIndex = LitC9E7
                Junk9B55 = Junk9CC8
                Junk76A5 = True
                While GetNextLine(buffer)
                    valueIndex += LitC986
                    If valueIndex - LitC989 <= UBound(values) Then values(valueIndex - LitC989) = strCurrentLine
                    Junk9678 = Junk986C
                    Junk7BBB = True
                End While
                Junk97CD = Junk957D
                Junk98ED += Junk98EA
                If Junk9A6A Then : Junk9AD6 = Junk9A6A : End If
                ' A mismatch between the two counts is only logged. Processing goes on with
                ' whatever pairs were filled in; values past the keys' slots are not stored.
                If index <> valueIndex Then
                    LogError(LitC985)
                    If Junk9EC8 Then : Junk97DD = Junk9E65 : End If
                    If Junk9BDB Then : Junk99EC = Junk9BDB : End If
                End If
                Junk9E98 += Junk96B5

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
                If JunkC6AE Then : Junk9DC5 = JunkC6AE : End If
                If CurrentProject.DefaultEncodingName <> LitC9A5 Then
                    If JunkBA8B = JunkBE5D Then : JunkBA8B = JunkBE5D : End If
                    fileEncoding = GetFileEncoding(CurrentProject.DefaultEncodingName)
                    encodingSource = LitC9DE
                    If Junk9A55 Then : Junk97DE = Junk96AD : End If
                End If
                Junk97DD += Junk9C9D
                modIO.WriteLog(LitC9D7)
                ' The count must be saved here because index is reused as the loop variable of
                ' both key loops below, which overwrite it.
                Dim keyCount As Integer = index
                If Junk959C Then : Junk9D86 = Junk959C : End If
                Junk9CBE += Junk9BA6
                Junk7BEB = True
                If keyCount >= LitCC67 Then
                    Junk9598 += Junk9655
                    If JunkBA8B = JunkBA57 Then : JunkBA8B = JunkBA57 : End If
                    Dim firstSetting As String = LitCCB6
                    Dim secondSetting As String = LitCCBB
                    Junk7BED = True
                    Dim sectionFiles As List(Of clFileInSection)
                    ' Every key is visited. When a key occurs more than once, the later value
                    ' overwrites the earlier one.
                    For index = LitCCB8 To keyCount - LitCCB5
                        If Junk998C Then : Junk9999 = Junk9B8E : End If
                        Junk7B77 = True
                        ' The upper-cased key is compared with the literal as it stands. This test
                        ' and the ones like it only match when that literal is upper case. The
                        ' processor test further down upper-cases both sides.
                        If keys(index).ToUpper = LitCCB7 Then
                            firstSetting = values(index)
                            Junk97BB = Junk986C
                        End If
                        If Junk9B98 Then : Junk9A5B = Junk9B98 : End If
                        If keys(index).ToUpper = LitCCBD Then
                            secondSetting = values(index)
                            Junk9565 = Junk98B9
                        End If
                        If Junk9CD7 Then : Junk99BB = Junk9CD7 : End If
                        If Junk9B7B Then : End If
                        If keys(index).ToUpper = LitCC97 Then
                            fileEncoding = GetFileEncoding(values(index))
                            encodingSource = LitCCCB
                            If JunkBED5 = JunkBA78 Then : JunkBED5 = JunkBA78 : End If
                        End If
                        Junk9ECD = JunkBDD8
                    Next
                    If Junk95EA Then : End If
                    Junk7669 = True
                    ' This runs after the key loop, so a project-level section encoding overrides
                    ' an encoding key set in the section itself.
                    If CurrentProject.SectionEncodingName <> LitCCC8 Then
                        fileEncoding = GetFileEncoding(CurrentProject.SectionEncodingName)
                        encodingSource = LitCCE8
                        If JunkC69B Then : Junk9565 = Junk9699 : End If
                        Junk957D += Junk998D
                        Junk99CD = Junk9BA8
                    End If

                    ' Collect the files of this section
                    sectionFiles = New List(Of clFileInSection)()
                    sectionFiles.Clear()
                    If Junk9C86 Then : End If
                    For fileIndex = LitCC88 To fileNames.Length - LitCC87
                        buffer = fileNames(fileIndex)
                        If JunkBA78 = JunkB7A7 Then : JunkBA78 = JunkB7A7 : End If
                        Junk995D = JunkBDD8
                        ' A file name equal to this literal is skipped before any pattern is
                        ' tried.
                        If buffer <> LitCC57 Then
                            Dim displayName As String = buffer
                            If JunkBD9E = JunkBA56 Then : JunkBD9E = JunkBA56 : End If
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
                                If Junk9B7D Then : Junk9D55 = Junk9B7D : End If
                                If keys(index).ToUpper = LitCE6A Then
                                    Junk9576 += Junk978A
                                    If JunkB5AA = JunkB79B Then : JunkB5AA = JunkB79B : End If
                                    If JunkBEA6 = JunkBD88 Then : JunkBEA6 = JunkBD88 : End If
                                    Junk76BB = True
                                    ' Patterns come from the section values. An invalid pattern
                                    ' makes Regex.IsMatch throw, which ends the whole section at
                                    ' the outer handler.
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        If JunkB8BD = JunkB7BD Then : JunkB8BD = JunkB7BD : End If
                                        isIncluded = True
                                        Junk9C76 = Junk9C8D
                                    End If
                                    Junk9BBD = Junk9B55
                                    If JunkB7B6 = JunkBADC Then : JunkB7B6 = JunkBADC : End If
                                    If Junk9659 Then : Junk9868 = Junk9659 : End If
                                    If Junk989C Then : Junk98A6 = Junk989C : End If
                                    Junk978A = Junk9699
                                End If
                                If JunkBDCE = JunkBE7D Then : JunkBDCE = JunkBE7D : End If
                                If keys(index).ToUpper = LitCEBB Then
                                    Junk9E65 += Junk96AD
                                    If Junk9EB9 Then : Junk9AD6 = Junk9EB9 : End If
                                    Junk9BA6 = Junk9CC8
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        Junk9CDE = Junk995D
                                        fileEntry.used = True
                                        If Junk9D69 Then : Junk976C = Junk9585 : End If
                                        Junk9559 += Junk97E5
                                    End If
                                    Junk96CD += Junk9ECA
                                End If
                                If JunkC67B Then : Junk9A96 = JunkC67B : End If
                                If Junk9E65 Then : End If
                                Junk98DA += Junk9C66
                                If keys(index).ToUpper = LitCEB8 Then
                                    Junk99CD += Junk98EA
                                    If Junk95EA Then : End If
                                    If System.Text.RegularExpressions.Regex.IsMatch(buffer, values(index), System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        Junk9BD5 += Junk9B55
                                        isExcluded = True
                                        If JunkB5AA = JunkB767 Then : JunkB5AA = JunkB767 : End If
                                        Junk976C += Junk9C76
                                    End If
                                    If Junk9A6A Then : Junk96D6 = Junk98CC : End If
                                    If Junk95CA Then : Junk9CBC = Junk95CA : End If
                                    If Junk9885 Then : Junk9EC8 = Junk9885 : End If
                                    Junk9CBE += Junk9C76
                                    Junk96BC = Junk9C9D
                                End If
                                If Junk9D55 Then : Junk9AAE = Junk9D55 : End If
                                Junk76D9 = True
                                If keys(index).ToUpper = LitCE9E Then
                                    If JunkB5EE = JunkBAAD Then : JunkB5EE = JunkBAAD : End If
                                    If Junk9D86 Then : Junk9655 = Junk976C : End If
                                    If Junk99EC Then : Junk99BB = Junk99EC : End If
                                    ' This tests the key's value, not the file path, against the
                                    ' allowed path pattern. A value outside it excludes the file
                                    ' even when an include pattern matched.
                                    If Not System.Text.RegularExpressions.Regex.IsMatch(values(index), modSecurity.LicenseDetails.AllowedPathPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                        isExcluded = True
                                        WriteStatus(LitCE9D & buffer)
                                        If Junk95CA Then : Junk9CBC = Junk95CA : End If
                                        Junk9999 = Junk9C66
                                    End If
                                    Junk5DB6 = True
                                End If
                                If Junk9BD5 Then : End If
                                Junk9755 = Junk9E6E
                                If keys(index).ToUpper = LitCEC9.ToUpper Then
                                    Junk957D = Junk9E78
                                    ' When several processor keys are present, the last one wins.
                                    fileEntry.file = values(index)
                                    If Junk9B7D Then : Junk9587 = Junk9B7D : End If
                                    Junk999B = Junk9E8B
                                End If
                            Next
                            If JunkBED8 = JunkBA9E Then : JunkBED8 = JunkBA9E : End If
                            If Junk9DA8 Then : Junk9697 = Junk97E5 : End If
                            If Junk9A78 Then : Junk9A77 = Junk9A78 : End If
                            If Junk998C Then : Junk9587 = Junk998C : End If
                            Junk978A += Junk9E78
                            If isIncluded And Not isExcluded Then
                                If JunkB58C = JunkB86D Then : JunkB58C = JunkB86D : End If
                                sectionFiles.Add(fileEntry)
                            End If
                            Junk995D += Junk9697
                        End If
                    Next
                    Junk98DA = Junk95EA
                    If Junk9A5B Then : JunkC6EE = Junk9A5B : End If
                    Junk9BA6 = Junk9559
                    If sectionFiles.Count >= LitCECA Then

                        If JunkB5B8 = JunkBDCD Then : JunkB5B8 = JunkBDCD : End If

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

                            If JunkB789 = JunkB5AA Then : JunkB789 = JunkB5AA : End If
                            If JunkC69B Then : Junk9DD9 = JunkC69B : End If
                            Junk7B69 = True
                            Dim label As String
                            ' This one entry takes its size from the in-memory index page instead
                            ' of from disk.
                            If entry.fileName.ToUpper = LitCE8A Then
                                fileSize = IndexPage.Content.Length
                                totalSize += fileSize
                                Junk96B5 += Junk97E5
                                Junk978A = Junk9879
                            Else
                                Junk9697 = Junk95EA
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
                                If JunkB756 = JunkBED6 Then : JunkB756 = JunkBED6 : End If
                                If JunkC677 Then : Junk97E5 = Junk9968 : End If
                            End If

                            label = entry.fileName
                            If Junk97CA Then : Junk9DB6 = Junk97CA : End If
                            If Junk9D69 Then : Junk96ED = Junk9D69 : End If
                            ' With paths hidden, a fixed label is used whatever the label mode
                            ' says.
                            If Not CurrentProject.ShowPaths Then
                                Junk9B66 += Junk9ECD
                                If JunkBA95 = JunkB85D Then : JunkBA95 = JunkB85D : End If
                                label = LitCE75
                            ElseIf CurrentProject.LabelMode.ToUpper = LitCEAB Then
                                label = LitCED6
                            ElseIf CurrentProject.LabelMode.ToUpper = LitCEDB Or CurrentProject.LabelMode.ToUpper = LitCED5 Then
                                If JunkB7B8 = JunkB7B5 Then : JunkB7B8 = JunkB7B5 : End If
                                label = System.Text.RegularExpressions.Regex.Replace(label, LitC86B, LitC867)
                            ElseIf CurrentProject.LabelMode.ToUpper = LitC86A Then
                                label = label
                                If Junk96AA Then : Junk9CC8 = Junk95CE : End If
                            End If

                            buffer = entry.fileName
                            ShowProgress(LitC8BA & entry.file & LitC898 & buffer & LitC8C9 & label, LitC8C8)
                            Junk97BC += Junk99CD
                            ' This processor name is compared exactly, with case. Every other
                            ' processor name below is compared in upper case on both sides.
                            If entry.file = LitC8C7 Then
                                Junk9CB5 = Junk96AE
                                Junk976C += Junk98ED
                                If JunkBD66 = JunkB8C5 Then : JunkBD66 = JunkB8C5 : End If
                                ' All three processors that take both settings receive
                                ' secondSetting before firstSetting.
                                IlIIlIlIIllIIllIlIIIIllI(buffer, LitC8CD, secondSetting, firstSetting, keyCount, keys, values)
                                lineTotal += IlIIlIlIIllIIllIlIIIIIll
                                codeTotal += IlIIlIlIIllIIllIlIIIIIIl
                            ElseIf entry.file.ToUpper = LitC8EA.ToUpper Then
                                If JunkBDBD = JunkBA97 Then : JunkBDBD = JunkBA97 : End If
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
                                If JunkB556 = JunkBA56 Then : JunkB556 = JunkBA56 : End If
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
                                Junk95EA = Junk9799
                                Junk7BA9 = True
                            ElseIf entry.file.ToUpper = LitC8A5.ToUpper Then
                                Junk9EB8 += Junk9BE5
                                If JunkBA68 = JunkBDB8 Then : JunkBA68 = JunkBDB8 : End If
                                SummaryReport.add(entry.DisplayName, projectName, LitC8DB, LitC8D7, LitC8DD, LitC568, LitC5B8)
                                Junk5DCD = True
                            ElseIf entry.file.ToUpper = LitC59C.ToUpper Then
                                ' A copied file has no separate code count, so its line count is
                                ' added to both totals.
                                modIO.CopyFile(buffer, LitC59A, LitC5CC, LitC5C8, True)
                                lineTotal += modIO.CopiedLineCount
                                codeTotal += modIO.CopiedLineCount
                                Junk79CC = True
                            ElseIf entry.file.ToUpper = LitC5E6.ToUpper Then
                                If JunkBABC = JunkBEA7 Then : JunkBABC = JunkBEA7 : End If
                                modIO.ConvertFile(buffer, entry.name, ReadSetting(settingsFile, LitC5E8), ReadSetting(settingsFile, LitC58C), ReadSetting(settingsFile, LitC58D), ReadSetting(settingsFile, LitC555), fileEncoding)
                                lineTotal += modIO.ConvertedLineCount
                                codeTotal += modIO.ConvertedLineCount
                                extractedCount += modIO.ConvertedExtractedCount
                                ' Conversion has no found or matched counts of its own, so fixed
                                ' literals are added in their place.
                                foundCount += LitC579
                                matchedCount += LitC578
                                SummaryReport.add(entry.DisplayName, projectName, LitC57A, modIO.ConvertedExtractedCount, LitC5A6, LitC5A5, LitC5AD)
                                Junk97E5 += Junk9766
                                Junk9B7B = Junk9CB5
                            Else
                                If JunkB8C5 = JunkBE5D Then : JunkB8C5 = JunkBE5D : End If
                                ' An unknown processor is logged and the file is skipped. Its
                                ' progress row is still written and Current still advances, so
                                ' progress counts every selected file.
                                LogError(LitC5D5 & entry.file)
                                If Junk97AA Then : Junk9D97 = Junk97AA : End If
                            End If
                            modIO.WriteLog(LitC5DD)
                            modIO.WriteLog(progress.GetProgressText(LitC769, LitC76C, LitC767, LitC7B6))
                            ' Current advances after the row is written, so each row is formatted
                            ' before its own file is counted.
                            progress.CurrentStep += LitC796
                        Next
                        Junk9968 += Junk97CD
                        modIO.WriteLog(progress.GetProgressText(LitC798, LitC7C6, LitC7E6, LitC786))
                        Junk979D += Junk99EA
                    Else
                        If JunkBAA5 = JunkBE57 Then : JunkBAA5 = JunkBE57 : End If
                        modIO.WriteLog(LitC788)
                    End If
                    Junk95CE = Junk95EA
                    Junk986C += Junk96B5
                    Junk96CD = Junk9C66
                    Junk7CCA = True

                    ' Section statistics
                    If fileCount >= LitC78D Then
                        JunkBDD8 = Junk9E6E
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
                        If Junk9CEB Then : Junk9676 = Junk9CEB : End If
                        If Junk9999 Then : End If
                        Junk9B7B += Junk95B5
                        ' Both rates below divide by elapsed, so they are written only when it
                        ' differs from this literal. Otherwise a separate line is logged instead.
                        If elapsed <> LitCAC6 Then
                            Junk9CA7 += Junk9699
                            If JunkB766 = JunkBA9E Then : JunkB766 = JunkBA9E : End If
                            modIO.WriteLog(LitCAC8 & (elapsed / LitCACD).ToString() & LitCAEA & Math.Round(extractedCount / elapsed * LitCA8B).ToString() & LitCA8C & Math.Round(totalSize / LitCA5C / elapsed * LitCA5A).ToString())
                        Else
                            modIO.WriteLog(LitCA7E)
                            If Junk95CA Then : Junk9E58 = Junk95CA : End If
                            Junk5ACA = True
                        End If
                        Junk97BB += Junk9C7E
                    Else
                        If JunkBA57 = JunkBED8 Then : JunkBA57 = JunkBED8 : End If
                        modIO.WriteLog(LitCAA9)
                        If Junk9A78 Then : Junk9B7B = Junk9C66 : End If
                        If Junk9A96 Then : Junk96ED = Junk9A96 : End If
                    End If
                End If
                If JunkB85A = JunkB8BD Then : JunkB85A = JunkB8BD : End If
                If Junk998C Then : Junk99DB = Junk9B9D : End If
                If Junk9CBC Then : Junk9676 = Junk9CBC : End If
            End If
            Junk98EA = Junk97DE
        Catch ex As Exception
            LogError(LitCAD9)
        End Try
        Junk97DD = Junk98DA
        If Junk9DD9 Then : Junk9879 = Junk97CD : End If
    End Sub
End Module
