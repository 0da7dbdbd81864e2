Imports System.Text.RegularExpressions
Partial Module Module1

    Public Function sTranslate(ByVal beforeText As String, ByVal ignore As String) As String
        Dim afterText As String = TRANSLATE_DEFAULT
        Dim beforeLineCount As Integer
        Dim beforestring() As String = Nothing
        Dim afterString() As String = Nothing
        Dim ignoreString() As String = Nothing
        Try
            '--Split up the file we are translating
            Call ReadyFileExtension(beforeText, beforeLineCount, beforestring, afterString, ignoreString, TRANSLATE_SPLIT_FIRST, TRANSLATE_SPLIT_SECOND)
            '--
            If beforeLineCount >= TRANSLATE_MIN_COUNT Then
                For x As Integer = TRANSLATE_FIRST_INDEX To beforeLineCount - TRANSLATE_INDEX_OFFSET
                    If beforestring(x).ToUpper = ignore.ToUpper Then
                        ' There is no early exit, so when several entries carry the same key the
                        ' last one wins; with no match the default text is returned.
                        afterText = afterString(x)
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error is swallowed and the lookup still logs and returns whatever result was
            ' found so far.
            WriteLog(LOC_TRANSLATE_FAILED)
        End Try
        LogEntry(LOC_TRANSLATE_SOURCE & beforeText & LOC_TRANSLATE_KEY & ignore & LOC_TRANSLATE_RESULT & afterText, LOG_TRANSLATE_LEVEL)
        Return afterText
    End Function

    Public Sub sDeTranslate(ByRef beforeText As String, ByVal beforeFileExtension As String, ByVal beforeStartLine As String, ByVal beforeEndLine As String, ByVal lineNumber As Integer, ByVal beforestring() As String, ByVal afterstring() As String, ByVal ignoreString() As String, ByVal ignore As String)
        Try
            If ignore.ToUpper = CHECK_MODE_REPLACE.ToUpper Then
                If beforeEndLine = CHECK_EMPTY_LINE Then
                    beforeStartLine = Regex.Replace(beforeStartLine, CHECK_REPLACE_PATTERN, CHECK_REPLACE_WITH)
                End If
            End If
            If lineNumber >= CHECK_MIN_COUNT Then
                For x As Integer = CHECK_FIRST_INDEX To lineNumber - CHECK_INDEX_OFFSET
                    Dim foundInIgnored As Boolean = False
                    ' A rule row applies only when its key equals the file extension, ignoring
                    ' case, and the key also matches this rule's pattern. One row can trigger
                    ' several rules, but it adds at most one message.
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_REQUIRED, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        If Regex.IsMatch(beforeStartLine, afterstring(x)) Then
                            foundInIgnored = True
                        End If
                    End If
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_PRESENCE, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        If Regex.IsMatch(beforeStartLine, afterstring(x)) Or Regex.IsMatch(beforeEndLine, afterstring(x)) Then
                            ' Flags when the pattern is found in exactly one of the two lines;
                            ' found in both or in neither passes.
                            If Regex.IsMatch(beforeStartLine, afterstring(x)) <> Regex.IsMatch(beforeEndLine, afterstring(x)) Then
                                foundInIgnored = True
                            End If
                        End If
                    End If
                    '--find two lines that return two different values
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_VALUES, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        Dim beforeMatch As MatchCollection = Regex.Matches(beforeStartLine, afterstring(x))
                        Dim afterMatch As MatchCollection = Regex.Matches(beforeEndLine, afterstring(x))
                        ' Values are compared by position only when both lines match the same
                        ' number of times, so "a1 b2" against "a1 b3" flags at the second match.
                        ' Differing counts are left to the count rule.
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
                        If beforeMatchList.Count <> afterMatchList.Count Then
                            foundInIgnored = True
                        End If
                    End If
                    If Regex.IsMatch(beforestring(x).ToUpper, RULE_LENGTH, RegexOptions.IgnoreCase) And beforeFileExtension.ToUpper = beforestring(x).ToUpper Then
                        Dim beforeFirst As Match = Regex.Match(beforeStartLine, afterstring(x))
                        Dim afterFirst As Match = Regex.Match(beforeEndLine, afterstring(x))
                        ' Only the first match in each line is compared; if either line has no
                        ' match, the length rule is skipped.
                        If beforeFirst.Success And afterFirst.Success Then
                            If beforeFirst.Value.ToString.Length <> afterFirst.Value.ToString.Length Then
                                foundInIgnored = True
                            End If
                        End If
                    End If
                    If foundInIgnored Then
                        ' The separator goes only between messages, never before the first one.
                        If beforeText <> CHECK_NO_RESULT Then
                            beforeText = beforeText & CHECK_RESULT_SEPARATOR
                        End If
                        If ignoreString(x) <> CHECK_NO_MESSAGE Then
                            beforeText = beforeText & ignoreString(x)
                        Else
                            beforeText = beforeText & afterstring(x)
                        End If
                        modText.ResultLog.AddEntry(ignoreString(x))
                    End If
                Next
            End If
        Catch ex As Exception
            ' Any failure, such as a bad pattern, stops the remaining rows, while messages already
            ' added to beforeText are kept.
            WriteLog(LOC_CHECK_FAILED & beforeStartLine & LOC_CHECK_AFTER & beforeEndLine & LOC_CHECK_ERROR & ex.Message & LOC_CHECK_END)
        End Try
    End Sub

End Module
