Imports System.Text.RegularExpressions
Partial Module Module1

    ' sTranslate: a plain lookup in the named list, with no language filter and no rule mode.
    Private Const TRANSLATE_DEFAULT As String = "", TRANSLATE_SPLIT_FIRST As String = "", TRANSLATE_SPLIT_SECOND As String = ""
    ''' <summary>
    ''' The loop in sTranslate runs from index 0 to the entry count minus 1, so a count of 3 visits
    ''' entries 0, 1 and 2; an entry count below 1 skips the loop.
    ''' </summary>
    Private Const TRANSLATE_MIN_COUNT As Integer = 1, TRANSLATE_FIRST_INDEX As Integer = 0, TRANSLATE_INDEX_OFFSET As Integer = 1
    Private Const LOC_TRANSLATE_FAILED As String = "The translation lookup failed."
    Private Const LOC_TRANSLATE_SOURCE As String = "Translate: list ", LOC_TRANSLATE_KEY As String = ", key ", LOC_TRANSLATE_RESULT As String = ", result "

    ' sDeTranslate: in replace mode an empty translation leaves the original in place, so the
    ' original is cleared and no rule compares it.
    Private Const CHECK_MODE_REPLACE As String = "REPLACE", CHECK_EMPTY_LINE As String = ""
    Private Const CHECK_REPLACE_PATTERN As String = "[\s\S]+", CHECK_REPLACE_WITH As String = ""
    Private Const CHECK_MIN_COUNT As Integer = 1, CHECK_FIRST_INDEX As Integer = 0, CHECK_INDEX_OFFSET As Integer = 1
    Private Const CHECK_MIN_MATCHES As Integer = 1, CHECK_MATCH_FIRST As Integer = 0, CHECK_MATCH_OFFSET As Integer = 1
    ''' <summary>
    ''' The rule patterns are anchored at both ends, so an entry's key must be exactly the rule
    ''' name, compared without regard to case, and not merely contain it.
    ''' </summary>
    Private Const RULE_REQUIRED As String = "^REQUIRED$", RULE_PRESENCE As String = "^PRESENCE$", RULE_VALUES As String = "^VALUES$"
    Private Const RULE_COUNT As String = "^COUNT$", RULE_LENGTH As String = "^LENGTH$"
    Private Const CHECK_NO_RESULT As String = "", CHECK_RESULT_SEPARATOR As String = "; ", CHECK_NO_MESSAGE As String = ""
    Private Const LOC_CHECK_FAILED As String = "The check of """, LOC_CHECK_AFTER As String = """ against """, LOC_CHECK_ERROR As String = """ failed: ", LOC_CHECK_END As String = ""

    ''' <summary>
    ''' Looks up a key, case-insensitively, in the entries that LoadEntryTokens splits out of
    ''' beforeText and returns the paired value, or the default when no key matches.
    ''' </summary>
    Public Function sTranslate(ByVal beforeText As String, ByVal ignore As String) As String
        Dim afterText As String = TRANSLATE_DEFAULT
        Dim beforeLineCount As Integer
        Dim beforestring() As String = Nothing
        Dim afterString() As String = Nothing
        Dim ignoreString() As String = Nothing
        Try
            '--Split up the file we are translating
            Call LoadEntryTokens(beforeText, beforeLineCount, beforestring, afterString, ignoreString, TRANSLATE_SPLIT_FIRST, TRANSLATE_SPLIT_SECOND)
            '--
            If beforeLineCount >= TRANSLATE_MIN_COUNT Then
                For x As Integer = TRANSLATE_FIRST_INDEX To beforeLineCount - TRANSLATE_INDEX_OFFSET
                    ' Every matching entry overwrites afterText, so when a key appears twice the
                    ' later entry wins.
                    If beforestring(x).ToUpper = ignore.ToUpper Then
                        afterText = afterString(x)
                    End If
                Next
            End If
        Catch ex As Exception
            ' An exception, for example a Nothing key or arrays shorter than the count, is logged
            ' and the value found so far is still returned.
            WriteLog(LOC_TRANSLATE_FAILED)
        End Try
        ' Runs after the Try block, so each call, failed or not, leaves a debug trace of list, key
        ' and result.
        WriteDebug(LOC_TRANSLATE_SOURCE & beforeText & LOC_TRANSLATE_KEY & ignore & LOC_TRANSLATE_RESULT & afterText)
        Return afterText
    End Function

    ''' <summary>
    ''' Checks each rule entry against the line pair and appends a message for every entry that
    ''' flags, joining the messages into the ByRef beforeText.
    ''' </summary>
    Public Sub sDeTranslate(ByRef beforeText As String, ByVal beforeFileExtension As String, ByVal beforeStartLine As String, ByVal beforeEndLine As String, ByVal lineNumber As Integer, ByVal beforestring() As String, ByVal afterstring() As String, ByVal ignoreString() As String, ByVal ignore As String)
        Try
            If ignore.ToUpper = CHECK_MODE_REPLACE.ToUpper Then
                If beforeEndLine = CHECK_EMPTY_LINE Then
                    ' The pattern matches any run of characters, newlines included, so a single
                    ' replace clears the whole line; only this ByVal copy changes.
                    beforeStartLine = Regex.Replace(beforeStartLine, CHECK_REPLACE_PATTERN, CHECK_REPLACE_WITH)
                End If
            End If
            If lineNumber >= CHECK_MIN_COUNT Then
                For x As Integer = CHECK_FIRST_INDEX To lineNumber - CHECK_INDEX_OFFSET
                    ' The flag is reset for each entry, so one entry adds at most one message
                    ' however many of its checks fire.
                    Dim foundInIgnored As Boolean = False
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_REQUIRED, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        ' REQUIRED looks only at the start line: the entry flags whenever its
                        ' pattern is found there.
                        If Regex.IsMatch(beforeStartLine, afterstring(x)) Then
                            foundInIgnored = True
                        End If
                    End If
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_PRESENCE, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        If Regex.IsMatch(beforeStartLine, afterstring(x)) Or Regex.IsMatch(beforeEndLine, afterstring(x)) Then
                            ' Together with the Or above, this flags when the pattern matches
                            ' exactly one of the two lines; a match in both or in neither passes.
                            If Regex.IsMatch(beforeStartLine, afterstring(x)) <> Regex.IsMatch(beforeEndLine, afterstring(x)) Then
                                foundInIgnored = True
                            End If
                        End If
                    End If
                    '--find two lines that return two different values
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_VALUES, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        Dim beforeMatch As MatchCollection = Regex.Matches(beforeStartLine, afterstring(x))
                        Dim afterMatch As MatchCollection = Regex.Matches(beforeEndLine, afterstring(x))
                        ' VALUES only compares when both lines match at least once and the same
                        ' number of times; with pattern \d+, "a1 b2" against "a1 b3" pairs 1 with
                        ' 1 and 2 with 3, and the second pair flags.
                        If beforeMatch.Count >= CHECK_MIN_MATCHES And beforeMatch.Count = afterMatch.Count Then
                            For y As Integer = CHECK_MATCH_FIRST To beforeMatch.Count - CHECK_MATCH_OFFSET
                                If beforeMatch(y).Value <> afterMatch(y).Value Then
                                    foundInIgnored = True
                                End If
                            Next
                        End If
                    End If
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_COUNT, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        Dim beforeMatchList As MatchCollection = Regex.Matches(beforeStartLine, afterstring(x))
                        Dim afterMatchList As MatchCollection = Regex.Matches(beforeEndLine, afterstring(x))
                        ' With pattern x, "x x" against "x" gives 2 and 1 and flags, while no
                        ' match on either side gives 0 and 0 and passes.
                        If beforeMatchList.Count <> afterMatchList.Count Then
                            foundInIgnored = True
                        End If
                    End If
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_LENGTH, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        Dim beforeFirst As Match = Regex.Match(beforeStartLine, afterstring(x))
                        Dim afterFirst As Match = Regex.Match(beforeEndLine, afterstring(x))
                        ' LENGTH compares only the first match of each line, and only when both
                        ' lines match; with pattern \w+, "abc" against "abcd" gives lengths 3 and
                        ' 4 and flags.
                        If beforeFirst.Success And afterFirst.Success Then
                            If beforeFirst.Value.ToString.Length <> afterFirst.Value.ToString.Length Then
                                foundInIgnored = True
                            End If
                        End If
                    End If
                    If foundInIgnored Then
                        ' A separator goes in only when beforeText already holds text, so
                        ' "Missing" followed by a flagged "Count" becomes "Missing; Count".
                        If beforeText <> CHECK_NO_RESULT Then
                            beforeText = beforeText & CHECK_RESULT_SEPARATOR
                        End If
                        ' When the entry has no message of its own, its pattern is written instead
                        ' so the flag still names what failed.
                        If ignoreString(x) <> CHECK_NO_MESSAGE Then
                            beforeText = beforeText & ignoreString(x)
                        Else
                            beforeText = beforeText & afterstring(x)
                        End If
                        ' The result log receives the message column as it stands, not the pattern
                        ' used as a fallback above.
                        modText.ResultLog.addWord(ignoreString(x))
                    End If
                Next
            End If
        Catch ex As Exception
            ' An invalid pattern makes the Regex calls throw, which ends the loop here; messages
            ' already appended stay in beforeText because it is passed ByRef.
            WriteLog(LOC_CHECK_FAILED & beforeStartLine & LOC_CHECK_AFTER & beforeEndLine & LOC_CHECK_ERROR & ex.Message & LOC_CHECK_END)
        End Try
    End Sub

End Module

Partial Module modText
    ' The messages of the check rules that sDeTranslate flags, counted per message.
    Public ResultLog As New clStatCheckRule
End Module
