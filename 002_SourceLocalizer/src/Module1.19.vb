Partial Module Module1

    Partial Private Class clStatWords

        'Builds the range-by-range statistics table and fills the chart script
        Private Function BuildRangeReport(totalItems As Integer, rangeSize As Integer) As String
            ' Stats1 to Stats4 value arrays and totals must be filled before this call. The
            ' function writes ChartScript as a side effect as well as returning the report
            ' text.
            ChartScript = EmptyChartScript
            ' These defaults are what is returned when the input check fails.
            Dim report As String = ReportInitial
            Dim chart As String = ChartScriptStart
            If State01 Then
                State02 = State01
            End If
            State03 = State04

            ' VB "/" divides as Double, so the divisibility test never throws. For example,
            ' 100 items with rangeSize 25 gives 4.0, which equals Math.Round(4.0) and passes,
            ' while rangeSize 30 gives 3.33 and fails. A zero rangeSize gives infinity, and
            ' Math.Round of infinity equals itself, so only the MinRangeSize test keeps zero
            ' out. "And" does not short-circuit, so every part is evaluated.
            If totalItems >= MinItemCount And totalItems <= ItemCount And totalItems / rangeSize = Math.Round(totalItems / rangeSize) And rangeSize >= MinRangeSize Then
                State05 += State06
                ' Range totals are reset on every call, so repeated reports do not add onto
                ' earlier runs.
                Stats1.RangeSumA = InitialRangeSumA1
                Stats1.RangeSumC = InitialRangeSumC1
                Stats2.RangeSumA = InitialRangeSumA2
                Stats2.RangeSumC = InitialRangeSumC2
                Stats1.RangeSumB = InitialRangeSumB1
                Stats1.RangeSumD = InitialRangeSumD1
                Stats2.RangeSumD = InitialRangeSumD2
                Dim labels As String = LabelsStart
                Dim averageA As String = AverageAStart
                Dim averageB As String = AverageBStart
                Dim ratioBA As String = RatioBAStart
                Dim extraAverageB As String = ExtraAverageBStart
                Dim ratioCA2 As String = RatioCA2Start
                Dim extraAverageA As String = ExtraAverageAStart
                Dim positions As String = PositionsStart
                Dim averageC2 As String = AverageC2Start
                Dim averageC As String = AverageCStart
                Dim totalC2 As String = TotalC2Start
                Dim totalC As String = TotalCStart
                Dim totalD2 As String = TotalD2Start
                Dim totalD As String = TotalDStart
                Dim differenceBA As String = DifferenceBAStart
                Dim differenceDC As String = DifferenceDCStart
                Dim averageA3 As String = AverageA3Start
                Dim averageA4 As String = AverageA4Start
                Dim averageC3 As String = AverageC3Start
                Dim averageC4 As String = AverageC4Start
                Dim ratioCA4 As String = RatioCA4Start
                report = report & ReportTitle & Chr(ReportTitleCode) & ReportColumns & Chr(ReportColumnsCode)

                Dim rangeStart, offset As Integer
                Dim tableBody As String
                Dim rangeLabel As String
                Dim extraSumA, extraSumB, barLength As Integer

                ' Inner reads reach rangeStart + rangeSize - LastOffsetGap, so every value
                ' array must cover the highest index reached from the last rangeStart.
                For rangeStart = FirstIndex To totalItems Step rangeSize
                    rangeLabel = rangeStart.ToString() & RangeSeparator & (rangeStart + rangeSize - RangeEndOffset).ToString()
                    ' Right pads the label into a fixed-width column. A label longer than
                    ' LabelWidth loses its leading characters.
                    report = report & Right(LabelPadding & rangeLabel, LabelWidth) & LabelSuffix
                    ' The table uses the bare label, and only the chart list gets the quoted
                    ' form.
                    rangeLabel = LabelQuoteOpen & rangeLabel & LabelQuoteClose
                    ' Per-range sums are reset before each inner loop. Moving these after it
                    ' would carry sums from one range into the next.
                    Stats1.SumA = InitialSumA1
                    Stats2.SumA = InitialSumA2
                    Stats3.SumA = InitialSumA3
                    Stats4.SumA = InitialSumA4
                    Stats3.SumC = InitialSumC3
                    Stats4.SumC = InitialSumC4
                    Stats3.SumD = InitialSumD3
                    Stats4.SumD = InitialSumD4
                    Stats1.SumC = InitialSumC1
                    Stats1.SumB = InitialSumB1
                    Stats1.SumD = InitialSumD1
                    Stats1.SumB = ResetSumB1
                    Stats2.SumB = InitialSumB2
                    extraSumA = InitialExtraSumA
                    extraSumB = InitialExtraSumB
                    Stats2.SumC = InitialSumC2
                    Stats2.SumD = InitialSumD2
                    State07 = True

                    For offset = FirstOffset To rangeSize - LastOffsetGap
                        Stats1.SumA += Stats1.ValuesA(rangeStart + offset)
                        Stats1.SumB += Stats1.ValuesB(rangeStart + offset)
                        Stats1.SumC += Stats1.ValuesC(rangeStart + offset)
                        Stats1.SumD += Stats1.ValuesD(rangeStart + offset)
                        Stats2.SumA += Stats2.ValuesA(rangeStart + offset)
                        Stats2.SumB += Stats2.ValuesB(rangeStart + offset)
                        Stats2.SumC += Stats2.ValuesC(rangeStart + offset)
                        Stats2.SumD += Stats2.ValuesD(rangeStart + offset)
                        Stats3.SumA += Stats3.ValuesA(rangeStart + offset)
                        Stats4.SumA += Stats4.ValuesA(rangeStart + offset)
                        Stats3.SumC += Stats3.ValuesC(rangeStart + offset)
                        Stats4.SumC += Stats4.ValuesC(rangeStart + offset)
                        extraSumA += Stats2.ExtraValuesA(rangeStart + offset)
                        extraSumB += Stats2.ExtraValuesB(rangeStart + offset)
                    Next

                    ' Running totals over all ranges feed the covered-versus-total lines of
                    ' the summary and the trailing rest averages.
                    Stats1.RangeSumA += Stats1.SumA
                    Stats1.RangeSumB += Stats1.SumB
                    Stats1.RangeSumC += Stats1.SumC
                    Stats2.RangeSumC += Stats2.SumC
                    Stats1.RangeSumD += Stats1.SumD
                    Stats2.RangeSumD += Stats2.SumD
                    barLength = InitialBarLength
                    If State08 = State09 Then
                        State08 = State09
                    End If
                    If Stats1.TotalA >= MinTotalForBar Then
                        ' If TotalA were zero, the division would give NaN or infinity and
                        ' CInt would throw OverflowException, so MinTotalForBar must rule zero
                        ' out. Math.Round without a mode rounds half to even, so 2.5 becomes
                        ' 2. As an example, SumA 30 of TotalA 120 with BarScale 40 draws 10
                        ' characters.
                        barLength = CInt(Math.Round(Stats1.SumA / Stats1.TotalA * BarScale, BarDigits))
                        If State10 Then
                            State11 = State10
                        End If
                    End If
                    If State12 Then
                        State13 = State03
                    End If
                    State04 = State14
                    ' With barLength below MinBarLength, the row has no bar and shows only the
                    ' suffix and the sum.
                    If barLength >= MinBarLength Then
                        For offset = FirstBarIndex To barLength
                            report &= BarChar
                        Next
                    End If
                    State15 += State06
                    report = report & BarSuffix & Stats1.SumA.ToString() & Chr(LineEndCode)

                    ' Every series gains exactly one value per range here. The chart relies on
                    ' all series lining up index by index with labels and positions.
                    averageA &= NormalizeNumber(Math.Round(Stats1.SumA / rangeSize, AverageADigits).ToString()) & Chr(AverageASepCode)
                    averageB &= NormalizeNumber(Math.Round(Stats1.SumB / rangeSize, AverageBDigits).ToString()) & Chr(AverageBSepCode)
                    ' This is the per-item gap between B and A. For example, SumB 120 and SumA
                    ' 90 over 25 items give 1.2.
                    differenceBA &= NormalizeNumber(Math.Round((Stats1.SumB - Stats1.SumA) / rangeSize, DifferenceBADigits).ToString()) & Chr(DifferenceBASepCode)
                    differenceDC &= NormalizeNumber(Math.Round((Stats1.SumD - Stats1.SumC) / rangeSize, DifferenceDCDigits).ToString()) & Chr(DifferenceDCSepCode)
                    averageC &= NormalizeNumber(Math.Round(Stats1.SumC / rangeSize, AverageCDigits).ToString()) & Chr(AverageCSepCode)
                    averageC2 &= NormalizeNumber(Math.Round(Stats2.SumC / rangeSize, AverageC2Digits).ToString()) & Chr(AverageC2SepCode)
                    totalC &= NormalizeNumber(Stats1.SumC.ToString()) & Chr(TotalCSepCode)
                    totalC2 &= NormalizeNumber(Stats2.SumC.ToString()) & Chr(TotalC2SepCode)
                    totalD &= NormalizeNumber(Stats1.SumD.ToString()) & Chr(TotalDSepCode)
                    totalD2 &= NormalizeNumber(Stats2.SumD.ToString()) & Chr(TotalD2SepCode)
                    averageA3 &= NormalizeNumber(Math.Round(Stats3.SumA / rangeSize, AverageA3Digits).ToString()) & Chr(AverageA3SepCode)
                    averageA4 &= NormalizeNumber(Math.Round(Stats4.SumA / rangeSize, AverageA4Digits).ToString()) & Chr(AverageA4SepCode)
                    averageC3 &= NormalizeNumber(Math.Round(Stats3.SumC / rangeSize, AverageC3Digits).ToString()) & Chr(AverageC3SepCode)
                    averageC4 &= NormalizeNumber(Math.Round(Stats4.SumC / rangeSize, AverageC4Digits).ToString()) & Chr(AverageC4SepCode)

                    If Stats1.SumA >= MinSumForRatioBA Then
                        ratioBA &= NormalizeNumber(Math.Round(Stats1.SumB / Stats1.SumA / rangeSize, RatioBADigits).ToString()) & Chr(RatioBASepCode)
                    Else
                        ' A placeholder is still appended when the ratio is skipped, so the
                        ' series keeps one slot per range and stays aligned with labels and
                        ' positions.
                        ratioBA = ratioBA & RatioBAEmpty & Chr(RatioBAEmptyCode)
                        If State16 Then
                            State17 = State18
                        End If
                    End If

                    extraAverageA &= NormalizeNumber(Math.Round(extraSumA / rangeSize, ExtraAverageADigits).ToString()) & Chr(ExtraAverageASepCode)
                    extraAverageB &= NormalizeNumber(Math.Round(extraSumB / rangeSize, ExtraAverageBDigits).ToString()) & Chr(ExtraAverageBSepCode)
                    If State19 Then
                        State20 = State21
                    End If
                    If State22 Then
                        State23 = State22
                    End If

                    ' Below the threshold the slot is filled with RatioCA2Empty instead,
                    ' keeping the series length equal to the label count.
                    If Stats2.SumA >= MinSumForRatioCA2 Then
                        State24 = State15
                        If State25 = State26 Then
                            State25 = State26
                        End If
                        ratioCA2 &= NormalizeNumber(Math.Round(Stats2.SumC / Stats2.SumA, RatioCA2Digits).ToString()) & Chr(RatioCA2SepCode)
                        State27 += State28
                        State29 = True
                    Else
                        State18 = State30
                        ratioCA2 = ratioCA2 & RatioCA2Empty & Chr(RatioCA2EmptyCode)
                        If State10 Then
                            State31 = State10
                        End If
                        State06 += State32
                    End If

                    State33 = State34
                    If State35 Then
                        State36 = State37
                    End If
                    If State38 Then
                        State39 = State38
                    End If
                    State40 = State41

                    ' This has the same placeholder rule as the other ratios, so a small
                    ' Stats4.SumA never shortens the series.
                    If Stats4.SumA >= MinSumForRatioCA4 Then
                        ratioCA4 &= NormalizeNumber(Math.Round(Stats4.SumC / Stats4.SumA / rangeSize, RatioCA4Digits).ToString()) & Chr(RatioCA4SepCode)
                    Else
                        ratioCA4 = ratioCA4 & RatioCA4Empty & Chr(RatioCA4EmptyCode)
                    End If

                    labels = labels & rangeLabel.ToString() & Chr(LabelsSepCode)
                    ' Each position is offset from the range start. For example, with
                    ' rangeStart 26 and (rangeSize - PositionGap) / PositionDivisor equal to
                    ' 12, the point sits at 38.
                    positions &= Math.Round(rangeStart + (rangeSize - PositionGap) / PositionDivisor, PositionDigits).ToString() & Chr(PositionsSepCode)
                Next

                ' The lists are closed only after the loop, so no end marker appears between
                ' range values.
                labels = labels & LabelsEnd & Chr(LabelsEndCode)
                positions = positions & PositionsEnd & Chr(PositionsEndCode)
                ' averageA and averageB get one extra trailing value: the average of what lies
                ' outside the covered ranges. For example, TotalA 500 and RangeSumA 420 with
                ' rangeSize 25 give 3.2. These two series therefore hold one entry more than
                ' labels.
                averageA &= Math.Round((Stats1.TotalA - Stats1.RangeSumA) / rangeSize, RestAverageADigits).ToString() & Chr(RestAverageACode)
                averageB &= Math.Round((Stats1.TotalB - Stats1.RangeSumB) / rangeSize, RestAverageBDigits).ToString() & Chr(RestAverageBCode)

                ' The table built so far is set aside and the report restarts with the
                ' summary. The table is appended again at the end, so the summary always comes
                ' first.
                tableBody = report
                report = Chr(SummaryCode1) & SummaryText1 & Chr(SummaryCode2) & SummaryText2 & totalItems.ToString() & SummaryText3 & rangeSize.ToString() & Chr(SummaryCode3) & SummaryText4 & Stats1.TotalA.ToString() & SummaryText5 & GrandTotal.ToString()
                If State42 Then
                    State43 = State44
                End If
                If GrandTotal >= MinGrandTotal Then
                    ' This is TotalA's share of GrandTotal. For example, 500 of 2000 with a
                    ' scale of 100 gives 25. The guard keeps a zero GrandTotal out of the
                    ' divisor.
                    report = report & SharePrefix1 & Math.Round(Stats1.TotalA / GrandTotal * PercentScale1, PercentDigits1).ToString() & ShareSuffix1
                    If State45 Then
                        State46 = State45
                    End If
                End If

                report = report & Chr(SummaryCode4) & SummaryText6 & Stats1.RangeSumA.ToString() & SummaryText7 & Stats1.TotalA.ToString()
                If State47 Then
                    State48 = State49
                End If
                If State16 Then
                    State45 = State16
                End If
                If State50 Then
                    State51 = State50
                End If
                State52 = True
                If Stats1.TotalA >= MinTotalA Then
                    ' This is the covered share of TotalA, guarded by MinTotalA for the same
                    ' zero-divisor reason.
                    report = report & SharePrefix2 & Math.Round(Stats1.RangeSumA / Stats1.TotalA * PercentScale2, PercentDigits2).ToString() & ShareSuffix2
                    If State53 Then
                        State54 = State53
                    End If
                    State27 += State55
                End If

                report = report & Chr(SummaryCode5) & SummaryText8 & Stats1.RangeSumC.ToString() & SummaryText9 & Stats1.TotalC.ToString() & SummaryText10
                State15 += State56
                If Stats1.TotalC >= MinTotalC Then
                    ' This is the covered share of TotalC, shown only when TotalC reaches
                    ' MinTotalC.
                    report = report & SharePrefix3 & Math.Round(Stats1.RangeSumC / Stats1.TotalC * PercentScale3, PercentDigits3).ToString() & ShareSuffix3
                    If State57 = State58 Then
                        State57 = State58
                    End If
                    If State59 Then
                        State60 = State59
                    End If
                End If

                report = report & Chr(SummaryCode6) & SummaryText11 & Stats2.RangeSumC.ToString() & SummaryText12 & Stats2.TotalC.ToString()
                If State19 Then
                    State32 = State20
                End If
                If State31 Then
                    State61 = State31
                End If
                State62 += State63
                State64 = True
                ' This is the covered share of Stats2.TotalC, guarded by MinTotalC2 against a
                ' zero divisor.
                If Stats2.TotalC >= MinTotalC2 Then
                    report = report & SharePrefix4 & Math.Round(Stats2.RangeSumC / Stats2.TotalC * PercentScale4, PercentDigits4).ToString() & ShareSuffix4
                End If
                State65 += State66
                ' The summary is followed by the saved range table, which keeps the order
                ' summary first, then rows.
                report = report & Chr(SummaryCode7) & Chr(SummaryCode8) & tableBody

                ' Each pie pair is the covered part and the remainder, computed here so that
                ' the pair adds up to its total. RangeSumA 420 of TotalA 500 gives 420 and 80.
                ' Series text must appear in this order, because each list lands between its
                ' own fixed codes.
                chart = Chr(ChartCode0) & Chr(ChartCode1) & Chr(ChartCode2) & totalItems.ToString() & Chr(ChartCode4) & rangeSize.ToString() &
                    Chr(ChartCode6) & ChartText7 & Chr(ChartCode8) & Chr(ChartCode9) & Chr(ChartCode10) & Chr(ChartCode11) &
                    EntryCount.ToString() & Chr(ChartCode13) & ChartText14 & Chr(ChartCode15) & Chr(ChartCode16) & Chr(ChartCode17) &
                    Chr(ChartCode18) & Stats1.TotalA.ToString() & Chr(ChartCode20) & (GrandTotal - Stats1.TotalA).ToString() &
                    Chr(ChartCode22) & ChartText23 & Chr(ChartCode24) & Chr(ChartCode25) & Chr(ChartCode26) & Chr(ChartCode27) &
                    Stats1.RangeSumA.ToString() & Chr(ChartCode29) & (Stats1.TotalA - Stats1.RangeSumA).ToString() &
                    Chr(ChartCode31) & ChartText32 & Chr(ChartCode33) & Chr(ChartCode34) & Chr(ChartCode35) & Chr(ChartCode36) &
                    Stats1.RangeSumC.ToString() & Chr(ChartCode38) & (Stats1.TotalC - Stats1.RangeSumC).ToString() &
                    Chr(ChartCode40) & ChartText41 & Chr(ChartCode42) & Chr(ChartCode43) & Chr(ChartCode44) & Chr(ChartCode45) &
                    Stats2.RangeSumC.ToString() & Chr(ChartCode47) & (Stats2.TotalC - Stats2.RangeSumC).ToString() &
                    Chr(ChartCode49) & ChartText50 & Chr(ChartCode51) & Chr(ChartCode52) & Chr(ChartCode53) & Chr(ChartCode54) &
                    Chr(ChartCode55) & ChartText56 & Chr(ChartCode57) & labels & Chr(ChartCode59) & ChartText60 &
                    Chr(ChartCode61) & Chr(ChartCode62) & Chr(ChartCode63) & ChartText64 & Chr(ChartCode65) & positions &
                    Chr(ChartCode67) & ChartText68 & Chr(ChartCode69) & Chr(ChartCode70) & Chr(ChartCode71) & ChartText72 &
                    Chr(ChartCode73) & averageA & Chr(ChartCode75) & Chr(ChartCode76) & Chr(ChartCode77) & Chr(ChartCode78) &
                    ChartText79 & Chr(ChartCode80) & extraAverageA & Chr(ChartCode82) & ChartText83 & Chr(ChartCode84) &
                    Chr(ChartCode85) & Chr(ChartCode86) & ChartText87 & Chr(ChartCode88) & ratioCA2 & Chr(ChartCode90) &
                    Chr(ChartCode91) & Chr(ChartCode92) & Chr(ChartCode93) & ChartText94 & Chr(ChartCode95) & extraAverageB &
                    Chr(ChartCode97) & ChartText98 & Chr(ChartCode99) & Chr(ChartCode100) & Chr(ChartCode101) & ChartText102 &
                    Chr(ChartCode103) & averageB & Chr(ChartCode105) & Chr(ChartCode106) & Chr(ChartCode107) & Chr(ChartCode108) &
                    ChartText109 & Chr(ChartCode110) & ratioBA & Chr(ChartCode112) & ChartText113 & Chr(ChartCode114) &
                    Chr(ChartCode115) & Chr(ChartCode116) & ChartText117 & Chr(ChartCode118) & averageC & Chr(ChartCode120) &
                    ChartText121 & Chr(ChartCode122) & Chr(ChartCode123) & Chr(ChartCode124) & ChartText125 & Chr(ChartCode126) &
                    averageC2 & Chr(ChartCode128) & ChartText129 & Chr(ChartCode130) & Chr(ChartCode131) & Chr(ChartCode132) &
                    ChartText133 & Chr(ChartCode134) & totalC & Chr(ChartCode136) & ChartText137 & Chr(ChartCode138) &
                    Chr(ChartCode139) & Chr(ChartCode140) & ChartText141 & Chr(ChartCode142) & totalC2 & Chr(ChartCode144) &
                    ChartText145 & Chr(ChartCode146) & Chr(ChartCode147) & Chr(ChartCode148) & ChartText149 & Chr(ChartCode150) &
                    totalD & Chr(ChartCode152) & ChartText153 & Chr(ChartCode154) & Chr(ChartCode155) & Chr(ChartCode156) &
                    ChartText157 & Chr(ChartCode158) & totalD2 & Chr(ChartCode160) & ChartText161 & Chr(ChartCode162) &
                    Chr(ChartCode163) & Chr(ChartCode164) & ChartText165 & Chr(ChartCode166) & differenceBA & Chr(ChartCode168) &
                    ChartText169 & Chr(ChartCode170) & Chr(ChartCode171) & Chr(ChartCode172) & ChartText173 & Chr(ChartCode174) &
                    differenceDC & Chr(ChartCode176) & ChartText177 & Chr(ChartCode178) & Chr(ChartCode179) & Chr(ChartCode180) &
                    ChartText181 & Chr(ChartCode182) & averageA3 & Chr(ChartCode184) & ChartText185 & Chr(ChartCode186) &
                    Chr(ChartCode187) & Chr(ChartCode188) & ChartText189 & Chr(ChartCode190) & averageA4 & Chr(ChartCode192) &
                    ChartText193 & Chr(ChartCode194) & Chr(ChartCode195) & Chr(ChartCode196) & ChartText197 & Chr(ChartCode198) &
                    averageC3 & Chr(ChartCode200) & ChartText201 & Chr(ChartCode202) & Chr(ChartCode203) & Chr(ChartCode204) &
                    ChartText205 & Chr(ChartCode206) & averageC4 & Chr(ChartCode208) & ChartText209 & Chr(ChartCode210) &
                    Chr(ChartCode211) & Chr(ChartCode212) & ChartText213 & Chr(ChartCode214) & ratioCA4 & Chr(ChartCode216) &
                    Chr(ChartCode217) & Chr(ChartCode218)

                If State67 Then
                    State50 = State67
                End If
                State24 += State21
                State68 = State69
            End If

            ' This runs on every path. When the input check fails, ChartScript receives
            ' ChartScriptStart and the returned report is ReportInitial.
            ChartScript = chart
            State70 += State34
            Return report
        End Function

    End Class

End Module
