' Turns a run's texts into statistics by text length. FillFromTexts counts each text, with its
' words, characters, letters and digits, into per-length slots of four RangeStats records, split
' by the text's translated flag. BuildRangeReport then groups those slots into equal ranges. It
' returns a text report, made of a summary followed by one bar row per range, and leaves in
' ChartScript a "name = values" listing of per-range series. The two methods share Stats1 to
' Stats4, GrandTotal and EntryCount, so FillFromTexts has to run before BuildRangeReport, which
' indexes the arrays FillFromTexts allocates.
Partial Module Module1

    ' BuildRangeReport: slots 1 to ItemCount are text lengths in characters; a longer text counts
    ' in the last slot. 100 in ranges of 25 passes the input check.
    Private Const ItemCount As Integer = 100, MinItemCount As Integer = 1, MinRangeSize As Integer = 1
    ''' <summary>
    ''' FirstIndex 1 makes the ranges start at slot 1, so slot 0, which holds texts of no
    ''' characters, is never inside a range and shows only in the sums outside the ranges.
    ''' LastOffsetGap makes the inner loop run offsets 0 to rangeSize - 1. RangeEndOffset gives the
    ''' label's last length the same way: start 26 with size 25 gives 26-50.
    ''' </summary>
    Private Const FirstIndex As Integer = 1, RangeEndOffset As Integer = 1, FirstOffset As Integer = 0, LastOffsetGap As Integer = 1
    ''' <summary>
    ''' When the input check fails, BuildRangeReport returns ReportInitial unchanged and ChartScript
    ''' ends up as ChartScriptStart.
    ''' </summary>
    Private Const EmptyChartScript As String = "", ReportInitial As String = "", ChartScriptStart As String = ""
    ''' <summary>
    ''' Title and column header open the loop-built text, which after the loop becomes the table
    ''' placed behind the summary.
    ''' </summary>
    Private Const ReportTitle As String = "Texts by length (characters)", ReportTitleCode As Integer = 10
    Private Const ReportColumns As String = "    Length | Texts", ReportColumnsCode As Integer = 10
    ' A row: the label right-aligned in RangeLabelWidth columns, the bar, the range's texts.
    Private Const RangeSeparator As String = "-", LabelPadding As String = "          ", RangeLabelWidth As Integer = 10, LabelSuffix As String = " | "
    ''' <summary>
    ''' The quoted form of a label goes only to the chart's ranges series; the report row uses the
    ''' label without quotes.
    ''' </summary>
    Private Const LabelQuoteOpen As String = """", LabelQuoteClose As String = """"
    ''' <summary>
    ''' BarScale is the bar width for a range holding every text: a range with 30 of 120 texts gets
    ''' Round(30 / 120 * 40, 0) = 10 marks. Math.Round with BarDigits 0 rounds halves to even, so
    ''' 2.5 gives 2 marks. MinTotalForBar keeps the division away from a run with no texts.
    ''' </summary>
    Private Const InitialBarLength As Integer = 0, MinTotalForBar As Integer = 1, BarScale As Integer = 40, BarDigits As Integer = 0
    Private Const MinBarLength As Integer = 1, FirstBarIndex As Integer = 1, BarChar As String = "#", BarSuffix As String = " ", LineEndCode As Integer = 10
    ''' <summary>
    ''' Start values for the sums: the RangeSum ones are applied once per call, the Sum ones at the
    ''' start of each range.
    ''' </summary>
    Private Const InitialRangeSumA1 As Integer = 0, InitialRangeSumB1 As Integer = 0, InitialRangeSumC1 As Integer = 0, InitialRangeSumD1 As Integer = 0
    Private Const InitialRangeSumA2 As Integer = 0, InitialRangeSumC2 As Integer = 0, InitialRangeSumD2 As Integer = 0
    Private Const InitialSumA1 As Integer = 0, InitialSumB1 As Integer = 0, InitialSumC1 As Integer = 0, InitialSumD1 As Integer = 0, ResetSumB1 As Integer = 0
    Private Const InitialSumA2 As Integer = 0, InitialSumB2 As Integer = 0, InitialSumC2 As Integer = 0, InitialSumD2 As Integer = 0
    Private Const InitialSumA3 As Integer = 0, InitialSumC3 As Integer = 0, InitialSumD3 As Integer = 0, InitialSumA4 As Integer = 0, InitialSumC4 As Integer = 0, InitialSumD4 As Integer = 0
    Private Const InitialExtraSumA As Integer = 0, InitialExtraSumB As Integer = 0
    ' The chart series: values separated by spaces, a skipped ratio shown as "-".
    Private Const LabelsStart As String = "", LabelsSepCode As Integer = 32, LabelsEnd As String = "", LabelsEndCode As Integer = 32
    ''' <summary>
    ''' PositionsEnd and LabelsEnd close their series after the last range, each followed by its own
    ''' separator.
    ''' </summary>
    Private Const PositionsStart As String = "", PositionsSepCode As Integer = 32, PositionsEnd As String = "", PositionsEndCode As Integer = 32
    ''' <summary>
    ''' A range's midpoint is rangeStart + (rangeSize - 1) / 2, rounded to one decimal: start 1 with
    ''' size 25 gives 13, start 1 with size 2 gives 1.5.
    ''' </summary>
    Private Const PositionGap As Integer = 1, PositionDivisor As Integer = 2, PositionDigits As Integer = 1
    ''' <summary>
    ''' Per-range averages divide a range's sum by rangeSize, not by its number of texts, and round
    ''' to two decimals. The Rest digits round the one value appended after the last range for the
    ''' slots outside the ranges.
    ''' </summary>
    Private Const AverageAStart As String = "", AverageADigits As Integer = 2, AverageASepCode As Integer = 32, RestAverageADigits As Integer = 2, RestAverageACode As Integer = 32
    Private Const AverageBStart As String = "", AverageBDigits As Integer = 2, AverageBSepCode As Integer = 32, RestAverageBDigits As Integer = 2, RestAverageBCode As Integer = 32
    Private Const AverageCStart As String = "", AverageCDigits As Integer = 2, AverageCSepCode As Integer = 32
    Private Const AverageC2Start As String = "", AverageC2Digits As Integer = 2, AverageC2SepCode As Integer = 32
    Private Const AverageA3Start As String = "", AverageA3Digits As Integer = 2, AverageA3SepCode As Integer = 32
    Private Const AverageA4Start As String = "", AverageA4Digits As Integer = 2, AverageA4SepCode As Integer = 32
    Private Const AverageC3Start As String = "", AverageC3Digits As Integer = 2, AverageC3SepCode As Integer = 32
    Private Const AverageC4Start As String = "", AverageC4Digits As Integer = 2, AverageC4SepCode As Integer = 32
    Private Const ExtraAverageAStart As String = "", ExtraAverageADigits As Integer = 2, ExtraAverageASepCode As Integer = 32
    Private Const ExtraAverageBStart As String = "", ExtraAverageBDigits As Integer = 2, ExtraAverageBSepCode As Integer = 32
    Private Const DifferenceBAStart As String = "", DifferenceBADigits As Integer = 2, DifferenceBASepCode As Integer = 32
    Private Const DifferenceDCStart As String = "", DifferenceDCDigits As Integer = 2, DifferenceDCSepCode As Integer = 32
    Private Const TotalCStart As String = "", TotalCSepCode As Integer = 32, TotalC2Start As String = "", TotalC2SepCode As Integer = 32
    Private Const TotalDStart As String = "", TotalDSepCode As Integer = 32, TotalD2Start As String = "", TotalD2SepCode As Integer = 32
    ''' <summary>
    ''' Ratio series round to three decimals. A range whose divisor sum is below its MinSum value
    ''' gets the Empty text instead, so each series still has one value per range.
    ''' </summary>
    Private Const RatioBAStart As String = "", RatioBADigits As Integer = 3, RatioBASepCode As Integer = 32, MinSumForRatioBA As Integer = 1, RatioBAEmpty As String = "-", RatioBAEmptyCode As Integer = 32
    Private Const RatioCA2Start As String = "", RatioCA2Digits As Integer = 3, RatioCA2SepCode As Integer = 32, MinSumForRatioCA2 As Integer = 1, RatioCA2Empty As String = "-", RatioCA2EmptyCode As Integer = 32
    Private Const RatioCA4Start As String = "", RatioCA4Digits As Integer = 3, RatioCA4SepCode As Integer = 32, MinSumForRatioCA4 As Integer = 1, RatioCA4Empty As String = "-", RatioCA4EmptyCode As Integer = 32
    ' The summary in front of the table, one line each.
    Private Const SummaryCode1 As Integer = 10, SummaryText1 As String = "Statistics by text length", SummaryCode2 As Integer = 10
    ''' <summary>
    ''' Summary lines give the length limit and range size, then the texts given against texts
    ''' found, then the in-range shares.
    ''' </summary>
    Private Const SummaryText2 As String = "Lengths 1 to ", SummaryText3 As String = ", in ranges of ", SummaryCode3 As Integer = 10
    Private Const SummaryText4 As String = "Texts: ", SummaryText5 As String = " of texts found: ", SummaryCode4 As Integer = 10
    Private Const SummaryText6 As String = "Texts in the ranges: ", SummaryText7 As String = " of ", SummaryCode5 As Integer = 10
    Private Const SummaryText8 As String = "Translated texts in the ranges: ", SummaryText9 As String = " of ", SummaryText10 As String = " in all", SummaryCode6 As Integer = 10
    Private Const SummaryText11 As String = "Characters of translated texts in the ranges: ", SummaryText12 As String = " of ", SummaryCode7 As Integer = 10, SummaryCode8 As Integer = 10
    ''' <summary>
    ''' Each summary share is written only when its divisor reaches these minimums, so a run without
    ''' texts, translated texts or found texts shows the counts without a percentage.
    ''' </summary>
    Private Const MinGrandTotal As Integer = 1, MinTotalA As Integer = 1, MinTotalC As Integer = 1, MinTotalC2 As Integer = 1
    ''' <summary>
    ''' A share is Round(part / whole * 100, 1): 120 of 480 gives 25. These percentages use ToString
    ''' in the current culture and do not go through NormalizeNumber.
    ''' </summary>
    Private Const PercentScale1 As Integer = 100, PercentScale2 As Integer = 100, PercentScale3 As Integer = 100, PercentScale4 As Integer = 100
    Private Const PercentDigits1 As Integer = 1, PercentDigits2 As Integer = 1, PercentDigits3 As Integer = 1, PercentDigits4 As Integer = 1
    Private Const SharePrefix1 As String = " (", SharePrefix2 As String = " (", SharePrefix3 As String = " (", SharePrefix4 As String = " ("
    Private Const ShareSuffix1 As String = " %)", ShareSuffix2 As String = " %)", ShareSuffix3 As String = " %)", ShareSuffix4 As String = " %)"
    ' ChartScript is a plain data listing, one "name = values" line each: the codes are spaces and line ends.
    Private Const ChartCode0 As Integer = 49, ChartCode1 As Integer = 46, ChartCode2 As Integer = 46, ChartCode4 As Integer = 47, ChartCode6 As Integer = 32, ChartCode8 As Integer = 32, ChartCode9 As Integer = 32, ChartCode10 As Integer = 32, ChartCode11 As Integer = 32, ChartCode13 As Integer = 10
    Private Const ChartCode15 As Integer = 32, ChartCode16 As Integer = 32, ChartCode17 As Integer = 32, ChartCode18 As Integer = 32, ChartCode20 As Integer = 32, ChartCode22 As Integer = 10, ChartCode24 As Integer = 32, ChartCode25 As Integer = 32, ChartCode26 As Integer = 32, ChartCode27 As Integer = 32
    Private Const ChartCode29 As Integer = 32, ChartCode31 As Integer = 10, ChartCode33 As Integer = 32, ChartCode34 As Integer = 32, ChartCode35 As Integer = 32, ChartCode36 As Integer = 32, ChartCode38 As Integer = 32, ChartCode40 As Integer = 10, ChartCode42 As Integer = 32, ChartCode43 As Integer = 32
    Private Const ChartCode44 As Integer = 32, ChartCode45 As Integer = 32, ChartCode47 As Integer = 32, ChartCode49 As Integer = 10, ChartCode51 As Integer = 32, ChartCode52 As Integer = 32, ChartCode53 As Integer = 32, ChartCode54 As Integer = 32, ChartCode55 As Integer = 32, ChartCode57 As Integer = 32
    Private Const ChartCode59 As Integer = 10, ChartCode61 As Integer = 32, ChartCode62 As Integer = 32, ChartCode63 As Integer = 32, ChartCode65 As Integer = 32, ChartCode67 As Integer = 10, ChartCode69 As Integer = 32, ChartCode70 As Integer = 32, ChartCode71 As Integer = 32, ChartCode73 As Integer = 32
    Private Const ChartCode75 As Integer = 32, ChartCode76 As Integer = 32, ChartCode77 As Integer = 32, ChartCode78 As Integer = 10, ChartCode80 As Integer = 32, ChartCode82 As Integer = 10, ChartCode84 As Integer = 32, ChartCode85 As Integer = 32, ChartCode86 As Integer = 32, ChartCode88 As Integer = 32
    Private Const ChartCode90 As Integer = 32, ChartCode91 As Integer = 32, ChartCode92 As Integer = 32, ChartCode93 As Integer = 10, ChartCode95 As Integer = 32, ChartCode97 As Integer = 10, ChartCode99 As Integer = 32, ChartCode100 As Integer = 32, ChartCode101 As Integer = 32, ChartCode103 As Integer = 32
    Private Const ChartCode105 As Integer = 32, ChartCode106 As Integer = 32, ChartCode107 As Integer = 32, ChartCode108 As Integer = 10, ChartCode110 As Integer = 32, ChartCode112 As Integer = 10, ChartCode114 As Integer = 32, ChartCode115 As Integer = 32, ChartCode116 As Integer = 32, ChartCode118 As Integer = 32
    Private Const ChartCode120 As Integer = 10, ChartCode122 As Integer = 32, ChartCode123 As Integer = 32, ChartCode124 As Integer = 32, ChartCode126 As Integer = 32, ChartCode128 As Integer = 10, ChartCode130 As Integer = 32, ChartCode131 As Integer = 32, ChartCode132 As Integer = 32, ChartCode134 As Integer = 32
    Private Const ChartCode136 As Integer = 10, ChartCode138 As Integer = 32, ChartCode139 As Integer = 32, ChartCode140 As Integer = 32, ChartCode142 As Integer = 32, ChartCode144 As Integer = 10, ChartCode146 As Integer = 32, ChartCode147 As Integer = 32, ChartCode148 As Integer = 32, ChartCode150 As Integer = 32
    Private Const ChartCode152 As Integer = 10, ChartCode154 As Integer = 32, ChartCode155 As Integer = 32, ChartCode156 As Integer = 32, ChartCode158 As Integer = 32, ChartCode160 As Integer = 10, ChartCode162 As Integer = 32, ChartCode163 As Integer = 32, ChartCode164 As Integer = 32, ChartCode166 As Integer = 32
    Private Const ChartCode168 As Integer = 10, ChartCode170 As Integer = 32, ChartCode171 As Integer = 32, ChartCode172 As Integer = 32, ChartCode174 As Integer = 32, ChartCode176 As Integer = 10, ChartCode178 As Integer = 32, ChartCode179 As Integer = 32, ChartCode180 As Integer = 32, ChartCode182 As Integer = 32
    Private Const ChartCode184 As Integer = 10, ChartCode186 As Integer = 32, ChartCode187 As Integer = 32, ChartCode188 As Integer = 32, ChartCode190 As Integer = 32, ChartCode192 As Integer = 10, ChartCode194 As Integer = 32, ChartCode195 As Integer = 32, ChartCode196 As Integer = 32, ChartCode198 As Integer = 32
    Private Const ChartCode200 As Integer = 10, ChartCode202 As Integer = 32, ChartCode203 As Integer = 32, ChartCode204 As Integer = 32, ChartCode206 As Integer = 32, ChartCode208 As Integer = 10, ChartCode210 As Integer = 32, ChartCode211 As Integer = 32, ChartCode212 As Integer = 32, ChartCode214 As Integer = 32
    Private Const ChartCode216 As Integer = 32, ChartCode217 As Integer = 32, ChartCode218 As Integer = 10
    ''' <summary>
    ''' ChartText7 holds a vbLf of its own, so it puts a line break inside the listing's opening
    ''' line, before the entries label.
    ''' </summary>
    Private Const ChartText7 As String = "(lengths/range size)" & vbLf & "entries =", ChartText14 As String = "texts, other texts found ="
    Private Const ChartText23 As String = "texts in the ranges, outside =", ChartText32 As String = "translated texts in the ranges, outside ="
    Private Const ChartText41 As String = "chars of translated texts in the ranges, outside =", ChartText50 As String = "ranges", ChartText56 As String = "="
    ''' <summary>
    ''' The series marked "last: outside the ranges" carry one value more than there are ranges: the
    ''' average for the slots outside every range.
    ''' </summary>
    Private Const ChartText60 As String = "midpoints", ChartText64 As String = "=", ChartText68 As String = "texts per length (last: outside the ranges)"
    Private Const ChartText72 As String = "=", ChartText79 As String = "digits per length =", ChartText83 As String = "translated share of chars"
    Private Const ChartText87 As String = "=", ChartText94 As String = "digits of translated texts per length =", ChartText98 As String = "words per length (last: outside the ranges)"
    Private Const ChartText102 As String = "=", ChartText109 As String = "words per text / range size =", ChartText113 As String = "translated texts per length"
    Private Const ChartText117 As String = "=", ChartText121 As String = "chars of translated texts per length", ChartText125 As String = "="
    Private Const ChartText129 As String = "translated texts", ChartText133 As String = "=", ChartText137 As String = "chars of translated texts"
    Private Const ChartText141 As String = "=", ChartText145 As String = "words of translated texts", ChartText149 As String = "="
    Private Const ChartText153 As String = "letters of translated texts", ChartText157 As String = "=", ChartText161 As String = "(words - texts) per length"
    Private Const ChartText165 As String = "=", ChartText169 As String = "(words - texts) of translated texts per length", ChartText173 As String = "="
    Private Const ChartText177 As String = "untranslated texts per length", ChartText181 As String = "=", ChartText185 As String = "chars of untranslated texts per length"
    Private Const ChartText189 As String = "=", ChartText193 As String = "words of untranslated texts per length", ChartText197 As String = "="
    Private Const ChartText201 As String = "letters of untranslated texts per length", ChartText205 As String = "=", ChartText209 As String = "letters per char of untranslated texts / range size"
    Private Const ChartText213 As String = "="
    ' FillFromTexts: a word is a run of letters, digits or underscores.
    Private Const WordPattern As String = "\w+"

    Partial Private Class clStatWords

        ''' <summary>
        ''' One record of BuildRangeReport: values per text length, the sums of one range, the sums
        ''' over all ranges and the totals of the run.
        ''' </summary>
        Public Structure RangeStats
            ''' <summary>
            ''' Sums of the current range, reset at each range start. In Stats1, A is texts, B their
            ''' words, C translated texts and D their words; the other records hold the quantities
            ''' FillFromTexts puts in their arrays.
            ''' </summary>
            Public SumA, SumB, SumC, SumD As Integer
            ''' <summary>
            ''' Sums over all ranges so far; subtracted from a total, they give the part outside the
            ''' ranges.
            ''' </summary>
            Public RangeSumA, RangeSumB, RangeSumC, RangeSumD As Integer
            ''' <summary>
            ''' Totals over the whole run, set by FillFromTexts. Only Stats1's TotalA, TotalB and
            ''' TotalC and Stats2's TotalC are filled there.
            ''' </summary>
            Public TotalA, TotalB, TotalC As Integer
            ''' <summary>
            ''' Indexed by slot 0 to ItemCount, so each array has ItemCount + 1 elements. A record
            ''' gets only the arrays FillFromTexts writes, and the others stay Nothing. Arrays are
            ''' references, so a copied RangeStats shares them with the original.
            ''' </summary>
            Public ValuesA(), ValuesB(), ValuesC(), ValuesD(), ExtraValuesA(), ExtraValuesB() As Integer
        End Structure

        ''' <summary>
        ''' RangeStats is a Structure and these are fields, so member updates such as Stats1.SumA +=
        ''' change them in place. As properties they would return copies, and VB would reject those
        ''' assignments.
        ''' </summary>
        Public Stats1, Stats2, Stats3, Stats4 As RangeStats
        ''' <summary>
        ''' Set at the end of every BuildRangeReport call, to the chart listing or, when the input
        ''' check fails, to ChartScriptStart.
        ''' </summary>
        Public ChartScript As String
        ''' <summary>
        ''' GrandTotal is copied from gintFoundCount by FillFromTexts; EntryCount is the number of
        ''' texts FillFromTexts read.
        ''' </summary>
        Public GrandTotal, EntryCount As Integer

        'Builds the range-by-range statistics table and fills the chart script
        Public Function BuildRangeReport(totalItems As Integer, rangeSize As Integer) As String
            ChartScript = EmptyChartScript
            Dim report As String = ReportInitial
            ' chart keeps this start value unless the input check passes; the end of the method
            ' copies whichever value it holds into ChartScript.
            Dim chart As String = ChartScriptStart
            State03 = State04

            ' The / operator divides as Double, and And evaluates all four tests. rangeSize 0
            ' therefore gives Infinity or NaN instead of an exception, and the last test rejects
            ' it. With 100 and 25 the quotient 4 equals Round(4), so the check passes. With 100
            ' and 30 the quotient 3.33 differs from 3, so no report is built. totalItems up to
            ' ItemCount keeps every index read at or below the arrays' upper bound.
            If totalItems >= MinItemCount And totalItems <= ItemCount And totalItems / rangeSize = Math.Round(totalItems / rangeSize) And rangeSize >= MinRangeSize Then
                ' The sums over all ranges start here and grow once after each range; after the
                ' loop they give the in-range counts and, subtracted from the totals, the outside
                ' counts.
                Stats1.RangeSumA = InitialRangeSumA1
                Stats1.RangeSumC = InitialRangeSumC1
                Stats2.RangeSumA = InitialRangeSumA2
                Stats2.RangeSumC = InitialRangeSumC2
                Stats1.RangeSumB = InitialRangeSumB1
                Stats1.RangeSumD = InitialRangeSumD1
                Stats2.RangeSumD = InitialRangeSumD2
                ' One string per chart series. Each range appends one value and a separator to
                ' each series in range order, so the values of every series line up with labels.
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
                ' This text becomes tableBody after the loop and is then moved behind the summary.
                report = report & ReportTitle & Chr(ReportTitleCode) & ReportColumns & Chr(ReportColumnsCode)

                Dim rangeStart, offset As Integer
                Dim tableBody As String
                Dim rangeLabel As String
                Dim extraSumA, extraSumB, barLength As Integer

                ' With totalItems 100 and rangeSize 25 the starts are 1, 26, 51 and 76, and the
                ' last range covers slot 100, which also holds every text longer than 100
                ' characters. With totalItems 50, slots 51 to 100 fall outside every range.
                For rangeStart = FirstIndex To totalItems Step rangeSize
                    ' Start 26 with size 25 gives the label "26-50".
                    rangeLabel = rangeStart.ToString() & RangeSeparator & (rangeStart + rangeSize - RangeEndOffset).ToString()
                    ' The padding is ten spaces, so Right keeps the last ten characters and
                    ' right-aligns the label: "1-25" gets six leading spaces.
                    report = report & Right(LabelPadding & rangeLabel, RangeLabelWidth) & LabelSuffix
                    rangeLabel = LabelQuoteOpen & rangeLabel & LabelQuoteClose
                    ' Every per-range sum is reset here, so each range's values come only from its
                    ' own slots.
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

                    ' Reads slots rangeStart to rangeStart + rangeSize - 1. The arrays are Nothing
                    ' until FillFromTexts has run, so without it this loop throws
                    ' NullReferenceException.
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
                        ' Digits of all texts and of translated texts, kept in locals because no
                        ' RangeStats field takes them.
                        extraSumA += Stats2.ExtraValuesA(rangeStart + offset)
                        extraSumB += Stats2.ExtraValuesB(rangeStart + offset)
                    Next

                    ' Adds the finished range to the over-all-ranges sums before its values are
                    ' written out.
                    Stats1.RangeSumA += Stats1.SumA
                    Stats1.RangeSumB += Stats1.SumB
                    Stats1.RangeSumC += Stats1.SumC
                    Stats2.RangeSumC += Stats2.SumC
                    Stats1.RangeSumD += Stats1.SumD
                    Stats2.RangeSumD += Stats2.SumD
                    ' Starts each row with no bar, so a run with no texts gets rows without marks.
                    barLength = InitialBarLength
                    If State08 = State09 Then
                        State08 = State09
                    End If
                    If Stats1.TotalA >= MinTotalForBar Then
                        ' Share of all the run's texts scaled to BarScale: 30 of 120 texts gives
                        ' 10 marks.
                        barLength = CInt(Math.Round(Stats1.SumA / Stats1.TotalA * BarScale, BarDigits))
                        If State10 Then
                            State11 = State10
                        End If
                    End If
                    If State12 Then
                        State13 = State03
                    End If
                    State04 = State14
                    ' A length below MinBarLength, such as 0 for an empty range, writes no marks.
                    If barLength >= MinBarLength Then
                        For offset = FirstBarIndex To barLength
                            report &= BarChar
                        Next
                    End If
                    State15 += State06
                    ' The row ends with the range's number of texts after the bar.
                    report = report & BarSuffix & Stats1.SumA.ToString() & Chr(LineEndCode)

                    ' A range with 30 texts and size 25 gives 1.2. NormalizeNumber turns the
                    ' culture-formatted rounding into text with "." as the decimal separator.
                    averageA &= NormalizeNumber(Math.Round(Stats1.SumA / rangeSize, AverageADigits).ToString()) & Chr(AverageASepCode)
                    averageB &= NormalizeNumber(Math.Round(Stats1.SumB / rangeSize, AverageBDigits).ToString()) & Chr(AverageBSepCode)
                    ' Words minus texts, per slot: 60 words in 30 texts with size 25 gives (60 -
                    ' 30) / 25 = 1.2. Only translated texts count in differenceDC.
                    differenceBA &= NormalizeNumber(Math.Round((Stats1.SumB - Stats1.SumA) / rangeSize, DifferenceBADigits).ToString()) & Chr(DifferenceBASepCode)
                    differenceDC &= NormalizeNumber(Math.Round((Stats1.SumD - Stats1.SumC) / rangeSize, DifferenceDCDigits).ToString()) & Chr(DifferenceDCSepCode)
                    averageC &= NormalizeNumber(Math.Round(Stats1.SumC / rangeSize, AverageCDigits).ToString()) & Chr(AverageCSepCode)
                    averageC2 &= NormalizeNumber(Math.Round(Stats2.SumC / rangeSize, AverageC2Digits).ToString()) & Chr(AverageC2SepCode)
                    ' Totals per range are whole counts, written without averaging.
                    totalC &= NormalizeNumber(Stats1.SumC.ToString()) & Chr(TotalCSepCode)
                    totalC2 &= NormalizeNumber(Stats2.SumC.ToString()) & Chr(TotalC2SepCode)
                    totalD &= NormalizeNumber(Stats1.SumD.ToString()) & Chr(TotalDSepCode)
                    totalD2 &= NormalizeNumber(Stats2.SumD.ToString()) & Chr(TotalD2SepCode)
                    ' Stats3 and Stats4 hold only untranslated texts: their count, words,
                    ' characters and letters.
                    averageA3 &= NormalizeNumber(Math.Round(Stats3.SumA / rangeSize, AverageA3Digits).ToString()) & Chr(AverageA3SepCode)
                    averageA4 &= NormalizeNumber(Math.Round(Stats4.SumA / rangeSize, AverageA4Digits).ToString()) & Chr(AverageA4SepCode)
                    averageC3 &= NormalizeNumber(Math.Round(Stats3.SumC / rangeSize, AverageC3Digits).ToString()) & Chr(AverageC3SepCode)
                    averageC4 &= NormalizeNumber(Math.Round(Stats4.SumC / rangeSize, AverageC4Digits).ToString()) & Chr(AverageC4SepCode)

                    If Stats1.SumA >= MinSumForRatioBA Then
                        ' Words per text divided by range size: 60 words in 30 texts with size 25
                        ' gives 2 / 25 = 0.08.
                        ratioBA &= NormalizeNumber(Math.Round(Stats1.SumB / Stats1.SumA / rangeSize, RatioBADigits).ToString()) & Chr(RatioBASepCode)
                    Else
                        ' The placeholder keeps this series at one value per range when the range
                        ' has no texts.
                        ratioBA = ratioBA & RatioBAEmpty & Chr(RatioBAEmptyCode)
                        If State16 Then
                            State17 = State18
                        End If
                    End If

                    ' Average digits per slot, over all texts and over translated texts.
                    extraAverageA &= NormalizeNumber(Math.Round(extraSumA / rangeSize, ExtraAverageADigits).ToString()) & Chr(ExtraAverageASepCode)
                    extraAverageB &= NormalizeNumber(Math.Round(extraSumB / rangeSize, ExtraAverageBDigits).ToString()) & Chr(ExtraAverageBSepCode)
                    If State19 Then
                        State20 = State21
                    End If
                    If State22 Then
                        State23 = State22
                    End If

                    If Stats2.SumA >= MinSumForRatioCA2 Then
                        State24 = State15
                        If State25 = State26 Then
                            State25 = State26
                        End If
                        ' Translated characters over all characters of the range: 300 of 1200
                        ' gives 0.25.
                        ratioCA2 &= NormalizeNumber(Math.Round(Stats2.SumC / Stats2.SumA, RatioCA2Digits).ToString()) & Chr(RatioCA2SepCode)
                        State27 += State28
                        State29 = True
                    Else
                        State18 = State30
                        ' With no characters in the range the share has no divisor, so the
                        ' placeholder is written.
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

                    If Stats4.SumA >= MinSumForRatioCA4 Then
                        ' Letters per character of the untranslated texts, divided by range size:
                        ' 200 letters in 250 characters with size 25 gives 0.8 / 25 = 0.032.
                        ratioCA4 &= NormalizeNumber(Math.Round(Stats4.SumC / Stats4.SumA / rangeSize, RatioCA4Digits).ToString()) & Chr(RatioCA4SepCode)
                    Else
                        ratioCA4 = ratioCA4 & RatioCA4Empty & Chr(RatioCA4EmptyCode)
                    End If

                    ' Quoted labels, one per range, in the same order as the other series.
                    labels = labels & rangeLabel.ToString() & Chr(LabelsSepCode)
                    ' The midpoint of a range: start 26 with size 25 gives 38.
                    positions &= NormalizeNumber(Math.Round(rangeStart + (rangeSize - PositionGap) / PositionDivisor, PositionDigits).ToString()) & Chr(PositionsSepCode)
                Next

                labels = labels & LabelsEnd & Chr(LabelsEndCode)
                positions = positions & PositionsEnd & Chr(PositionsEndCode)
                ' After the last range, each of these two series gets one more value, the average
                ' over the slots outside the ranges: 120 texts with 110 in ranges and size 25
                ' gives 10 / 25 = 0.4.
                averageA &= NormalizeNumber(Math.Round((Stats1.TotalA - Stats1.RangeSumA) / rangeSize, RestAverageADigits).ToString()) & Chr(RestAverageACode)
                averageB &= NormalizeNumber(Math.Round((Stats1.TotalB - Stats1.RangeSumB) / rangeSize, RestAverageBDigits).ToString()) & Chr(RestAverageBCode)

                ' Keeps the title, header and rows so the summary can be written in front of them.
                tableBody = report
                ' The summary replaces report: the length limit, range size and texts given, then
                ' texts found, taken from GrandTotal.
                report = Chr(SummaryCode1) & SummaryText1 & Chr(SummaryCode2) & SummaryText2 & totalItems.ToString() & SummaryText3 & rangeSize.ToString() & Chr(SummaryCode3) & SummaryText4 & Stats1.TotalA.ToString() & SummaryText5 & GrandTotal.ToString()
                If State42 Then
                    State43 = State44
                End If
                ' Texts given as a share of texts found, shown only when some texts were found.
                If GrandTotal >= MinGrandTotal Then
                    report = report & SharePrefix1 & Math.Round(Stats1.TotalA / GrandTotal * PercentScale1, PercentDigits1).ToString() & ShareSuffix1
                    If State45 Then
                        State46 = State45
                    End If
                End If

                ' Texts whose slot lies inside a range, against all texts given.
                report = report & Chr(SummaryCode4) & SummaryText6 & Stats1.RangeSumA.ToString() & SummaryText7 & Stats1.TotalA.ToString()
                If State47 Then
                    State48 = State49
                End If
                If State16 Then
                    State45 = State16
                End If
                If Stats1.TotalA >= MinTotalA Then
                    report = report & SharePrefix2 & Math.Round(Stats1.RangeSumA / Stats1.TotalA * PercentScale2, PercentDigits2).ToString() & ShareSuffix2
                    If State53 Then
                        State54 = State53
                    End If
                    State27 += State55
                End If

                ' Translated texts inside the ranges, against all translated texts.
                report = report & Chr(SummaryCode5) & SummaryText8 & Stats1.RangeSumC.ToString() & SummaryText9 & Stats1.TotalC.ToString() & SummaryText10
                State15 += State56
                If Stats1.TotalC >= MinTotalC Then
                    report = report & SharePrefix3 & Math.Round(Stats1.RangeSumC / Stats1.TotalC * PercentScale3, PercentDigits3).ToString() & ShareSuffix3
                    If State59 Then
                        State60 = State59
                    End If
                End If

                ' Characters of translated texts inside the ranges, against all characters of
                ' translated texts.
                report = report & Chr(SummaryCode6) & SummaryText11 & Stats2.RangeSumC.ToString() & SummaryText12 & Stats2.TotalC.ToString()
                If State19 Then
                    State32 = State20
                End If
                State62 += State63
                State64 = True
                If Stats2.TotalC >= MinTotalC2 Then
                    report = report & SharePrefix4 & Math.Round(Stats2.RangeSumC / Stats2.TotalC * PercentScale4, PercentDigits4).ToString() & ShareSuffix4
                End If
                State65 += State66
                ' Summary first, then the table kept in tableBody.
                report = report & Chr(SummaryCode7) & Chr(SummaryCode8) & tableBody

                ' One "name = values" line per quantity. GrandTotal - Stats1.TotalA is the texts
                ' found but not given, and each total minus its RangeSum is the part outside the
                ' ranges. The series keep the order they were built in, one value per range, plus
                ' the outside value in averageA and averageB.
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

                State24 += State21
                State68 = State69
            End If

            ' Runs in both outcomes, so ChartScript never keeps the previous call's listing.
            ChartScript = chart
            State70 += State34
            Return report
        End Function

        ''' <summary>
        ''' Fills Stats1 to Stats4 for BuildRangeReport from the run's texts and their translated
        ''' flags. A text's slot is its length in characters, at most ItemCount. Stats1: texts,
        ''' their words, translated texts, their words. Stats2: characters, letters, characters and
        ''' letters of the translated texts; digits of all and of the translated texts. Stats3:
        ''' untranslated texts and their words. Stats4: characters and letters of the untranslated
        ''' texts. GrandTotal is the texts found in the sources, EntryCount the texts given.
        ''' </summary>
        Public Sub FillFromTexts(texts As IEnumerable(Of String), translated As IEnumerable(Of Boolean))
            ' New Integer(ItemCount) {} gives ItemCount + 1 slots, 0 to ItemCount. Replacing all
            ' four records also resets every sum and total, so each call starts fresh.
            Stats1 = New RangeStats With {.ValuesA = New Integer(ItemCount) {}, .ValuesB = New Integer(ItemCount) {}, .ValuesC = New Integer(ItemCount) {}, .ValuesD = New Integer(ItemCount) {}}
            Stats2 = New RangeStats With {.ValuesA = New Integer(ItemCount) {}, .ValuesB = New Integer(ItemCount) {}, .ValuesC = New Integer(ItemCount) {}, .ValuesD = New Integer(ItemCount) {},
                .ExtraValuesA = New Integer(ItemCount) {}, .ExtraValuesB = New Integer(ItemCount) {}}
            Stats3 = New RangeStats With {.ValuesA = New Integer(ItemCount) {}, .ValuesC = New Integer(ItemCount) {}}
            Stats4 = New RangeStats With {.ValuesA = New Integer(ItemCount) {}, .ValuesC = New Integer(ItemCount) {}}
            ' Read by position alongside texts: translated needs at least as many items as texts,
            ' or indexing the list throws ArgumentOutOfRangeException. Extra flags are never read.
            Dim flags As List(Of Boolean) = translated.ToList()
            ' EntryCount is both the count of texts read and the index of the current text's flag.
            EntryCount = 0
            For Each value As String In texts
                ' The slot is the length capped at ItemCount: "abc" goes to 3, a text of 150
                ' characters to 100, and a text of no characters to slot 0, which no range reads.
                Dim index As Integer = Math.Min(Len(value), ItemCount)
                ' Counts runs matched by WordPattern: "save_file now" has 2 words. Regex.Matches
                ' throws ArgumentNullException for a Nothing text, although Len would give 0.
                Dim words As Integer = System.Text.RegularExpressions.Regex.Matches(value, WordPattern).Count
                ' Letters and digits follow the Unicode categories of Char.IsLetter and
                ' Char.IsDigit: "ab12" has 2 letters and 2 digits. Digits also match WordPattern,
                ' so they are part of words.
                Dim letters As Integer = value.Count(Function(c) Char.IsLetter(c))
                Dim digits As Integer = value.Count(Function(c) Char.IsDigit(c))
                ' These slots count every text, translated or not.
                Stats1.ValuesA(index) += 1
                Stats1.ValuesB(index) += words
                Stats2.ValuesA(index) += Len(value)
                Stats2.ValuesB(index) += letters
                Stats2.ExtraValuesA(index) += digits
                ' A text's values go to the translated arrays or the untranslated ones, never
                ' both.
                If flags(EntryCount) Then
                    Stats1.ValuesC(index) += 1
                    Stats1.ValuesD(index) += words
                    Stats2.ValuesC(index) += Len(value)
                    Stats2.ValuesD(index) += letters
                    Stats2.ExtraValuesB(index) += digits
                    ' Totals of translated texts and their characters, used by the summary shares
                    ' and the chart's outside values.
                    Stats1.TotalC += 1
                    Stats2.TotalC += Len(value)
                Else
                    ' Untranslated texts use ValuesA and ValuesC of Stats3 and Stats4, the only
                    ' arrays those records allocate.
                    Stats3.ValuesA(index) += 1
                    Stats3.ValuesC(index) += words
                    Stats4.ValuesA(index) += Len(value)
                    Stats4.ValuesC(index) += letters
                End If
                ' Totals of all texts, the divisors of the bar length and of the in-range share.
                Stats1.TotalA += 1
                Stats1.TotalB += words
                EntryCount += 1
            Next
            ' Copied after the loop, so GrandTotal takes gintFoundCount as it stands at the end of
            ' each call.
            GrandTotal = gintFoundCount
        End Sub

        ''' <summary>A number's text in the current culture, rewritten with "." as its decimal separator.</summary>
        Private Function NormalizeNumber(s As String) As String
            ' Round trip through Double: a culture with "," as decimal separator turns "1,25" into
            ' "1.25". The text comes from ToString in the same culture, so parsing it with
            ' CurrentCulture reads it back.
            Return Double.Parse(s, Globalization.CultureInfo.CurrentCulture).ToString(Globalization.CultureInfo.InvariantCulture)
        End Function

    End Class

End Module
