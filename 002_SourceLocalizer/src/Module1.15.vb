Imports System.Text.RegularExpressions
Imports System.Reflection

Partial Friend Module Module1
    Public Sub RemovePragmas(ByRef Text As String)
        Try
            Dim Counter As Integer
            ' Each Right(pad & value, length) keeps only the last Length characters, so a zero pad
            ' left-fills short parts; with pad "00" and length 2, month 7 becomes "07".
            Dim DateText As String = Right(YearPad & modRuntime.StartTime.Year.ToString, YearLength) & DateSeparator1 & Right(MonthPad & modRuntime.StartTime.Month.ToString, MonthLength) & DateSeparator2 & Right(DayPad & modRuntime.StartTime.Day.ToString, DayLength)
            Dim TimeText As String = Right(HourPad & modRuntime.StartTime.Hour.ToString, HourLength) & TimeSeparator1 & Right(MinutePad & modRuntime.StartTime.Minute.ToString, MinuteLength) & TimeSeparator2 & Right(SecondPad & modRuntime.StartTime.Second.ToString, SecondLength)
            Dim StampText As String = Right(StampYearPad & modRuntime.StartTime.Year.ToString, StampYearLength) & StampSeparator1 & Right(StampMonthPad & modRuntime.StartTime.Month.ToString, StampMonthLength) & StampSeparator2 & Right(StampDayPad & modRuntime.StartTime.Day.ToString, StampDayLength) & StampSeparator3 & Right(StampHourPad & modRuntime.StartTime.Hour.ToString, StampHourLength) & StampSeparator4 & Right(StampMinutePad & modRuntime.StartTime.Minute.ToString, StampMinuteLength) & StampSeparator5 & Right(StampSecondPad & modRuntime.StartTime.Second.ToString, StampSecondLength)
            TokenPassTotal += PassIncrement
            CurrentStep = PragmaStepStart
            ' Set before the passes run, so it stays True even if a replacement throws; only
            ' CompletedStep shows that every pass finished.
            PragmasRemoved = True
            For Counter = PragmaPassFirst To PragmaPassLast
                ' Within each pass the regex rewrites run before the literal token swaps, so the
                ' swaps see the text the patterns produced.
                Text = Regex.Replace(Text, PragmaRegexString1, PragmaRegexString2, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString3, PragmaRegexString4, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString5, PragmaRegexString6, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString7, PragmaRegexString8, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString9, PragmaRegexString10, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString11, PragmaRegexString12, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString13, PragmaRegexString14, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString15, PragmaRegexString16, RegexOptions.IgnoreCase)
                Text = Regex.Replace(Text, PragmaRegexString17, PragmaRegexString18, RegexOptions.IgnoreCase)
                ' Text is ByRef, so replacements made before an exception stay in the caller's
                ' string.
                Text = Text.Replace(PragmaString11, modRuntime.PragmaValue1)
                Text = Text.Replace(PragmaString13, modSettings.PragmaValue2)
                Text = Text.Replace(PragmaString15, modSettings.PragmaValue3)
                Text = Text.Replace(PragmaString17, modSettings.PragmaValue4)
                Text = Text.Replace(PragmaString19, modSettings.PragmaValue5)
                Text = Text.Replace(PragmaString21, modRuntime.PragmaValue6)
                Text = Text.Replace(PragmaString23, modRuntime.PragmaValue7)
                Text = Text.Replace(PragmaString25, DateText)
                Text = Text.Replace(PragmaString27, TimeText)
                Text = Text.Replace(PragmaString29, StampText)
            Next
            CompletedStep = PragmaStepEnd
        Catch ex As Exception
            WriteDebug(PragmaString31)
        End Try
    End Sub

    Public Sub ConvertToUpperCase(ByRef Text As String)
        Try
            ' The upper-cased keyword is the Regex replacement string, so any "$" in it is read as
            ' a substitution.
            Text = Regex.Replace(Text, LocalizationPattern, modText.Localization.ToUpper, RegexOptions.IgnoreCase)
            Text = Regex.Replace(Text, LocalizationFPattern, modText.LocalizationF.ToUpper, RegexOptions.IgnoreCase)
        Catch ex As Exception
            WriteDebug(UpperCaseString1)
        End Try

        ' Outside the Try, so progress advances even when the conversion fails.
        ProgressIndeterminate += UpperCaseProgressStep

    End Sub

    Public Sub WriteProgress(ExtendedData As String)
        Try
            UpdateStatusLabel(ExtendedData, ProgressString1)
            Dim ElapsedTime As Integer
            Try
                modRuntime.CurrentWorkingSet = My.Application.Info.WorkingSet
                If StatusLineText = StatusLineDefault Then StatusLineText = StatusLineDefault
                PreviousMemoryState = MemoryState
                ' The MaxWorkingSet check sits inside this branch, so it is only made once the
                ' warning threshold is reached.
                If modRuntime.CurrentWorkingSet >= MemoryWarningThreshold Then
                    If CheckMemoryStep Then MemoryCheckValue = MemoryCheckStep
                    If MemoryPressure Then MemoryPressureNoted = MemoryPressure
                    If TrimPending Then TrimRequested = TrimPending
                    Dim LimitSnapshot = PreviousLimitValue
                    HighMemoryReached = True
                    If Not (modSettings.MaxWorkingSet = NoMemoryLimit) And modRuntime.CurrentWorkingSet > modSettings.MaxWorkingSet Then
                        MemoryLimitHits += MemoryLimitHitStep
                        If LimitStatusText = LimitStatusDefault Then LimitStatusText = LimitStatusDefault
                        WriteDebug(MemoryLimitMessage1 & modRuntime.CurrentWorkingSet.ToString & MemoryLimitMessage2 & modSettings.MaxWorkingSet.ToString & MemoryLimitMessage3)
                        If ResetOnLimit Then LimitResetValue = LimitResetDefault
                        MemoryLimitExceeded = True
                    End If
                    If SyncMemoryState Then SyncedMemoryState = MemoryStateSource
                    Dim ReportSnapshot = PreviousReportValue
                    ' A report is written on the first call, or when growth over BaseWorkingSet is
                    ' at least the last reported size.
                    If (modRuntime.CurrentWorkingSet - modRuntime.BaseWorkingSet) >= modRuntime.LastReportedWorkingSet Or modRuntime.LastReportedWorkingSet = NotReported Then
                        MemoryReportCount += MemoryReportStep
                        Dim Report As String = MemoryReportPrefix
                        If modRuntime.CurrentWorkingSet >= modRuntime.LastReportedWorkingSet Then
                            MemoryTrend = MemoryTrendUp
                            If TrendText = TrendTextDefault Then TrendText = TrendTextDefault
                            Report &= MemoryIncreaseText
                            IncreaseCount += IncreaseStep
                        Else
                            Report &= MemoryDecreaseText
                        End If
                        Report &= Math.Round(Math.Abs(modRuntime.CurrentWorkingSet - modRuntime.LastReportedWorkingSet) / ChangeDivisor1 / ChangeDivisor2, ChangeDecimals).ToString & ChangeUnit
                        Report &= TotalLabel & Math.Round(Math.Abs(modRuntime.CurrentWorkingSet) / TotalDivisor1 / TotalDivisor2, TotalDecimals).ToString & TotalUnit
                        ' The peak is only the larger of the current and last reported values, not
                        ' a running maximum.
                        Report &= PeakLabel & Math.Round(Math.Abs(Math.Max(modRuntime.CurrentWorkingSet, modRuntime.LastReportedWorkingSet)) / PeakDivisor1 / PeakDivisor2, PeakDecimals).ToString & PeakUnit
                        Report &= MemoryReportSuffix
                        ProgressLog.Append(Chr(MemoryReportMarker) & Report)
                        ' Only updated when a report is written, so later reports compare against
                        ' the last logged size.
                        modRuntime.LastReportedWorkingSet = modRuntime.CurrentWorkingSet
                        If ReportText = ReportTextDefault Then ReportText = ReportTextDefault
                        If RefreshMemoryState Then MemoryState = RefreshedMemoryState
                    End If
                    MemoryStatusText = MemoryStatusHigh
                    MemoryCheckTotal += MemoryCheckStep
                    HighMemoryCount += HighMemoryStep
                    HighMemoryLogged = True
                Else
                    ProgressLog.Append(Chr(NormalMemoryMarker) & NormalMemoryText)
                    If MemoryRelieved Then MemoryPressure = MemoryRelieved
                    If MemoryStable Then MemoryRelieved = MemoryStable
                    NormalMemoryCount += NormalMemoryStep
                    MemoryStatusCode = MemoryStatusNormal
                End If
                LastNormalMemoryCount = NormalMemoryCount
            Catch ex As Exception
                ' The fallback value is still written by the working-set field below.
                modRuntime.CurrentWorkingSet = UnknownWorkingSet
                ProgressLog.Append(Chr(MemoryErrorMarker) & MemoryErrorText)
            End Try
            ProgressWriteCount += ProgressWriteStep
            ProgressLog.Append(Chr(WorkingSetMarker))
            ' Math.Round uses round-half-to-even by default, so 2.5 shows as 2.
            ProgressLog.Append(Math.Round(modRuntime.CurrentWorkingSet / WorkingSetDivisor1 / WorkingSetDivisor2).ToString & WorkingSetUnit)
            ' The elapsed time runs from the previous call; LastProgressTime is then moved on for
            ' the next one.
            ElapsedTime = GetElapsedMilliseconds(LastProgressTime)
            LastProgressTime = CurrentProgressTime
            If ResetLimitHits Then MemoryLimitHits = MemoryLimitHitDefault
            TimedStepCount += NormalMemoryCount
            If ElapsedTime >= SlowStepThreshold Then
                SlowStepCount += IncreaseCount
                ' With MillisecondsPerSecond 1000 and one decimal, 2500 ms shows as 2.5.
                ProgressLog.Append(ElapsedPrefix & Math.Round(ElapsedTime / MillisecondsPerSecond, ElapsedDecimals).ToString & ElapsedUnit)
            Else
                TimedStepCount = TimedStepDefault
                ProgressLog.Append(FastStepText)
            End If
            ' PassIncrement is what RemovePragmas adds to TokenPassTotal.
            PassIncrement = SlowStepCount
            ' ExtendedData always comes last in the line, after the memory and time fields.
            ProgressLog.Append(ExtendedData)
        Catch ex As Exception
            WriteDebug(ProgressString3)
        End Try
        If ProgressText = ProgressTextDefault Then ProgressText = ProgressTextDefault
    End Sub

End Module
