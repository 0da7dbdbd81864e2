Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ''' <summary>
    ''' Reads one source file with the given encoding and walks it line by line. It tracks nested
    ''' Begin/End blocks on controlStack, records control layout and text as resource values, and
    ''' rewrites string lines into lookups. It then writes the converted copy, the resource file and
    ''' the report text. Any parse failure is caught below and reported with the line reached.
    ''' </summary>
    Private Sub ParseFiles(fileName As String, fileIndex As Integer, fileList As String(), outputList As String(), namePrefix As String, enc As Encoding, targetName As String, relativePath As String)

        ' Per-file counters are reset first, so a file that fails early still reports from the
        ' reset values and not from the previous file.
        FileStringCount = CountStartStrings
        FileDuplicateCount = CountStartDuplicates
        FileReplacedCount = CountStartReplaced
        FileCharCount = CountStartChars
        FileCodeCharCount = CountStartCodeChars
        FileLineCount = CountStartLines
        FileSkippedCount = CountStartSkipped
        FileIgnoredCount = CountStartIgnored

        ' Declared outside the Try so the outer Catch can report the line that was being
        ' processed.
        Dim o As Integer = LineNumberStart

        Try

            WriteStatus(fileName)

            Dim tmp As Encoding = enc

            Dim sr As StreamReader
            Dim lines As ArrayList
            Dim s As String
            Dim newLines As ArrayList
            Dim resLines As ArrayList
            Dim controlLines As ArrayList
            Dim prevlines As String
            Dim joinNext As Boolean
            Dim joinEnd As Boolean
            Dim stringCount As Integer
            Dim duplicateCount As Integer
            Dim inAttribute As Boolean
            Dim attributeEnd As Boolean
            Dim lineContinues As Boolean
            Dim controlStack As ArrayList
            Dim depth As Integer
            Dim sectionLine As Integer
            Dim lastSectionLine As Integer
            Dim sectionStart As Integer
            Dim sectionName As String

            ' The same encoding is used for both writers below, so converted copies keep the input
            ' encoding.
            sr = New StreamReader(fileName, tmp)
            lines = New ArrayList
            lines.Clear()
            s = ReadBufferStart

            ' The whole file is read before any processing, because continued statements fetch the
            ' following physical line by index.
            While sr.EndOfStream = False
                s = sr.ReadLine()
                lines.Add(s)
                FileCharCount += s.Length
                FileCodeCharCount += Regex.Replace(s, PatWhitespace, ReplWhitespace).Length
                FileLineCount += LineCountStep
            End While

            ' The reader is closed before any writer opens. When the output suffix and extension
            ' are both empty, the output path equals fileName.
            sr.Close()

            newLines = New ArrayList
            newLines.Clear()

            resLines = New ArrayList
            resLines.Clear()

            controlLines = New ArrayList
            controlLines.Clear()

            prevlines = PrevLineStart

            joinNext = False
            joinEnd = False

            stringCount = StringCountStart
            duplicateCount = DuplicateCountStart

            inAttribute = False
            attributeEnd = False
            lineContinues = False

            s = BufferReset 'Remove the old buffer contents, they may hurt us later.

            controlStack = New ArrayList
            depth = -DepthStart
            controlStack.Clear()

            sectionLine = SectionLineStart
            lastSectionLine = -LastSectionLineStart
            sectionStart = -SectionOriginStart
            sectionName = SectionNameStart

            Dim m As Match
            Dim info As ControlInfo
            Dim declLine As String
            Dim rest As String
            Dim parentInfo As ControlInfo
            Dim value As String
            Dim pattern As String
            Dim captionMatch As Match
            Dim resName As String
            Dim props As String
            Dim propPattern As String
            Dim propValue As String
            Dim prefixText As String
            Dim lineSuffix As String
            Dim keyName As String
            Dim comment As String
            Dim keyPrefix As String
            Dim textInfo As ControlInfo
            Dim resKey As String
            Dim outFile As StreamWriter
            Dim resFile As StreamWriter

            If lines.Count >= MinLineCount Then
                ' The loop index o also serves as the line number passed to BuildLookup,
                ' ReplaceStrings and the warning and error messages.
                For o = FirstLineNumber To lines.Count

                    ' While a statement continues, s still holds the text joined so far, with its
                    ' continuation mark removed. Section lines are counted only at the start of a
                    ' logical statement, so a continued statement counts once.
                    If Not lineContinues Then
                        s = CStr(lines(o - LineIndexOffset))
                        If Regex.IsMatch(s, PatSectionLine) Then
                            sectionLine += SectionLineStep
                        End If
                    Else
                        s += Regex.Replace(CStr(lines(o - ContinuedLineOffset)), PatLeadingSpace, ReplLeadingSpace)
                    End If

                    ' A section header restarts the numbering origin and marks the header as the
                    ' last numbered line, which the check further down relies on.
                    If Regex.IsMatch(s, PatSectionA) Then
                        sectionName = SectionNameA
                        sectionStart = sectionLine
                        lastSectionLine = sectionLine
                    ElseIf Regex.IsMatch(s, PatSectionB) Then
                        sectionName = SectionNameB
                        sectionStart = sectionLine
                        lastSectionLine = sectionLine
                    End If

                    ' This runs before the block start below raises depth, so depth and
                    ' controlStack(depth) still refer to the enclosing control here.
                    m = Regex.Match(s, PatBegin)

                    If m.Success Then
                        If depth >= DeclDepthMin Then
                            declLine = CStr(DeclPrefix & controlStack(RootIndex).TYPE & DeclTypeSep & controlStack(depth).name & DeclNameSep & DeclPart1 & DeclPart2 & DeclPart3 & m.Groups(GroupControlType).ToString() & DeclEnd)
                            controlLines.Add(declLine)
                        Else
                            controlLines.Add(FormDeclLine)
                            ReportBuilder.Append(Chr(ReportNewLineA) & ReportFormText & fileName)
                            ReportBuilder.Append(Chr(ReportNewLineB) & ReportFormText2 & ReportFormText3)
                        End If
                    End If

                    m = Regex.Match(s, PatBlockStart)

                    ' Stack slots are reused by later siblings and only grow when depth reaches
                    ' the end of the list. Every field is therefore reset here, or values from an
                    ' earlier control would leak into this one.
                    If m.Success Then
                        depth += DepthStep
                        If depth >= controlStack.Count - StackCountOffset Then
                            controlStack.Add(EmptyControl)
                        End If
                        info.Name = DefaultName
                        info.Type = DefaultType
                        info.Left = DefaultLeft
                        info.Top = DefaultTop
                        info.Height = DefaultHeight
                        info.Width = DefaultWidth
                        info.Text = DefaultText
                        info.Properties = DefaultProperties
                        info.Style = DefaultStyle
                        info.ChildCount = DefaultChildCount
                        ' rest is the text after the block opener. When present, it splits into a
                        ' name (the PatControlType match) and a type (the remainder).
                        rest = Right(s, s.Length - m.Value.Length)
                        If rest <> EmptyDefinition Then
                            m = Regex.Match(rest, PatControlType)
                            info.Name = m.Value
                            info.Type = Right(rest, rest.Length - m.Value.Length)
                            info.Name = Regex.Replace(info.Name, PatNameA, ReplNameA)
                            info.Name = Regex.Replace(info.Name, PatNameB, ReplNameB)
                            info.Type = Regex.Replace(info.Type, PatTypeA, ReplTypeA)
                            info.Type = Regex.Replace(info.Type, PatTypeB, ReplTypeB)
                        Else
                            ' An anonymous block under a container gets a generated name from the
                            ' parent's child count after the increment. The parent entry is a
                            ' copy, so it has to be written back for the count to persist.
                            If depth >= ChildDepthMin Then
                                If (controlStack(depth - ParentOffsetA).TYPE.toupper = ContainerTypeA.ToUpper() Or controlStack(depth - ParentOffsetB).TYPE.toupper = ContainerTypeB.ToUpper()) And Regex.IsMatch(s, PatChildControl, RegexOptions.IgnoreCase) Then
                                    parentInfo = CType(controlStack(depth - ParentOffsetC), ControlInfo)
                                    parentInfo.ChildCount += ChildCountStep
                                    controlStack(depth - ParentOffsetD) = parentInfo
                                    info.Name = ChildNamePrefix + parentInfo.ChildCount.ToString()
                                End If
                            End If
                        End If
                        ' The entry is stored even when the block had no definition, so later
                        ' property lines and the End handler always find a slot at this depth.
                        controlStack(depth) = info
                    End If

                    If depth >= PropertyDepthMin Then
                        value = CaptionStartA
                        pattern = PatCaption
                        value = CaptionStartB
                        ' A caption line is replaced entirely by a lookup call. The key path joins
                        ' the names of every level from CaptionLevelStart to depth, each followed
                        ' by CaptionNameSep, plus the property name.
                        captionMatch = Regex.Match(s, pattern, RegexOptions.IgnoreCase)
                        If captionMatch.Success Then
                            value = CaptionNameStart
                            For j As Integer = CaptionLevelStart To depth
                                value = CStr(value & controlStack(j).name & CaptionNameSep)
                            Next
                            s = captionMatch.Groups(GroupCaptionIndent).Value + CaptionAssign + modText.Localizer.BuildLookup(CaptionArg1, relativePath, targetName, value + captionMatch.Groups(GroupCaptionName).Value, captionMatch.Groups(GroupCaptionValue).Value, CaptionArg2, fileName + LineNumberSep + o.ToString(), CaptionArg3, CaptionArg4)
                        End If

                        pattern = PatLeft
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            ' Position and size stay as the regex-replaced text and are written
                            ' out unchanged as resource values. No numeric conversion happens
                            ' here.
                            value = Regex.Replace(s, pattern, ReplLeft, RegexOptions.IgnoreCase)
                            ' ControlInfo is handled as a value: each change is made on a copy
                            ' taken from the list and stored back, otherwise the list entry stays
                            ' unchanged.
                            info = CType(controlStack(depth), ControlInfo)
                            info.Left = value
                            controlStack(depth) = info
                        End If

                        pattern = PatTop
                        value = TopStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplTop, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Top = value
                            controlStack(depth) = info
                        End If

                        pattern = PatWidth
                        value = WidthStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplWidth, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Width = value
                            controlStack(depth) = info
                        End If

                        pattern = PatHeight
                        value = HeightStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplHeight, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Height = value
                            controlStack(depth) = info
                        End If

                        pattern = PatFontProperty
                        value = FontStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplFontName, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            ' Properties only accumulates. Font name and value are appended for
                            ' each matching line, and the style checks at the End handler search
                            ' this whole text.
                            info.Properties = info.Properties + FontNameStart + value + FontNameEnd
                            value = Regex.Replace(s, pattern, ReplFontValue, RegexOptions.IgnoreCase)
                            info.Properties = info.Properties + value + FontValueEnd
                            controlStack(depth) = info
                        End If
                    End If

                    m = Regex.Match(s, PatEnd)

                    ' Resource entries are written only at or above OutputDepthMin, but depth is
                    ' lowered for every End regardless.
                    If m.Success Then
                        If depth >= OutputDepthMin Then
                            resName = ResNameStart
                            ' The separator goes only between levels. For example, levels Form1,
                            ' Frame1 and Label1 give Form1, sep, Frame1, sep, Label1, with nothing
                            ' trailing.
                            For k As Integer = ResLevelStart To depth
                                resName = CStr(resName & controlStack(k).name)
                                If k < depth Then
                                    resName += ResNameSep
                                End If
                            Next
                            info = CType(controlStack(depth), ControlInfo)
                            info.Text = Regex.Replace(info.Text, PatText1, ReplText1)
                            info.Text = Regex.Replace(info.Text, PatText2, ReplText2)
                            info.Text = Regex.Replace(info.Text, PatText3, ReplText3)
                            info.Text = Regex.Replace(info.Text, PatText4, ReplText4)
                            modText.AddResourceValue(fileName, resName, KeyName, info.Name)
                            modText.AddResourceValue(fileName, resName, KeyFullName, resName)
                            modText.AddResourceValue(fileName, resName, KeyA, ValueA)
                            modText.AddResourceValue(fileName, resName, KeyB, ValueB)
                            modText.AddResourceValue(fileName, resName, KeyC, ValueC)
                            ' Convert.ToInt32 throws on non-numeric or out-of-range text. This
                            ' inner Try reports that and carries on with whatever Style already
                            ' held, so one bad property does not abort the file.
                            Try
                                props = info.Properties
                                propPattern = PatStyleA
                                propValue = StyleValueA
                                propPattern = PatStyleB
                                propValue = StyleValueB
                                If Regex.IsMatch(props, propPattern, RegexOptions.IgnoreCase) Then
                                    propValue = Regex.Replace(props, propPattern, ReplStyleB, RegexOptions.IgnoreCase)
                                    info = CType(controlStack(depth), ControlInfo)
                                    If Not Regex.IsMatch(info.Properties, PatNoStyleA, RegexOptions.IgnoreCase) Then
                                        info.Style += Convert.ToInt32(propValue)
                                    End If
                                    If Not Regex.IsMatch(info.Properties, PatNoStyleB, RegexOptions.IgnoreCase) Then
                                        info.Style += Convert.ToInt32(propValue)
                                    End If
                                    controlStack(depth) = info
                                End If
                                propPattern = PatStyleC
                                propValue = StyleValueC
                                If Regex.IsMatch(props, propPattern, RegexOptions.IgnoreCase) Then
                                    propValue = Regex.Replace(props, propPattern, ReplStyleC, RegexOptions.IgnoreCase)
                                    info = CType(controlStack(depth), ControlInfo)
                                    info.Style += Convert.ToInt32(propValue)
                                    controlStack(depth) = info
                                End If
                            Catch styleEx As Exception
                                LogError(StyleErrorText)
                            End Try
                            ' The extra key is added only for types matching PatTypeNeedsKey whose
                            ' collected properties lack PatPropertiesHasKey.
                            If Regex.IsMatch(info.Type, PatTypeNeedsKey, RegexOptions.IgnoreCase) And Not Regex.IsMatch(info.Properties, PatPropertiesHasKey, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyExtra, ValueExtra)
                            End If
                            modText.AddResourceValue(fileName, resName, KeyLeft, info.Left)
                            modText.AddResourceValue(fileName, resName, KeyTop, info.Top)
                            modText.AddResourceValue(fileName, resName, KeyWidth, info.Width)
                            modText.AddResourceValue(fileName, resName, KeyHeight, info.Height)
                            modText.AddResourceValue(fileName, resName, KeyType, info.Type)
                            ' Exactly one kind entry is written, and the first matching pattern
                            ' wins. Reordering these tests changes the kind assigned to types that
                            ' match several patterns.
                            If Regex.IsMatch(info.Type, PatKind1, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind1, ValueKind1)
                            ElseIf Regex.IsMatch(info.Type, PatKind2, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind2, ValueKind2)
                            ElseIf Regex.IsMatch(info.Type, PatKind3, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind3, ValueKind3)
                            ElseIf Regex.IsMatch(info.Type, PatKind4, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind4, ValueKind4)
                            Else
                                modText.AddResourceValue(fileName, resName, KeyKind5, ValueKind5)
                            End If
                            modText.AddResourceValue(fileName, resName, KeyText, info.Text)
                            ' resName is reused for the report line, so past this point it no
                            ' longer holds the resource key.
                            resName = fileName + ReportSep1 + resName + ReportSep2 + info.Type + ReportSep3 + ReportSep4 + info.Left + ReportSep5 + info.Top + ReportSep6 + info.Width + ReportSep7 + info.Height + ReportSep8 + info.Text
                            ReportBuilder.Append(resName & Chr(ReportLineEnd))
                        End If
                        depth -= DepthStepDown
                        ' An unbalanced End is only logged here and parsing continues. The
                        ' whole-file balance is checked again after the loop.
                        If depth < -DepthMinimum Then
                            modIO.WriteLog(UnbalancedEndText)
                        End If
                    End If

                    ' A continued line is not emitted. Its mark is stripped and the next physical
                    ' line is appended on the next pass. The output therefore holds one line per
                    ' logical statement, and o then refers to its last physical line.
                    If Regex.IsMatch(s, PatContinuation) Then
                        s = Regex.Replace(s, PatContinuationMark, ReplContinuationMark)
                        lineContinues = True
                    ElseIf Regex.IsMatch(s, PatContinuationOnly) Then
                        s = ContinuationEmpty
                        lineContinues = True
                    Else
                        lineContinues = False
                    End If

                    ' Everything below runs once per complete logical statement.
                    If Not lineContinues Then
                        m = Regex.Match(s, PatAttribute)
                        If m.Success Then
                            inAttribute = True
                        End If
                        ' attributeEnd is deferred so the line that closes the attribute is still
                        ' handled as part of it. inAttribute is cleared only after that line is
                        ' emitted.
                        If inAttribute Then
                            If Regex.IsMatch(s, PatAttrA) Or Regex.IsMatch(s, PatAttrB) Or Regex.IsMatch(s, PatAttrC) Then
                                inAttribute = True
                            Else
                                attributeEnd = True
                            End If
                        End If
                        ' prevlines holds the rewritten previous line, so PatPrevContinues is
                        ' tested against output text, not the source.
                        If Not inAttribute And Regex.IsMatch(prevlines, PatPrevContinues) Then
                            joinNext = True
                        End If
                        If joinNext Then
                            If Regex.IsMatch(s, PatJoinEnd) Then
                                joinEnd = True
                            End If
                            ' m here is still the PatAttribute match. Only lines that did not
                            ' match it get the join prefix so PatJoined can split off a prefix.
                            If Not m.Success Then
                                s = JoinPrefix + s
                                m = Regex.Match(s, PatJoined)
                            End If
                        End If
                        If Not m.Success Then
                            If inAttribute Then
                                s = AttrPrefix + s
                                m = Regex.Match(s, PatAttrJoined)
                            End If
                        End If
                        ' The matched prefix is split off and added back in front at the end. Only
                        ' the remainder is searched for strings, normalized and wrapped.
                        If m.Success Then
                            prefixText = m.Value
                            s = Right(s, s.Length - m.Value.Length)
                            If Not Regex.IsMatch(s, PatNoStrings) Then
                                lineSuffix = SuffixDefault
                                ' A trailing comment is moved into lineSuffix so it ends up after
                                ' the wrapped text and outside it.
                                If Regex.IsMatch(s, PatTrailingComment) Then
                                    s = Regex.Replace(s, PatTrailingCommentFull, ReplTrailingComment)
                                    lineSuffix = SuffixComment
                                End If
                                s = NormalizeText(s)
                                If ResourcePrefix <> NoResourcePrefix Then
                                    StringTableBuilder.Append(TableStart & ResourcePrefix & TableMiddle & Chr(TableQuoteA) & s & Chr(TableQuoteB))
                                End If
                                keyName = prefixText
                                keyName = Regex.Replace(keyName, PatKeyClean, ReplKeyClean)
                                comment = CommentStart
                                ' The key is qualified first by the current control and then by
                                ' the root control. Text collected here, each piece followed by
                                ' TextLineSep, becomes the Text value written when the block ends.
                                If depth >= KeyDepthMin Then
                                    comment = CStr(controlStack(depth).TYPE & CommentTypeSep & keyName)
                                    keyName = CStr(controlStack(depth).name & KeyNameSep & keyName)
                                End If
                                If depth >= RootDepthMin Then
                                    If depth = RootDepth Then
                                        comment = CommentRootA + CommentRootB + keyName
                                    End If
                                    keyName = CStr(controlStack(RootIndexKey).name & RootKeySep & keyName)
                                    If depth >= TextDepthMin Then
                                        textInfo = CType(controlStack(depth), ControlInfo)
                                        textInfo.Text = textInfo.Text + s + TextLineSep
                                        controlStack(depth) = textInfo
                                    End If
                                End If
                                ' keyName is added to the key prefix only when the option is on,
                                ' the language matches and keyName is not empty. The separator is
                                ' added only when the prefix already had text.
                                keyPrefix = namePrefix
                                If Options.UseKeyPrefix Then
                                    If Options.Language.ToUpper() = LanguageKey Then
                                        If keyName <> EmptyKeyName Then
                                            If keyPrefix <> EmptyKeyPrefix Then
                                                keyPrefix += KeyPrefixSep
                                            End If
                                            keyPrefix += keyName
                                        End If
                                    End If
                                End If
                                ' The modText.Last* flags describe only this call, so they must be
                                ' read right after it, before another ReplaceStrings call.
                                modText.ReplaceStrings(s, ReplaceArg1, ReplaceArg2, ReplaceArg3, fileName, o, Options.ReplaceMode, keyName, comment, False, keyPrefix)
                                If modText.LastReplaced Then
                                    FileReplacedCount += ReplacedStep
                                End If
                                If modText.LastSkipped Then
                                    FileSkippedCount += SkippedStep
                                End If
                                If modText.LastIgnored Then
                                    FileIgnoredCount += IgnoredStep
                                End If
                                ' Every processed string line is counted here, whether it was
                                ' replaced, skipped or ignored.
                                stringCount += StringStep
                                If modText.LastDuplicate Then
                                    duplicateCount += DuplicateStep
                                End If
                                If HasMatch(s, PatResourceLine) Then
                                    resKey = prefixText
                                    resKey = Regex.Replace(resKey, PatResKeyClean, ReplResKeyClean)
                                    If depth >= ResKeyDepthMin Then
                                        resKey = CStr(controlStack(depth).name & ResKeySep & resKey)
                                    End If
                                    resKey = CStr(ResKeyPrefix & controlStack(RootIndexRes).TYPE & ResKeyTypeSep & resKey)
                                    ' Form property lines get their own entry. Other lines are
                                    ' numbered within the current section only when exactly
                                    ' SectionLineDelta section lines have passed since the last
                                    ' numbered one. Any other line gets a plain entry and a
                                    ' duplicate note in the report.
                                    If Regex.IsMatch(prefixText, PatFormProperty) And Not Regex.IsMatch(resKey, PatResKeyExcluded) Then
                                        resLines.Add(ResLineA + resKey + ResLineB + s + ResLineC)
                                    Else
                                        If sectionLine - SectionLineDelta = lastSectionLine Then
                                            ' The index is counted from the section start. For
                                            ' example, with sectionStart 10 and sectionLine 14 it
                                            ' is 4 minus SectionLineDelta2.
                                            resLines.Add(resKey & sectionName & ResSectionA & (sectionLine - sectionStart - SectionLineDelta2).ToString() & ResSectionB & ResSectionC & s & ResSectionD)
                                            lastSectionLine = sectionLine
                                        Else
                                            resLines.Add(ResLineD + resKey + ResLineE + s + ResLineF)
                                            ReportBuilder.Append(Chr(ReportNewLineC) & ReportDupText & fileName)
                                            ReportBuilder.Append(Chr(ReportNewLineD) & ReportDupKey & resKey)
                                        End If
                                    End If
                                End If
                                s = WrapStart + s + WrapEnd + lineSuffix
                            End If
                            s = prefixText + s
                        End If
                        ' Warnings are checked on the fully rewritten line, prefix included.
                        If Regex.IsMatch(s, PatWarning) Then
                            modSummary.Warnings = modSummary.Warnings & Chr(WarnNewLineA) & WarnFileText & fileName & WarnLineText & o.ToString() & WarnLineEnd
                            modSummary.Warnings = modSummary.Warnings & Chr(WarnNewLineB) & WarnCodeText & s
                        End If
                        newLines.Add(s)
                        prevlines = s
                        If joinEnd Then
                            joinNext = False
                        End If
                        joinEnd = False
                        If attributeEnd Then
                            inAttribute = False
                        End If
                        attributeEnd = False
                    End If

                Next
            End If

            FileStringCount = stringCount
            FileDuplicateCount = duplicateCount
            modSummary.TotalStrings += stringCount
            modSummary.PendingStrings += stringCount

            If stringCount >= MinStringsPerFile Then
                modSummary.FilesWithStrings += FileCountStep
            End If

            ' Writing has its own Try, so a write failure is reported and the balance check and
            ' helper text below still run.
            Try
                If Options.WriteOutput Then
                    ' Append is False, so an existing file at this path is overwritten.
                    outFile = New StreamWriter(fileName + Options.OutputSuffix + Options.OutputExtension, False, tmp)
                    modSummary.ChangedFiles &= ChangedFileText & fileName & Chr(ChangedFileEnd)
                    If Options.OutputSuffix + Options.OutputExtension <> NoOutputSuffix Then
                        modSummary.ChangedFiles &= NewFileText & fileName & Options.OutputSuffix & Options.OutputExtension & Chr(NewFileEnd)
                    End If
                    modSummary.ProjectItems &= ItemStart & ItemInclude & Regex.Replace(fileName, PatItemPath, ReplItemPath) & ItemMiddle & GetShortName(fileName) & ItemEnd
                    If Options.OutputSuffix + Options.OutputExtension <> NoOutputSuffix2 Then
                        modSummary.ProjectItems &= ItemStart2 & Regex.Replace(fileName + Options.OutputSuffix + Options.OutputExtension, PatItemPath2, ReplItemPath2) & ItemMiddle2 & GetShortName(fileName + Options.OutputSuffix + Options.OutputExtension) & ItemEnd2
                    End If
                    modSummary.ProjectItems &= ItemClose & Chr(ItemCloseEnd)

                    If newLines.Count >= MinOutputLines Then
                        For o = OutputLineStart To newLines.Count
                            s = CStr(newLines(o - OutputLineOffset))
                            outFile.WriteLine(s)
                        Next
                    End If

                    outFile.Close()

                    If Options.WriteResourceFile Then
                        resFile = New StreamWriter(fileName + ResourceFileSuffix, False, tmp)
                        ' Control declarations are appended after the string entries, so they
                        ' always come last in the resource file.
                        If controlLines.Count >= MinControlLines Then
                            For o = ControlLineStart To controlLines.Count
                                s = CStr(controlLines(o - ControlLineOffset))
                                resLines.Add(s)
                            Next
                        End If
                        If resLines.Count >= MinResourceLines Then
                            For o = ResourceLineStart To resLines.Count
                                s = CStr(resLines(o - ResourceLineOffset))
                                ' The last resource line is written without a line break, so the
                                ' file has no trailing newline.
                                If o = resLines.Count Then
                                    resFile.Write(s)
                                Else
                                    resFile.WriteLine(s)
                                End If
                            Next
                        End If
                        resFile.Close()
                    End If
                End If
            Catch writeEx As Exception
                LogError(WriteErrorStart + fileName + WriteErrorEnd)
            End Try

            ' After a balanced file depth is back at its starting value. Any other value means
            ' Begin and End lines did not pair up.
            If depth <> -FinalDepth Then
                LogError(UnbalancedFileText + fileName)
            End If

            ' Helper text is appended once per file for both code and designer output. This is
            ' skipped only when parsing itself threw.
            HelperCodeBuilder.Append(modText.ReturnNewTextHelperText(False))
            HelperDesignerBuilder.Append(modText.ReturnNewTextHelperText(True))

        Catch ex As Exception
            ' o is reused as the index of the output loops, so it is a source line number only if
            ' the failure happened during parsing.
            LogError(ParseErrorStart + fileName + ParseErrorLine + o.ToString())
        End Try

    End Sub

End Module
