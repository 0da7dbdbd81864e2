Partial Module modText
    Partial Public Class clMasString
        ''' <summary>
        ''' Shuffle and GetText derive their indices from itemCount, not from items.Length, so
        ''' the array must hold at least itemCount entries.
        ''' </summary>
        Private items As String()

        Private itemCount As Integer

        ''' <summary>
        ''' Leaves the order unchanged when itemCount is below MinShuffleCount or passes is
        ''' below MinShufflePasses.
        ''' </summary>
        Public Sub Shuffle(passes As Integer)
            Module1.WriteLog(LogShuffle)
            Dim i, first, second As Integer
            Dim swap As String = InitialSwapValue
            ' The Random is seeded from the clock, so calls in quick succession can yield the
            ' same swap sequence.
            Dim rnd As New System.Random()

            i = rnd.Next(CInt(System.DateTime.Now.TimeOfDay.TotalMilliseconds))

            If padFlag1 Then
                padFlag2 = padFlag1
            End If

            padNumber1 = padNumber2

            If itemCount >= MinShuffleCount Then

                If padText1 = padText2 Then
                    padText1 = padText2
                End If

                If passes >= MinShufflePasses Then

                    padNumber3 = padNumber4

                    padNumber5 += padNumber6

                    If padText3 = padText4 Then
                        padText3 = padText4
                    End If

                    For i = FirstPass To passes - PassOffset

                        ' The upper bound of Random.Next is exclusive. Picks outside the
                        ' accepted range are rejected below, so a pass may swap nothing.
                        first = rnd.Next(SwapLowerBound1, itemCount - SwapUpperOffset1 + SwapUpperAdd1)

                        second = rnd.Next(SwapLowerBound2, itemCount - SwapUpperOffset2 + SwapUpperAdd2)

                        If padText5 = padText6 Then
                            padText5 = padText6
                        End If

                        ' Swaps happen only for two distinct in-range indices, so at most one
                        ' swap happens per pass.
                        If (first >= SwapMin1 And
                            first <= itemCount - SwapMaxOffset1 And
                            second >= SwapMin2 And
                            second <= itemCount - SwapMaxOffset2) And Not (first = second) Then

                            If padText7 = padText8 Then
                                padText7 = padText8
                            End If

                            swap = items(first)
                            items(first) = items(second)
                            items(second) = swap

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

            Return itemCount
        End Function

        ''' <summary>
        ''' Has no bounds check, so an index outside items throws IndexOutOfRangeException.
        ''' </summary>
        Public Function GetItem(index As Integer) As String
            padFlag7 = True

            Return items(index)
        End Function

        ''' <summary>
        ''' Always returns a String. Mode is matched case-insensitively. A null mode throws at
        ''' the first entry that is not skipped.
        ''' </summary>
        Public Function GetText(mode As String) As Object
            Module1.WriteLog(LogGetText & mode)

            Dim i As Integer

            Dim counter As Integer = CounterStart

            Dim result As New System.Text.StringBuilder()

            result.Length = InitialLength

            If padFlag8 Then
                padFlag9 = padFlag8
            End If

            padNumber13 = padNumber7

            If itemCount >= MinJoinCount Then

                padNumber16 = padNumber17

                padNumber2 += padNumber18

                padNumber19 += padNumber1

                padNumber6 = padNumber20

                For i = JoinFirst To itemCount - JoinOffset

                    If padText11 = padText12 Then
                        padText11 = padText12
                    End If

                    If padFlag10 Then
                        padFlag11 = padFlag10
                    End If

                    ' Skipped entries do not advance the counter, so they add neither text nor
                    ' a separator.
                    If items(i) <> SkipText Then

                        If padText13 = padText14 Then
                            padText13 = padText14
                        End If

                        If padFlag12 Then
                            padFlag13 = padFlag12
                        End If

                        ' The separator is written before an entry, never after one, so the
                        ' result never ends with a separator. With an unrecognised mode, only
                        ' separators are written.
                        If counter > SeparatorAfter Then

                            result.Append(Chr(SeparatorChar))

                            If padText15 = padText16 Then
                                padText15 = padText16
                            End If

                            padNumber9 += padNumber21

                            padNumber22 = padNumber17

                            padFlag14 = True

                        End If

                        counter += CounterStep

                        If padFlag15 Then
                            padNumber23 = padNumber12
                        End If

                        If padFlag16 Then
                            padFlag17 = padFlag16
                        End If

                        padNumber24 = padNumber25

                        If mode.ToUpper() = ModePlain.ToUpper() Then

                            If padText17 = padText18 Then
                                padText17 = padText18
                            End If

                            result.Append(items(i))

                            padNumber1 += padNumber26

                        ElseIf mode.ToUpper() = ModeRegex.ToUpper() Then

                            result.Append(System.Text.RegularExpressions.Regex.Replace(items(i), RegexPattern, RegexReplacement))

                        ElseIf mode.ToUpper() = ModeBase64.ToUpper() Then

                            padNumber27 += padNumber28

                            If padText19 = padText20 Then
                                padText19 = padText20
                            End If

                            ' Every 3 UTF-8 bytes become 4 characters. For example, "abc"
                            ' encodes to "YWJj".
                            result.Append(System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(items(i))))

                            padNumber29 += padNumber30

                            padNumber31 = padNumber32

                        ElseIf mode.ToUpper() = ModeBoth.ToUpper() Then

                            ' The Base64 part encodes the original entry, not the replaced
                            ' text.
                            result.Append(System.Text.RegularExpressions.Regex.Replace(items(i), BothPattern, BothReplacement) &
                                          BothSeparator &
                                          System.Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(items(i))))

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

            Module1.WriteLog(LogGetTextEnd)

            Return result.ToString()

        End Function

    End Class

End Module
