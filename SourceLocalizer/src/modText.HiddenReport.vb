' Replaces numbered placeholder markers in a pair of texts, the original and its translation, and
' records the entries it produces in a caller-supplied list. ReplaceNumberedMarkers first rewrites
' up to four configured patterns into single characters. It then walks every marker number from
' FirstMarkerNumber to LastMarkerNumber and tests seven pattern families against one combined
' search string. Four of these families are entry markers: each match fetches an entry through
' GetMarkerEntry, may add a formatted line to clEntries, and substitutes the entry into both
' texts. The other three families are clean markers, replaced by whatever
' GetCleanMarkerReplacement yields. All patterns and replacement pieces come from the module's
' public fields, which nothing here assigns, so they must be set before the call.
Option Strict Off
Imports System.Text

Partial Module modText
    ''' <summary>
    ''' Each entry-marker kind (First to Fourth) draws on a family of these strings. PatternStart
    ''' and PatternEnd surround the marker number, Seed is the starting entry, Language picks the
    ''' branch, the List/OtherList pairs wrap added entries, and the Original/Translated separators
    ''' sit between prefix and entry.
    ''' </summary>
    Public FourthEntryMarkerSeed As String
    Public FourthEntryMarkerLanguage As String
    ''' <summary>
    ''' A clean-marker pattern is built as PatternStart, then the marker number, then PatternEnd. A
    ''' match there is replaced without touching the entry list.
    ''' </summary>
    Public FirstCleanMarkerPatternEnd As String
    Public FirstCleanMarkerPatternStart As String
    Public FourthEntryMarkerPatternEnd As String
    Public ThirdEntryMarkerTranslatedSeparator As String
    Public ThirdEntryMarkerOriginalSeparator As String
    Public FourthEntryMarkerTranslatedSeparator As String
    Public FourthEntryMarkerPatternStart As String
    Public FourthEntryMarkerListClosing As String
    Public FourthEntryMarkerListOpening As String
    Public FourthEntryMarkerOtherListClosing As String
    Public FourthEntryMarkerOriginalSeparator As String
    Public FourthEntryMarkerOtherListOpening As String
    ''' <summary>
    ''' This is the only text passed to Module1.LogProcessingError when any step of the replacement
    ''' throws, so the log never carries the exception's own message.
    ''' </summary>
    Public MarkerReplaceErrorMessage As String
    Public ThirdCleanMarkerPatternEnd As String
    Public ThirdCleanMarkerPatternStart As String
    Public SecondCleanMarkerPatternStart As String
    Public SecondCleanMarkerPatternEnd As String
    Public SecondEntryMarkerOriginalSeparator As String
    Public SecondEntryMarkerTranslatedSeparator As String
    Public ThirdEntryMarkerOtherListClosing As String
    ''' <summary>
    ''' The second kind has no list wrappers. This value is passed as the kind argument to
    ''' Module1.BuildMarkerEntry, whose result is added to the list as it stands.
    ''' </summary>
    Public SecondEntryMarkerBuildKind As String
    Public SecondEntryMarkerLanguage As String
    Public SecondEntryMarkerPatternEnd As String
    Public SecondEntryMarkerPatternStart As String
    Public ThirdEntryMarkerListClosing As String
    Public ThirdEntryMarkerOtherListOpening As String
    Public SecondEntryMarkerSeed As String
    Public ThirdEntryMarkerPatternStart As String
    Public ThirdEntryMarkerSeed As String
    Public ThirdEntryMarkerPatternEnd As String
    Public ThirdEntryMarkerListOpening As String
    Public ThirdEntryMarkerLanguage As String
    Public FirstEntryMarkerPatternEnd As String
    Public FirstEntryMarkerOriginalSeparator As String
    Public FirstEntryMarkerTranslatedSeparator As String
    Public FirstEntryMarkerPatternStart As String
    ''' <summary>
    ''' Each of the four rewrite patterns pairs with the char code of the same name. Every match is
    ''' replaced by Chr of that code before any marker is searched for.
    ''' </summary>
    Public SecondTranslatedRewritePattern As String
    Public FirstEntryMarkerSeed As String
    Public FirstEntryMarkerOtherListClosing As String
    Public FirstEntryMarkerListClosing As String
    Public FirstEntryMarkerOtherListOpening As String
    Public FirstEntryMarkerListOpening As String
    Public FirstEntryMarkerLanguage As String
    Public SecondOriginalRewritePattern As String
    Public FirstTranslatedRewritePattern As String
    ''' <summary>
    ''' This string is placed between the untouched original and translated texts to form the single
    ''' string every IsMatch test runs against. A marker present in either text therefore triggers
    ''' replacement in both.
    ''' </summary>
    Public MarkerSearchSeparator As String
    Public FirstOriginalRewritePattern As String
    ''' <summary>
    ''' Each Kind integer is passed to GetMarkerEntry to say which marker family is asking for an
    ''' entry.
    ''' </summary>
    Public FourthEntryMarkerKind As Integer
    Public IlIIIIlIIlIIIlIIIIlIlIIl As Integer
    Public IlIIIIlIIlIIIlIIIllIIlII As Integer
    Public IlIIIIlIIlIIIlIIlIIIIIIl As Integer
    Public IlIIIIlIIlIIIlIIlIIllIlI As Integer
    Public IlIIIIlIIlIIIlIIlIlIIlII As Integer
    Public IlIIIIlIIlIIIllIIlIIIlIl As Integer
    Public IlIIIIlIIlIIIllIIllIIlIl As Integer
    Public IlIIIIlIIlIIIllIlIIlIlII As Integer
    Public IlIIIIlIIlIIlIIlIIIlIlIl As Integer
    Public IlIIIIlIIlIIlIIlIIllIlll As Integer
    Public IlIIIIlIIlIIlIIlIIlllIlI As Integer
    Public IlIIIIlIIlIIlIIlIlIlIIll As Integer
    Public SecondEntryMarkerKind As Integer
    Public IlIIIIlIIlIIlIIllIIlIIIl As Integer
    Public ThirdEntryMarkerKind As Integer
    ''' <summary>
    ''' This is the inclusive upper bound of the marker loop. With FirstMarkerNumber 1 and
    ''' LastMarkerNumber 3, the body runs for 1, 2 and 3, which makes 21 IsMatch tests in all.
    ''' </summary>
    Public LastMarkerNumber As Integer
    ''' <summary>
    ''' This code goes through Chr. Codes from 0 to 127 give the same character everywhere, codes
    ''' 128 to 255 depend on the current ANSI code page, and values outside -32768 to 65535 make Chr
    ''' throw, which lands in the Catch.
    ''' </summary>
    Public SecondTranslatedRewriteCharCode As Integer
    Public IlIIIIlIlIIlIIlIIlIllIII As Integer
    Public IlIIIIlIlIIlIIlIIllIIlII As Integer
    ''' <summary>
    ''' This is the inclusive lower bound of the marker loop. If it exceeds LastMarkerNumber, the
    ''' loop body never runs and only the four rewrites are applied.
    ''' </summary>
    Public FirstMarkerNumber As Integer
    Public FirstEntryMarkerKind As Integer
    Public IlIIIIlIlIIlIIlIlIIIIIll As Integer
    Public SecondOriginalRewriteCharCode As Integer
    Public FirstTranslatedRewriteCharCode As Integer
    Public FirstOriginalRewriteCharCode As Integer
    Public IlIIIIlIIIIlIIIllIIIIIlI As Boolean
    Public IlIIIIlIIIIlIIllIIlIIlII As Boolean
    Public IlIIIIlIIIIlIllIlIIlIIIl As Boolean
    Public IlIIIIlIIIIllIIlIIlIlIIl As Boolean
    Public IlIIIIlIIlIIIlIlIIlIlIIl As Boolean
    Public IlIIIIlIIlIIIlIlIlIllIIl As Boolean
    Public IlIIIIlIIllIIIllIIlIIllI As Boolean
    Public IlIIIIlIIllIIlIIIlIIIlII As Boolean
    Public IlIIIIlIIllIIlIlIIlIIIll As Boolean
    Public IlIIIIlIIllIIlIlIIllIIll As Boolean
    Public IlIIIIlIIllIIlIlIIllIlll As Boolean
    Public IlIIIIlIIllIIlIlIlIlIlII As Boolean
    Public IlIIIIlIIllIIlIllIIIlIII As Boolean
    Public IlIIIIlIIllIIllIIlIlIllI As Boolean
    Public IlIIIIlIIllIIllIlIIlIIll As Boolean
    Public IlIIIIlIIllIlIIIIIIllIlI As Boolean
    Public IlIIIIlIIllIlIIIIllIIlIl As Boolean
    Public IlIIIIlIIllIlIIlIIllIlII As Boolean
    Public IlIIIIlIIlIIIIIlIIIllIlI As Integer
    Public IlIIIIlIIlIIIIllIIllIlll As Integer
    Public IlIIIIlIIlIIIIllIlIIlIII As Integer
    Public IlIIIIlIIlIIIIllIlIlIlll As Integer
    Public IlIIIIlIIlIIIIllIllIIIIl As Integer
    Public IlIIIIlIIlIIIlIlIlIIlIIl As Integer
    Public IlIIIIlIIlIIIlIlIlllIlll As Integer
    Public IlIIIIlIIlIIIllIIlllIIll As Integer
    Public IlIIIIlIIlIIIllIlIIIIllI As Integer
    Public IlIIIIlIIlIIIlllIIllIIll As Integer
    Public IlIIIIlIIlIIIlllIlIIIIIl As Integer
    Public IlIIIIlIIlIIIlllIlIIIlII As Integer
    Public IlIIIIlIIlIIlIIIIlIllIII As Integer
    Public IlIIIIlIIlIIlIlIlIlIIllI As Integer
    Public IlIIIIlIIllIIIIlIIlIIlll As Integer
    Public IlIIIIlIIllIIIllIllllIIl As Integer
    Public IlIIIIlIIllIIllIIllIlIlI As Integer
    Public IlIIIIlIIllIIlllIlIlIIlI As Integer
    Public IlIIIIlIIllIIlllIlIllIIl As Integer
    Public IlIIIIlIIllIlIlIIIIlIIlI As Integer

    ' Hidden routines whose code this program does not hold: they do nothing, and a function returns Nothing.
    Public Sub GetMarkerEntry(ByRef entry As String, ByRef isNew As Boolean, ByVal kind As Integer)
    End Sub
    ''' <summary>
    ''' This is typed As Object, and callers convert its result with CStr, which Option Strict Off
    ''' permits.
    ''' </summary>
    Public Function GetCleanMarkerReplacement() As Object
        Return Nothing
    End Function

    ''' <summary>
    ''' Rewrites stOriginal and stTranslated in place and appends any new entries to clEntries.
    ''' stFileName and intLine reach only the second entry kind, through BuildMarkerEntry.
    ''' stIdPrefix is prepended wherever stLanguage differs from a kind's configured language.
    ''' </summary>
    Sub ReplaceNumberedMarkers(ByRef stOriginal As String, ByRef stTranslated As String, _
    ByVal stLanguage As String, _
    ByVal stIdPrefix As String, _
    ByVal stFileName As String, _
    ByVal intLine As Integer, _
    ByRef clEntries As clMasString)

        ' Work is done on local copies, and the ByRef arguments are written back only after the
        ' Try block. A failure midway therefore still returns whatever replacements were completed
        ' before it.
        Dim stOrig As String = stOriginal
        Dim stTrans As String = stTranslated
        ' The search string is built once, before the rewrites, and is never refreshed. Detection
        ' always sees the caller's raw marker text while replacements act on the progressively
        ' edited copies.
        Dim stSearch As String = stOrig & MarkerSearchSeparator & stTrans

        Try
            ' The original and translated texts each get their own pattern and char-code pair.
            ' Both run in the order first pair then second pair, and every match is replaced,
            ' ignoring case.
            stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, FirstOriginalRewritePattern, _
                                                                  Chr(FirstOriginalRewriteCharCode), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, FirstTranslatedRewritePattern, _
                                                                   Chr(FirstTranslatedRewriteCharCode), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, SecondOriginalRewritePattern, _
                                                                  Chr(SecondOriginalRewriteCharCode), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, SecondTranslatedRewritePattern, _
                                                                   Chr(SecondTranslatedRewriteCharCode), System.Text.RegularExpressions.RegexOptions.IgnoreCase)
            Dim intFound As Integer = IlIIIIlIlIIlIIlIIllIIlII
            ' Every marker number is tried against all seven pattern families in a fixed order:
            ' entry kinds one to four, then clean kinds one to three.
            For i As Integer = FirstMarkerNumber To LastMarkerNumber
                ' The number is spliced into regex text without escaping. For i = 12 the pattern
                ' is FirstEntryMarkerPatternStart & "12" & FirstEntryMarkerPatternEnd, so the
                ' start and end pieces must themselves be valid regex.
                Dim stPattern As String = FirstEntryMarkerPatternStart & i.ToString & FirstEntryMarkerPatternEnd

                IlIIIIlIIllIlIlIIIIlIIlI += IlIIIIlIIlIIIIlIIIlIIIlI

                ' Detection ignores case, and so do the replacements that follow.
                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    ' The entry starts as the kind's seed and is assumed new. GetMarkerEntry gets
                    ' the chance to overwrite either value before it is used.
                    Dim stEntry1 As String = FirstEntryMarkerSeed
                    Dim booNew1 As Boolean = True
                    Call GetMarkerEntry(stEntry1, booNew1, FirstEntryMarkerKind)
                    If IlIIIIlIIlIIIlIlIlIllIIl Then
                        IlIIIIlIIllIIIlIIllIlIIl = IlIIIIlIIlIIIlIlIlIllIIl
                    End If

                    IlIIIIlIIllIIIllIlIIIlII += IlIIIIlIIllIIlIIlIIllIlI

                    ' This plain string comparison is case-sensitive unless the project sets
                    ' Option Compare Text, unlike the regex tests around it. A matching language
                    ' substitutes the bare entry, while any other language substitutes prefix,
                    ' separator and entry.
                    If stLanguage = FirstEntryMarkerLanguage Then
                        If booNew1 Then
                            IlIIIIlIIllIIIllIllllIIl = IlIIIIlIIlIIIIlIIllllIlI
                            If IlIIIIlIIlIIIllIIlllIIll = IlIIIIlIIlIIIIIllIIIIIll Then
                                IlIIIIlIIlIIIllIIlllIIll = IlIIIIlIIlIIIIIllIIIIIll
                            End If
                            ' Entries are added only when flagged new, wrapped in the kind's
                            ' ListOpening and ListClosing pair, so the list format shows which
                            ' language branch produced them.
                            clEntries.Add(FirstEntryMarkerListOpening & stEntry1 & FirstEntryMarkerListClosing) 'increment new entry and add to the collection
                            ' Each entry added to clEntries also raises the counter on
                            ' Module1.IndexReport, here by the amount held in a module field.
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIlIIlIIlIlIIIIIll
                            If IlIIIIlIIllIIlIlIIllIlll Then
                                IlIIIIlIIlIIIlIlIIIlIIlI = IlIIIIlIIllIIlIIlIlIIlIl
                            End If
                            If IlIIIIlIIllIIlIlIIlIIIll Then
                                IlIIIIlIIllIIlIIlIIlIllI = IlIIIIlIIllIIlIlIIlIIIll
                            End If
                        End If
                        ' Regex.Replace reads the entry as a replacement pattern, so any "$"
                        ' sequence inside it is treated as a substitution token rather than as
                        ' literal text. Every occurrence in each text is replaced.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stEntry1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stEntry1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        IlIIIIlIIlIIIlIlIlIllIII = IlIIIIlIIllIIlIIlIIllIlI
                    Else
                        If IlIIIIlIIlIIIIIlIIIllIlI = IlIIIIlIIlIIIIllIIllIlll Then
                            IlIIIIlIIlIIIIIlIIIllIlI = IlIIIIlIIlIIIIllIIllIlll
                        End If
                        If IlIIIIlIIllIlIlIIIlIlIII Then
                            IlIIIIlIIllIIlllIlllIIll = IlIIIIlIIllIIIlllIIIlIIl
                        End If
                        If IlIIIIlIIllIlIIIIlllIlII Then
                            IlIIIIlIIllIlIlIlIIIIlll = IlIIIIlIIllIlIIIIlllIlII
                        End If
                        If booNew1 Then
                            IlIIIIlIIllIlIlIIIllIlIl += IlIIIIlIIllIlIIlIlllIIll
                            ' For another language the entry is wrapped in the OtherList pair
                            ' instead, so the caller's list can keep the two kinds of line apart.
                            clEntries.Add(FirstEntryMarkerOtherListOpening & stEntry1 & FirstEntryMarkerOtherListClosing)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIlIIlIIlIIlIllIII
                            IlIIIIlIIllIIIIlIlIlIIll = IlIIIIlIIllIIllIlIIllIII
                        End If
                        ' The original and the translation get different separators between
                        ' stIdPrefix and the entry, so the two rewritten texts can differ here
                        ' even though they share the same entry.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stIdPrefix & FirstEntryMarkerOriginalSeparator & stEntry1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stIdPrefix & FirstEntryMarkerTranslatedSeparator & stEntry1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        IlIIIIlIIllIIlIIIlIllIlI += IlIIIIlIIlIIIIlIIllllIIl
                    End If

                    IlIIIIlIIlIIIIlIIIlllIIl += IlIIIIlIIllIlIlIlIIIIIll
                    intFound += IlIIIIlIIlIIlIIllIIlIIIl

                    If IlIIIIlIIlIIlIIIIlIllIII = IlIIIIlIIlIIIlIlIlIIlIIl Then
                        IlIIIIlIIlIIlIIIIlIllIII = IlIIIIlIIlIIIlIlIlIIlIIl
                    End If
                    If IlIIIIlIIlIIIlIlIIlIlIIl Then
                        IlIIIIlIIllIIllIlIIlIIll = IlIIIIlIIlIIIlIlIIlIlIIl
                    End If
                    IlIIIIlIIllIIIIlIlllIIlI += IlIIIIlIIllIlIlIIlIIlIIl
                End If

                IlIIIIlIIllIIlIIIIlllIIl += IlIIIIlIIllIlIIlIlIIlIlI

                ' The same marker number is reused for the second family, so one number can drive
                ' several families within a single pass.
                stPattern = SecondEntryMarkerPatternStart & i.ToString & SecondEntryMarkerPatternEnd
                If IlIIIIlIIlIIIIllIlIIlIII = IlIIIIlIIlIIlIlIIlIllIIl Then
                    IlIIIIlIIlIIIIllIlIIlIII = IlIIIIlIIlIIlIlIIlIllIIl
                End If
                If IlIIIIlIIllIIlIIIlIllIIl Then
                    IlIIIIlIIllIIIIlIIIlIIll = IlIIIIlIIllIIlIIIlIllIIl
                End If
                IlIIIIlIIllIIllIlIIIIIIl += IlIIIIlIIllIIlllIllllIIl

                IlIIIIlIIllIIIIllIIlIlll = IlIIIIlIIllIIIIlIlllIIll

                IlIIIIlIIIIlIllIlIIlIIIl = True

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    IlIIIIlIIllIIllIIllIlIlI += IlIIIIlIIllIIIllIIlIIIlI

                    Dim stEntry2 As String = SecondEntryMarkerSeed
                    Dim booNew2 As Boolean = True
                    ' The second kind fetches its entry exactly as the first kind does, but the
                    ' list line is built by BuildMarkerEntry rather than by wrapping the entry in
                    ' fixed strings.
                    Call GetMarkerEntry(stEntry2, booNew2, SecondEntryMarkerKind)

                    ' The list line is built once, before the language test, from the file name,
                    ' line number, language, entry and prefix. Both branches below add this same
                    ' value when the entry is new.
                    Dim stNewEntry As String = Module1.BuildMarkerEntry(SecondEntryMarkerBuildKind, stFileName, intLine, stLanguage, stEntry2, stIdPrefix)

                    If IlIIIIlIIllIIIllIIlIIllI Then
                        IlIIIIlIIllIIlIIIlIIIlII = IlIIIIlIIllIIIllIIlIIllI
                    End If
                    IlIIIIlIIlIIIlIllIIIIllI += IlIIIIlIIllIIIllIIllIllI

                    IlIIIIlIIIIlIIIllIIIIIlI = True

                    If stLanguage = SecondEntryMarkerLanguage Then
                        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIIlIlIIIIlII

                        If IlIIIIlIIlIIIIlIlIIllIII Then
                            IlIIIIlIIllIIlIIIlIIIIll = IlIIIIlIIllIIIlllIIIIllI
                        End If

                        If IlIIIIlIIlIIIlIlIlIllIIl Then
                            IlIIIIlIIllIIIllIllIIIlI = IlIIIIlIIlIIIlIlIlIllIIl
                        End If

                        If IlIIIIlIIllIIllIIlIlIllI Then
                            IlIIIIlIIllIIIlIlIIllIIl = IlIIIIlIIllIIllIIlIlIllI
                        End If

                        IlIIIIlIIlIIIIlIlIIlIllI += IlIIIIlIIllIlIlIIIllIIIl
                        IlIIIIlIIIIlIllllIlIlIlI = True
                        If booNew2 Then
                            IlIIIIlIIllIIIlllIIIIllI = IlIIIIlIIllIIllIIllIlIlI
                            ' Unlike the other kinds, this line is added unwrapped, exactly as
                            ' BuildMarkerEntry returned it.
                            clEntries.Add(stNewEntry)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIlIIlIIllIlll
                            If IlIIIIlIIllIlIIIlIlIIIlI Then
                                IlIIIIlIIllIlIIIlIlIIIll = IlIIIIlIIllIlIIIlIlIIIlI
                            End If
                            IlIIIIlIIlIIIlIlIlllIlll += IlIIIIlIIlIIIIlIIlIIlIII
                        End If
                        IlIIIIlIIlIIIIlIlIIlIllI += IlIIIIlIIllIIlllIlIllIIl

                        ' A same-language match puts the bare entry into both texts, the same rule
                        ' the first kind uses.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stEntry2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stEntry2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        IlIIIIlIIllIlIIlIlllIIll += IlIIIIlIIllIlIlIIIIlIIlI
                        IlIIIIlIIIIlIIllIIlIIlII = True
                    Else
                        IlIIIIlIIlIIIIlIIIlllIII += IlIIIIlIIllIIIllIIIlIIIl
                        IlIIIIlIIlIIIlIllIIIIlll = IlIIIIlIIlIIIIlIIIlllIII

                        If booNew2 Then
                            ' Another language adds the identical stNewEntry, so for this kind the
                            ' language affects only the text substitution and not the list line.
                            clEntries.Add(stNewEntry)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIlIIlIIlllIlI
                            If IlIIIIlIIlIIIIlllIlIlIII = IlIIIIlIIlIIIlllIlIIIIIl Then
                                IlIIIIlIIlIIIIlllIlIlIII = IlIIIIlIIlIIIlllIlIIIIIl
                            End If
                            If IlIIIIlIIllIlIIIIllIIlIl Then
                                IlIIIIlIIllIIIIllIlIIIlI = IlIIIIlIIllIlIIIIllIIlIl
                            End If
                        End If
                        IlIIIIlIIllIIlllIllIIlll = IlIIIIlIIllIIIIlIlllIIll

                        ' This mirrors the first kind's foreign-language substitution but uses the
                        ' second kind's own separators.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stIdPrefix & SecondEntryMarkerOriginalSeparator & stEntry2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stIdPrefix & SecondEntryMarkerTranslatedSeparator & stEntry2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        IlIIIIlIIllIlIIlIIlIIllI += IlIIIIlIIllIIlIIIIlllIIl
                    End If
                    IlIIIIlIIllIlIlIlIIIIIll += IlIIIIlIIllIlIIllIIIlIII
                    intFound += IlIIIIlIIlIIlIIlIIIlIlIl
                    If IlIIIIlIIlIIIIIllIlIIllI = IlIIIIlIIlIIIllIIlllIIll Then
                        IlIIIIlIIlIIIIIllIlIIllI = IlIIIIlIIlIIIllIIlllIIll
                    End If

                    If IlIIIIlIIllIIIllIllIIIlI Then
                        IlIIIIlIIllIIIlllIIllIIl = IlIIIIlIIllIIIllIllIIIlI
                    End If
                    If IlIIIIlIIlIIIlIllIlIlIII Then
                        IlIIIIlIIllIlIIIIIIllIIl = IlIIIIlIIlIIIlIllIlIlIII
                    End If
                    IlIIIIlIIllIIIIlIlllIIll = IlIIIIlIIllIIIIlIIlIIlll
                End If

                ' The third family follows the first family's structure exactly: fixed list
                ' wrappers, and the bare entry or prefixed entry chosen by language.
                stPattern = ThirdEntryMarkerPatternStart & i.ToString & ThirdEntryMarkerPatternEnd
                If IlIIIIlIIllIIlIlIIllIlll Then
                    IlIIIIlIIllIIlIlIlIllIII = IlIIIIlIIllIIlIlIIllIlll
                End If

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    Dim stEntry3 As String = ThirdEntryMarkerSeed
                    Dim booNew3 As Boolean = True
                    ' A fresh seed and a fresh True flag are set per match, so nothing from an
                    ' earlier marker number carries over.
                    Call GetMarkerEntry(stEntry3, booNew3, ThirdEntryMarkerKind)

                    If IlIIIIlIIlIIIIIllIIIIIll = IlIIIIlIIlIIIIllIllIIIIl Then
                        IlIIIIlIIlIIIIIllIIIIIll = IlIIIIlIIlIIIIllIllIIIIl
                    End If

                    IlIIIIlIIlIIIIlIIIIlIIll = IlIIIIlIIlIIIlIlIllIIIll
                    IlIIIIlIIIIlIlllIlllIIlI = True

                    If stLanguage = ThirdEntryMarkerLanguage Then
                        If IlIIIIlIIllIlIIIIIIllIIl Then
                            IlIIIIlIIllIIlIlIIIlIlII = IlIIIIlIIllIlIIIIIIllIIl
                        End If

                        If booNew3 Then
                            ' New same-language entries are wrapped in the third kind's
                            ' ListOpening and ListClosing pair.
                            clEntries.Add(ThirdEntryMarkerListOpening & stEntry3 & ThirdEntryMarkerListClosing)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIlIIlIlIlIIll
                        End If

                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stEntry3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stEntry3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        IlIIIIlIIlIIIIlIIIIlIIll += IlIIIIlIIllIlIlIlIIIIIll
                    Else
                        IlIIIIlIIllIIIlllIIlIlll += IlIIIIlIIlIIIlIllIIIIllI

                        If IlIIIIlIIlIIlIlIlIlIIllI = IlIIIIlIIlIIIIllIIllIlll Then
                            IlIIIIlIIlIIlIlIlIlIIllI = IlIIIIlIIlIIIIllIIllIlll
                        End If

                        If IlIIIIlIIllIIllIlIIlIIll Then
                            IlIIIIlIIllIIlIllIlIlIlI = IlIIIIlIIllIIllIlIIlIIll
                        End If

                        If IlIIIIlIIllIlIlIIllIIlIl Then
                            IlIIIIlIIllIlIIIIlIlIlII = IlIIIIlIIllIlIlIIllIIlIl
                        End If

                        If booNew3 Then
                            ' New entries for another language use the third kind's OtherList
                            ' wrappers.
                            clEntries.Add(ThirdEntryMarkerOtherListOpening & stEntry3 & ThirdEntryMarkerOtherListClosing)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIIlIIlIIllIlI
                            If IlIIIIlIIlIIIllIlIlIIlll = IlIIIIlIIlIIIlllIlIIIlII Then
                                IlIIIIlIIlIIIllIlIlIIlll = IlIIIIlIIlIIIlllIlIIIlII
                            End If
                        End If

                        IlIIIIlIIllIIlIIIIlllIII += IlIIIIlIIllIIIllIllllIIl

                        ' The prefix is joined to the entry with the original or translated
                        ' separator, matching the pattern of the other kinds.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stIdPrefix & ThirdEntryMarkerOriginalSeparator & stEntry3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stIdPrefix & ThirdEntryMarkerTranslatedSeparator & stEntry3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        IlIIIIlIIllIIIIlIlIIIlll += IlIIIIlIIllIIIlllIIIlIIl
                    End If

                    IlIIIIlIIllIIllIIIIllIII += IlIIIIlIIlIIIlIlIllIIIll
                    intFound += IlIIIIlIIlIIIlIIIllIIlII

                    If IlIIIIlIIlIIIlllIlllIIll = IlIIIIlIIlIIIIllIlIlIlll Then
                        IlIIIIlIIlIIIlllIlllIIll = IlIIIIlIIlIIIIllIlIlIlll
                    End If
                    If IlIIIIlIIllIIlIlIIllIIll Then
                        IlIIIIlIIllIIIlIIlIIlIlI = IlIIIIlIIllIIlIlIIllIIll
                    End If
                    If IlIIIIlIIllIIllIlIIlIIll Then
                        IlIIIIlIIllIlIlIIIlIlIII = IlIIIIlIIllIIllIlIIlIIll
                    End If
                End If

                IlIIIIlIIllIIllIIIIllIII = IlIIIIlIIllIIIIlIlIlIIll

                ' The fourth family is the last entry kind tried for each number. It again follows
                ' the first kind's pattern.
                stPattern = FourthEntryMarkerPatternStart & i.ToString & FourthEntryMarkerPatternEnd
                If IlIIIIlIIllIlIIIIIIllIlI Then
                    IlIIIIlIIllIlIlIlIIllIII = IlIIIIlIIllIlIIIIIIllIlI
                End If

                If IlIIIIlIIllIIlIIIllIIlll Then
                    IlIIIIlIIllIIlIlIIlIIlll = IlIIIIlIIllIIlIIIllIIlll
                End If

                IlIIIIlIIllIIIIlIIlIIlll = IlIIIIlIIlIIIlIlIlIllIII

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    IlIIIIlIIllIIlIIlIIlIlIl = IlIIIIlIIllIIlIIlIIlIlII
                    IlIIIIlIIllIIllIIIIllIII += IlIIIIlIIllIlIlIIllIlIIl

                    Dim stEntry4 As String = FourthEntryMarkerSeed
                    Dim booNew4 As Boolean = True
                    Call GetMarkerEntry(stEntry4, booNew4, FourthEntryMarkerKind)

                    If IlIIIIlIIlIIIllIlIlIIlll = IlIIIIlIIlIIIlllIIllIIll Then
                        IlIIIIlIIlIIIllIlIlIIlll = IlIIIIlIIlIIIlllIIllIIll
                    End If

                    If stLanguage = FourthEntryMarkerLanguage Then
                        IlIIIIlIIllIIlllIlIlIIlI += IlIIIIlIIllIIIIlIlllIIlI

                        If IlIIIIlIIllIIlIlIlIllIII Then
                            IlIIIIlIIllIIlIIIlIIlIlI = IlIIIIlIIllIIlIIlIIllIlI
                        End If

                        If IlIIIIlIIllIIIlllIIllIIl Then
                            IlIIIIlIIllIIlIlIlIlIlII = IlIIIIlIIllIIIlllIIllIIl
                        End If

                        IlIIIIlIIIIllIIlIIlIlIIl = True

                        If booNew4 Then
                            If IlIIIIlIIlIIIllIlIlIlIIl = IlIIIIlIIlIIIllIlIIIIllI Then
                                IlIIIIlIIlIIIllIlIlIlIIl = IlIIIIlIIlIIIllIlIIIIllI
                            End If
                            ' A new same-language entry is added wrapped in the fourth kind's list
                            ' pair before the texts are rewritten.
                            clEntries.Add(FourthEntryMarkerListOpening & stEntry4 & FourthEntryMarkerListClosing)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIIlIIlIlIIlII
                            IlIIIIlIIllIIlIIIIlllIIl += IlIIIIlIIllIIIllIllIIIll
                        End If

                        ' Same-language replacement uses the bare entry, with no prefix or
                        ' separator.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stEntry4, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stEntry4, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    Else
                        If IlIIIIlIIllIIIllIIlIIllI Then
                            IlIIIIlIIllIIlIIlIIIIIll = IlIIIIlIIlIIIlIlIIIlIIlI
                        End If

                        If booNew4 Then
                            ' A new entry for another language is wrapped in the fourth kind's
                            ' OtherList pair.
                            clEntries.Add(FourthEntryMarkerOtherListOpening & stEntry4 & FourthEntryMarkerOtherListClosing)
                            Module1.IndexReport.IlIIlIlIIlIIIIIllIlIlIII += IlIIIIlIIlIIIlIIlIIIIIIl
                            If IlIIIIlIIlIIIIllIlIlIlll = IlIIIIlIIlIIIIIlIlIlIlIl Then
                                IlIIIIlIIlIIIIllIlIlIlll = IlIIIIlIIlIIIIIlIlIlIlIl
                            End If
                            If IlIIIIlIIllIIlIIIlIllIIl Then
                                IlIIIIlIIllIlIIlIIllIlII = IlIIIIlIIllIIlIIIlIllIIl
                            End If
                            IlIIIIlIIllIIlIIlIlIIlIl = IlIIIIlIIllIIllllIlIIIIl
                        End If

                        ' Another language gets stIdPrefix, the kind's separator and the entry,
                        ' with separate separators for the original and the translation.
                        stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stIdPrefix & FourthEntryMarkerOriginalSeparator & stEntry4, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                        stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stIdPrefix & FourthEntryMarkerTranslatedSeparator & stEntry4, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                        IlIIIIlIIllIlIlIIlllIlII = IlIIIIlIIllIIIIllIIlIlll
                    End If

                    intFound += IlIIIIlIIlIIIlIIIIlIlIIl

                    If IlIIIIlIIlIIlIIIlIIIIIIl = IlIIIIlIIlIIlIlIlIIllIIl Then
                        IlIIIIlIIlIIlIIIlIIIIIIl = IlIIIIlIIlIIlIlIlIIllIIl
                    End If
                    If IlIIIIlIIllIIlllIIIlIllI Then
                        IlIIIIlIIlIIIIlIIIIllIlI = IlIIIIlIIllIIlIIlIIlIlIl
                    End If
                End If

                ' The clean families add nothing to clEntries. A match is simply replaced in both
                ' texts by the value GetCleanMarkerReplacement gives for that match.
                stPattern = FirstCleanMarkerPatternStart & i.ToString & FirstCleanMarkerPatternEnd

                If IlIIIIlIIlIIIllIlIIIIllI = IlIIIIlIIlIIIlllIlIIIlII Then
                    IlIIIIlIIlIIIllIlIIIIllI = IlIIIIlIIlIIIlllIlIIIlII
                End If

                If IlIIIIlIIlIIIIlIIllIlIlI Then
                    IlIIIIlIIlIIIIlIIIlIIlll = IlIIIIlIIllIIllIIlIlIlIl
                End If

                If IlIIIIlIIllIIIIlIIIlIIll Then
                    IlIIIIlIIllIlIIIIlIllIlI = IlIIIIlIIllIIIIlIIIlIIll
                End If

                IlIIIIlIIllIIlllIllllIIl = IlIIIIlIIllIlIIlIIlllIII

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    IlIIIIlIIllIIllIlIIIIIIl = IlIIIIlIIllIIllIlIlIlIlI

                    ' The result is fetched separately for each matching number and converted with
                    ' CStr, since the function is typed As Object.
                    Dim stClean1 As String = CStr(GetCleanMarkerReplacement())

                    ' The same clean value is written into both texts, and a "$" sequence in it is
                    ' read as a regex substitution token.
                    stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stClean1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stClean1, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                    intFound += IlIIIIlIIlIIIllIlIIlIlII
                    IlIIIIlIIllIIIllIIlIIIlI = IlIIIIlIIllIIIIlIlIlIIll
                End If

                ' The second clean family is tested after the first for the same number, against
                ' the unchanged search string.
                stPattern = SecondCleanMarkerPatternStart & i.ToString & SecondCleanMarkerPatternEnd

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    Dim stClean2 As String = CStr(GetCleanMarkerReplacement())

                    stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stClean2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stClean2, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                    intFound += IlIIIIlIIlIIIllIIlIIIlIl

                    If IlIIIIlIIlIIIlIlIlIllIIl Then
                        IlIIIIlIIlIIIlIlIIIlIIlI = IlIIIIlIIllIIlllIIIllIIl
                    End If
                    If IlIIIIlIIllIIlllIlIlIlIl Then
                        IlIIIIlIIllIIlIllIIIlIII = IlIIIIlIIllIIlllIlIlIlIl
                    End If
                    IlIIIIlIIlIIIIlIlIIIIlIl = IlIIIIlIIllIIIlllIIIIllI
                End If

                IlIIIIlIIllIlIIlIIllIIlI = IlIIIIlIIllIIllllIIlIIIl
                IlIIIIlIIllIlIlIIIIlIIlI += IlIIIIlIIllIIIIlIlIlIIll

                ' The third clean family is the last pattern tried for each number before the loop
                ' moves on.
                stPattern = ThirdCleanMarkerPatternStart & i.ToString & ThirdCleanMarkerPatternEnd
                IlIIIIlIIllIIIIlIIllIIlI = IlIIIIlIIlIIIIlIIllllIlI

                If System.Text.RegularExpressions.Regex.IsMatch(stSearch, stPattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                    Dim stClean3 As String = CStr(GetCleanMarkerReplacement())

                    stOrig = System.Text.RegularExpressions.Regex.Replace(stOrig, stPattern, stClean3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    stTrans = System.Text.RegularExpressions.Regex.Replace(stTrans, stPattern, stClean3, System.Text.RegularExpressions.RegexOptions.IgnoreCase)

                    intFound += IlIIIIlIIlIIIllIIllIIlIl
                End If

            Next i
        Catch ex As Exception
            ' Any exception from any regex call, Chr or collection add ends the whole loop. Later
            ' marker numbers are left untouched, and only the fixed message is logged.
            Module1.LogProcessingError(MarkerReplaceErrorMessage)
        End Try

        ' This write-back runs on success and after a caught failure alike, so callers always
        ' receive the edited copies.
        stOriginal = stOrig
        stTranslated = stTrans

    End Sub
End Module

Partial Module Module1
    ' A hidden routine whose code this program does not hold: it returns Nothing.
    Public Function BuildMarkerEntry(ByVal kind As String, ByVal fileName As String, ByVal line As Integer, _
    ByVal language As String, ByVal entry As String, ByVal prefix As String) As String
        Return Nothing
    End Function

    Partial Class clHiddenReport
        ''' <summary>
        ''' ReplaceNumberedMarkers raises this counter each time it adds an entry to clEntries, by
        ''' amounts held in module fields that differ per kind and branch.
        ''' </summary>
        Public IlIIlIlIIlIIIIIllIlIlIII As Integer
    End Class
End Module
