' Loads the text filter from a key-value file into Globals, lets command-line options replace its
' patterns, and decides per text whether the filter keeps it. LoadSearchPatterns has to run before
' SearchLanguagePattern, because the latter reads Globals.SearchPattern, ExcludePattern and
' UseBuiltInPatterns. The timing helpers read the time of day in milliseconds and add one day when
' the clock has passed midnight. LogTiming measures from Globals.LastStepTime and StartTime,
' appends each line to Globals.DebugLogText and, when enabled, to the timing log file, and also
' adds "profile" steps to Globals.ProfileText.
Imports SourceLocalizer.Globals
Imports System.Text.RegularExpressions

Partial Module Module1
    ' The text filter's settings file: KEY=VALUE lines, ";" starts a comment line. The filter keeps
    ' the texts that match SEARCHPATTERN and not EXCLUDEPATTERN (-TEXTALLOW and -TEXTDENY replace
    ' them); USEBUILTINPATTERNS=True also keeps what modText's built-in patterns match.
    Private Const PatternsFileName As String = "sourcelocalizer.ini", PatternsFileOption1 As String = "=", PatternsFileOption2 As String = ";"
    Private Const KeySearchPattern As String = "SEARCHPATTERN", KeyExcludePattern As String = "EXCLUDEPATTERN", KeyUseBuiltInPatterns As String = "USEBUILTINPATTERNS", TrueText As String = "True"
    Private Const MinPatternCount As Integer = 1, FirstPatternIndex As Integer = 0, LastPatternOffset As Integer = 1
    Private Const SearchModeText As String = "TEXT", NoSearchPattern As String = "", NoExcludePattern As String = "", NoStringLiteralPattern As String = "", NoCaptionPattern As String = ""
    Private Const MsgLoadingSearchPatterns As String = "Loading the text filter.", ErrLoadSearchPatterns As String = "The text filter could not be loaded."
    Private Const ErrSearchLanguagePattern As String = "A text could not be tested against the text filter.", ErrElapsedMilliseconds As String = "The time could not be measured.", ErrLogTiming As String = "The timing line could not be written."
    ''' <summary>
    ''' 86,400,000 is the number of milliseconds in a day, added to a reading taken after midnight
    ''' so that the subtraction stays positive.
    ''' </summary>
    Private Const InitialElapsed As Integer = 0, MsPerDay As Integer = 86400000, MillisecondsPerDay As Integer = 86400000, MsPerSecond As Integer = 1000, MsPerSecondTotal As Integer = 1000
    ''' <summary>
    ''' Holds the latest time-of-day reading taken by GetElapsedMilliseconds.
    ''' </summary>
    Private LastTimeOfDay As Integer
    ' A timing line: "Time [step]: step 0.12 s, total 3.4 s"; profiled steps are those named "profile ...".
    Private Const NoStepName As String = "", StepNamePrefix As String = "[", StepNameSuffix As String = "]", TimingTextStart As String = "Time ", TimingStepLabel As String = ": step ", TimingTotalLabel As String = " s, total ", TimingTextEnd As String = " s", LineFeedCode As Integer = 10
    Private Const ProfileStepPattern As String = "^profile", ProfileMemoryLabel As String = "ms, memory", ProfileFilesLabel As String = "files,", ProfileStringsLabel As String = "texts"
    ''' <summary>
    ''' These are character codes joined by Chr: 58 is a colon, 32 a space and 10 a line feed. A
    ''' profile line looks like "profile load:  120 ms, memory 52000000 5 files, 42 texts".
    ''' </summary>
    Private Const ProfileSepCode1 As Integer = 58, ProfileSepCode2 As Integer = 32, ProfileSepCode3 As Integer = 32, ProfileSepCode4 As Integer = 32, ProfileSepCode5 As Integer = 32
    Private Const ProfileSepCode6 As Integer = 32, ProfileSepCode7 As Integer = 32, ProfileSepCode8 As Integer = 32, ProfileSepCode9 As Integer = 32, ProfileSepCode10 As Integer = 10
    Private Sub LoadSearchPatterns()

        WriteDebug(MsgLoadingSearchPatterns)
        Dim iter2 As Integer
        Dim keyCount As Integer
        Dim keys As String()
        Dim values As String()
        Dim comments As String()

        Try

            ReadKeyValueFile(PatternsFileName, keyCount, keys, values, comments, PatternsFileOption1, PatternsFileOption2)

            If keyCount >= MinPatternCount Then
                ' Keys are compared without regard to case, and each later line overwrites an
                ' earlier one, so the last occurrence of a repeated key wins.
                For iter2 = FirstPatternIndex To keyCount - LastPatternOffset
                    If keys(iter2).ToUpper = KeySearchPattern.ToUpper Then
                        Globals.SearchPattern = values(iter2)
                    End If
                    If keys(iter2).ToUpper = KeyExcludePattern.ToUpper Then
                        Globals.ExcludePattern = values(iter2)
                    End If
                    If keys(iter2).ToUpper = KeyUseBuiltInPatterns.ToUpper Then
                        ' Only the exact text "True" turns the built-in patterns on; "true" or "1"
                        ' leave them off.
                        Globals.UseBuiltInPatterns = (values(iter2) = TrueText)
                    End If
                Next
            End If

            ' Applied after the file is read, so command-line options take precedence over file
            ' values.
            If Options.SearchPatternSet Then
                Globals.SearchPattern = Options.SearchPattern
            End If
            If Options.ExcludePatternSet Then
                Globals.ExcludePattern = Options.ExcludePattern
            End If

        Catch excep As Exception
            LogError(ErrLoadSearchPatterns)
        End Try

    End Sub

    ''' <summary>
    ''' Any mode other than "TEXT" keeps every text without testing it. In TEXT mode the custom
    ''' pattern must match, case-insensitive, and the exclude pattern must not. For example, with
    ''' SearchPattern "^Msg" and ExcludePattern "Debug", "MsgBox" is kept and "MsgDebug" is
    ''' rejected. An invalid regex is logged, and the result reached up to that point is returned.
    ''' </summary>
    Public Function SearchLanguagePattern(ByVal inputString As String, ByVal searchPattern As String) As Boolean
        Dim LineFound As Boolean = False
        Try

            If searchPattern = SearchModeText Then
                If Globals.SearchPattern <> NoSearchPattern Then
                    If Regex.IsMatch(inputString, Globals.SearchPattern, RegexOptions.IgnoreCase) Then
                        If Globals.ExcludePattern = NoExcludePattern Then
                            LineFound = True
                        ElseIf Regex.IsMatch(inputString, Globals.ExcludePattern, RegexOptions.IgnoreCase) Then
                        Else
                            LineFound = True
                        End If
                    End If
                End If
                ' The built-in patterns are tried only as a fallback, and ExcludePattern does not
                ' apply to them, so they can keep a text the custom filter excluded.
                If Not LineFound And Globals.UseBuiltInPatterns Then
                    If modText.StringLiteralPattern <> NoStringLiteralPattern And Regex.IsMatch(inputString, modText.StringLiteralPattern, RegexOptions.IgnoreCase) Then
                        LineFound = True
                    ElseIf modText.CaptionPattern <> NoCaptionPattern And Regex.IsMatch(inputString, modText.CaptionPattern, RegexOptions.IgnoreCase) Then
                        LineFound = True
                    End If
                End If
            Else
                LineFound = True
            End If
        Catch excep As Exception
            LogError(ErrSearchLanguagePattern)
        End Try

        Return LineFound
    End Function

    ''' <summary>
    ''' startTime is in milliseconds since midnight. A start later than now is taken as one midnight
    ''' crossing: start 86,399,000 and now 1,000 give 86,401,000 − 86,399,000 = 2,000 ms.
    ''' </summary>
    Private Function GetElapsedMilliseconds(ByVal startTime As Integer) As Integer
        Dim elapsed As Integer = InitialElapsed
        Try
            Dim nowMs As Integer = CInt(Convert.ToInt64(DateTime.Now.TimeOfDay.TotalMilliseconds))
            LastTimeOfDay = nowMs
            If startTime > nowMs Then
                nowMs = nowMs + MsPerDay
            End If
            elapsed = nowMs - startTime
        Catch excep As Exception
            LogError(ErrElapsedMilliseconds)
        End Try
        Return elapsed
    End Function

    Public Sub LogTiming(ByVal stepName As String)
        Try
            ' The time of day in milliseconds stays below 86,400,000, which fits in an Integer.
            Dim nowMs As Integer = CInt(Convert.ToInt64(DateTime.Now.TimeOfDay.TotalMilliseconds))
            If nowMs < Globals.LastStepTime Then
                nowMs = nowMs + MillisecondsPerDay
            End If
            Dim stepMs As Integer = nowMs - Globals.LastStepTime
            Dim totalMs As Integer = nowMs - Globals.StartTime
            ' Stored after the midnight adjustment, so on later calls the stored value can exceed
            ' one day. A new reading that is smaller gets a day added again, which keeps the
            ' differences correct.
            Globals.LastStepTime = nowMs
            Dim timingLine As String
            ' The profile duration is measured from the previous profiled step, not from the
            ' previous step of any kind.
            If Regex.IsMatch(stepName, ProfileStepPattern, RegexOptions.IgnoreCase) Then
                Globals.ProfileText &= stepName & Chr(ProfileSepCode1) & Chr(ProfileSepCode2) & Chr(ProfileSepCode3) & (nowMs - Globals.LastProfileTime).ToString() & Chr(ProfileSepCode4) & ProfileMemoryLabel & Chr(ProfileSepCode5) & My.Application.Info.WorkingSet.ToString() & Chr(ProfileSepCode6) & Globals.FilesProcessed.ToString() & Chr(ProfileSepCode7) & ProfileFilesLabel & Chr(ProfileSepCode8) & Globals.StringsFound.ToString() & Chr(ProfileSepCode9) & ProfileStringsLabel & Chr(ProfileSepCode10)
                Globals.LastProfileTime = nowMs
            End If
            If stepName <> NoStepName Then
                stepName = StepNamePrefix & stepName & StepNameSuffix
            End If
            ' "/" divides as Double, so 1234 ms prints as 1.234 seconds.
            timingLine = TimingTextStart & stepName & TimingStepLabel & CStr(stepMs / MsPerSecond) & TimingTotalLabel & CStr(totalMs / MsPerSecondTotal) & TimingTextEnd
            WriteDebug(timingLine)
            Globals.DebugLogText = Globals.DebugLogText & timingLine & Chr(LineFeedCode)
            If Options.WriteTimingLog Then
                modIO.AppendToFile(timingLine, Globals.TimingLogPath)
            End If
        Catch excep As Exception
            LogError(ErrLogTiming)
        End Try
    End Sub

End Module
