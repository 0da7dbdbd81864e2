' Tracks the progress of a run made of several steps and declares the shared record types the rest
' of the program fills in. clProcess combines its CurrentStep and StepCount with a fraction of the
' current step to get a whole percent. It throttles that result, returning text only after enough
' calls and a large enough gain since the last report, and RETURN_VALUE_NOT_SET otherwise. The
' structures are plain value-type records. Options and AppInfo each hold one AppOptions and one
' RunState at module level. Because they are structures, assigning either to a local copies its
' fields, while array and ArrayList fields stay shared with the copy.
Partial Friend Module Module1
' GetProgressText's constants: percent of a full scale of 100, counted from the first step.
Private Const PERCENT_FACTOR As Integer = 100
''' <summary>
''' Used as the lowest StepCount at which a percent is computed; with 0 steps the division is
''' skipped and percent stays 0.
''' </summary>
Private Const ALERT_INTERVAL As Integer = 1
''' <summary>
''' Value that callCounter returns to after a report, so the next callInterval calls are counted
''' afresh.
''' </summary>
Private Const ACTIVE_COUNT As Integer = 0
''' <summary>
''' Added to callCounter on every call, whether or not it reports.
''' </summary>
Private Const ACCUMULATE_STEP As Integer = 1
''' <summary>
''' Decimal places kept from stepProgress before scaling, so 0.456 counts as 0.46; Math.Round's
''' default rounds midpoints to even, so 0.125 becomes 0.12.
''' </summary>
Private Const ROUND_TO_DIGITS As Integer = 2
''' <summary>
''' Returned when a call is throttled or the percent has not advanced by percentStep.
''' </summary>
Private Const RETURN_VALUE_NOT_SET As String = ""
Partial Public Class clProcess
    ''' <summary>
    ''' Counts the steps already finished, while stepProgress adds the fraction of the one in
    ''' progress. CurrentStep = StepCount - 1 with stepProgress 1 gives 100, and nothing clamps the
    ''' result, so larger values report over 100.
    ''' </summary>
    Public CurrentStep As Integer
    ''' <summary>
    ''' Divisor of the percent; below ALERT_INTERVAL no percent is computed and percent stays 0.
    ''' </summary>
    Public StepCount As Integer
    ' 1 unless a caller weighs its steps: GetProgressText divides by it.
    Public StepWeight As Integer = 1
    ''' <summary>
    ''' Percent of the last report, starting at 0. A new report needs at least lastPercent +
    ''' percentStep, so if CurrentStep moves back, reports stop until the percent climbs past this
    ''' value again.
    ''' </summary>
    Private lastPercent As Integer
    ''' <summary>
    ''' Calls since the last report. It is not reset when the check at the interval fails, so once
    ''' callInterval calls have passed, every call checks until one reports.
    ''' </summary>
    Private callCounter As Integer
    ''' <summary>
    ''' Computes the overall percent as (CurrentStep + stepProgress rounded to two places) /
    ''' StepCount * 100, truncated toward zero. StepWeight multiplies both numerator and denominator
    ''' and cancels out of the value. The percent text plus suffix comes back only on a call where
    ''' callCounter has reached callInterval and the percent is at least percentStep above
    ''' lastPercent.
    ''' </summary>
    Public Function GetProgressText(ByVal stepProgress As Double, _
                                    ByVal percentStep As Integer, _
                                    ByVal callInterval As Integer, _
                                    ByVal suffix As String) As String
        Dim percent As Integer
        Dim result As String = RETURN_VALUE_NOT_SET
        If StepCount >= ALERT_INTERVAL Then
           ' Worked example: CurrentStep 2, StepCount 5, StepWeight 1 and stepProgress 0.456 give
           ' (2 + 0.46) / 5 * 100 = 49.2, and Fix makes it 49. Fix truncates rather than rounds,
           ' so 99.9 reports as 99.
           percent = CInt(Fix((CurrentStep * StepWeight + StepWeight * Math.Round(stepProgress, ROUND_TO_DIGITS)) / (StepCount * StepWeight) * PERCENT_FACTOR))
        End If
        callCounter += ACCUMULATE_STEP
        ' With callInterval 10, the nine calls after a report return without looking at percent. A
        ' callInterval of 1 or less checks every call.
        If callCounter >= callInterval Then
           ' With lastPercent 40 and percentStep 5, a percent of 44 returns nothing and the
           ' counter keeps growing, while 45 reports "45" plus suffix. A percentStep of 0 reports
           ' whenever the percent has not fallen.
           If percent >= (lastPercent + percentStep) Then
              result = percent.ToString() & suffix
              ' lastPercent and callCounter change together only here, so the throttle restarts
              ' from the value just reported.
              lastPercent = percent
              callCounter = ACTIVE_COUNT
           End If
        End If
        Return result
    End Function
End Class
''' <summary>
''' Plain record; as a structure it is copied whole on assignment or when passed ByVal.
''' </summary>
Private Structure EntryInfo
   Public Name As String
   Public Value As String
   Public Position As Integer
   Public Detail1 As String
   Public Detail2 As String
   Public Detail3 As String
   Public Info As String
End Structure
Private Structure TextColumns
   Public Column1 As String
   Public Column2 As String
   Public Column3 As String
   Public Column4 As String
   Public Column5 As String
   Public Column6 As String
   Public Column7 As String
   Public Column8 As String
   Public Column9 As String
End Structure
Private Structure ResourceItem
   Public Name As String
   ''' <summary>
   ''' Bracketed because Type is a Visual Basic keyword; after a dot it can be written as .Type
   ''' without brackets.
   ''' </summary>
   Public [Type] As String
   Public Detail1 As String
   Public Detail2 As String
   Public Detail3 As String
   Public Detail4 As String
   Public Text As String
   Public Detail5 As String
   Public Number1 As Integer
   Public Number2 As Integer
End Structure
''' <summary>
''' Value-type record whose fields all start at their defaults: Nothing for strings and Parts, False
''' for flags and 0 for numbers.
''' </summary>
Public Structure LocalizationEntry
   Public value As String
   Public Text1 As String
   Public Text2 As String
   Public Text3 As String
   Public count As Integer
   Public Text4 As String
   Public Text5 As String
   Public Flag1 As Boolean
   Public Flag2 As Boolean
   Public Flag3 As Boolean
   Public Flag4 As Boolean
   Public Text6 As String
   Public Text7 As String
   Public Text8 As String
   Public Text9 As String
   Public Text10 As String
   Public Text11 As String
   ''' <summary>
   ''' Copying a LocalizationEntry copies only this array reference, so both copies see changes to
   ''' the same elements; it is Nothing until assigned.
   ''' </summary>
   Public Parts() As String
   Public Number1 As Integer
   Public Text12 As String
   Public Number2 As Integer
   Public Flag5 As Boolean
   Public Text13 As String
   Public Flag6 As Boolean
   Public Flag7 As Boolean
   Public Text14 As String
   Public Text15 As String
   Public Number3 As Integer
   Public Text16 As String
   Public Text17 As String
   Public Text18 As String
   Public Text19 As String
   Public EntryKey As String
   Public CodeLine As String
   Public CodeLines As String
   Public Context As String
   Public Details As String
   Public FileName As String
   Public LineNumber As String
   Public ModuleName As String
   Public Neighbors As String
   Public ProcedureNames As String
   Public Locations As String
   Public Plural As String
   Public Translation As String
   Public NewTranslation As String
   Public Flags As String
   Public NewFlags As String
   Public Previous As String
   Public References As String
   Public Comment As String
   Public source As String
   Public sources As String
   Public constName As String
   Public index As String
   Public LocationCount As Integer
   Public Ignore As Boolean
   Public IsNew As Boolean
   Public Marked As Boolean
   Public NewMarked As Boolean
   Public IsListed As Boolean
   Public IsSkipped As Boolean
   Public ReferenceCount As Integer
End Structure
''' <summary>
''' Pairs a position with a list of items.
''' </summary>
Private Structure IndexedList
   Public Position As Integer
   ''' <summary>
   ''' Nothing until an ArrayList is assigned, and shared by reference between copies of the
   ''' IndexedList.
   ''' </summary>
   Public Items As Collections.ArrayList
End Structure
''' <summary>
''' Every field starts at its type's default until set: Nothing for strings, False for Booleans, 0
''' for numbers.
''' </summary>
Public Structure AppOptions
   Public Text1 As String
   Public Text2 As String
   Public Flag1 As Boolean
   Public Flag2 As Boolean
   Public Flag3 As Boolean
   Public Flag4 As Boolean
   Public Number1 As Integer
   Public CONSOLECOLOR As Boolean
   Public Text3 As String
   Public Text4 As String
   Public Text5 As String
   Public Text6 As String
   Public Text7 As String
   Public Text8 As String
   Public Text9 As String
   Public Text10 As String
   Public Flag5 As Boolean
   Public Text11 As String
   Public Text12 As String
   Public Text13 As String
   Public Text14 As String
   Public Text15 As String
   Public Text16 As String
   Public Text17 As String
   Public Text18 As String
   Public Text19 As String
   Public Text20 As String
   Public Text21 As String
   Public Text22 As String
   Public Text23 As String
   Public Text24 As String
   Public Text25 As String
   Public Text26 As String
   Public Text27 As String
   Public Text28 As String
   Public Text29 As String
   Public Text30 As String
   Public Text31 As String
   Public Text32 As String
   Public Text33 As String
   Public Text34 As String
   Public Text35 As String
   Public Text36 As String
   Public Flag6 As Boolean
   Public Flag7 As Boolean
   Public Text37 As String
   Public Text38 As String
   Public Text39 As String
   Public Text40 As String
   Public Text41 As String
   Public Text42 As String
   Public Text43 As String
   Public Text44 As String
   Public Flag8 As Boolean
   Public Text45 As String
   Public Flag9 As Boolean
   Public Flag10 As Boolean
   Public Flag11 As Boolean
   Public Text46 As String
   Public Text47 As String
   Public Number2 As Integer
   Public Number3 As Integer
   Public Flag12 As Boolean
   Public Flag13 As Boolean
   Public Text48 As String
   Public Text49 As String
   Public Flag14 As Boolean
   Public Flag15 As Boolean
   Public Flag16 As Boolean
   Public Text50 As String
   Public Text51 As String
   Public Text52 As String
   Public Text53 As String
   Public Text54 As String
   Public Text55 As String
   Public Flag17 As Boolean
   Public Text56 As String
   Public Text57 As String
   Public Text58 As String
   Public Flag18 As Boolean
   Public Flag19 As Boolean
   Public Flag20 As Boolean
   Public Number4 As Integer
   Public Text59 As String
   Public Text60 As String
   Public Text61 As String
   Public Number5 As Integer
   Public Text62 As String
   Public Text63 As String
   Public Flag21 As Boolean
   Public Flag22 As Boolean
   Public Text64 As String
   Public Text65 As String
   Public Text66 As String
   Public Text67 As String
   Public VERSION As String
   Public REVISION As Integer
   ' The run's parameters, as Sub Main reads them from the command line.
   Public Interactive As Boolean
   Public PauseOnError As Boolean
   Public Verbose As Boolean
   Public ExitCode As Integer
   Public LogTailLength As Integer
   Public Update As Boolean
   Public WriteTimingLog As Boolean
   Public WriteResourceFile As Boolean
   Public WriteOutput As Boolean
   Public OutputSuffix As String
   Public OutputExtension As String
   Public RemarkToTranslit As Boolean
   Public LiteralMode As String
   Public LiteralReplacement As String
   Public JUnitFile As String
   Public JUnitTranFile As String
   Public LangMainRead As String
   Public LangTranRead As String
   Public LangMainWrite As String
   Public LangTranWrite As String
   Public LangCsvRead As String
   Public LangCsvWrite As String
   Public Author As String
   Public Build As String
   Public LangName As String
   Public Language As String
   Public OutputFolder As String
   Public OpenReport As String
   Public PathFind As String
   Public PathReplace As String
   Public SourceDir As String
   Public FileIgnorePattern As String
   ''' <summary>
   ''' Defaults to 0, which is ProcessingLevel.NO, until assigned.
   ''' </summary>
   Public Level As ProcessingLevel
   Public SpellChecker As String
   Public DefaultLanguage As String
   Public SpellCheckLangEn As String
   Public DisableSlowReports As Boolean
   Public SearchPatternSet As Boolean
   Public SearchPattern As String
   Public ExcludePatternSet As Boolean
   Public ExcludePattern As String
   Public Context As String
   Public FileTypes As String
   ' Read by the steps; no parameter sets them.
   Public SkipFirstRule As Boolean
   Public SkipSecondRule As Boolean
   Public UseKeyPrefix As Boolean
   Public ReplaceMode As Integer
   Public LogMemory As Boolean
   Public LimitItems As Boolean
   Public MaxItems As Integer
   Public SortMode As String
   Public KeyIncludesFile As Boolean
   Public CountDuplicates As Boolean
   Public LimitStrings As Boolean
   Public MaxStrings As Integer
   Public bGroupLists As Boolean
   Public bPrefixKind As Boolean
   Public Language1 As String
   Public Language2 As String
   Public Language3 As String
   Public Language4 As String
   Public MinTextLength As Integer
   Public CheckMode As String
   Public IgnoreListMode As String
   Public DictionaryDisabled As Boolean
   Public ReportAlternatesOnly As Boolean
   Public Flag23 As Boolean
   Public Text68 As String
   Public Text69 As String
   Public Text70 As String
   Public Flag24 As Boolean
   Public Flag25 As Boolean
   Public Flag26 As Boolean
   Public Flag27 As Boolean
   Public Flag28 As Boolean
   Public Flag29 As Boolean
   Public Flag30 As Boolean
   Public Flag31 As Boolean
   Public Text71 As String
   Public Text72 As String
   Public Text73 As String
   Public Text74 As String
   Public Flag32 As Boolean
   Public Flag33 As Boolean
   Public Number6 As Integer
   Public Long1 As Long
   Public Flag34 As Boolean
   Public Number7 As Integer
   Public Number8 As Integer
   Public Number9 As Integer
   Public Number10 As Integer
   Public Number11 As Integer
   Public Number12 As Integer
   Public Number13 As Integer
   Public Flag35 As Boolean
   Public Number14 As Integer
   Public Text75 As String
   Public Flag36 As Boolean
   Public Text76 As String
   Public Text77 As String
   Public Text78 As String
   Public Flag37 As Boolean
   Public Flag38 As Boolean
   Public Text79 As String
   Public Number15 As Integer
   Public Text80 As String
   Public Text81 As String
   Public Flag39 As Boolean
   Public Flag40 As Boolean
   Public Flag41 As Boolean
   Public Flag42 As Boolean
   Public Flag43 As Boolean
   Public Flag44 As Boolean
   Public Text82 As String
   Public Text83 As String
   Public Flag45 As Boolean
   Public Flag46 As Boolean
   Public Flag47 As Boolean
   Public Flag48 As Boolean
   Public Flag49 As Boolean
   Public Flag50 As Boolean
   Public Flag51 As Boolean
   Public Flag52 As Boolean
   Public Flag53 As Boolean
   Public Flag54 As Boolean
   Public Number16 As Integer
   Public Text84 As String
   Public Number17 As Integer
   Public Number18 As Integer
   Public Flag55 As Boolean
   Public Number19 As Integer
   Public Text85 As String
   Public Text86 As String
   Public Text87 As String
   Public Text88 As String
   Public Flag56 As Boolean
   ' No parameter sets it, so it stays 0: no limit.
   Public MaxWorkingSet As Long
   ' Read by clGraphFiles.BuildGraphFile; no parameter sets them.
   Public Options As String
   Public Prefix As String
   Public Suffix As String
   Public MaxLines As Integer
   Public FrameRate As String
End Structure
''' <summary>
''' Value-type record of run state; the array fields Lines1 and Counts are Nothing until allocated
''' and are shared by copies of the structure.
''' </summary>
Public Structure RunState
   Public Flag1 As Boolean
   Public Long1 As Long
   Public Long2 As Long
   Public Long3 As Long
   Public Number1 As Integer
   Public Number2 As Integer
   Public Number3 As Integer
   Public Number4 As Integer
   Public Number5 As Integer
   Public Number6 As Integer
   Public Number7 As Integer
   Public Number8 As Integer
   Public Number9 As Integer
   Public Text1 As String
   Public Text2 As String
   Public Text3 As String
   Public Lines1() As String
   Public Text4 As String
   Public Text5 As String
   Public Text6 As String
   Public Text7 As String
   ''' <summary>
   ''' DateTime.MinValue until assigned, as for any DateTime field of a structure.
   ''' </summary>
   Public StartTime As System.DateTime
   Public AssemblyVersion As String
   Public Text8 As String
   Public Text9 As String
   Public Text10 As String
   Public Text11 As String
   Public Flag2 As Boolean
   Public Flag3 As Boolean
   ''' <summary>
   ''' Each element is a NamedCount; resizing the array in one copy of a RunState does not resize it
   ''' in another, because the copy keeps the old reference.
   ''' </summary>
   Public Counts() As NamedCount
   Public Number10 As Integer
   Public Text12 As String
   Public Text13 As String
   Public Text14 As String
   Public Text15 As String
   Public Text16 As String
   Public Text17 As String
   Public Text18 As String
   Public Text19 As String
   Public Text20 As String
   Public Text21 As String
   Public Text22 As String
   Public Text23 As String
   Public Text24 As String
   Public Text25 As String
   Public Text26 As String
   Public Text27 As String
   Public Text28 As String
   Public Text29 As String
   Public Text30 As String
   Public Text31 As String
   Public Text32 As String
   Public Text33 As String
   Public Text34 As String
   Public Flag4 As Boolean
   Public Text35 As String
   Public Text36 As String
   Public Number11 As Integer
   Public Number12 As Integer
   Public Text37 As String
   Public Number13 As Integer
   Public Number14 As Integer
   Public Number15 As Integer
   Public Number16 As Integer
   Public Number17 As Integer
   Public Number18 As Integer
   Public Number19 As Integer
   Public Number20 As Integer
   Public Number21 As Integer
   Public Number22 As Integer
   Public Number23 As Integer
   Public Number24 As Integer
   Public Number25 As Integer
   Public Number26 As Integer
   Public Number27 As Integer
   Public Number28 As Integer
   Public Number29 As Integer
   Public Number30 As Integer
   Public Number31 As Integer
   Public Number32 As Integer
   Public Text38 As String
   ''' <summary>
   ''' Nothing until assigned.
   ''' </summary>
   Public FileEncoding As System.Text.Encoding
   Public BuildInfo As String
   Public UpdateMessage As String
   Public Text39 As String
   Public Text40 As String
   Public Text41 As String
   Public Text42 As String
   Public Text43 As String
   Public Text44 As String
   Public Number33 As Integer
   Public Number34 As Integer
   Public Number35 As Integer
   Public Number36 As Integer
   Public Number37 As Integer
   Public Number38 As Integer
   Public Number39 As Integer
   Public Number40 As Integer
   Public Number41 As Integer
   Public Number42 As Integer
   Public Number43 As Integer
   Public Number44 As Integer
   Public Number45 As Integer
   Public Number46 As Integer
   Public Number47 As Integer
   Public Number48 As Integer
   Public Number49 As Integer
   Public Number50 As Integer
   Public Number51 As Integer
   Public Number52 As Integer
   ' The working set in bytes, as WriteProgress last read and last reported it.
   Public CurrentWorkingSet As Long
   Public BaseWorkingSet As Long
   Public LastReportedWorkingSet As Long
End Structure
''' <summary>
''' Element type of RunState.Counts, pairing text fields with an integer count.
''' </summary>
Public Structure NamedCount
   Public Name As String
   Public Item As String
   Public Value As String
   Public Count As Integer
End Structure
''' <summary>
''' Associates one key with an array of values, which is Nothing until assigned.
''' </summary>
Private Structure KeyValues
   Public Key As String
   Public Values() As String
End Structure
''' <summary>
''' ALL is 9 rather than 5, so in numeric comparisons it ranks above every other member and leaves 5
''' to 8 unnamed.
''' </summary>
Public Enum ProcessingLevel
   NO = 0
   SIMPLE = 1
   BASE = 2
   EXTENDED = 3
   MAXIMUM = 4
   ALL = 9
End Enum
''' <summary>
''' The program's one options object, filled by Sub Main from the command line.
''' </summary>
Public Options As AppOptions
''' <summary>
''' The program's own state: its version, build and the encoding it writes.
''' </summary>
Public AppInfo As RunState
End Module
