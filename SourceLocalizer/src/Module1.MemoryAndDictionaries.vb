' Gathers memory diagnostics, prepares the dictionaries and collects items for the rest of the
' module. LogMemoryUsage writes the working set and per-generation collection counts taken before
' and after a forced full collection. TestMemoryUsage runs a large-string workload between two
' such logs, passing the text through ProcessTestString and CountMatches. LoadDictionaries sorts
' modText's two dictionaries, adds fixed words to both, and sends each dictionary's words that are
' absent from the other into modText's main or secondary word list, followed by extra words.
' AddItem appends to colItems within the option and license limits and keeps ItemNames aligned
' with the items' keys, while EnsureAttribute adds an XML attribute only when it is absent.
Imports System.Xml
Imports System.Text.RegularExpressions

Partial Module Module1

    ' Filler state: flags and counters that only take part in filler statements.
    Public KeepLoopMark As Boolean
    Public TestRunStep, DefaultValue, LastValue As Integer
    Public LoopMark, LoopMarkValue As Integer
    ' The memory test's merge counter step, and LoadEntryTokens's step back through its slots.
    Public MergeStep As Integer = 1
    Public LineStep As Integer

    ' LogMemoryUsage: collection counts of generations 0, 1 and 2, before and after.
    Private Const MemoryLogPrefix As String = "Memory"
    Private Const MemoryLogBeforeText As String = " before: working set "
    Private Const MemoryLogCountsText As String = ", collections "
    Private Const MemoryLogAfterText As String = "; after: working set "
    Private Const MemoryLogCountsAfterText As String = ", collections "
    Private Const MemoryLogTimeText As String = "; ms: "
    Private Const MemoryLogEndText As String = ""
    Private Const MemoryLogErrorText As String = "The memory log failed."
    Private Const CountSeparatorA As String = "/"
    Private Const CountSeparatorB As String = "/"
    Private Const CountSeparatorC As String = "/"
    Private Const CountSeparatorD As String = "/"
    Private Const GenerationA As Integer = 0
    Private Const GenerationB As Integer = 1
    Private Const GenerationC As Integer = 2
    Private Const GenerationD As Integer = 0
    Private Const GenerationE As Integer = 1
    Private Const GenerationF As Integer = 2

    ' TestMemoryUsage: a 10 character seed doubled 20 times, then one pass each.
    Private Const TimerName As String = "memory test"
    ''' <summary>
    ''' Doubled 20 times, this 10 character seed grows to 10 × 2^20 = 10,485,760 characters.
    ''' </summary>
    Private Const TestStringSeed As String = "0123456789"
    Private Const DoubleLoopFirst As Integer = 1
    Private Const DoubleLoopLast As Integer = 20
    Private Const FirstPassStart As Integer = 1
    Private Const FirstPassEnd As Integer = 1
    Private Const SecondPassStart As Integer = 1
    Private Const SecondPassEnd As Integer = 1
    Private Const AfterDoublingText As String = " ms after doubling, working set "
    Private Const AfterFirstPassText As String = " ms after the first pass, working set "
    Private Const AfterSecondPassText As String = " ms after the second pass, working set "
    Private Const WorkingSetTextA As String = "Working set: "
    Private Const WorkingSetTextB As String = "Working set at the end: "
    Private Const TestDoneText As String = "The memory test is done."

    ' EnsureAttribute
    Private Const DefaultAttributeValue As String = ""
    Private Const AttributeErrorText As String = "The attribute could not be added."

    ' LoadDictionaries: the words every dictionary knows, and the words added to both lists.
    Private Const DictionaryLoadText As String = "Preparing the dictionaries..."
    Private Const DictionaryLoadDebugText As String = "LoadDictionaries: start"
    Private Const DictionaryDoneText As String = "The dictionaries are ready."
    Private Const DictionaryDoneDebugText As String = "LoadDictionaries: done"
    Private Const DictionaryErrorText As String = "The dictionaries could not be prepared."
    Private Const SortingStatusText As String = "Sorting the dictionaries..."
    Private Const AddingWordsStatusText As String = "Adding the fixed words..."
    Private Const MergeMainStatusText As String = "Collecting the words found only in the main dictionary..."
    Private Const MergeSecondaryStatusText As String = "Collecting the words found only in the second dictionary..."
    Private Const ExtraWordsStatusText As String = "Adding the extra words..."
    Private Const MainWord1 As String = "OK"
    Private Const MainWord2 As String = "ID"
    Private Const MainWord3 As String = "URL"
    Private Const MainWord4 As String = "HTML"
    Private Const MainWord5 As String = "XML"
    Private Const MainWord6 As String = "SQL"
    Private Const SecondaryWord1 As String = "OK"
    Private Const SecondaryWord2 As String = "ID"
    Private Const SecondaryWord3 As String = "URL"
    Private Const SecondaryWord4 As String = "HTML"
    Private Const SecondaryWord5 As String = "XML"
    Private Const SecondaryWord6 As String = "SQL"
    Private Const ExtraMainWord1 As String = "Delphi"
    Private Const ExtraMainWord2 As String = "Lazarus"
    Private Const ExtraMainWord3 As String = "Oracle"
    Private Const ExtraSecondaryWord1 As String = "Delphi"
    Private Const ExtraSecondaryWord2 As String = "Lazarus"
    Private Const ExtraSecondaryWord3 As String = "Oracle"
    ' Blank slots of a sorted word list are not words.
    Private Const SkipMainWord As String = ""
    Private Const SkipSecondaryWord As String = ""
    Private Const MinMainWords As Integer = 0
    Private Const MinSecondaryWords As Integer = 0
    Private Const MainLoopStart As Integer = 0
    Private Const MainLoopOffset As Integer = 1
    Private Const SecondaryLoopStart As Integer = 0
    Private Const SecondaryLoopOffset As Integer = 1

    ' AddItem: the items found, and their keys in step with them.
    Public colItems As New List(Of LocalizationEntry)
    ''' <summary>
    ''' Starts with Length 0, so the first accepted AddItem call always allocates the array.
    ''' </summary>
    Public ItemNames As String() = {}
    Private Const OptionsItemOffset As Integer = 1
    Private Const LicenseItemOffset As Integer = 1
    ''' <summary>
    ''' This is added to an upper bound, so each regrowth leaves 101 slots beyond the current item
    ''' count.
    ''' </summary>
    Private Const NamesExtraSize As Integer = 100
    Private Const NamesCopyStart As Integer = 0
    Private Const NamesCopyOffset As Integer = 1
    Private Const LastNameOffset As Integer = 1
    Private Const LastItemOffset As Integer = 1

    ' CountMatches
    Private Const MatchCountStart As Integer = 0
    Private Const LineIndexStart As Integer = 0
    Private Const MinLineCount As Integer = 1
    Private Const FirstLineIndex As Integer = 0
    Private Const LineIndexOffset As Integer = 1
    Private Const MatchIncrement As Integer = 1
    Private Const SearchErrorText As String = "The lines could not be counted."


    Public Sub LogMemoryUsage()

'      THis sub gathers information on the amout of memory used and the number of
'       #garbage collections per generation.  It writes that information to a log to
'       help us keep tabs on how many system resorces we are using.
        Dim elapsedTime As Integer

        If Options.LogMemory = True Then
            Try
                ' Time of day in ms is at most 86,400,000, which fits in an Integer, so CInt
                ' cannot overflow here.
                elapsedTime = CInt(Convert.ToInt64(Date.Now.TimeOfDay.TotalMilliseconds))

                Dim msg As String = MemoryLogPrefix
                ' The counts are joined as gen0/gen1/gen2, giving a message like "Memory before:
                ' working set 5000000, collections 12/4/1; after: ... ; ms: 8".
                msg = msg & MemoryLogBeforeText & My.Application.Info.WorkingSet.ToString & MemoryLogCountsText & GC.CollectionCount(GenerationA).ToString & CountSeparatorA & GC.CollectionCount(GenerationB).ToString & CountSeparatorB & GC.CollectionCount(GenerationC).ToString
                GC.Collect()
                ' Finalizers run only after the first collection finds their objects, so the
                ' second Collect reclaims what those finalizers released, and the "after" figures
                ' reflect both passes.
                GC.WaitForPendingFinalizers()
                GC.Collect()

                msg = msg & MemoryLogAfterText & My.Application.Info.WorkingSet.ToString & MemoryLogCountsAfterText & GC.CollectionCount(GenerationD).ToString & CountSeparatorC & GC.CollectionCount(GenerationE).ToString & CountSeparatorD & GC.CollectionCount(GenerationF).ToString

                ' Subtracting the starting time of day gives the ms spent on the collections and
                ' the message building.
                elapsedTime = CInt(Convert.ToInt64(Date.Now.TimeOfDay.TotalMilliseconds) - elapsedTime)
                msg = msg & MemoryLogTimeText & elapsedTime.ToString

                msg = msg & MemoryLogEndText

                WriteLog(msg)

            Catch ex As Exception
                ' Any failure drops the whole message, so a partial line is never written.
                LogError(MemoryLogErrorText)
            End Try

        End If
    End Sub

    Private Sub TestMemoryUsage()
        Dim startMark As Integer
        Dim msg As String

        Call LogMemoryUsage()

        Try
            modIO.WriteDebug(My.Application.Info.WorkingSet.ToString)
            ' The start mark is passed back to the Integer overload of MeasureTime to read the
            ' elapsed ms at each step.
            startMark = MeasureTime(TimerName)

            Dim clSC As New clSpellCheckCache
            clSC.inUse = True
            msg = TestStringSeed
            LastValue = DefaultValue
            'For debugging append a really big string to msg
            For n As Integer = DoubleLoopFirst To DoubleLoopLast
                ' Each pass doubles the length, so the loop ends at about ten million characters
                ' and drives the working set up.
                msg = msg & msg
            Next
            modIO.WriteDebug(MeasureTime(startMark) & AfterDoublingText & My.Application.Info.WorkingSet)

            For n As Integer = FirstPassStart To FirstPassEnd
                ' The seed has no line feeds or quotes, so ProcessTestString sees a single line
                ' with no matches and returns the same string.
                msg = ProcessTestString(msg)
            Next
            'Display the size so we can see the progress
            modIO.WriteDebug(MeasureTime(startMark) & AfterFirstPassText & My.Application.Info.WorkingSet)
            For n As Integer = SecondPassStart To SecondPassEnd
                msg = ProcessTestString(msg)
            Next n
            'Display the size so we can see the progress
            modIO.WriteDebug(MeasureTime(startMark) & AfterSecondPassText & My.Application.Info.WorkingSet)
            modIO.WriteDebug(WorkingSetTextA & My.Application.Info.WorkingSet.ToString)
            modIO.WriteDebug(WorkingSetTextB & My.Application.Info.WorkingSet.ToString)

        Catch ex As Exception
        End Try

        ' Because the Try above swallows every exception, this second log and the closing message
        ' run even when the workload fails.
        Call LogMemoryUsage()
        modIO.WriteDebug(My.Application.Info.WorkingSet.ToString)
        LogError(TestDoneText)
    End Sub

    Public Sub EnsureAttribute(ByVal xmlDoc As XmlDocument, ByRef attributes As XmlAttributeCollection, ByVal attributeName As String)
        Dim bAttFound As Boolean = False
        Dim newAttribute As XmlAttribute

        Try
            Try
                '   We initially try to read the value of the attribute.  If we can't get it, or if
                '   there's no value, then we attempt to create it with the value passed as a parameter.
                Dim str As String = attributes.GetNamedItem(attributeName).InnerText()
                bAttFound = True
            Catch ex As Exception
                'We didn't find the value so bAttFound remains false
            End Try
            If bAttFound = False Then
                'Didn't find the atrribute so lets put it in with the value passed to us
                newAttribute = xmlDoc.CreateAttribute(attributeName)
                newAttribute.Value = DefaultAttributeValue
                ' Appending to the collection attaches the new attribute to the element that owns
                ' it. If attributes itself is Nothing, this line throws and the outer Catch logs
                ' it.
                attributes.Append(newAttribute)
            End If
        Catch
            LogError(AttributeErrorText)
        End Try
    End Sub

    Public Sub LoadDictionaries()

        Try
            WriteLog(DictionaryLoadText)
            modIO.WriteDebug(DictionaryLoadDebugText)
            modIO.WriteStatus(SortingStatusText)
            ' Sorting comes first, so the fixed words below are added after the sorted content.
            modText.colMainDictionary.Sort()
            modText.colSecondaryDictionary.Sort()
            modIO.WriteStatus(AddingWordsStatusText)

            ' Each fixed word goes into both dictionaries, so the cross-checks below find it in
            ' the other dictionary and do not copy it to either word list.
            modText.colMainDictionary.Add(MainWord1)
            modText.colSecondaryDictionary.Add(SecondaryWord1)
            modText.colMainDictionary.Add(MainWord2)
            modText.colSecondaryDictionary.Add(SecondaryWord2)
            modText.colMainDictionary.Add(MainWord3)
            modText.colSecondaryDictionary.Add(SecondaryWord3)
            modText.colMainDictionary.Add(MainWord4)
            modText.colSecondaryDictionary.Add(SecondaryWord4)
            modText.colMainDictionary.Add(MainWord5)
            modText.colSecondaryDictionary.Add(SecondaryWord5)
            modText.colMainDictionary.Add(MainWord6)
            modText.colSecondaryDictionary.Add(SecondaryWord6)

            Dim wordIndex As Integer
            Dim mainCount As Integer
            Dim secondaryCount As Integer

            ' The counts are taken after the fixed words are added, so the loops also visit those
            ' words.
            mainCount = modText.colMainDictionary.GetCount()
            secondaryCount = modText.colSecondaryDictionary.GetCount()
            TestRunStep = DefaultValue
            ' Both dictionaries must hold words; if either is empty, no words are copied, but the
            ' extra words are still added.
            If mainCount > MinMainWords And secondaryCount > MinSecondaryWords Then
                modIO.WriteStatus(MergeMainStatusText)
                For wordIndex = MainLoopStart To mainCount - MainLoopOffset
                    LoopMark = LoopMarkValue
                    ' Only main-dictionary words absent from the second dictionary are copied. For
                    ' example, with main {cat, dog} and secondary {dog, fish}, only cat reaches
                    ' colMainWordList.
                    If modText.colMainDictionary.GetItem(wordIndex) <> SkipMainWord And modText.colSecondaryDictionary.ContainsWord(modText.colMainDictionary.GetItem(wordIndex)) = False Then
                        modText.colMainWordList.Add(modText.colMainDictionary.GetItem(wordIndex))
                    End If
                Next
                modIO.WriteStatus(MergeSecondaryStatusText)

                For wordIndex = SecondaryLoopStart To secondaryCount - SecondaryLoopOffset
                    ' This is the mirror check, so with the same example only fish reaches
                    ' colSecondaryWordList, and dog, found in both, reaches neither.
                    If modText.colSecondaryDictionary.GetItem(wordIndex) <> SkipSecondaryWord And modText.colMainDictionary.ContainsWord(modText.colSecondaryDictionary.GetItem(wordIndex)) = False Then
                        modText.colSecondaryWordList.Add(modText.colSecondaryDictionary.GetItem(wordIndex))
                    End If
                Next
                If KeepLoopMark Then LastValue = LoopMark
            End If
            modIO.WriteStatus(ExtraWordsStatusText)
            ' These words are added to both word lists regardless of the merge. An exception
            ' earlier in the Try skips them and leaves the lists partly filled.
            modText.colMainWordList.Add(ExtraMainWord1)
            modText.colSecondaryWordList.Add(ExtraSecondaryWord1)
            modText.colMainWordList.Add(ExtraMainWord2)
            modText.colSecondaryWordList.Add(ExtraSecondaryWord2)
            modText.colMainWordList.Add(ExtraMainWord3)
            modText.colSecondaryWordList.Add(ExtraSecondaryWord3)
            modIO.WriteDebug(DictionaryDoneDebugText)
            WriteLog(DictionaryDoneText)
        Catch
            LogError(DictionaryErrorText)
        End Try
    End Sub

    Public Sub AddItem(ByVal item As LocalizationEntry)
        ' And binds tighter than Or, so each half reads as "not limited, or count+1 within the
        ' limit". With MaxItems 3, a fourth item fails because 3+1 > 3 and is dropped without any
        ' message.
        If (Not Options.LimitItems Or Options.LimitItems And colItems.Count + OptionsItemOffset <= Options.MaxItems) And (Not modSecurity.LicenseDetails.IsLimited Or modSecurity.LicenseDetails.IsLimited And colItems.Count + LicenseItemOffset <= modSecurity.LicenseDetails.ItemLimit) Then
            colItems.Add(item)
            If ItemNames.Length <= colItems.Count Then
                ' ReDim without Preserve clears the array, so every existing key is copied back
                ' from colItems. On the first item, the empty array becomes indices 0 to 101.
                ReDim ItemNames(colItems.Count + NamesExtraSize)
                For n As Integer = NamesCopyStart To colItems.Count - NamesCopyOffset
                    ItemNames(n) = CStr(colItems(n).EntryKey)
                Next
            End If
            ' ItemNames(i) always holds the key of colItems(i) for every i below Count, and the
            ' slots above that stay Nothing until used.
            ItemNames(colItems.Count - LastNameOffset) = CStr(colItems(colItems.Count - LastItemOffset).EntryKey)
        End If
    End Sub

    Public Function CountMatches(ByVal codeLines() As String, ByVal pattern As String) As Integer
        Dim matchCount As Integer = MatchCountStart
        Dim lineIndex As Integer = LineIndexStart
        Try
            ' An empty array skips the loop, and 0 is returned.
            If codeLines.Length >= MinLineCount Then
                For lineIndex = FirstLineIndex To codeLines.Length - LineIndexOffset
                    ' Each line counts once, however many times the pattern matches in it.
                    ' Matching ignores case.
                    If Regex.IsMatch(codeLines(lineIndex), pattern, RegexOptions.IgnoreCase) Then
                        matchCount = matchCount + MatchIncrement
                    End If
                Next
            End If
        Catch ex As Exception
            ' A Nothing array, a Nothing line or an invalid pattern ends the count here, and the
            ' matches found so far are returned.
            LogError(SearchErrorText)
        End Try
        Return matchCount
    End Function

    ''' <summary>
    ''' The memory test's clock: with a timer name it starts one and returns the time of day in
    ''' ms; with that start it returns the ms elapsed since.
    ''' </summary>
    Private Function MeasureTime(ByVal timerName As String) As Integer
        ' A start mark of 0 is what this overload passes, and the Integer overload passes the
        ' caller's start mark instead.
        Return GetElapsedMilliseconds(0)
    End Function

    ''' <summary>
    ''' Overload resolution chooses by argument type: a String selects the starting form, and an
    ''' Integer start mark selects this elapsed form.
    ''' </summary>
    Private Function MeasureTime(ByVal startMark As Integer) As Integer
        Return GetElapsedMilliseconds(startMark)
    End Function

    ''' <summary>
    ''' One pass of the memory test over a text: its lines are counted against a quoted-text
    ''' pattern with CountMatches, and the text comes back unchanged.
    ''' </summary>
    Private Function ProcessTestString(ByVal text As String) As String
        ' Splitting on line feed alone leaves any carriage return at the end of each line. The
        ' pattern matches a double-quoted run with no quote inside, and the count is discarded
        ' because only the work matters for the test.
        CountMatches(text.Split(ChrW(10)), """[^""]*""")
        Return text
    End Function

End Module
