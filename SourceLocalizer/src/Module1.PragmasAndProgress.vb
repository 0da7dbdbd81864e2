' Fills placeholders in source text, upper-cases the two localization function names, and appends
' memory and timing entries to a shared progress log. RemovePragmas and ConvertToUpperCase both
' change the caller's string in place through ByRef. If either one hits an exception, it keeps the
' changes made so far and writes a debug message. WriteProgress reads the process working set and
' compares it with values kept in AppInfo. It measures time since its own previous call through
' LastProgressTime, so each call depends on the state the last one left.
Imports System.Text.RegularExpressions
Imports System.Reflection

Partial Module modText
    ' The names of the localization functions, as ConvertToUpperCase upper-cases them.
    Public Const Localization As String = "Localization", LocalizationF As String = "LocalizationF"
End Module

Partial Friend Module Module1
    ' Filler state: flags and counters that only take part in filler statements.
    Public CurrentStep, PragmaStepStart As Integer

    ' RemovePragmas: date "yyyy-MM-dd", time "HH:mm:ss", stamp "yyyy-MM-dd HH:mm" (its seconds part has length 0).
    Private Const YearPad As String = "0000", MonthPad As String = "00", DayPad As String = "00", HourPad As String = "00", MinutePad As String = "00", SecondPad As String = "00"
    Private Const YearLength As Integer = 4, MonthLength As Integer = 2, DayLength As Integer = 2, HourLength As Integer = 2, MinuteLength As Integer = 2, SecondLength As Integer = 2
    Private Const DateSeparator1 As String = "-", DateSeparator2 As String = "-", TimeSeparator1 As String = ":", TimeSeparator2 As String = ":"
    Private Const StampYearPad As String = "0000", StampMonthPad As String = "00", StampDayPad As String = "00", StampHourPad As String = "00", StampMinutePad As String = "00", StampSecondPad As String = ""
    Private Const StampYearLength As Integer = 4, StampMonthLength As Integer = 2, StampDayLength As Integer = 2, StampHourLength As Integer = 2, StampMinuteLength As Integer = 2, StampSecondLength As Integer = 0
    Private Const StampSeparator1 As String = "-", StampSeparator2 As String = "-", StampSeparator3 As String = " ", StampSeparator4 As String = ":", StampSeparator5 As String = ""
    ' One pass; the pattern passes never match, so only the placeholders below are swapped.
    Private Const PragmaPassFirst As Integer = 1, PragmaPassLast As Integer = 1
    Private Const PragmaRegexString1 As String = "(?!)", PragmaRegexString3 As String = "(?!)", PragmaRegexString5 As String = "(?!)", PragmaRegexString7 As String = "(?!)", PragmaRegexString9 As String = "(?!)"
    Private Const PragmaRegexString11 As String = "(?!)", PragmaRegexString13 As String = "(?!)", PragmaRegexString15 As String = "(?!)", PragmaRegexString17 As String = "(?!)"
    Private Const PragmaRegexString2 As String = "", PragmaRegexString4 As String = "", PragmaRegexString6 As String = "", PragmaRegexString8 As String = "", PragmaRegexString10 As String = ""
    Private Const PragmaRegexString12 As String = "", PragmaRegexString14 As String = "", PragmaRegexString16 As String = "", PragmaRegexString18 As String = ""
    Private Const PragmaString11 As String = "%PROGRAMVERSION%", PragmaString13 As String = "%AUTHOR%", PragmaString15 As String = "%LANGNAME%", PragmaString17 As String = "%LANGNAMESHORT%", PragmaString19 As String = "%VERSION%"
    Private Const PragmaString21 As String = "%BUILD%", PragmaString23 As String = "%REVISION%", PragmaString25 As String = "%DATE%", PragmaString27 As String = "%TIME%", PragmaString29 As String = "%TIMESTAMP%"
    Private Const PragmaString31 As String = "The placeholders could not be filled."

    ' ConvertToUpperCase: whole words only, so "Localization" does not match inside "LocalizationF".
    Private Const LocalizationPattern As String = "\bLocalization\b", LocalizationFPattern As String = "\bLocalizationF\b"
    Private Const UpperCaseString1 As String = "The localization names could not be upper-cased."

    ' WriteProgress: one line a call, e.g. "Memory normal; 45 MB, 2.5 s: step"; sizes in MB.
    Public ProgressLog As New System.Text.StringBuilder
    ''' <summary>
    ''' Holds the time base that WriteProgress measures from; it starts at 0, so the first call
    ''' measures against that value.
    ''' </summary>
    Private LastProgressTime As Integer
    Private Const ProgressString1 As String = "progress", ProgressString3 As String = "The progress line could not be written."
    Private Const MemoryWarningThreshold As Long = 104857600, NoMemoryLimit As Long = 0, NotReported As Long = 0, UnknownWorkingSet As Long = 0
    Private Const MemoryLimitMessage1 As String = "The working set of ", MemoryLimitMessage2 As String = " bytes is above the limit of ", MemoryLimitMessage3 As String = " bytes."
    Private Const MemoryReportMarker As Integer = 10, NormalMemoryMarker As Integer = 10, MemoryErrorMarker As Integer = 10, WorkingSetMarker As Integer = 32
    Private Const MemoryReportPrefix As String = "Memory ", MemoryIncreaseText As String = "up ", MemoryDecreaseText As String = "down ", MemoryReportSuffix As String = ";"
    Private Const ChangeDivisor1 As Integer = 1024, ChangeDivisor2 As Integer = 1024, ChangeDecimals As Integer = 1, ChangeUnit As String = " MB"
    Private Const TotalLabel As String = ", total ", TotalDivisor1 As Integer = 1024, TotalDivisor2 As Integer = 1024, TotalDecimals As Integer = 1, TotalUnit As String = " MB"
    Private Const PeakLabel As String = ", peak ", PeakDivisor1 As Integer = 1024, PeakDivisor2 As Integer = 1024, PeakDecimals As Integer = 1, PeakUnit As String = " MB"
    Private Const NormalMemoryText As String = "Memory normal;", MemoryErrorText As String = "Memory unknown;"
    Private Const WorkingSetDivisor1 As Integer = 1024, WorkingSetDivisor2 As Integer = 1024, WorkingSetUnit As String = " MB"
    Private Const SlowStepThreshold As Integer = 1000, MillisecondsPerSecond As Integer = 1000, ElapsedDecimals As Integer = 1
    Private Const ElapsedPrefix As String = ", ", ElapsedUnit As String = " s: ", FastStepText As String = ", under 1 s: "

    Public Sub RemovePragmas(ByRef Text As String)
        Try
            Dim Counter As Integer
            ' Each part is padded on the left and then cut to its length with Right, so month 3
            ' gives "003" and then "03", and year 987 gives "0000987" and then "0987". All three
            ' texts come from AppInfo.StartTime rather than from the current clock.
            Dim DateText As String = Right(YearPad & AppInfo.StartTime.Year.ToString, YearLength) & DateSeparator1 & Right(MonthPad & AppInfo.StartTime.Month.ToString, MonthLength) & DateSeparator2 & Right(DayPad & AppInfo.StartTime.Day.ToString, DayLength)
            Dim TimeText As String = Right(HourPad & AppInfo.StartTime.Hour.ToString, HourLength) & TimeSeparator1 & Right(MinutePad & AppInfo.StartTime.Minute.ToString, MinuteLength) & TimeSeparator2 & Right(SecondPad & AppInfo.StartTime.Second.ToString, SecondLength)
            ' Right with a length of 0 returns an empty string, and the last separator is empty,
            ' so the stamp ends at the minutes as "HH:mm".
            Dim StampText As String = Right(StampYearPad & AppInfo.StartTime.Year.ToString, StampYearLength) & StampSeparator1 & Right(StampMonthPad & AppInfo.StartTime.Month.ToString, StampMonthLength) & StampSeparator2 & Right(StampDayPad & AppInfo.StartTime.Day.ToString, StampDayLength) & StampSeparator3 & Right(StampHourPad & AppInfo.StartTime.Hour.ToString, StampHourLength) & StampSeparator4 & Right(StampMinutePad & AppInfo.StartTime.Minute.ToString, StampMinuteLength) & StampSeparator5 & Right(StampSecondPad & AppInfo.StartTime.Second.ToString, StampSecondLength)
            CurrentStep = PragmaStepStart
            ' Both bounds are 1, so the body runs exactly once; wider bounds would run every step
            ' again on text that is already filled.
            For Counter = PragmaPassFirst To PragmaPassLast
                Text = Regex.Replace(Text, PragmaRegexString1, PragmaRegexString2, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString3, PragmaRegexString4, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString5, PragmaRegexString6, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString7, PragmaRegexString8, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString9, PragmaRegexString10, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString11, PragmaRegexString12, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString13, PragmaRegexString14, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString15, PragmaRegexString16, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString17, PragmaRegexString18, RegexOptions.IgnoreCase)
                ' String.Replace matches exactly and is case-sensitive, so "%date%" in lower case
                ' stays as it is. The steps run in order, so an inserted value that itself
                ' contains a later placeholder such as %DATE% is replaced again by the later line.
                ' No placeholder contains another, so their order alone does not change the
                ' result.
                Text = Text.Replace(PragmaString11, AppInfo.AssemblyVersion)
                Text = Text.Replace(PragmaString13, Options.Author)
                Text = Text.Replace(PragmaString15, Options.LangName)
                Text = Text.Replace(PragmaString17, Options.Language)
                Text = Text.Replace(PragmaString19, Options.VERSION)
                Text = Text.Replace(PragmaString21, Options.Build)
                Text = Text.Replace(PragmaString23, CStr(Options.REVISION))
                Text = Text.Replace(PragmaString25, DateText)
                Text = Text.Replace(PragmaString27, TimeText)
                Text = Text.Replace(PragmaString29, StampText)
            Next
        Catch ex As Exception
            ' Text is reassigned after every step, so when one step throws, the caller keeps each
            ' replacement made before it and the rest stay unfilled.
            WriteDebug(PragmaString31)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the names only where they stand as whole words, and changes the caller's string in
    ''' place through ByRef.
    ''' </summary>
    Public Sub ConvertToUpperCase(ByRef Text As String)
        Try
            ' IgnoreCase lets any casing match, and the replacement is the constant's own
            ' upper-case text, so "localizationF(x)" becomes "LOCALIZATIONF(x)" and "LOCALIZATION"
            ' is rewritten to itself.
            Text = Regex.Replace(Text, LocalizationPattern, modText.Localization.ToUpper, RegexOptions.IgnoreCase)
            Text = Regex.Replace(Text, LocalizationFPattern, modText.LocalizationF.ToUpper, RegexOptions.IgnoreCase)
        Catch ex As Exception
            ' If the second replacement throws, Text keeps the result of the first.
            WriteDebug(UpperCaseString1)
        End Try

    End Sub

    ''' <summary>
    ''' Each call adds one entry to ProgressLog in this order: a marker and memory part, a space,
    ''' the working set in whole MB, the time since the previous call, and then ExtendedData. An
    ''' example is a line feed followed by "Memory normal; 45 MB, under 1 s: step".
    ''' </summary>
    Public Sub WriteProgress(ExtendedData As String)
        Try
            ShowProgress(ExtendedData, ProgressString1)
            Dim ElapsedTime As Integer
            Try
                ' WorkingSet is the physical memory of the process in bytes. It is stored in
                ' AppInfo, so the lines below use this one reading.
                AppInfo.CurrentWorkingSet = My.Application.Info.WorkingSet
                ' 104857600 bytes is 100 times 1024 times 1024, that is 100 MB. Below it only the
                ' short normal text is logged, and no change report is made.
                If AppInfo.CurrentWorkingSet >= MemoryWarningThreshold Then
                    ' A MaxWorkingSet of 0 turns this check off. Going over the limit only writes
                    ' a debug message and does not stop the run.
                    If Not (Options.MaxWorkingSet = NoMemoryLimit) And AppInfo.CurrentWorkingSet > Options.MaxWorkingSet Then
                        WriteDebug(MemoryLimitMessage1 & AppInfo.CurrentWorkingSet.ToString & MemoryLimitMessage2 & Options.MaxWorkingSet.ToString & MemoryLimitMessage3)
                    End If
                    ' A report is written the first time, while LastReportedWorkingSet is still 0.
                    ' After that it is written when the growth above BaseWorkingSet reaches the
                    ' last reported size. Otherwise nothing is appended in this branch, so the
                    ' entry gets no line feed and its text follows the previous entry directly.
                    If (AppInfo.CurrentWorkingSet - AppInfo.BaseWorkingSet) >= AppInfo.LastReportedWorkingSet Or AppInfo.LastReportedWorkingSet = NotReported Then
                        Dim Report As String = MemoryReportPrefix
                        ' Equal values count as "up".
                        If AppInfo.CurrentWorkingSet >= AppInfo.LastReportedWorkingSet Then
                            Report &= MemoryIncreaseText
                        Else
                            Report &= MemoryDecreaseText
                        End If
                        ' For example, a current value of 157286400 and a last reported value of
                        ' 104857600 differ by 52428800 bytes. Divided by 1024 twice that is 50,
                        ' giving "Memory up 50 MB, total 150 MB, peak 150 MB;".
                        Report &= Math.Round(Math.Abs(AppInfo.CurrentWorkingSet - AppInfo.LastReportedWorkingSet) / ChangeDivisor1 / ChangeDivisor2, ChangeDecimals).ToString & ChangeUnit
                        Report &= TotalLabel & Math.Round(Math.Abs(AppInfo.CurrentWorkingSet) / TotalDivisor1 / TotalDivisor2, TotalDecimals).ToString & TotalUnit
                        ' The peak is only the larger of the current and last reported readings,
                        ' not a maximum kept over the whole run.
                        Report &= PeakLabel & Math.Round(Math.Abs(Math.Max(AppInfo.CurrentWorkingSet, AppInfo.LastReportedWorkingSet)) / PeakDivisor1 / PeakDivisor2, PeakDecimals).ToString & PeakUnit
                        Report &= MemoryReportSuffix
                        ' Chr(10) is a line feed, so each report starts a new line in the log.
                        ProgressLog.Append(Chr(MemoryReportMarker) & Report)
                        ' This stored value becomes the base of the next change figure, the next
                        ' "up" or "down" choice and the next report test.
                        AppInfo.LastReportedWorkingSet = AppInfo.CurrentWorkingSet
                    End If
                Else
                    ' Chr(10) starts a new line here as well.
                    ProgressLog.Append(Chr(NormalMemoryMarker) & NormalMemoryText)
                End If
            Catch ex As Exception
                ' With the working set set to 0, the size written below reads "0 MB".
                AppInfo.CurrentWorkingSet = UnknownWorkingSet
                ProgressLog.Append(Chr(MemoryErrorMarker) & MemoryErrorText)
            End Try
            ' Chr(32) is a space that separates the memory part from the size.
            ProgressLog.Append(Chr(WorkingSetMarker))
            ' Math.Round without decimals gives whole MB, so 47185920 bytes gives "45 MB".
            ProgressLog.Append(Math.Round(AppInfo.CurrentWorkingSet / WorkingSetDivisor1 / WorkingSetDivisor2).ToString & WorkingSetUnit)
            ' GetElapsedMilliseconds measures from the value the previous call stored.
            ' LastProgressTime then takes LastTimeOfDay, which is the base the next call measures
            ' from.
            ElapsedTime = GetElapsedMilliseconds(LastProgressTime)
            LastProgressTime = LastTimeOfDay
            ' Steps of 1000 ms or more show seconds to one decimal, so 2500 ms gives ", 2.5 s: ".
            ' Shorter steps get the fixed text ", under 1 s: ".
            If ElapsedTime >= SlowStepThreshold Then
                ProgressLog.Append(ElapsedPrefix & Math.Round(ElapsedTime / MillisecondsPerSecond, ElapsedDecimals).ToString & ElapsedUnit)
            Else
                ProgressLog.Append(FastStepText)
            End If
            ' ExtendedData ends the entry as given, after ShowProgress already received it at the
            ' start of the call.
            ProgressLog.Append(ExtendedData)
        Catch ex As Exception
            ' An error in the outer block ends the entry wherever it stopped, so a partial entry
            ' can remain in ProgressLog.
            WriteDebug(ProgressString3)
        End Try
    End Sub

End Module
