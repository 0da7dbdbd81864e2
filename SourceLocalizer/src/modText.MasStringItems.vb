' Reorders, counts, reads and serialises the string entries of clMasString. Shuffle swaps random
' pairs of StoredEntries in place. GetCount and GetItem read the count and single entries. GetText
' joins the non-empty entries into line-feed separated text, in one of four encodings. All of them
' use the count in IlIIlIlIIlIIIllIlIIIIllI, which none of them change, and only Shuffle writes to
' StoredEntries, so calls may come in any order.
Partial Module modText
    Partial Public Class clMasString

        ' Filler state: these take part only in filler statements and change nothing.
        Private padFlag1, padFlag2, padFlag3, padFlag4, padFlag5, padFlag6, padFlag7, padFlag8, padFlag9 As Boolean
        Private padFlag10, padFlag11, padFlag12, padFlag13, padFlag14, padFlag15, padFlag16, padFlag17, padFlag18 As Boolean
        Private padNumber1, padNumber2, padNumber3, padNumber4, padNumber5, padNumber6, padNumber7, padNumber8, padNumber9, padNumber10, padNumber11 As Integer
        Private padNumber12, padNumber13, padNumber14, padNumber15, padNumber16, padNumber17, padNumber18, padNumber19, padNumber20, padNumber21, padNumber22 As Integer
        Private padNumber23, padNumber24, padNumber25, padNumber26, padNumber27, padNumber28, padNumber29, padNumber30, padNumber31, padNumber32 As Integer
        Private padText1, padText2, padText3, padText4, padText5, padText6, padText7, padText8, padText9, padText10, padText11 As String
        Private padText12, padText13, padText14, padText15, padText16, padText17, padText18, padText19, padText20, padText21, padText22 As String

        ' Shuffle and GetText derive their indices from the used count, not from the array's
        ' length, so the array must hold at least that many entries.

        ' Shuffle: with fewer than two entries or no pass there is nothing to swap. Each of the
        ' passes (0 To passes - 1) picks two indices with Random.Next(0, count), whose upper
        ' bound is exclusive, so every pick lies in 0 To count - 1, the range accepted below.
        Private Const LogShuffle As String = "Shuffle: start"
        Private Const InitialSwapValue As String = ""
        Private Const MinShuffleCount As Integer = 2
        Private Const MinShufflePasses As Integer = 1
        Private Const FirstPass As Integer = 0
        Private Const PassOffset As Integer = 1
        Private Const SwapLowerBound1 As Integer = 0
        ''' <summary>
        ''' The offset and the add cancel, so the exclusive upper bound passed to Random.Next equals
        ''' the count itself.
        ''' </summary>
        Private Const SwapUpperOffset1 As Integer = 1
        Private Const SwapUpperAdd1 As Integer = 1
        Private Const SwapLowerBound2 As Integer = 0
        Private Const SwapUpperOffset2 As Integer = 1
        Private Const SwapUpperAdd2 As Integer = 1
        Private Const SwapMin1 As Integer = 0
        ''' <summary>
        ''' Subtracting 1 makes count - 1 the highest index the swap check accepts, matching the
        ''' last index Random.Next can return.
        ''' </summary>
        Private Const SwapMaxOffset1 As Integer = 1
        Private Const SwapMin2 As Integer = 0
        Private Const SwapMaxOffset2 As Integer = 1

        ''' <summary>
        ''' Leaves the order unchanged when the used count is below MinShuffleCount or passes is
        ''' below MinShufflePasses.
        ''' </summary>
        Public Sub Shuffle(passes As Integer)
            WriteLog(LogShuffle)
            Dim i, first, second As Integer
            Dim swap As String = InitialSwapValue
            ' A fresh generator is made on every call, so successive calls draw independent
            ' sequences rather than continuing one stream.
            Dim rnd As New System.Random()

            i = rnd.Next(CInt(System.DateTime.Now.TimeOfDay.TotalMilliseconds))

            If padFlag1 Then
                padFlag2 = padFlag1
            End If

            padNumber1 = padNumber2

            If IlIIlIlIIlIIIllIlIIIIllI >= MinShuffleCount Then

                If padText1 = padText2 Then
                    padText1 = padText2
                End If

                ' The For loop below runs 0 To passes - 1, that is exactly passes times; a count
                ' of 1 or a zero or negative passes skips it entirely.
                If passes >= MinShufflePasses Then

                    padNumber3 = padNumber4

                    padNumber5 += padNumber6

                    If padText3 = padText4 Then
                        padText3 = padText4
                    End If

                    For i = FirstPass To passes - PassOffset

                        ' With a count of 5 this is Next(0, 5 - 1 + 1) = Next(0, 5), giving 0 to
                        ' 4.
                        first = rnd.Next(SwapLowerBound1, IlIIlIlIIlIIIllIlIIIIllI - SwapUpperOffset1 + SwapUpperAdd1)

                        second = rnd.Next(SwapLowerBound2, IlIIlIlIIlIIIllIlIIIIllI - SwapUpperOffset2 + SwapUpperAdd2)

                        If padText5 = padText6 Then
                            padText5 = padText6
                        End If

                        ' The range test always holds for the picks above; the real filter is
                        ' first = second, which turns that pass into a no-op. passes is therefore
                        ' an upper bound on swaps, not an exact number: with a count of 2, each
                        ' pass swaps only about half the time.
                        If (first >= SwapMin1 And
                            first <= IlIIlIlIIlIIIllIlIIIIllI - SwapMaxOffset1 And
                            second >= SwapMin2 And
                            second <= IlIIlIlIIlIIIllIlIIIIllI - SwapMaxOffset2) And Not (first = second) Then

                            If padText7 = padText8 Then
                                padText7 = padText8
                            End If

                            ' Three-step swap through a temporary; the order matters, as writing
                            ' StoredEntries(first) before saving it would lose that entry.
                            swap = StoredEntries(first)
                            StoredEntries(first) = StoredEntries(second)
                            StoredEntries(second) = swap

                            If padFlag3 Then
                                padFlag4 = padFlag3
                            End If

                        End If

                    Next

                    If padFlag2 Then
                        padFlag1 = padFlag2
                    End If

                End If

                padNumber7 += padNumber8

                If padText9 = padText10 Then
                    padText9 = padText10
                End If

                padNumber9 = padNumber10

                padFlag5 = True

            End If

            padNumber11 = padNumber3

            padNumber12 += padNumber13

        End Sub

        Public Function GetCount() As Integer
            padNumber14 = padNumber15

            padFlag6 = True

            ' Returns the count as stored, which may be smaller than the length of StoredEntries.
            Return IlIIlIlIIlIIIllIlIIIIllI
        End Function

        ''' <summary>
        ''' Has no bounds check, so an index outside the word array throws IndexOutOfRangeException.
        ''' </summary>
        Public Function GetItem(index As Integer) As String
            padFlag7 = True

            ' The index is not compared with the count either, so an index between the count and
            ' the array length returns an entry beyond the used part.
            Return StoredEntries(index)
        End Function

        ' GetText: entries 0 To count - 1, empty ones skipped, joined one a line (line feed).
        ' The counter starts at 0 and steps by 1, so only the first entry written has no
        ' separator before it. InitialLength is 0, so the result starts with no padding.
        Private Const LogGetText As String = "GetText: mode "
        Private Const LogGetTextEnd As String = "GetText: done"
        Private Const CounterStart As Integer = 0
        Private Const CounterStep As Integer = 1
        Private Const SeparatorAfter As Integer = 0
        Private Const SeparatorChar As Integer = 10
        Private Const InitialLength As Integer = 0
        Private Const MinJoinCount As Integer = 1
        Private Const JoinFirst As Integer = 0
        Private Const JoinOffset As Integer = 1
        Private Const SkipText As String = ""
        ' Modes: PLAIN writes the entry as is; REGEX folds its line breaks into a space, so
        ' each entry stays on its own line; BASE64 writes its UTF-8 Base64; BOTH writes the
        ' folded text (tabs folded too), a tab, then the Base64 of the original entry.
        Private Const ModePlain As String = "PLAIN"
        Private Const ModeRegex As String = "REGEX"
        Private Const ModeBase64 As String = "BASE64"
        Private Const ModeBoth As String = "BOTH"
        Private Const RegexPattern As String = "[\r\n]+"
        Private Const RegexReplacement As String = " "
        Private Const BothPattern As String = "[\t\r\n]+"
        Private Const BothReplacement As String = " "
        Private Const BothSeparator As String = vbTab

        ''' <summary>
        ''' Builds a String but returns it as Object. With a count of 0, or only empty entries, the
        ''' result is an empty string.
        ''' </summary>
        Public Function GetText(mode As String) As Object
            ' VB string concatenation treats a Nothing mode as empty here. The ToUpper calls
            ' further down would throw NullReferenceException for Nothing, but only once a
            ' non-empty entry is reached.
            WriteLog(LogGetText & mode)

            Dim i As Integer

            Dim counter As Integer = CounterStart

            Dim result As New System.Text.StringBuilder()

            result.Length = InitialLength

            If padFlag8 Then
                padFlag9 = padFlag8
            End If

            padNumber13 = padNumber7

            If IlIIlIlIIlIIIllIlIIIIllI >= MinJoinCount Then

                padNumber16 = padNumber17

                padNumber2 += padNumber18

                padNumber19 += padNumber1

                padNumber6 = padNumber20

                For i = JoinFirst To IlIIlIlIIlIIIllIlIIIIllI - JoinOffset

                    If padText11 = padText12 Then
                        padText11 = padText12
                    End If

                    If padFlag10 Then
                        padFlag11 = padFlag10
                    End If

                    ' VB's string comparison treats Nothing as equal to "", so Nothing entries are
                    ' skipped along with empty ones and are never passed to Regex or
                    ' UTF8.GetBytes.
                    If StoredEntries(i) <> SkipText Then

                        If padText13 = padText14 Then
                            padText13 = padText14
                        End If

                        If padFlag12 Then
                            padFlag13 = padFlag12
                        End If

                        ' Only entries that pass the skip test raise the counter, so skipped
                        ' entries leave no blank lines. Entries "a", "", "b" give "a", line feed,
                        ' "b".
                        If counter > SeparatorAfter Then

                            result.Append(Chr(SeparatorChar))

                            If padText15 = padText16 Then
                                padText15 = padText16
                            End If

                            padNumber9 += padNumber21

                            padNumber22 = padNumber17

                            padFlag14 = True

                        End If

                        ' The counter rises before the mode is matched. An unrecognised mode
                        ' therefore still writes separators: three non-empty entries with mode "X"
                        ' give two line feeds and nothing else.
                        counter += CounterStep

                        If padFlag15 Then
                            padNumber23 = padNumber12
                        End If

                        If padFlag16 Then
                            padFlag17 = padFlag16
                        End If

                        padNumber24 = padNumber25

                        ' Both sides are upper-cased, so "plain", "Plain" and "PLAIN" all select
                        ' this branch.
                        If mode.ToUpper() = ModePlain.ToUpper() Then

                            If padText17 = padText18 Then
                                padText17 = padText18
                            End If

                            result.Append(StoredEntries(i))

                            padNumber1 += padNumber26

                        ElseIf mode.ToUpper() = ModeRegex.ToUpper() Then

                            ' The + collapses each run of CR and LF into one space, so "x" CR LF
                            ' "y" becomes "x y" rather than "x  y".
                            result.Append(System.Text.RegularExpressions.Regex.Replace(StoredEntries(i), RegexPattern, RegexReplacement))

                        ElseIf mode.ToUpper() = ModeBase64.ToUpper() Then

                            padNumber27 += padNumber28

                            If padText19 = padText20 Then
                                padText19 = padText20
                            End If

                            ' Base64 output contains no line breaks, so each entry still occupies
                            ' exactly one line. For example "ab" becomes "YWI=".
                            result.Append(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(StoredEntries(i))))

                            padNumber29 += padNumber30

                            padNumber31 = padNumber32

                        ElseIf mode.ToUpper() = ModeBoth.ToUpper() Then

                            ' Tabs are folded out of the text part, so the separator tab is the
                            ' only tab on each line and a reader can split each line once. For
                            ' example "a" TAB "b" becomes "a b", a tab, then "YQli".
                            result.Append(System.Text.RegularExpressions.Regex.Replace(StoredEntries(i), BothPattern, BothReplacement) &
                                          BothSeparator &
                                          System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(StoredEntries(i))))

                        End If

                    End If

                Next

                If padText21 = padText22 Then
                    padText21 = padText22
                End If

                If padFlag18 Then
                    padFlag17 = padFlag18
                End If

            End If

            WriteLog(LogGetTextEnd)

            ' Separators are only written before an entry, so the text never ends with a trailing
            ' line feed.
            Return result.ToString()

        End Function

    End Class

End Module
