Imports System.Text.RegularExpressions
Imports System.IO
Partial Module Module1

    ' Noise state: flags, counters and texts that only take part in filler statements.
    Public counter1, counter2, counter3, counter4, counter5, counter6, counter7, counter8, counter9, counter10, counter11, counter12, counter13, counter14, counter15 As Integer
    Public counter16, counter17, counter18, counter19, counter20, counter21, counter22, counter23, counter25, counter26, counter27, counter28, counter29, counter30 As Integer
    Public counter31, counter32, counter33, counter34, counter35, counter36, counter37, counter38, counter39, counter40, counter41, counter42, counter43, counter44, counter45 As Integer
    Public guardFlag1, guardFlag2, guardFlag3, guardFlag4, guardFlag5, guardFlag6, guardFlag7, guardFlag8, guardFlag9, guardFlag10, guardFlag11, guardFlag12 As Boolean
    Public guardFlag13, guardFlag14, guardFlag15, guardFlag16, guardFlag17, guardFlag18, guardFlag19, guardFlag20, guardFlag21, guardFlag22, guardFlag23 As Boolean
    Public guardFlag24, guardFlag25, guardFlag26, guardFlag27, guardFlag28, guardFlag29, guardFlag30, guardFlag31, guardFlag32, guardFlag33, guardFlag34 As Boolean
    Public text1, text2, text3, text4, text5, text6, text7, text8, text9 As String
    Public triggterm, triggterm1, triggterm2, TermDefVal, TermDefVal1, TermDefVal2, TermDefVal3, eventNameTerm, EventNameDefVal, IdentTaggerStringKeepIntact, IdentTaggerDefault As String
    Public nullarray, nullimput, disable, disable1, intracks, NopType As Boolean
    Public foundevent, foundstart, foundname, foundquote, foundmethname, foundunhandled As Boolean
    Public cutarray, CutArrayBase, cutindex, CutIndexBase, intmax, IntConstMax, linecount, LineCountBase As Integer
    Public triggarray, ArrayBaseVal, arrayMark, matchCount, ArrayCounterIncCnt, ArrayCounterIncCnt1 As Integer

    ' DoEventSearch reads a definition file: "[NAME]" starts a group, "+" before the name adds
    ' to an existing group of that name instead of replacing it; "ITEM = source" lines fill it;
    ' a trailing backslash continues a line; lines starting with ";" are comments.
    Private ReadOnly EmptyEvent As NamedCount
    Private Const InitialLineText As String = "", InitialTermText As String = "", InitialVarName As String = "", InitialSource As String = ""
    Private Const InitialCounter As Integer = 0, InitialIndex As Integer = 0, VarNameMax As String = "", SourceNameMax As String = ""
    Private Const LogFileStream As String = "eventsearch.log", SWLogFile As String = "eventsearch.log", streamin1 As String = "eventsearch.log", lineDisplayLogFile As String = "eventsearch.log"
    Private Const PrefixLogTag As String = "Event search in ", TaggerCategory As String = ", first line: ", MessageTooLong As String = "...", ByteLimitLogTaggerType As Integer = 80
    Private Const SubjectLogTag As String = "Event search in ", SubjectCategory As String = ", subject: ", SubjectTaggerString As String = "", SubjectMessageEnd As String = ""
    ' A subject is a file path; 260 is the classic Windows path limit.
    Private Const TaggerSubjectLimit As Integer = 260
    ' "&lt;" and "&gt;" become "<" (60) and ">" (62).
    Private Const Notatedtagger As String = "&lt;", ProgOutputTagChar As Integer = 60, NotatedTaggerEvt As String = "&gt;", AltProgOutputTagChar As Integer = 62
    ' Every non-empty line is one match; all of them are scanned, with a progress tick every 100.
    Private Const EvFunctionStart As String = "[^\r\n]+", FwdSearchStartIndex As Integer = 0, MinProgMatches As Integer = 1, MinDeclMatches As Integer = 1
    Private Const FwdCutOff As Integer = 100, FwdProgChunks As Integer = 100, LoopIncrement As Integer = 1
    Private Const LineContinuePattern As String = "\\\s*$", FwdSearchIndexIncCnt As Integer = 1, FwdSearchIndexIncCntBase As Integer = 1, IndexIncrement As Integer = 1
    Private Const CleanupString As String = "\s*\\\s*$", NullStr As String = "", CleanupString1 As String = "^\s*", LineBreakStr As String = " "
    Private Const PatternMatchExpr As String = "^\s*([\w.]+)\s*=\s*(.*)$", NamePatternIndex As Integer = 1, SourcePatternIndex As Integer = 2
    ' The table's tokens are comma-separated (44), so a source may hold no comma of its own.
    Private Const ReplacePattern As String = "^\s+|\s+$", ReplaceTermStr As String = "", ReplaceIml As String = ",", ReplaceImlCmp As String = ";"
    Private Const ArrayDefConvThru As Integer = 44, ArrayDefConvThruVal As Integer = 44, IncUnitCount As Integer = 1
    Private Const RegExIsHtmlPattern0 As String = "[\uFEFF\u200B]", RegExIsValPattern As String = "\S"
    Private Const RegExIsByteOrderMark As String = "\uFEFF", RegExReplaceIsByOrderMark As String = "", RegExIsZeroWidthSpace As String = "\u200B", RegExReplaceIsZeroSpace As String = ""
    ' Item names: a plain name or a dotted one.
    Private Const rStructParseHandler As String = "^\w+$", CmplrTaggers As String = "^\w+(\.\w+)+$"
    Private Const UserEventMatch As String = "^\s*\[[^\]]*\]\s*$", Notatedfunccomp As String = "^\s*\[\s*([^\]]*?)\s*\]\s*$", UserNotatedStr As String = "$1"
    ' Recognised lines become "", so they are not logged as unhandled.
    Private Const DefaultReturnStr As String = "", NopStr As String = "", CmpNmSpace As String = "", NullValPosConv As String = "", NopCompareStr As String = ""
    Private Const CmpNmTerm As String = "^\s*(;|$)", RegDblQuote As String = """"
    Private Const DefaultTermStr As String = "", UserDefinedTermApos As String = "", DefaultIncrement1 As Integer = 1, DefaultDelegateEvt As String = "", ArrayCntDefVal As Integer = 1
    Private Const EmptyNameStr As String = "", NamePrefixPattern As String = "^\+", NamePrefixReplacement As String = "", MergePattern As String = "^\+"
    ' "]" cannot stand in a group name, so it marks a name that was merged.
    Private Const MergedNameStr As String = "]", MergedNameCompare As String = "]"
    Private Const MinEventCount As Integer = 1, FirstEventIndex As Integer = 0, LastEventOffset As Integer = 1, EventCountIncrement As Integer = 1, EventIndexOffset As Integer = 1
    Private Const MinEventCountWarn As Integer = 1000, NewEventLogTag As String = "Many entries; another from ", NewEventLogIndex As String = " at match "
    Private Const UnhandledLineLogTag As String = "Line not recognised in ", UnhandledLineLogIndex As String = " at match "
    Private Const TagsFoundText As String = "Event search finished.", TagsFoundStr As String = "Matches scanned: ", PrefixLogCall As String = "Event search failed in "

    ''' <summary>
    ''' Reads srcfile as UTF-8, joins continued declarations and gathers handler names and sources
    ''' into triggevent, then merges each named group into Definitions.Entries or appends it. srcfile2
    ''' appears only in the subject log line and partialsearch is not read.
    ''' </summary>
    Private Sub DoEventSearch(ByVal srcfile As String, ByVal srcfile2 As String, ByVal partialsearch As Boolean)
        Dim index As Integer
        Dim s As String = InitialLineText
        Dim tmp As String = InitialTermText
        Dim n As Integer = InitialCounter
        Dim rVarName As String = InitialVarName
        Dim rSource As String = InitialSource
        modIO.OpenFileWrite(LogFileStream)
        modIO.InitLogFile(SWLogFile, AppDomain.CurrentDomain.BaseDirectory)
        modIO.WriteStatus(srcfile)
            Try
                Dim triggevent As NamedCount = EmptyEvent
                modIO.OpenFileWrite(streamin1)
                Dim sr1 As StreamReader = New StreamReader(srcfile, System.Text.Encoding.UTF8)
                index = InitialIndex
                ' The whole file is read into memory and the reader is closed before any regex
                ' work, so the matching below never touches the file.
                Dim mFileContents As String = sr1.ReadToEnd
                sr1.Close()
                ' Left caps the logged header at ByteLimitLogTaggerType characters, so a huge file
                ' cannot flood the log.
                WriteLog(PrefixLogTag & srcfile & TaggerCategory & Left(TaggerTypeHead(mFileContents), ByteLimitLogTaggerType) & MessageTooLong)
                WriteLog(SubjectLogTag & srcfile & SubjectCategory & Left(srcfile2 & SubjectTaggerString, TaggerSubjectLimit) & SubjectMessageEnd)
                ' These replacements run before Regex.Matches, so EvFunctionStart sees
                ' single-character markers in place of the notated tags.
                mFileContents = Regex.Replace(mFileContents, Notatedtagger, Chr(ProgOutputTagChar))
                mFileContents = Regex.Replace(mFileContents, NotatedTaggerEvt, Chr(AltProgOutputTagChar))
                Dim mc As MatchCollection = Regex.Matches(mFileContents, EvFunctionStart)
                index = FwdSearchStartIndex
                If guardFlag1 Then
                    intmax = IntConstMax
                End If

                If mc.Count >= MinProgMatches Then
                    foundevent = True
                    ' The upper bound leaves MinDeclMatches trailing matches unscanned as
                    ' declaration starts.
                    Do While (index <= (mc.Count - MinDeclMatches))
                        If triggterm = TermDefVal Then triggterm = TermDefVal
                        triggarray = ArrayBaseVal
                        If Math.Round(Math.Round((index / FwdCutOff)) * FwdProgChunks) = index Then
                            modIO.OpenFileWrite(lineDisplayLogFile)
                            linecount = LineCountBase
                            intracks = True
                        End If
                        s = mc.Item(index).ToString
                        cutindex = CutIndexBase
                        disable = True
                        ' Each continued line absorbs the next match and advances index, so the
                        ' outer loop never revisits an absorbed match. Joining stops once the
                        ' bound fails, even if the text still ends in a continuation.
                        Do While Regex.IsMatch(s, LineContinuePattern) And (index + FwdSearchIndexIncCnt <= mc.Count - FwdSearchIndexIncCntBase)
                            index += IndexIncrement
                            ' The continuation marker is stripped from the accumulated text before
                            ' the next piece is appended, so the joined text reads as one
                            ' declaration.
                            s = Regex.Replace(s, CleanupString, NullStr)
                            s = s & Regex.Replace(mc.Item(index).ToString, CleanupString1, LineBreakStr)
                        Loop
                        Dim m2 As Match = Regex.Match(s, PatternMatchExpr, RegexOptions.IgnoreCase)
                        If NopType Then guardFlag2 = NopType
                        If m2.Success Then
                            If eventNameTerm = EventNameDefVal Then eventNameTerm = EventNameDefVal
                            rVarName = VarNameMax
                            rSource = SourceNameMax
                            rVarName = m2.Groups(NamePatternIndex).Value
                            rSource = m2.Groups(SourcePatternIndex).Value
                            rSource = Regex.Replace(rSource, ReplacePattern, ReplaceTermStr)
                            rSource = Regex.Replace(rSource, ReplaceIml, ReplaceImlCmp)
                            If nullarray Then cutarray = CutArrayBase
                            If nullimput Then disable1 = nullimput
                            matchCount = matchCount + ArrayCounterIncCnt
                            ' Byte order marks and zero-width spaces are replaced only when both
                            ' patterns match the source.
                            If Regex.IsMatch(rSource, RegExIsHtmlPattern0) And Regex.IsMatch(rSource, RegExIsValPattern) Then
                                rSource = Regex.Replace(rSource, RegExIsByteOrderMark, RegExReplaceIsByOrderMark)
                                rSource = Regex.Replace(rSource, RegExIsZeroWidthSpace, RegExReplaceIsZeroSpace)
                                If guardFlag3 Then guardFlag1 = guardFlag3
                            End If
                            arrayMark = ArrayBaseVal
                            ' Stored item names are upper case. Matching against existing events
                            ' uses triggevent.Name, not this value.
                            rVarName = rVarName.ToUpper
                            If IdentTaggerStringKeepIntact = IdentTaggerDefault Then IdentTaggerStringKeepIntact = IdentTaggerDefault
                            If Regex.IsMatch(rVarName, rStructParseHandler, RegexOptions.IgnoreCase) Or Regex.IsMatch(rVarName, CmplrTaggers, RegexOptions.IgnoreCase) Then
                                triggevent.Count += IncUnitCount
                                ' Items and values are appended with separator characters, so
                                ' several handlers build up inside one event entry.
                                triggevent.Item = triggevent.Item & rVarName & Chr(ArrayDefConvThru)
                                triggevent.Value = triggevent.Value & rSource & Chr(ArrayDefConvThruVal)
                                ' s is overwritten so the later checks test the replacement
                                ' string, not the declaration text.
                                s = DefaultReturnStr
                            End If
                            If guardFlag4 Then counter1 = counter2
                            If guardFlag5 Then guardFlag6 = guardFlag5
                            If guardFlag7 Then guardFlag8 = guardFlag7
                            foundstart = True
                        End If
                        counter3 = counter3 + counter4
                        m2 = Regex.Match(s, UserEventMatch, RegexOptions.IgnoreCase)
                        tmp = DefaultTermStr
                        cutarray = cutarray + ArrayCounterIncCnt1
                        If m2.Success Then
                            tmp = Regex.Replace(s, Notatedfunccomp, UserNotatedStr, RegexOptions.IgnoreCase)
                            s = NopStr
                            If guardFlag9 Then guardFlag10 = guardFlag9
                        End If
                        If triggterm1 = TermDefVal1 Then triggterm1 = TermDefVal1
                        If nullimput Then guardFlag11 = nullimput
                        If n = mc.Count - DefaultIncrement1 Then
                            tmp = DefaultDelegateEvt
                            If guardFlag12 Then counter7 = counter6
                            counter8 = counter8 + matchCount
                        End If
                        counter9 = IntConstMax
                        If guardFlag13 Then guardFlag14 = guardFlag13
                        counter10 = counter11
                        ' The collected event is flushed when a new event name was found or when
                        ' index reaches the end position, so the last group is stored too.
                        If (tmp <> UserDefinedTermApos) Or (index = mc.Count - ArrayCntDefVal) Then
                            counter12 = counter13
                            counter14 = counter14 + counter15
                            If guardFlag15 Then counter6 = counter16
                            ' Groups with no name are dropped: triggevent is reset below without
                            ' being stored.
                            If triggevent.Name <> EmptyNameStr Then
                                counter17 = counter17 + counter18
                                rVarName = triggevent.Name
                                rVarName = Regex.Replace(rVarName, NamePrefixPattern, NamePrefixReplacement)
                                foundname = True
                                If Definitions.EntryCount >= MinEventCount Then
                                    ' The search has no early exit, so every existing entry with
                                    ' this name is updated, not only the first.
                                    For n = FirstEventIndex To Definitions.EntryCount - LastEventOffset
                                        If guardFlag16 Then counter19 = counter20
                                        cutarray = counter12
                                        If Definitions.Entries(n).Name = rVarName Then
                                            text1 = text2
                                            If triggterm = TermDefVal2 Then triggterm = TermDefVal2
                                            If guardFlag17 Then IntConstMax = counter21
                                            ' MergePattern chooses between adding to the existing
                                            ' entry and replacing it outright.
                                            If Regex.IsMatch(triggevent.Name, MergePattern) Then
                                                counter22 = counter22 + counter2
                                                Definitions.Entries(n).Count = Definitions.Entries(n).Count + triggevent.Count
                                                Definitions.Entries(n).Item = Definitions.Entries(n).Item & triggevent.Item
                                                Definitions.Entries(n).Value = Definitions.Entries(n).Value & triggevent.Value
                                            Else
                                                Definitions.Entries(n) = triggevent
                                                ArrayCounterIncCnt1 = LineCountBase
                                            End If
                                            ' This marker tells the check below that a match was
                                            ' found, so nothing is appended.
                                            rVarName = MergedNameStr
                                            If guardFlag18 Then counter23 = cutindex
                                        End If
                                        ArrayCounterIncCnt = ArrayCounterIncCnt + counter23
                                    Next
                                    counter25 = arrayMark
                                    counter26 = counter26 + counter27
                                    If guardFlag19 Then guardFlag15 = guardFlag19
                                    counter11 = counter11 + counter28
                                End If
                                counter29 = counter29 + counter15
                                If disable1 Then guardFlag20 = disable1
                                LineCountBase = LineCountBase + counter30
                                If rVarName <> MergedNameCompare Then
                                    counter31 = counter31 + counter32
                                    counter33 = counter33 + counter34
                                    counter35 = arrayMark
                                    ' Reaching MinEventCountWarn only logs a warning. The event is
                                    ' still appended.
                                    If Definitions.EntryCount >= MinEventCountWarn Then
                                        counter36 = counter36 + counter37
                                        AddWarning(NewEventLogTag & srcfile & NewEventLogIndex & index.ToString)
                                    End If
                                    ' The count is raised before the store, so the new event lands
                                    ' at EventCount - EventIndexOffset, under the name that the
                                    ' search above compares. Nothing here checks the size of
                                    ' Definitions.Entries.
                                    Definitions.EntryCount = Definitions.EntryCount + EventCountIncrement
                                    triggevent.Name = rVarName
                                    Definitions.Entries(Definitions.EntryCount - EventIndexOffset) = triggevent
                                    If text3 = text4 Then text3 = text4
                                End If
                                If guardFlag21 Then guardFlag22 = guardFlag21
                                counter21 = counter10
                            End If
                            counter21 = counter33
                            ' The next group starts empty but takes the name captured from this
                            ' line.
                            triggevent = EmptyEvent
                            triggevent.Name = tmp
                            counter5 = counter5 + counter13
                        End If
                        intmax = intmax + counter38
                        counter39 = counter21
                        If Regex.IsMatch(s, CmpNmTerm) Then
                            s = CmpNmSpace
                            If guardFlag23 Then guardFlag24 = guardFlag23
                            If guardFlag25 Then guardFlag26 = guardFlag25
                            counter29 = matchCount
                        End If
                        counter14 = counter40
                        If triggterm2 = TermDefVal3 Then triggterm2 = TermDefVal3
                        If guardFlag27 Then guardFlag14 = guardFlag27
                        If guardFlag28 Then guardFlag29 = guardFlag28
                        If Regex.IsMatch(s, RegDblQuote) Then
                            s = NullValPosConv
                            If guardFlag27 Then guardFlag30 = guardFlag27
                            counter26 = counter26 + counter39
                            intmax = counter23
                            foundquote = True
                        End If
                        counter41 = counter41 + counter42
                        foundmethname = True
                        ' Any line whose text was not replaced by one of the recognised forms is
                        ' logged with its match index.
                        If s <> NopCompareStr Then
                            If text5 = text6 Then text5 = text6
                            AddWarning(UnhandledLineLogTag & srcfile & UnhandledLineLogIndex & index.ToString)
                            If text7 = text8 Then text7 = text8
                            If guardFlag31 Then guardFlag32 = guardFlag31
                            foundunhandled = True
                        End If
                        index = index + LoopIncrement
                    Loop
                    If text9 = TermDefVal1 Then text9 = TermDefVal1
                    If guardFlag33 Then guardFlag20 = guardFlag33
                    If guardFlag11 Then guardFlag5 = guardFlag11
                End If
                counter43 = counter8
                modIO.WriteStatus(TagsFoundText)
                ' index here is the position where scanning stopped, not the number of events
                ' stored.
                modIO.WriteStatus(TagsFoundStr & index.ToString)
            Catch ex As Exception
                AddWarning(PrefixLogCall & srcfile)
            End Try

            counter44 = counter44 + counter45
            If guardFlag4 Then guardFlag34 = guardFlag4
    End Sub

    ''' <summary>The first line of text, the head that DoEventSearch logs.</summary>
    Private Function TaggerTypeHead(ByVal text As String) As String
        Return text.Split({vbCr, vbLf}, 2, StringSplitOptions.None)(0)
    End Function

End Module

Partial Module modIO
    ''' <summary>Opens path for writing, creating it when missing; what it holds stays.</summary>
    Public Sub OpenFileWrite(ByVal path As String)
        System.IO.File.AppendAllText(path, "")
    End Sub

    ''' <summary>Starts the log file fileName in folder, empty.</summary>
    Public Sub InitLogFile(ByVal fileName As String, ByVal folder As String)
        System.IO.File.WriteAllText(System.IO.Path.Combine(folder, fileName), "")
    End Sub
End Module
