' Keeps a list of text elements, each with a value, a tag, a place list and a count, and turns it
' into plain-text reports. CountElementsWithTag counts elements whose tag contains a given text,
' ignoring case. RemoveUnmatchedElements deletes elements whose value fits neither kept pattern,
' and each Build…Report method calls it first when the list is long enough, so building a report
' permanently shrinks the list. The tag-count and tag-places reports then call SortByCount and
' print value and count, filtered by tag and optionally by two skip patterns, while the full
' report prefixes each value by tag pattern and adds its matching place lines. Every pattern,
' separator, bound and starting value comes from the public module fields, which must hold usable
' values before any of these members run.
Option Strict On
Option Explicit On

Partial Module modText
    ''' <summary>
    ''' The methods below assign or increment these module-level flags and counters as they run; the
    ''' counts and reports they return are built only from the element list and the named settings
    ''' further down.
    ''' </summary>
    Public IlIIIIlIIIIlIIIlIllIIlIl As Boolean
    Public IlIIIIlIIIIlIIllIlIIIlII As Boolean
    Public IlIIIIlIIIIlIlIIIIlIIllI As Boolean
    Public IlIIIIlIIIIlIlIIIllIIlll As Boolean
    Public IlIIIIlIIIIlIlIIlIIlIIIl As Boolean
    Public IlIIIIlIIIIlIllIIllIIllI As Boolean
    Public IlIIIIlIIIIlIllIlIIIIlII As Boolean
    Public IlIIIIlIIIIlIlllIlIIlIII As Boolean
    Public IlIIIIlIIlIIIIIlIIlllIlI As Integer
    Public IlIIIIlIIlIIIIIlIlllIIIl As Integer
    Public IlIIIIlIIlIIIIIllIIllIIl As Integer
    Public IlIIIIlIIlIIIIlIIIIlIIll As Integer
    Public IlIIIIlIIlIIIIlIIIIllIII As Boolean
    Public IlIIIIlIIlIIIIlIIIIllIIl As Boolean
    Public IlIIIIlIIlIIIIlIIIIllIlI As Integer
    Public IlIIIIlIIlIIIIlIIIlIIlll As Integer
    Public IlIIIIlIIlIIIIlIIIlllIII As Integer
    Public IlIIIIlIIlIIIIlIIIlllIIl As Integer
    Public IlIIIIlIIlIIIIlIIlIIlIII As Integer
    Public IlIIIIlIIlIIIIlIIlIlIlIl As Boolean
    Public IlIIIIlIIlIIIIlIIllllIIl As Integer
    Public IlIIIIlIIlIIIIlIlIIIIlII As Integer
    Public IlIIIIlIIlIIIIlIlIIIIlIl As Integer
    Public IlIIIIlIIlIIIIlIlIIlIllI As Integer
    Public IlIIIIlIIlIIIIllIllIIIll As Integer
    Public IlIIIIlIIlIIIIllIllIIlIl As Integer
    Public IlIIIIlIIlIIIIlllIIIIlll As Integer
    Public IlIIIIlIIlIIIIlllIlIlIII As Integer
    Public IlIIIIlIIlIIIlIlIIIllIIl As Integer
    Public IlIIIIlIIlIIIlIlIlIllIII As Integer
    Public IlIIIIlIIlIIIlIlIllIIIll As Integer
    Public IlIIIIlIIlIIIlIllIIIIllI As Integer
    Public IlIIIIlIIlIIIlIllIIlIlll As Integer
    Public IlIIIIlIIlIIIlIllIlIlIII As Boolean
    Public IlIIIIlIIlIIIlIllIlIlIIl As Integer
    Public IlIIIIlIIlIIIllIIIIlIlII As Integer
    Public IlIIIIlIIlIIIllIlIlIIlll As Integer
    Public IlIIIIlIIlIIIlllIlIlIIIl As Integer
    Public IlIIIIlIIlIIIlllIlllIIll As Integer
    Public IlIIIIlIIlIIIlllIlllIlll As Integer
    Public IlIIIIlIIlIIlIIIIIllIIlI As Integer
    Public IlIIIIlIIlIIlIIIIIlllIII As Integer
    Public IlIIIIlIIlIIlIIIlIIIlIlI As Integer
    Public IlIIIIlIIlIIlIlIIIIllIII As Integer
    Public IlIIIIlIIlIIlIlIIIlIIlIl As Integer
    Public IlIIIIlIIlIIlIlIIIllIIIl As Integer
    Public IlIIIIlIIlIIlIlIIlIllIIl As Integer
    Public IlIIIIlIIlIIlIlIlIlIIIlI As Integer
    Public IlIIIIlIIllIIIIlIIIlIIll As Boolean
    Public IlIIIIlIIllIIIIlIIllIIlI As Integer
    Public IlIIIIlIIllIIIIlIIllIIll As Boolean
    Public IlIIIIlIIllIIIIlIIlllIII As Integer
    Public IlIIIIlIIllIIIIlIllIIIll As Integer
    Public IlIIIIlIIllIIIIlIlllIIlI As Integer
    Public IlIIIIlIIllIIIIlIlllIIll As Integer
    Public IlIIIIlIIllIIIIllIIlIlll As Integer
    Public IlIIIIlIIllIIIIllIlIIIlI As Boolean
    Public IlIIIIlIIllIIIlIIlIIlIlI As Boolean
    Public IlIIIIlIIllIIIlIlIIllIIl As Boolean
    Public IlIIIIlIIllIIIllIIllIlIl As Integer
    Public IlIIIIlIIllIIIllIIllIllI As Integer
    Public IlIIIIlIIllIIIllIlIlIIIl As Integer
    Public IlIIIIlIIllIIIllIlIlIIll As Integer
    Public IlIIIIlIIllIIIllIllIIIlI As Boolean
    Public IlIIIIlIIllIIIllIllIIIll As Integer
    Public IlIIIIlIIllIIIllIllIIlIl As Integer
    Public IlIIIIlIIllIIIlllIIIlIIl As Integer
    Public IlIIIIlIIllIIIlllIIllIIl As Boolean
    Public IlIIIIlIIllIIlIIIIlIIIIl As Integer
    Public IlIIIIlIIllIIlIIIIlllIIl As Integer
    Public IlIIIIlIIllIIlIIIlIIIIll As Integer
    Public IlIIIIlIIllIIlIIIlIllIlI As Integer
    Public IlIIIIlIIllIIlIIlIIlIlIl As Integer
    Public IlIIIIlIIllIIlIIlIIlIllI As Boolean
    Public IlIIIIlIIllIIlIIlIIllIlI As Integer
    Public IlIIIIlIIllIIlIIlIlIIlIl As Integer
    Public IlIIIIlIIllIIlIIlIlIIlll As Boolean
    Public IlIIIIlIIllIIlIlIIllIlII As Boolean
    Public IlIIIIlIIllIIlIllIIlIIlI As Boolean
    Public IlIIIIlIIllIIllIIIIllIII As Integer
    Public IlIIIIlIIllIIllIIIlIIllI As Integer
    Public IlIIIIlIIllIIllIIIlllIII As Integer
    Public IlIIIIlIIllIIllIIlIIIlII As Integer
    Public IlIIIIlIIllIIllIIlIlIlIl As Integer
    Public IlIIIIlIIllIIllIIllIIIll As Integer
    Public IlIIIIlIIllIIllIlIIIIIIl As Integer
    Public IlIIIIlIIllIIllIlIIllIII As Integer
    Public IlIIIIlIIllIIllIlIlIlIlI As Integer
    Public IlIIIIlIIllIIlllIIIlIllI As Boolean
    Public IlIIIIlIIllIIlllIIlllIII As Integer
    Public IlIIIIlIIllIIlllIlIIlIlI As Integer
    Public IlIIIIlIIllIIlllIllIIlIl As Boolean
    Public IlIIIIlIIllIIlllIllIIlll As Integer
    Public IlIIIIlIIllIIlllIlllIIll As Integer
    Public IlIIIIlIIllIIlllIllllIIl As Integer
    Public IlIIIIlIIllIIllllIIIIIlI As Integer
    Public IlIIIIlIIllIIllllIlIIIIl As Integer
    Public IlIIIIlIIllIIllllIlIIlII As Boolean
    Public IlIIIIlIIllIlIIIIIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIIIlllIIlI As Boolean
    Public IlIIIIlIIllIlIIIlIIlIlII As Boolean
    Public IlIIIIlIIllIlIIIlIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIIlIlIIIlI As Boolean
    Public IlIIIIlIIllIlIIIlIlIIIll As Boolean
    Public IlIIIIlIIllIlIIlIIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIlIIlIIllI As Integer
    Public IlIIIIlIIllIlIIlIIllIIlI As Integer
    Public IlIIIIlIIllIlIIlIlIIlIlI As Integer
    Public IlIIIIlIIllIlIIlIllIIllI As Integer
    Public IlIIIIlIIllIlIIlIlllIIll As Integer
    Public IlIIIIlIIllIlIIllIIIIllI As Integer
    Public IlIIIIlIIllIlIIllIIIlIII As Integer
    Public IlIIIIlIIllIlIIllIlIIlII As Integer
    Public IlIIIIlIIllIlIlIIIIlIllI As Boolean
    Public IlIIIIlIIllIlIlIIIlIIIll As Boolean
    Public IlIIIIlIIllIlIlIIIllIlIl As Integer
    Public IlIIIIlIIllIlIlIIllIIlIl As Boolean
    Public IlIIIIlIIllIlIlIIllIlIIl As Integer
    Public IlIIIIlIIllIlIlIlIIIIIll As Integer
    Public IlIIIIlIIllIlIlIlIlIIlIl As Integer
    ''' <summary>
    ''' Starting field values for every new clMasElementText; the constructor reads them when each
    ''' element is created, so changing them later affects only elements made afterwards.
    ''' </summary>
    Public DefaultElementPlaces As String
    Public DefaultElementTag As String
    Public DefaultElementSvLinks As String
    Public DefaultElementValue As String
    Public DefaultElementCount As Integer
    Public DefaultElementLink As String
    ''' <summary>
    ''' Starting sizes, slots and values read by the clMasString constructor and its array fields;
    ''' each slot must lie between 0 and the upper bound of its array.
    ''' </summary>
    Public InitialEntrySlot As Integer
    Public InitialUsedCount As Integer
    Public InitialHoldingCopyUpperBound As Integer
    ''' <summary>
    ''' The report settings below are read by the method of matching name; every *LineEndCode and
    ''' *EndCode goes through Chr, which throws ArgumentException outside -32768 to 65535.
    ''' </summary>
    Public TagPlacesReportLineEndCode As Integer
    Public TagPlacesReportCountSeparator As String
    ''' <summary>
    ''' These two are copied into instance fields by the clMasString constructor.
    ''' </summary>
    Public IlIIIlIlIlllIlIlIlIlIlIl As Integer
    Public IlIIIlIlIlllIlIlIlIlIllI As Integer
    Public InitialHitCountsUpperBound As Integer
    Public InitialEntriesUpperBound As Integer
    Public InitialHoldingSlot As Integer
    Public InitialEntryValue As String
    Public InitialHoldingValue As String
    Public InitialHitCountValue As Integer
    Public InitialBufferLength As Integer
    Public TagPlacesReportPlacesReplacement As String
    Public TagPlacesReportPlacesPattern As String
    Public InitialHitCountSlot As Integer
    Public TaggedCountLastOffset As Integer
    Public KeptValuePattern As String
    Public TaggedCountFirstIndex As Integer
    Public TaggedCountStart As Integer
    Public RemoveUnmatchedStep As Integer
    Public TaggedCountMinElements As Integer
    Public TaggedCountStep As Integer
    Public RemoveUnmatchedFirstIndex As Integer
    Public RemoveUnmatchedLastOffset As Integer
    Public RemoveUnmatchedMinElements As Integer
    Public TagCountReportLineEndCode As Integer
    Public TagPlacesReportValueSeparator As String
    Public TagPlacesReportAnyTag As String
    Public TagCountReportSeparator As String
    Public TagCountReportSkipPattern As String
    Public TagPlacesReportOtherSkipPattern As String
    Public TagPlacesReportSkipPattern As String
    Public TagCountReportOtherSkipPattern As String
    Public TagCountReportAnyTag As String
    Public TagPlacesReportMinElements As Integer
    Public TagPlacesReportInitialLength As Integer
    Public TagPlacesReportStep As Integer
    Public TagPlacesReportLastOffset As Integer
    Public TagCountReportStep As Integer
    Public TagCountReportLastOffset As Integer
    Public TagPlacesReportFirstIndex As Integer
    Public FullReportFirstTagPrefix As Integer
    Public FullReportPlaceLineEndCode As Integer
    Public TagCountReportFirstIndex As Integer
    Public TagCountReportInitialLength As Integer
    Public TagCountReportMinElements As Integer
    Public FullReportFirstTagPattern As String
    Public FullReportLastOffset As Integer
    Public FullReportInitialLength As Integer
    Public FullReportPlaceLinePrefix As String
    Public FullReportFirstIndex As Integer
    Public FullReportMinElements As Integer
    Public FullReportSecondTagPattern As String
    Public FullReportPlaceLinePattern As String
    Public FullReportValueEndCode As Integer
    Public KeptValueOtherPattern As String
    Public FullReportSecondTagPrefix As Integer
    Public FullReportOtherTagPrefix As Integer
Partial Public Class clMasUniqueString

    ''' <summary>
    ''' Assigns to the function name as its return value; after any report has run, this is the
    ''' count left once RemoveUnmatchedElements has pruned the list.
    ''' </summary>
    Public Function ElementCount() As Integer
        ElementCount = lstStrings.Count
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : CountElementsWithTag
    ' description : conta gli elementi il cui tag contiene la stringa indicata
    ' ------------------------------------------------------------------------------------
    Public Function CountElementsWithTag(ByVal tagText As String) As Integer
        '-------------
        ' conta tutti
        '-------------
        Dim i As Integer
        ' The result starts from TaggedCountStart rather than zero, and that start is returned
        ' unchanged when the list is shorter than TaggedCountMinElements or no tag matches.
        Dim iCont As Integer = TaggedCountStart

        If IlIIIIlIIlIIIIIlIlllIIIl = IlIIIIlIIlIIIIlllIlIlIII Then IlIIIIlIIlIIIIIlIlllIIIl = IlIIIIlIIlIIIIlllIlIlIII
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        IlIIIIlIIllIIIllIlIlIIIl += IlIIIIlIIlIIIlIlIlIllIII
        ' Below TaggedCountMinElements the loop is skipped entirely, so a short list counts as
        ' having no matches.
        If lstStrings.Count >= TaggedCountMinElements Then
            IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIlIIIIlIIllllIIl
            IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIIlIlIIIIlII
            IlIIIIlIIllIIlIIIlIIIIll = IlIIIIlIIlIIIIlIIIIllIlI
            ' The end bound is evaluated once on entry; with first index 0 and last offset 1, a
            ' list of three elements visits indexes 0, 1 and 2. A smaller offset would index past
            ' the last element.
            For i = TaggedCountFirstIndex To lstStrings.Count - TaggedCountLastOffset
                IlIIIIlIIIIlIIllIlIIIlII = True
                ' Matching is a case-insensitive substring test done by upper-casing both sides in
                ' the current culture; a Nothing tagText or element tag raises
                ' NullReferenceException, and an empty tagText matches every element.
                If lstStrings(i).tag.ToUpper.Contains(tagText.ToUpper) Then
                    ' With start 0 and step 1, tags frmMain, modText and FRMHELP searched for
                    ' "frm" give 2.
                    iCont = iCont + TaggedCountStep
                    IlIIIIlIIllIIllIlIIIIIIl += IlIIIIlIIllIIlllIllllIIl
                End If
                IlIIIIlIIllIlIlIIIllIlIl += IlIIIIlIIlIIIIlIIIIlIIll
            Next
            If IlIIIIlIIlIIIllIIIIlIlII = IlIIIIlIIlIIlIIIIIlllIII Then IlIIIIlIIlIIIllIIIIlIlII = IlIIIIlIIlIIlIIIIIlllIII
        End If
        IlIIIIlIIllIIllIIlIIIlII += IlIIIIlIIllIlIIlIllIIllI
        IlIIIIlIIIIlIllIIllIIllI = True
        Return iCont
    End Function

    ''' <summary>
    ''' Deletes, in place, every element whose value matches neither KeptValuePattern nor
    ''' KeptValueOtherPattern; lists shorter than RemoveUnmatchedMinElements are left as they are.
    ''' </summary>
    Public Sub RemoveUnmatchedElements()
        '----------------------------------
        ' elimina stringe summary o simili
        '----------------------------------
        Dim count As Integer
        IlIIIIlIIllIlIlIIIllIlIl += IlIIIIlIIllIIlllIlllIIll
        If lstStrings.Count >= RemoveUnmatchedMinElements Then
            IlIIIIlIIllIIlllIllIIlll = IlIIIIlIIllIlIlIlIlIIlIl
            IlIIIIlIIllIIllIIlIlIlIl += IlIIIIlIIlIIIlIllIIIIllI
            '--------------------------
            ' legge tutti gli elementi 
            '--------------------------
            For count = lstStrings.Count - RemoveUnmatchedLastOffset To RemoveUnmatchedFirstIndex Step -RemoveUnmatchedStep
                If IlIIIIlIIllIlIlIIIIlIllI Then IlIIIIlIIllIIlllIllIIlIl = IlIIIIlIIllIlIlIIIIlIllI
                IlIIIIlIIllIIllIlIlIlIlI += IlIIIIlIIllIIllIIIlllIII
                ' Or evaluates both regex tests even when the first matches; a Nothing value makes
                ' Regex.IsMatch throw ArgumentNullException.
                If Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, KeptValuePattern) Or Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, KeptValueOtherPattern) Then
                    IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIlIlIllIIIll
                Else
                    ' Removal is permanent: later counts and reports no longer see this element.
                    lstStrings.RemoveAt(count)
                    IlIIIIlIIllIIIIlIlllIIlI = IlIIIIlIIllIlIIllIlIIlII
                End If
                IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIllIIllIIlIlIlIl
            Next
            IlIIIIlIIlIIIIlIIIlIIlll = IlIIIIlIIllIIIIlIllIIIll
            If IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIIlllIlllIlll Then IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIIlllIlllIlll
            IlIIIIlIIlIIIIlIlIIIIlIl = IlIIIIlIIllIIllllIIIIIlI
        End If
    End Sub

    ''' <summary>
    ''' Builds one block per element: a numeric prefix picked by tag pattern, the value, then only
    ''' those lines of its place list that match FullReportPlaceLinePattern.
    ''' </summary>
    Public Function BuildFullReport() As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        Dim count As Integer

        ' Setting Length on an empty StringBuilder pads it with that many null characters
        ' (U+0000), which then lead the returned text; zero leaves it empty.
        ss.Length = FullReportInitialLength
        If IlIIIIlIIlIIIIlIIlIlIlIl Then IlIIIIlIIllIIlIIlIIllIlI = IlIIIIlIIllIIllllIlIIIIl
        If IlIIIIlIIllIlIIIlIIlIlII Then IlIIIIlIIllIlIlIIIlIIIll = IlIIIIlIIllIlIIIlIIlIlII
        IlIIIIlIIllIIlIIIIlllIIl += IlIIIIlIIllIIlllIllIIlll
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If lstStrings.Count >= FullReportMinElements Then
            ' Pruning must happen before the loop starts, because the For end bound below is read
            ' once and must reflect the shortened list.
            RemoveUnmatchedElements()
            IlIIIIlIIllIlIlIIllIlIIl += IlIIIIlIIllIIllIIlIlIlIl
            IlIIIIlIIllIIIllIllIIIll = IlIIIIlIIllIIIIlIIllIIlI
            ' Indexes run from FullReportFirstIndex to Count minus FullReportLastOffset, measured
            ' after the removal above.
            For count = FullReportFirstIndex To lstStrings.Count - FullReportLastOffset
                If IlIIIIlIIllIIIIlIIllIIll Then IlIIIIlIIllIlIIIlIIlIlIl = IlIIIIlIIllIIIIlIIllIIll
                '------------------
                ' solo se tag uguale
                '------------------
                If Text.RegularExpressions.Regex.IsMatch(lstStrings(count).tag, FullReportFirstTagPattern) Then
                    '--------------
                    ' append dati
                    '--------------
                    IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIlIIIlIllIIIIllI
                    If IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII Then IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII
                    ' Append with an Integer writes its decimal digits, so a prefix of 1 puts "1"
                    ' before the value. The tag tests run in order, so a tag fitting both patterns
                    ' always gets this first prefix.
                    ss.Append(FullReportFirstTagPrefix)
                ElseIf Text.RegularExpressions.Regex.IsMatch(lstStrings(count).tag, FullReportSecondTagPattern) Then
                    ' altri errori 
                    IlIIIIlIIllIlIIllIIIIllI += IlIIIIlIIllIIIllIllIIIll
                    ' Reached only when the first pattern failed and the second matched.
                    ss.Append(FullReportSecondTagPrefix)
                    IlIIIIlIIllIIlIIIlIllIlI += IlIIIIlIIlIIIlIllIlIlIIl
                Else
                    ' errori 
                    '--------------------------------
                    ' senza tag multipli li considera
                    '--------------------------------
                    IlIIIIlIIllIIIIllIIlIlll += IlIIIIlIIllIIllIlIIIIIIl
                    ' Every tag that fits neither pattern ends up here with the third prefix.
                    ss.Append(FullReportOtherTagPrefix)
                    If IlIIIIlIIllIIIIllIlIIIlI Then IlIIIIlIIllIIlllIIlllIII = IlIIIIlIIllIIlIIlIIlIlIl
                    If IlIIIIlIIllIIIlllIIllIIl Then IlIIIIlIIllIIlllIIIlIllI = IlIIIIlIIllIIIlllIIllIIl
                    IlIIIIlIIllIIIllIlIlIIll = IlIIIIlIIllIIlllIllllIIl
                End If
                ' The value is closed by the character FullReportValueEndCode, whatever branch
                ' chose the prefix.
                ss.Append(lstStrings(count).value & Chr(FullReportValueEndCode))
                ' Lines are read from this local copy, so the element's own placeList field is not
                ' reassigned whatever GetNextLine does with its argument.
                Dim num As String = lstStrings(count).placeList
                ' Each True from Module1.GetNextLine leaves one line in Module1.strCurrentLine;
                ' the loop ends on the first False, so an empty place list adds nothing.
                Do While Module1.GetNextLine(num)
                    IlIIIIlIIllIlIIllIlIIlII += IlIIIIlIIllIlIIllIlIIlII
                    ' Place lines are filtered case-insensitively; lines that do not match are
                    ' dropped from the report.
                    If Text.RegularExpressions.Regex.IsMatch(Module1.strCurrentLine, FullReportPlaceLinePattern, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ' Each kept place line is written as prefix, line, then the character
                        ' FullReportPlaceLineEndCode, under the value it belongs to.
                        ss.Append(FullReportPlaceLinePrefix & Module1.strCurrentLine & Chr(FullReportPlaceLineEndCode))
                        If IlIIIIlIIllIIlIlIIllIlII Then IlIIIIlIIllIlIlIIllIIlIl = IlIIIIlIIllIIlIlIIllIlII
                        IlIIIIlIIIIlIllIlIIIIlII = True
                    End If
                    IlIIIIlIIllIIlllIlIIlIlI = IlIIIIlIIllIIIIlIlllIIll
                    IlIIIIlIIIIlIlIIlIIlIIIl = True
                Loop
            Next
            IlIIIIlIIlIIIIlIIIlllIIl = IlIIIIlIIllIIIllIlIlIIll
            If IlIIIIlIIllIlIIIlIIlIlIl Then IlIIIIlIIllIIIllIllIIIlI = IlIIIIlIIllIlIIIlIIlIlIl
            IlIIIIlIIllIIIllIllIIIll += IlIIIIlIIllIIllIIIlIIllI
            IlIIIIlIIlIIIIlIIIlIIlll = IlIIIIlIIlIIIlIllIlIlIIl
        End If
        IlIIIIlIIllIlIIlIlllIIll = IlIIIIlIIllIlIIllIIIlIII
        IlIIIIlIIIIlIlIIIIlIIllI = True
        Return ss.ToString
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : BuildTagCountReport
    ' description : mostra i tag 
    ' ------------------------------------------------------------------------------------
    Public Function BuildTagCountReport(ByVal tagFilter As String, ByVal skipMatches As Boolean) As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        ' Lists one line per kept element as value, separator, count and line end, optionally
        ' skipping values that match either skip pattern and keeping only tags containing
        ' tagFilter.
        Dim count As Integer

        ' As in BuildFullReport, a non-zero initial length leaves that many null characters at the
        ' start of the result.
        ss.Length = TagCountReportInitialLength
        If IlIIIIlIIlIIlIlIlIlIIIlI = IlIIIIlIIlIIIIllIllIIIll Then IlIIIIlIIlIIlIlIlIlIIIlI = IlIIIIlIIlIIIIllIllIIIll
        IlIIIIlIIlIIIIlIIlIIlIII += IlIIIIlIIllIlIlIlIlIIlIl
        IlIIIIlIIllIIlIIIIlIIIIl = IlIIIIlIIllIIllIIIIllIII
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If lstStrings.Count >= TagCountReportMinElements Then
            IlIIIIlIIllIIIIlIlllIIll = IlIIIIlIIllIlIlIlIIIIIll
            ' Prunes the list before sorting, so removed elements neither appear in this report
            ' nor come back for later calls.
            RemoveUnmatchedElements()
            ' The loop below walks the list in whatever order SortByCount leaves it, and its end
            ' bound is taken after both calls.
            SortByCount()
            ' TagCountReportStep sets the stride; a step of 2 would list only every other element.
            For count = TagCountReportFirstIndex To lstStrings.Count - TagCountReportLastOffset Step TagCountReportStep
                If IlIIIIlIIlIIIIlIIIIllIIl Then IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIllIIlIlIlIl
                ' Not binds tighter than And, and And tighter than Or, so this reads (skipMatches
                ' and neither skip pattern matches) or not skipMatches: with skipMatches False
                ' every element passes, with True values matching either pattern are left out. All
                ' operands are evaluated, so both regexes run even when skipMatches is False.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, TagCountReportSkipPattern) And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, TagCountReportOtherSkipPattern) Or Not skipMatches Then
                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII Then IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII
                    '--------------
                    ' solo quelle che contengono questo tag
                    '--------------
                    If tagFilter = TagCountReportAnyTag Or lstStrings(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        ' An element reaches this point when tagFilter equals TagCountReportAnyTag
                        ' or its tag contains tagFilter ignoring case; because Or evaluates both
                        ' sides, a Nothing tagFilter throws on ToUpper even where the first test
                        ' alone would decide.
                        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIllIIIIlIIlllIII
                        '--------------
                        ' append dati
                        '--------------
                        ss.Append(lstStrings(count).value & TagCountReportSeparator & lstStrings(count).count.ToString() & Chr(TagCountReportLineEndCode))
                        If IlIIIIlIIllIIllllIlIIlII Then IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIllIIllllIlIIlII
                    End If
                End If
            Next
            ' fine tutto il ciclo
            If IlIIIIlIIlIIIlIllIlIlIII Then IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIlIIIlIllIlIlIII
            If IlIIIIlIIllIIIlIIlIIlIlI Then IlIIIIlIIllIIIlIIlIIlIlI = IlIIIIlIIllIIIlIIlIIlIlI
        End If
        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIllIlIIlIIlIIllI
        IlIIIIlIIIIlIIIlIllIIlIl = True

        Return ss.ToString
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : BuildTagPlacesReport
    ' description : mostra i tag 
    ' ------------------------------------------------------------------------------------
    ' modifiche : 23/03/2011 aggiunto stringa che viene gia sostituita
    Public Function BuildTagPlacesReport(ByVal tagFilter As String, ByVal skipMatches As Boolean) As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        ' Same pruning, sorting and filtering as BuildTagCountReport, but each line also carries
        ' the element's place list after a regex replace, between the value and the count.
        Dim count As Integer

        ' A non-zero initial length puts that many null characters before the first line.
        ss.Length = TagPlacesReportInitialLength
        If IlIIIIlIIlIIlIlIIIlIIlIl = IlIIIIlIIlIIIlIllIIlIlll Then IlIIIIlIIlIIlIlIIIlIIlIl = IlIIIIlIIlIIIlIllIIlIlll
        IlIIIIlIIllIlIlIlIIIIIll += IlIIIIlIIlIIIIlIIIlllIII
        IlIIIIlIIlIIIlIlIIIllIIl = IlIIIIlIIllIlIIlIIllIIlI
        IlIIIIlIIIIlIlIIIllIIlll = True
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If lstStrings.Count >= TagPlacesReportMinElements Then
            If IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl Then IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl
            ' Pruning first keeps the loop bound below in step with the shortened list; the
            ' removal also lasts beyond this call.
            RemoveUnmatchedElements()
            ' Lines come out in the order SortByCount leaves the list.
            SortByCount()
            IlIIIIlIIllIlIIlIlIIlIlI += IlIIIIlIIllIIIIlIlllIIlI
            ' The end bound is taken once here, after pruning and sorting.
            For count = TagPlacesReportFirstIndex To lstStrings.Count - TagPlacesReportLastOffset Step TagPlacesReportStep
                If IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll Then IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll
                ' Grouped as (skipMatches and neither skip pattern matches) or not skipMatches;
                ' with skipMatches False every element passes on to the tag test below.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, TagPlacesReportSkipPattern) And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, TagPlacesReportOtherSkipPattern) Or Not skipMatches Then
                    ' Every element that passes the skip test reaches here, whether or not the tag
                    ' test below then keeps it.
                    IlIIIIlIIllIIIllIIllIlIl = IlIIIIlIIllIlIIlIIllIIlI
                    ' solo quelle che contengono questo tag
                    If tagFilter = TagPlacesReportAnyTag Or lstStrings(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        '--------------
                        ' append dati
                        '-------------
                        IlIIIIlIIlIIIIlIIIIlIIll += IlIIIIlIIllIIIllIIllIllI
                        ' Every match of TagPlacesReportPlacesPattern in the place list is
                        ' replaced before it is embedded, so a line reads value, value separator,
                        ' rewritten places, count separator, count, then the character
                        ' TagPlacesReportLineEndCode. A Nothing placeList makes Regex.Replace
                        ' throw ArgumentNullException.
                        ss.Append(lstStrings(count).value & TagPlacesReportValueSeparator & Text.RegularExpressions.Regex.Replace(lstStrings(count).placeList, TagPlacesReportPlacesPattern, TagPlacesReportPlacesReplacement) & TagPlacesReportCountSeparator & lstStrings(count).count.ToString() & Chr(TagPlacesReportLineEndCode))
                        If IlIIIIlIIllIIlIIlIlIIlll Then IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIlIIIlIIIIll
                        If IlIIIIlIIllIlIIIIlllIIlI Then IlIIIIlIIllIlIlIIIlIIIll = IlIIIIlIIllIlIIIIlllIIlI
                        IlIIIIlIIllIIIIllIIlIlll = IlIIIIlIIllIIllIlIIllIII
                        IlIIIIlIIIIlIlllIlIIlIII = True
                    End If
                    IlIIIIlIIlIIIIlIlIIIIlIl += IlIIIIlIIllIlIlIIIllIlIl
                    If IlIIIIlIIlIIIIIllIIllIIl = IlIIIIlIIlIIIIIlIIlllIlI Then IlIIIIlIIlIIIIIllIIllIIl = IlIIIIlIIlIIIIIlIIlllIlI
                    If IlIIIIlIIllIlIIIIIIlIlIl Then IlIIIIlIIllIIlIIlIIlIllI = IlIIIIlIIllIlIIIIIIlIlIl
                    If IlIIIIlIIllIIlIllIIlIIlI Then IlIIIIlIIlIIIIlIIIIllIII = IlIIIIlIIllIIlIllIIlIIlI
                End If
            Next
            ' fine tutto il ciclo
            IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIllIIlllIIlllIII
            If IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIIlllIlllIIll Then IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIIlllIlllIIll
            If IlIIIIlIIllIlIIIlIlIIIlI Then IlIIIIlIIllIIlllIllIIlIl = IlIIIIlIIllIlIIIlIlIIIlI
            If IlIIIIlIIllIlIIIlIlIIIll Then IlIIIIlIIllIIIIlIIIlIIll = IlIIIIlIIllIlIIIlIlIIIll
        End If
        IlIIIIlIIlIIIIlIlIIIIlIl += IlIIIIlIIllIIIllIllIIlIl
        IlIIIIlIIlIIIIlIlIIlIllI = IlIIIIlIIllIIllIIllIIIll
        Return ss.ToString
    End Function

    ''' <summary>
    ''' One stored element: its text value, its place list, its tag, svLinks, a count and
    ''' assignedLink, all public and read directly by the report methods.
    ''' </summary>
    Private Class clMasElementText

        Public value As String
        Public placeList As String
        Public tag As String
        Public svLinks As String
        Public count As Integer
        Public assignedLink As String

        ''' <summary>
        ''' Fills every field from the module's Default* settings, so a new element holds the values
        ''' those settings have at the moment it is created.
        ''' </summary>
        Public Sub New()
            value = DefaultElementValue
            placeList = DefaultElementPlaces
            tag = DefaultElementTag
            svLinks = DefaultElementSvLinks
            count = DefaultElementCount
            assignedLink = DefaultElementLink
            If IlIIIIlIIlIIIIlllIIIIlll = IlIIIIlIIlIIlIIIlIIIlIlI Then IlIIIIlIIlIIIIlllIIIIlll = IlIIIIlIIlIIlIIIlIIIlIlI
        End Sub
    End Class
End Class
Partial Public Class clMasString

    ''' <summary>
    ''' Array sizes are read from module fields when each instance is created; VB treats the number
    ''' as the upper bound, so a bound of n gives n + 1 slots and -1 gives an empty array.
    ''' </summary>
    Private StoredEntries(InitialEntriesUpperBound) As String
    Private HitCounts(InitialHitCountsUpperBound) As Integer
    Private HoldingCopy(InitialHoldingCopyUpperBound) As String
    Private CollectedText As New System.Text.StringBuilder

    ''' <summary>
    ''' Field initializers run before this body, so the arrays already exist when the slots below
    ''' are written; each Initial*Slot outside 0 to its array's bound raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Sub New()
        IlIIlIlIIlIIIllIlIIIIllI = InitialUsedCount
        ' Only the chosen slot gets a starting value; the rest of StoredEntries stays Nothing,
        ' HitCounts stays 0 and HoldingCopy stays Nothing.
        StoredEntries(InitialEntrySlot) = InitialEntryValue
        HoldingCopy(InitialHoldingSlot) = InitialHoldingValue
        HitCounts(InitialHitCountSlot) = InitialHitCountValue
        ' Setting Length on the empty builder pads CollectedText with InitialBufferLength null
        ' characters; zero leaves it empty.
        CollectedText.Length = InitialBufferLength
        IlIIlIlIlIIllIlIIlIlIIlI = IlIIIlIlIlllIlIlIlIlIllI
        IlIIlIlIlIIllIlIIIlIlIIl = IlIIIlIlIlllIlIlIlIlIlIl
        If IlIIIIlIIllIIIlIlIIllIIl Then IlIIIIlIIllIIIllIIllIllI = IlIIIIlIIllIIlIIlIlIIlIl
    End Sub
End Class
End Module
