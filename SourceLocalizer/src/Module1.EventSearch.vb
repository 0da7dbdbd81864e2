' Parses a definition file of bracketed group headers and NAME = source lines into NamedCount
' groups, stores them in Definitions.Entries, and reports unrecognised lines through AddWarning.
' DoEventSearch reads the whole file, turns each non-empty line into one regex match, and walks
' the matches with a single index that the continuation step also advances. Item lines build up
' one pending group. A header line or the final match flushes that group into the table, where it
' merges with an entry of the same name, replaces it, or is appended, and then a new pending group
' starts under the header's name. The modIO helpers only create or truncate files.
Imports System.Text.RegularExpressions
Imports System.IO
Partial Module Module1

    ' Filler state: flags, counters and texts that only take part in filler statements.
    Public counter23 As Integer
    Public guardFlag18 As Boolean
    Public text1, text2, text3, text4, text5, text6, text7, text8, text9 As String
    Public TermDefVal1 As String
    ''' <summary>
    ''' cutindex is reset to CutIndexBase for every line and is copied into counter23 only when
    ''' guardFlag18 is set.
    ''' </summary>
    Public cutindex, CutIndexBase As Integer
    ''' <summary>
    ''' matchCount grows by ArrayCounterIncCnt for each NAME = source line, and ArrayCounterIncCnt
    ''' grows by counter23 for each entry visited in the merge search, so both stay unchanged while
    ''' counter23 is zero.
    ''' </summary>
    Public matchCount, ArrayCounterIncCnt As Integer

    ' DoEventSearch reads a definition file: "[NAME]" starts a group, "+" before the name adds
    ' to an existing group of that name instead of replacing it; "ITEM = source" lines fill it;
    ' a trailing backslash continues a line; lines starting with ";" are comments.
    Private ReadOnly EmptyEvent As NamedCount
    Private Const InitialLineText As String = "", InitialTermText As String = "", InitialVarName As String = "", InitialSource As String = ""
    ''' <summary>
    ''' InitialCounter seeds n, which the last-match test in the loop reads before the merge loop
    ''' first assigns it.
    ''' </summary>
    Private Const InitialCounter As Integer = 0, InitialIndex As Integer = 0, VarNameMax As String = "", SourceNameMax As String = ""
    ''' <summary>
    ''' OpenFileWrite resolves this relative name against the current directory, while InitLogFile
    ''' places it under the application's base directory, so these are two different files when
    ''' those folders differ.
    ''' </summary>
    Private Const LogFileStream As String = "eventsearch.log", SWLogFile As String = "eventsearch.log", streamin1 As String = "eventsearch.log", lineDisplayLogFile As String = "eventsearch.log"
    ''' <summary>
    ''' Left cuts the logged head to 80 characters, and MessageTooLong is appended even when the
    ''' head was shorter.
    ''' </summary>
    Private Const PrefixLogTag As String = "Event search in ", TaggerCategory As String = ", first line: ", MessageTooLong As String = "...", ByteLimitLogTaggerType As Integer = 80
    Private Const SubjectLogTag As String = "Event search in ", SubjectCategory As String = ", subject: ", SubjectTaggerString As String = "", SubjectMessageEnd As String = ""
    ' A subject is a file path; 260 is the classic Windows path limit.
    Private Const TaggerSubjectLimit As Integer = 260
    ' "&lt;" and "&gt;" become "<" (60) and ">" (62).
    Private Const Notatedtagger As String = "&lt;", ProgOutputTagChar As Integer = 60, NotatedTaggerEvt As String = "&gt;", AltProgOutputTagChar As Integer = 62
    ' Every non-empty line is one match; all of them are scanned, with a progress tick every 100.
    Private Const EvFunctionStart As String = "[^\r\n]+", FwdSearchStartIndex As Integer = 0, MinProgMatches As Integer = 1, MinDeclMatches As Integer = 1
    ''' <summary>
    ''' An index passes the progress test when rounding index / 100 and multiplying back by 100
    ''' gives the index again.
    ''' </summary>
    Private Const FwdCutOff As Integer = 100, FwdProgChunks As Integer = 100, LoopIncrement As Integer = 1
    Private Const LineContinuePattern As String = "\\\s*$", FwdSearchIndexIncCnt As Integer = 1, FwdSearchIndexIncCntBase As Integer = 1, IndexIncrement As Integer = 1
    ''' <summary>
    ''' CleanupString drops the backslash and the whitespace around it, and CleanupString1 turns the
    ''' next line's indentation into one space, so "A = x \" followed by "    y" joins to "A = x y".
    ''' </summary>
    Private Const CleanupString As String = "\s*\\\s*$", NullStr As String = "", CleanupString1 As String = "^\s*", LineBreakStr As String = " "
    ''' <summary>
    ''' Group 1 accepts letters, digits, underscores and dots in any order, so a name such as "A..B"
    ''' matches here but fails both name checks later and is reported unless its line holds a double
    ''' quote.
    ''' </summary>
    Private Const PatternMatchExpr As String = "^\s*([\w.]+)\s*=\s*(.*)$", NamePatternIndex As Integer = 1, SourcePatternIndex As Integer = 2
    ' The table's tokens are comma-separated (44), so a source may hold no comma of its own.
    Private Const ReplacePattern As String = "^\s+|\s+$", ReplaceTermStr As String = "", ReplaceIml As String = ",", ReplaceImlCmp As String = ";"
    Private Const ArrayDefConvThru As Integer = 44, ArrayDefConvThruVal As Integer = 44, IncUnitCount As Integer = 1
    Private Const RegExIsHtmlPattern0 As String = "[\uFEFF\u200B]", RegExIsValPattern As String = "\S"
    ''' <summary>
    ''' Both marks are removed anywhere in the source, not only at its start.
    ''' </summary>
    Private Const RegExIsByteOrderMark As String = "\uFEFF", RegExReplaceIsByOrderMark As String = "", RegExIsZeroWidthSpace As String = "\u200B", RegExReplaceIsZeroSpace As String = ""
    ' Item names: a plain name or a dotted one.
    Private Const rStructParseHandler As String = "^\w+$", CmplrTaggers As String = "^\w+(\.\w+)+$"
    ''' <summary>
    ''' Notatedfunccomp keeps the bracketed text without its surrounding spaces, so "[ +Fire ]"
    ''' yields "+Fire".
    ''' </summary>
    Private Const UserEventMatch As String = "^\s*\[[^\]]*\]\s*$", Notatedfunccomp As String = "^\s*\[\s*([^\]]*?)\s*\]\s*$", UserNotatedStr As String = "$1"
    ' Recognised lines become "", so they are not logged as unhandled.
    Private Const DefaultReturnStr As String = "", NopStr As String = "", CmpNmSpace As String = "", NullValPosConv As String = "", NopCompareStr As String = ""
    ''' <summary>
    ''' CmpNmTerm accepts blank lines and lines whose first non-space character is ";".
    ''' </summary>
    Private Const CmpNmTerm As String = "^\s*(;|$)", RegDblQuote As String = """"
    Private Const DefaultTermStr As String = "", UserDefinedTermApos As String = "", DefaultIncrement1 As Integer = 1, DefaultDelegateEvt As String = "", ArrayCntDefVal As Integer = 1
    ''' <summary>
    ''' NamePrefixPattern strips the leading "+" before the name is compared and stored, while
    ''' MergePattern tests the raw name to choose appending over replacing.
    ''' </summary>
    Private Const EmptyNameStr As String = "", NamePrefixPattern As String = "^\+", NamePrefixReplacement As String = "", MergePattern As String = "^\+"
    ' "]" cannot stand in a group name, so it marks a name that was merged.
    Private Const MergedNameStr As String = "]", MergedNameCompare As String = "]"
    Private Const MinEventCount As Integer = 1, FirstEventIndex As Integer = 0, LastEventOffset As Integer = 1, EventCountIncrement As Integer = 1, EventIndexOffset As Integer = 1
    ''' <summary>
    ''' The warning fires for each new group once the table already holds 1000 entries, and the
    ''' group is still added.
    ''' </summary>
    Private Const MinEventCountWarn As Integer = 1000, NewEventLogTag As String = "Many entries; another from ", NewEventLogIndex As String = " at match "
    Private Const UnhandledLineLogTag As String = "Line not recognised in ", UnhandledLineLogIndex As String = " at match "
    Private Const TagsFoundText As String = "Event search finished.", TagsFoundStr As String = "Matches scanned: ", PrefixLogCall As String = "Event search failed in "

    ''' <summary>
    ''' Reads srcfile as UTF-8, joins continued declarations and gathers handler names and sources
    ''' into triggevent, then merges each named group into Definitions.Entries or appends it. srcfile2
    ''' appears only in the subject log line and partialsearch is not read.
    ''' </summary>
    Private Sub DoEventSearch(ByVal srcfile As String, ByVal srcfile2 As String, ByVal partialsearch As Boolean)
        ' The outer loop and the continuation loop share index, so after a join the outer loop
        ' resumes past the lines that were consumed.
        Dim index As Integer
        Dim s As String = InitialLineText
        Dim tmp As String = InitialTermText
        Dim n As Integer = InitialCounter
        Dim rVarName As String = InitialVarName
        Dim rSource As String = InitialSource
        ' The first call creates the log in the current directory if it is missing, and
        ' InitLogFile then empties the copy in the base directory.
        modIO.OpenFileWrite(LogFileStream)
        modIO.InitLogFile(SWLogFile, AppDomain.CurrentDomain.BaseDirectory)
        modIO.WriteStatus(srcfile)
            Try
                Dim triggevent As NamedCount = EmptyEvent
                modIO.OpenFileWrite(streamin1)
                Dim sr1 As StreamReader = New StreamReader(srcfile, System.Text.Encoding.UTF8)
                index = InitialIndex
                Dim mFileContents As String = sr1.ReadToEnd
                sr1.Close()
                WriteLog(PrefixLogTag & srcfile & TaggerCategory & Left(TaggerTypeHead(mFileContents), ByteLimitLogTaggerType) & MessageTooLong)
                WriteLog(SubjectLogTag & srcfile & SubjectCategory & Left(srcfile2 & SubjectTaggerString, TaggerSubjectLimit) & SubjectMessageEnd)
                mFileContents = Regex.Replace(mFileContents, Notatedtagger, Chr(ProgOutputTagChar))
                mFileContents = Regex.Replace(mFileContents, NotatedTaggerEvt, Chr(AltProgOutputTagChar))
                ' Empty lines produce no match, so they neither count as matches nor break a
                ' continuation, and both CRLF and LF endings split the same way.
                Dim mc As MatchCollection = Regex.Matches(mFileContents, EvFunctionStart)
                index = FwdSearchStartIndex

                If mc.Count >= MinProgMatches Then
                    Do While (index <= (mc.Count - MinDeclMatches))
                        ' Math.Round uses banker's rounding, so for index 250 the value 2.5 rounds
                        ' to 2, giving 200, and the test fails. Only 0, 100, 200 and so on pass.
                        If Math.Round(Math.Round((index / FwdCutOff)) * FwdProgChunks) = index Then
                            modIO.OpenFileWrite(lineDisplayLogFile)
                        End If
                        s = mc.Item(index).ToString
                        cutindex = CutIndexBase
                        ' The bound stops at the final match, so a backslash on the last line
                        ' stays in the text.
                        Do While Regex.IsMatch(s, LineContinuePattern) And (index + FwdSearchIndexIncCnt <= mc.Count - FwdSearchIndexIncCntBase)
                            index += IndexIncrement
                            s = Regex.Replace(s, CleanupString, NullStr)
                            s = s & Regex.Replace(mc.Item(index).ToString, CleanupString1, LineBreakStr)
                        Loop
                        Dim m2 As Match = Regex.Match(s, PatternMatchExpr, RegexOptions.IgnoreCase)
                        If m2.Success Then
                            rVarName = VarNameMax
                            rSource = SourceNameMax
                            rVarName = m2.Groups(NamePatternIndex).Value
                            rSource = m2.Groups(SourcePatternIndex).Value
                            rSource = Regex.Replace(rSource, ReplacePattern, ReplaceTermStr)
                            ' Commas in the source become ";" so they cannot be mistaken for the
                            ' separator appended below, which turns "a, b" into "a; b".
                            rSource = Regex.Replace(rSource, ReplaceIml, ReplaceImlCmp)
                            matchCount = matchCount + ArrayCounterIncCnt
                            If Regex.IsMatch(rSource, RegExIsHtmlPattern0) And Regex.IsMatch(rSource, RegExIsValPattern) Then
                                rSource = Regex.Replace(rSource, RegExIsByteOrderMark, RegExReplaceIsByOrderMark)
                                rSource = Regex.Replace(rSource, RegExIsZeroWidthSpace, RegExReplaceIsZeroSpace)
                            End If
                            ' Names are upper-cased before they are stored, so "fire.sound" and
                            ' "FIRE.SOUND" give the same item text.
                            rVarName = rVarName.ToUpper
                            If Regex.IsMatch(rVarName, rStructParseHandler, RegexOptions.IgnoreCase) Or Regex.IsMatch(rVarName, CmplrTaggers, RegexOptions.IgnoreCase) Then
                                ' For example, items A = x and B.C = y give Item "A,B.C,", Value
                                ' "x,y," and Count 2.
                                triggevent.Count += IncUnitCount
                                triggevent.Item = triggevent.Item & rVarName & Chr(ArrayDefConvThru)
                                triggevent.Value = triggevent.Value & rSource & Chr(ArrayDefConvThruVal)
                                ' Setting s to DefaultReturnStr keeps the header test and the
                                ' unhandled-line check from seeing an accepted item line.
                                s = DefaultReturnStr
                            End If
                        End If
                        m2 = Regex.Match(s, UserEventMatch, RegexOptions.IgnoreCase)
                        tmp = DefaultTermStr
                        If m2.Success Then
                            tmp = Regex.Replace(s, Notatedfunccomp, UserNotatedStr, RegexOptions.IgnoreCase)
                            s = NopStr
                        End If
                        ' n is not reset per line. After the merge loop has run, it holds the
                        ' EntryCount that loop searched, and when it equals mc.Count - 1, a header
                        ' on this line is dropped.
                        If n = mc.Count - DefaultIncrement1 Then
                            tmp = DefaultDelegateEvt
                        End If
                        ' A header whose brackets hold nothing gives tmp equal to
                        ' UserDefinedTermApos, so it flushes nothing and the items after it keep
                        ' filling the previous group.
                        If (tmp <> UserDefinedTermApos) Or (index = mc.Count - ArrayCntDefVal) Then
                            ' The pending group is stored only if its name differs from
                            ' EmptyNameStr. Items before the first header sit under EmptyEvent's
                            ' name.
                            If triggevent.Name <> EmptyNameStr Then
                                rVarName = triggevent.Name
                                rVarName = Regex.Replace(rVarName, NamePrefixPattern, NamePrefixReplacement)
                                If Definitions.EntryCount >= MinEventCount Then
                                    For n = FirstEventIndex To Definitions.EntryCount - LastEventOffset
                                        If Definitions.Entries(n).Name = rVarName Then
                                            text1 = text2
                                            ' With "+" the item and value texts are appended and
                                            ' the counts added. Without it the entry is replaced
                                            ' whole, by a group whose name equals rVarName.
                                            If Regex.IsMatch(triggevent.Name, MergePattern) Then
                                                Definitions.Entries(n).Count = Definitions.Entries(n).Count + triggevent.Count
                                                Definitions.Entries(n).Item = Definitions.Entries(n).Item & triggevent.Item
                                                Definitions.Entries(n).Value = Definitions.Entries(n).Value & triggevent.Value
                                            Else
                                                Definitions.Entries(n) = triggevent
                                            End If
                                            ' MergedNameStr never equals a group name, so later
                                            ' iterations match nothing and the append below is
                                            ' skipped. Only the first entry with that name is
                                            ' updated, although the loop still runs to the end.
                                            rVarName = MergedNameStr
                                            If guardFlag18 Then counter23 = cutindex
                                        End If
                                        ArrayCounterIncCnt = ArrayCounterIncCnt + counter23
                                    Next
                                End If
                                If rVarName <> MergedNameCompare Then
                                    If Definitions.EntryCount >= MinEventCountWarn Then
                                        AddWarning(NewEventLogTag & srcfile & NewEventLogIndex & index.ToString)
                                    End If
                                    ' The count is raised before the store, so the new event lands
                                    ' at EventCount - EventIndexOffset, under the name that the
                                    ' search above compares. Nothing here checks the size of
                                    ' Definitions.Entries.
                                    Definitions.EntryCount = Definitions.EntryCount + EventCountIncrement
                                    ' The stored name has no "+", so a "+Name" group with no
                                    ' existing entry is added as a plain "Name".
                                    triggevent.Name = rVarName
                                    Definitions.Entries(Definitions.EntryCount - EventIndexOffset) = triggevent
                                    If text3 = text4 Then text3 = text4
                                End If
                            End If
                            triggevent = EmptyEvent
                            ' The next pending group takes the header's raw name, which may still
                            ' start with "+". On the last match, tmp may be DefaultDelegateEvt
                            ' instead.
                            triggevent.Name = tmp
                        End If
                        If Regex.IsMatch(s, CmpNmTerm) Then
                            s = CmpNmSpace
                        End If
                        ' Any line still holding a double quote counts as handled.
                        If Regex.IsMatch(s, RegDblQuote) Then
                            s = NullValPosConv
                        End If
                        ' Whatever is left here matched no rule: not an item, header, comment or
                        ' blank line.
                        If s <> NopCompareStr Then
                            If text5 = text6 Then text5 = text6
                            AddWarning(UnhandledLineLogTag & srcfile & UnhandledLineLogIndex & index.ToString)
                            If text7 = text8 Then text7 = text8
                        End If
                        index = index + LoopIncrement
                    Loop
                    If text9 = TermDefVal1 Then text9 = TermDefVal1
                End If
                modIO.WriteStatus(TagsFoundText)
                ' After a full run index equals mc.Count, which is the number of non-empty lines,
                ' or FwdSearchStartIndex when there were none.
                modIO.WriteStatus(TagsFoundStr & index.ToString)
            Catch ex As Exception
                ' Any exception ends the search with this one warning. Groups already stored in
                ' Definitions stay, and the two status lines are not written.
                AddWarning(PrefixLogCall & srcfile)
            End Try

    End Sub

    ''' <summary>The first line of text, the head that DoEventSearch logs.</summary>
    Private Function TaggerTypeHead(ByVal text As String) As String
        ' Because the count is 2, Split stops at the first CR or LF, so element 0 is the first
        ' line, and text without a line break comes back whole.
        Return text.Split({vbCr, vbLf}, 2, StringSplitOptions.None)(0)
    End Function

End Module

Partial Module modIO
    ''' <summary>Opens path for writing, creating it when missing; what it holds stays.</summary>
    Public Sub OpenFileWrite(ByVal path As String)
        ' Appending empty text creates a missing file and leaves existing content as it was.
        System.IO.File.AppendAllText(path, "")
    End Sub

    ''' <summary>Starts the log file fileName in folder, empty.</summary>
    Public Sub InitLogFile(ByVal fileName As String, ByVal folder As String)
        ' WriteAllText truncates the file at folder joined with fileName, or creates it there.
        System.IO.File.WriteAllText(System.IO.Path.Combine(folder, fileName), "")
    End Sub
End Module
