Partial Module modText
    ''' <summary>
    ''' ReviewControlLayout assigns these Boolean flags only the value True and never sets them back
    ''' to False. Because a Module's fields are shared for the whole run, a flag that one call sets
    ''' stays True for every later call.
    ''' </summary>
    Public IlIIIIlIIIIlIIIlIIIllIIl As Boolean
    Public IlIIIIlIIIIlIIIlIllIIIIl As Boolean
    Public IlIIIIlIIIIlIIllIllIIIIl As Boolean
    Public IlIIIIlIIIIlIIlllIIIlIII As Boolean
    Public IlIIIIlIIIIlIIlllIIlIlIl As Boolean
    Public IlIIIIlIIIIlIlIIIIIlIIIl As Boolean
    Public IlIIIIlIIIIlIlIIIIllIIll As Boolean
    Public IlIIIIlIIIIlIllIIIllIlll As Boolean
    Public IlIIIIlIIIIlIllIlIIIIlll As Boolean
    Public IlIIIIlIIIIlIlllIIIlIlIl As Boolean
    Public IlIIIIlIIIIlIlllIlllIIlI As Boolean
    Public IlIIIIlIIIIlIlllIlllIllI As Boolean
    Public IlIIIIlIIIIlIllllIIIlIlI As Boolean
    Public IlIIIIlIIIIlIllllIlIIlIl As Boolean
    Public IlIIIIlIIIIlIllllIlIlIlI As Boolean
    ''' <summary>
    ''' Module-level Integer values that ReviewControlLayout reads and adds to. They are not reset
    ''' at the start of a call, so totals built by one review carry over into the next.
    ''' </summary>
    Public IlIIIIlIIlIIIIIlIIlIlIIl As Integer
    Public IlIIIIlIIlIIIIIlIlIIlIIl As Integer
    Public IlIIIIlIIlIIIIIlIlIlIlIl As Integer
    Public IlIIIIlIIlIIIIIlIllIlIIl As Integer
    Public IlIIIIlIIlIIIIlIlIIllIII As Boolean
    Public IlIIIIlIIlIIIIlIlIIllIIl As Integer
    Public IlIIIIlIIlIIIIlIlIlIIlII As Boolean
    Public IlIIIIlIIlIIIlIlIlIlIlll As Integer
    Public IlIIIIlIIlIIIlllIIlIIlll As Integer
    Public IlIIIIlIIlIIIlllIIlIlIlI As Integer
    Public IlIIIIlIIlIIIllllIIIlIII As Integer
    Public IlIIIIlIIlIIlIIIIIlIIlll As Integer
    Public IlIIIIlIIlIIlIIIIllllIII As Integer
    Public IlIIIIlIIlIIlIlIlIIllIIl As Integer
    Public IlIIIIlIIllIIIIllIIIIlIl As Integer
    Public IlIIIIlIIllIIIlIIIllIlll As Boolean
    Public IlIIIIlIIllIIIlIIlIIIIll As Boolean
    Public IlIIIIlIIllIIIlIIlIIlIIl As Boolean
    Public IlIIIIlIIllIIIlIIllIIlII As Boolean
    Public IlIIIIlIIllIIIlIIllIIlll As Boolean
    Public IlIIIIlIIllIIIlIIllIlIIl As Boolean
    Public IlIIIIlIIllIIIlIIllIlIlI As Boolean
    Public IlIIIIlIIllIIIllIIIlIIIl As Integer
    Public IlIIIIlIIllIIIlllIIlIlll As Integer
    Public IlIIIIlIIllIIIlllIlIlIIl As Boolean
    Public IlIIIIlIIllIIlIIIIIlIIll As Boolean
    Public IlIIIIlIIllIIlIIIIlllIII As Integer
    Public IlIIIIlIIllIIlIIIlllIIll As Integer
    Public IlIIIIlIIllIIlIlIlIllIII As Boolean
    Public IlIIIIlIIllIIlIllIlIlIlI As Boolean
    Public IlIIIIlIIllIIllIIllllIII As Boolean
    Public IlIIIIlIIllIIlllIIIllIIl As Integer
    Public IlIIIIlIIllIIllllIIlIIIl As Integer
    Public IlIIIIlIIllIlIIIIIllIllI As Boolean
    Public IlIIIIlIIllIlIIIIlIlIlII As Boolean
    Public IlIIIIlIIllIlIIIIlIlIlIl As Boolean
    Public IlIIIIlIIllIlIlIlIIIIlll As Boolean
    ''' <summary>
    ''' ReviewControlLayout only reads the Layout settings that follow: attribute names, note texts,
    ''' limits, loop bounds and rounding parameters. All of them must be set before the review runs,
    ''' because an Integer left unset is 0 and a String left unset is Nothing.
    ''' </summary>
    Public LayoutStackedSuggestionPrefix As String
    Public LayoutMinimumCentringGap As Integer
    Public LayoutStackedSuggestionSourceAttribute As String
    Public LayoutStackedSuggestionTargetAttribute As String
    Public LayoutStackedNoteTargetAttribute As String
    Public LayoutStackedNoteSourceAttribute As String
    Public LayoutCentringPartnerKind As String
    ''' <summary>
    ''' Every pass loops from its FirstIndex setting to nodeCount minus its LastIndexOffset setting.
    ''' ChildNodes is zero-based, so a first index of 0 and an offset of 1 visit every child, and
    ''' with 5 children i runs from 0 to 4.
    ''' </summary>
    Public LayoutCentringPassLastIndexOffset As Integer
    Public LayoutStackedNote As String
    Public LayoutStackedSuggestionSeparator As String
    Public LayoutStackedSuggestionGapAdjustment As Integer
    Public LayoutCentringPassFirstIndex As Integer
    Public LayoutTargetStackedGap As Integer
    Public LayoutCentringCheckKind As String
    Public LayoutStackedSuggestionSuffix As String
    Public LayoutVerticalMarginSuggestionSuffix As String
    ''' <summary>
    ''' Passed to Math.Round as the number of decimals. Math.Round on a Double rounds midpoints to
    ''' even and throws ArgumentOutOfRangeException for a digit count outside 0 to 15.
    ''' </summary>
    Public LayoutVerticalMarginSuggestionDigits As Integer
    Public LayoutMaximumStackedGap As Integer
    Public LayoutTargetStackedLeftDifference As Integer
    ''' <summary>
    ''' VB's / on two Integers gives a Double, so a divisor of 0 yields Infinity or NaN in the
    ''' suggestion text instead of throwing.
    ''' </summary>
    Public LayoutVerticalMarginSuggestionDivisor As Integer
    Public LayoutVerticalMarginSuggestionPrefix As String
    Public LayoutVerticalMarginNoteSourceAttribute As String
    Public LayoutVerticalMarginNote As String
    Public LayoutMaximumStackedLeftDifference As Integer
    Public LayoutStackedExcludedKind As String
    Public LayoutVerticalMarginSuggestionTargetAttribute As String
    Public LayoutVerticalMarginSuggestionSourceAttribute As String
    Public LayoutStackedCheckKind As String
    Public LayoutStackedPassLastIndexOffset As Integer
    Public LayoutVerticalMarginNoteTargetAttribute As String
    ''' <summary>
    ''' Compared with the element's height using &gt;=. Elements shorter than this never get a
    ''' vertical margin note, though they still take part in the pair checks.
    ''' </summary>
    Public LayoutMinimumVerticalCheckHeight As Integer
    Public LayoutStackedPassFirstIndex As Integer
    Public LayoutFullWidthChildLeft As Integer
    Public LayoutHorizontalMarginNoteTargetAttribute As String
    Public LayoutMaximumRightMargin As Integer
    Public LayoutFullWidthChildNamePattern As String
    Public LayoutFullWidthPassLastIndexOffset As Integer
    ''' <summary>
    ''' If the parent's width equals LayoutSkippedTotalWidth, or its height equals
    ''' LayoutSkippedTotalHeight, the review reads the children but writes no notes. This also
    ''' covers the case where the fallback value set after a failed parse equals the skipped value.
    ''' </summary>
    Public LayoutSkippedTotalWidth As Integer
    Public LayoutModeFallback As String
    Public LayoutSkippedTotalHeight As Integer
    Public LayoutMarginPassLastIndexOffset As Integer
    Public LayoutMaximumLeftMargin As Integer
    Public LayoutFullWidthPassFirstIndex As Integer
    Public LayoutVerticalOffsetInitialValue As Integer
    Public LayoutFullWidthChildTop As Integer
    Public LayoutFourthMeasureInitialValue As Integer
    Public LayoutThirdMeasureInitialValue As Integer
    Public LayoutMarginPassFirstIndex As Integer
    Public LayoutParentModeAttribute As String
    Public LayoutSecondMeasureInitialValue As Integer
    Public LayoutFirstMeasureInitialValue As Integer
    Public LayoutHorizontalBalanceTolerance As Integer
    Public LayoutHorizontalBalanceNoteTargetAttribute As String
    Public LayoutHorizontalMarginSuggestionSuffix As String
    Public LayoutHorizontalMarginSuggestionDigits As Integer
    Public LayoutMaximumBottomMargin As Integer
    Public LayoutMaximumTopMargin As Integer
    Public LayoutHorizontalMarginSuggestionDivisor As Integer
    Public LayoutHorizontalMarginNote As String
    Public LayoutHorizontalMarginSuggestionTargetAttribute As String
    Public LayoutHorizontalBalanceSuggestionSuffix As String
    Public LayoutModeWithoutVerticalCheck As String
    Public LayoutHorizontalMarginSuggestionPrefix As String
    Public LayoutHorizontalMarginSuggestionSourceAttribute As String
    Public LayoutHorizontalBalanceSuggestionTargetAttribute As String
    Public LayoutHorizontalBalanceNoteSourceAttribute As String
    Public LayoutHorizontalBalanceNote As String
    Public LayoutHorizontalBalanceSuggestionPrefix As String
    Public LayoutHorizontalMarginNoteSourceAttribute As String
    Public LayoutHorizontalBalanceSuggestionSourceAttribute As String
    Public LayoutCentringSuggestionTargetAttribute As String
    Public LayoutMinimumSpacingDistance As Integer
    Public LayoutCentringNote As String
    Public LayoutCentringNoteSourceAttribute As String
    Public LayoutMaximumCentringHeightDifference As Integer
    Public LayoutSpacingPassLastIndexOffset As Integer
    Public LayoutCentringNoteTargetAttribute As String
    Public LayoutCentringSuggestionPrefix As String
    Public LayoutCentringSuggestionSourceAttribute As String
    Public LayoutSpacingPassFirstIndex As Integer
    Public LayoutCentringSuggestionDigits As Integer
    Public LayoutCentringSuggestionSuffix As String
    Public LayoutMaximumCentringGap As Integer
    Public LayoutCentringTopTolerance As Integer
    Public LayoutCentringSuggestionDivisor As Integer
    Public LayoutAlternateSpacingPartnerNameAttribute As String
    Public LayoutAlternateSpacingReferenceSuffix As String
    Public LayoutReviewErrorMessage As String
    Public LayoutAlternateSpacingDistancePrefix As String
    Public LayoutAlternateSpacingPartnerNameLength As Integer
    Public LayoutAlternateSpacingReferencePrefix As String
    Public LayoutChildKindAttribute As String
    Public LayoutChildHeightAttribute As String
    Public LayoutModeInitialValue As String
    Public LayoutChildTopAttribute As String
    Public LayoutChildWidthAttribute As String
    Public LayoutChildLeftAttribute As String
    Public LayoutFourthFilterValue As String
    Public LayoutSecondFilterValue As String
    Public LayoutFirstFilterAttribute As String
    Public LayoutFirstFilterValue As String
    Public LayoutSecondFilterAttribute As String
    Public LayoutParentHeightAttribute As String
    Public LayoutTotalHeightFallback As Integer
    Public LayoutThirdFilterAttribute As String
    Public LayoutFourthFilterAttribute As String
    Public LayoutThirdFilterValue As String
    Public LayoutTotalWidthInitialValue As Integer
    Public LayoutChildNameAttribute As String
    Public LayoutTotalHeightInitialValue As Integer
    Public LayoutReadPassLastIndexOffset As Integer
    ''' <summary>
    ''' Nodes with more children than this are left without notes. For nodes within the limit, the
    ''' arrays sized by LayoutChildArrayUpperBound must cover every index the loops reach.
    ''' </summary>
    Public LayoutMaximumChildCount As Integer
    Public LayoutChildArrayUpperBound As Integer
    Public LayoutReadPassFirstIndex As Integer
    Public LayoutTotalWidthFallback As Integer
    Public LayoutParentWidthAttribute As String
    Public LayoutSpacingPartnerNameLength As Integer
    Public LayoutSpacingPartnerNameAttribute As String
    Public LayoutAlternateSpacingReferenceSourceAttribute As String
    Public LayoutSpacingReferencePrefix As String
    Public LayoutSpacingReferenceSourceAttribute As String
    Public LayoutSpacingNoteSourceAttribute As String
    Public LayoutAlternateSpacingNote As String
    Public LayoutAlternateSpacingReferenceTargetAttribute As String
    Public LayoutSpacingReferenceTargetAttribute As String
    Public LayoutSpacingNote As String
    Public LayoutSpacingDistancePrefix As String
    Public LayoutAlternateSpacingNoteSourceAttribute As String
    Public LayoutSpacingNoteTargetAttribute As String
    ''' <summary>
    ''' The signed horizontal offset of a spacing partner is compared with this threshold using
    ''' &gt;=. That choice picks between the main spacing note and the alternate one.
    ''' </summary>
    Public LayoutSpacingNoteFormThreshold As Integer
    Public LayoutMaximumSpacingDistance As Integer
    Public LayoutSpacingReferenceSuffix As String
    Public LayoutAlternateSpacingNoteTargetAttribute As String
    Public LayoutPairIndexInitialValue As Integer
    Public LayoutChildIndexInitialValue As Integer
    ''' <summary>
    ''' Reads position, size, kind and name of each child of node, checks margins, alignment and
    ''' spacing against limits, and appends notes with suggested values to the child's
    ''' attributes.
    ''' </summary>
    Public Sub ReviewControlLayout(ByVal node As System.Xml.XmlNode)
        ' The whole review sits inside one Try, so any of these failures ends the review of this
        ' node and is reported through Module1.LogProcessingError: a Nothing node, a child lacking
        ' one of the attributes read below (GetNamedItem then returns Nothing and .Value throws),
        ' or a text or comment child whose Attributes is Nothing.
        Try
            ' These starting values are overwritten when the For loops assign i and j.
            Dim i As Integer = LayoutChildIndexInitialValue
            Dim j As Integer = LayoutPairIndexInitialValue
            IlIIIIlIIIIlIlllIIIlIlIl = True
            ' Nodes without children are left untouched.
            If node.HasChildNodes = True Then
                IlIIIIlIIllIIIllIIIlIIIl = IlIIIIlIIllIlIlIIIllIIIl
                If IlIIIIlIIllIIlIllIlIlIlI Then
                    IlIIIIlIIllIlIIIIlIllIlI = IlIIIIlIIllIIlIllIlIlIlI
                End If
                If IlIIIIlIIllIIllllIlIIlII Then
                    IlIIIIlIIllIIllIIllllIII = IlIIIIlIIllIIllllIlIIlII
                End If
                ' Nodes with more children than the limit are skipped without notes.
                If node.ChildNodes.Count <= LayoutMaximumChildCount Then
                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIllllIlIIlll Then
                        IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIllllIlIIlll
                    End If
                    ' The arrays below are parallel, one slot per child position. nodeCount counts
                    ' every kind of child node, not only elements, and sets the end of each loop.
                    Dim upperBound As Integer = LayoutChildArrayUpperBound
                    'Get total node count
                    Dim nodeCount As Integer = node.ChildNodes.Count
                    ' VB array bounds are inclusive, so each array holds upperBound + 1
                    ' entries indexed by child position. A loop index past upperBound throws
                    ' and ends the review through the outer Catch.
                    Dim included(upperBound) As Boolean
                    ' Left edge, top edge, width and height are kept as Integers, so the margins
                    ' and gaps computed from them are exact. Only the suggestion texts that divide
                    ' become Doubles.
                    Dim tops(upperBound) As Integer
                    Dim lefts(upperBound) As Integer
                    Dim widths(upperBound) As Integer
                    Dim heights(upperBound) As Integer
                    Dim kinds(upperBound) As String
                    Dim names(upperBound) As String
                    ' The parent's width and height are the reference frame: they give the right
                    ' margin, the bottom margin and the width a full-width child must match.
                    Dim totalWidth, totalHeight As Integer
                    Dim mode As String

                    ' included is reset so children that fail the filter stay out of every
                    ' later pass.
                    For i = LayoutReadPassFirstIndex To nodeCount - LayoutReadPassLastIndexOffset
                        included(i) = False
                        If IlIIIIlIIllIlIIIIIllIllI Then
                            IlIIIIlIIllIlIIIIlllIlII = IlIIIIlIIllIlIIIIIllIllI
                        End If
                        IlIIIIlIIllIlIlIlIIIIIll = IlIIIIlIIllIlIlIlIIIIIll + IlIIIIlIIllIIllIlIIllIII
                        ' The filter below joins its four tests with And, not AndAlso, so all four
                        ' attributes are read for every child in range, and a child missing any
                        ' one of them throws. A child is read only when none of the four
                        ' attributes equals its filter value. For example, a child whose second
                        ' filter attribute matches LayoutSecondFilterValue is skipped even if the
                        ' other three differ.
                        IlIIIIlIIIIlIlllIlllIllI = True
                        'Get reading
                        If node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutFirstFilterAttribute).Value <> LayoutFirstFilterValue And node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutSecondFilterAttribute).Value <> LayoutSecondFilterValue And node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutThirdFilterAttribute).Value <> LayoutThirdFilterValue And node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutFourthFilterAttribute).Value <> LayoutFourthFilterValue Then
                            IlIIIIlIIllIIIlllIIIIllI = IlIIIIlIIllIIIlllIIIIllI + IlIIIIlIIllIIllllIIlIIIl
                            ' Non-numeric text makes Convert.ToInt32 throw, which ends the
                            ' review.
                            lefts(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildLeftAttribute).Value)
                            tops(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildTopAttribute).Value)
                            widths(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildWidthAttribute).Value)
                            heights(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildHeightAttribute).Value)
                            ' The kind and name are kept as raw strings. The kind chooses which
                            ' pair checks run, and the name is later matched against
                            ' LayoutFullWidthChildNamePattern.
                            kinds(i) = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildKindAttribute).Value
                            names(i) = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutChildNameAttribute).Value
                            ' This is set only after all six reads have succeeded. A read that
                            ' throws leaves through the outer Catch, so no child is ever marked
                            ' included with partly read values.
                            included(i) = True
                            If IlIIIIlIIllIIIlIIlIIlIIl Then
                                IlIIIIlIIllIIllIIIlIIllI = IlIIIIlIIllIlIlIIlIIlIIl
                            End If
                            IlIIIIlIIIIlIlllIlllIIlI = True
                        End If
                    Next i

                    ' A missing or non-numeric width on the parent falls back to the Catch
                    ' value instead of ending the review.
                    totalWidth = LayoutTotalWidthInitialValue
                    Try
                        totalWidth = Convert.ToInt32(node.Attributes.GetNamedItem(LayoutParentWidthAttribute).Value)
                    Catch ex As Exception
                        totalWidth = LayoutTotalWidthFallback
                    End Try
                    ' The initial value is always replaced, either by the parsed attribute or by
                    ' LayoutTotalHeightFallback in the Catch.
                    totalHeight = LayoutTotalHeightInitialValue
                    Try
                        totalHeight = Convert.ToInt32(node.Attributes.GetNamedItem(LayoutParentHeightAttribute).Value)
                    Catch ex As Exception
                        totalHeight = LayoutTotalHeightFallback
                    End Try
                    IlIIIIlIIllIIlllIIIllIIl = IlIIIIlIIllIIlllIIIllIIl + IlIIIIlIIllIIIllIllIIlIl
                    ' A missing mode attribute falls back to the Catch value.
                    mode = LayoutModeInitialValue
                    Try
                        ' The mode text is later upper-cased before it is compared, so only its
                        ' letters matter and not their case.
                        mode = node.Attributes.GetNamedItem(LayoutParentModeAttribute).Value.ToString
                    Catch ex As Exception
                        mode = LayoutModeFallback
                    End Try
                    IlIIIIlIIllIIllIlIIllIII = IlIIIIlIIllIIllIlIIllIII + IlIIIIlIIlIIIIlIIIIllIlI
                    If IlIIIIlIIllIIIlIIlIIIIll Then
                        IlIIIIlIIllIIIllIIlllIIl = IlIIIIlIIllIIllllIlIIIIl
                    End If
                    If IlIIIIlIIllIlIIIIlllIlII Then
                        IlIIIIlIIllIIIlIIllIlIlI = IlIIIIlIIllIlIIIIlllIlII
                    End If
                    IlIIIIlIIllIIIllIIllIllI = IlIIIIlIIllIIIllIIllIllI + IlIIIIlIIlIIIIlIIIIlIIll
                    IlIIIIlIIllIIlllIlllIIll = IlIIIIlIIlIIIIlIIIIllIlI
                    IlIIIIlIIIIlIllllIlIlIlI = True

                    ' The positional checks need both totals to differ from the given values.
                    ' Otherwise children are read but nothing is annotated.
                    If Not (totalHeight = LayoutSkippedTotalHeight) And Not (totalWidth = LayoutSkippedTotalWidth) Then
                        ' offset becomes the height of a full-width child found by the next
                        ' loop, and vertical margins are then measured below it. If several
                        ' children match, the last in document order wins.
                        Dim offset As Integer = LayoutVerticalOffsetInitialValue
                        IlIIIIlIIllIlIIlIlllIIll = IlIIIIlIIllIlIIlIlllIIll + IlIIIIlIIlIIIIlIIllllIIl
                        ' first, second, third and fourth are scratch values shared by every check
                        ' below. Each check assigns the ones it tests before reading them, so
                        ' their meaning changes from block to block, as the comments at each check
                        ' describe.
                        Dim first, second, third, fourth As Integer
                        ' This pass only looks for the full-width child. It writes no notes, and
                        ' it must finish before the margin pass, which reads offset.
                        For i = LayoutFullWidthPassFirstIndex To nodeCount - LayoutFullWidthPassLastIndexOffset
                            If IlIIIIlIIllIIIlIIlIIlIlI Then
                                IlIIIIlIIllIIIIlIlllIIlI = IlIIIIlIIllIlIlIIIllIIIl
                            End If
                            If IlIIIIlIIllIIlIlIlIllIII Then
                                IlIIIIlIIllIIlIIlIlIIlll = IlIIIIlIIllIIlIlIlIllIII
                            End If
                            If IlIIIIlIIllIIlIIIIIlIIll Then
                                IlIIIIlIIllIIIlllIlIlIIl = IlIIIIlIIllIIlIIIIIlIIll
                            End If
                            IlIIIIlIIIIlIllllIlIIlIl = True
                            If included(i) Then
                                If IlIIIIlIIllIIIlIIllIlIlI Then
                                    IlIIIIlIIllIlIIIIIIllIIl = IlIIIIlIIllIIIlIIllIlIlI
                                End If
                                ' The name match ignores case.
                                If System.Text.RegularExpressions.Regex.IsMatch(names(i), LayoutFullWidthChildNamePattern, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                                    If IlIIIIlIIlIIIlIlIlIIIlII = IlIIIIlIIlIIlIIIIllllIII Then
                                        IlIIIIlIIlIIIlIlIlIIIlII = IlIIIIlIIlIIlIIIIllllIII
                                    End If
                                    If IlIIIIlIIllIIlIIIIIlIIll Then
                                        IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIllIIlIIIIIlIIll
                                    End If
                                    IlIIIIlIIllIIIllIlIIIlII = IlIIIIlIIllIIIllIlIIIlII + IlIIIIlIIllIIIIlIllIIIll
                                    IlIIIIlIIllIIlllIlllIIll = IlIIIIlIIllIIlllIIlllIII
                                    ' Only a child at the given position that spans the full
                                    ' width sets offset.
                                    If lefts(i) = LayoutFullWidthChildLeft And tops(i) = LayoutFullWidthChildTop And widths(i) = totalWidth Then
                                        ' If no child matches, offset keeps
                                        ' LayoutVerticalOffsetInitialValue. In that case the top
                                        ' margins below are measured from that value and not from
                                        ' a full-width child.
                                        offset = heights(i)
                                    End If
                                    IlIIIIlIIlIIIIlIIllllIlI = IlIIIIlIIlIIIIlIIllllIlI + IlIIIIlIIllIIllIlIIllIII
                                End If
                            End If
                        Next i

                        ' Each child's pass overwrites these starting values before any test reads
                        ' them.
                        first = LayoutFirstMeasureInitialValue
                        second = LayoutSecondMeasureInitialValue
                        third = LayoutThirdMeasureInitialValue
                        fourth = LayoutFourthMeasureInitialValue
                        ' This is the main per-child pass. For each included child i it runs, in
                        ' order, the horizontal margin check, the vertical margin check, the
                        ' stacked pair check if its kind matches, the centring pair check if its
                        ' kind matches, and the spacing check against children of the same kind.
                        ' Every note is written to child i, and none to its partner.
                        For i = LayoutMarginPassFirstIndex To nodeCount - LayoutMarginPassLastIndexOffset
                            If IlIIIIlIIllIlIIIIlIllIlI Then
                                IlIIIIlIIllIlIIllIlIlIlI = IlIIIIlIIllIlIIIIlIllIlI
                            End If
                            If included(i) Then
                                IlIIIIlIIllIIlIIIlIllIlI = IlIIIIlIIlIIIIlIIlIIIlll
                                'Horizontal data
                                first = lefts(i)
                                ' second is the right margin. For example, totalWidth 300,
                                ' left 10 and width 270 give first 10 and second 20.
                                second = totalWidth - (lefts(i) + widths(i))
                                IlIIIIlIIllIIlllIIIllIIl = IlIIIIlIIllIIlllIIIllIIl + IlIIIIlIIllIIlllIIIllIIl
                                ' Equal margins are never flagged. The ElseIf is tried only
                                ' when this test fails, so an element gets at most one
                                ' horizontal note.
                                If first <= LayoutMaximumLeftMargin And second <= LayoutMaximumRightMargin And Not (first = second) Then
                                    IlIIIIlIIllIlIIlIllIIllI = IlIIIIlIIllIlIIlIllIIllI + IlIIIIlIIlIIIIlIIIIlIIll
                                    ' Notes are appended with &, so running the review again
                                    ' on the same document adds them a second time. The target
                                    ' attribute must already exist, or the assignment throws.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalMarginNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalMarginNoteSourceAttribute).Value & LayoutHorizontalMarginNote
                                    ' The suggestion halves or otherwise scales the margin
                                    ' difference. With first 10 and second 20 it is -10 divided by
                                    ' LayoutHorizontalMarginSuggestionDivisor, rounded, so a
                                    ' divisor of 2 gives -5. The target attribute receives the
                                    ' source attribute's text followed by the note, so source and
                                    ' target may be different attributes.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalMarginSuggestionTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalMarginSuggestionSourceAttribute).Value & LayoutHorizontalMarginSuggestionPrefix & Math.Round((first - second) / LayoutHorizontalMarginSuggestionDivisor, LayoutHorizontalMarginSuggestionDigits).ToString & LayoutHorizontalMarginSuggestionSuffix
                                    IlIIIIlIIllIIlIIlIIIIIll = IlIIIIlIIllIIlIIlIIIIIll + IlIIIIlIIllIIIllIllIIIll
                                ElseIf Math.Abs(first - second) <= LayoutHorizontalBalanceTolerance And Not (first = second) Then
                                    ' This branch is reached when at least one margin is over its
                                    ' maximum but the two margins differ by no more than
                                    ' LayoutHorizontalBalanceTolerance. Its suggestion is the raw
                                    ' difference with no division or rounding, so first 40 and
                                    ' second 37 give 3.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalBalanceNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalBalanceNoteSourceAttribute).Value & LayoutHorizontalBalanceNote
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalBalanceSuggestionTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutHorizontalBalanceSuggestionSourceAttribute).Value & LayoutHorizontalBalanceSuggestionPrefix & (first - second).ToString & LayoutHorizontalBalanceSuggestionSuffix
                                    If IlIIIIlIIlIIIllllIIIlIII = IlIIIIlIIlIIIllIlIlIIlll Then
                                        IlIIIIlIIlIIIllllIIIlIII = IlIIIIlIIlIIIllIlIlIIlll
                                    End If
                                    IlIIIIlIIllIIllIlIlIlIlI = IlIIIIlIIllIIIllIlIlIIll
                                    IlIIIIlIIIIlIllllIIIlIlI = True
                                End If

                                'Vertical data
                                first = tops(i) - offset
                                ' With offset 30, total height 400, top 50 and height 20, the
                                ' values are first 20, second 330, third 20 and fourth 370.
                                second = totalHeight - (tops(i) + heights(i))
                                ' third is the element's height and fourth is the height left
                                ' below the full-width child. fourth does not depend on i and
                                ' comes out the same for every child. second is measured up from
                                ' the parent's bottom edge and ignores offset, so only the top
                                ' margin is shifted by the full-width child.
                                third = heights(i)
                                fourth = totalHeight - offset
                                If IlIIIIlIIlIIIIIlIIlIlIIl = IlIIIIlIIlIIlIIIlIIIlIlI Then
                                    IlIIIIlIIlIIIIIlIIlIlIIl = IlIIIIlIIlIIlIIIlIIIlIlI
                                End If
                                If IlIIIIlIIllIIIlllIIllIIl Then
                                    IlIIIIlIIlIIIIlIlIIllIII = IlIIIIlIIllIIIlllIIllIIl
                                End If
                                IlIIIIlIIllIIllllIlIIIIl = IlIIIIlIIllIIllllIlIIIIl + IlIIIIlIIllIlIlIIIllIIIl
                                ' ToUpper on both sides makes the mode comparison
                                ' case-insensitive. The vertical check is skipped in that mode
                                ' and for elements shorter than the minimum height.
                                If mode.ToUpper <> LayoutModeWithoutVerticalCheck.ToUpper And first <= LayoutMaximumTopMargin And second <= LayoutMaximumBottomMargin And Not (first = second) And third >= LayoutMinimumVerticalCheckHeight Then
                                    IlIIIIlIIllIlIlIIlllIlII = IlIIIIlIIllIIllllIIlIIIl
                                    ' As in the horizontal check, the note and the suggestion are
                                    ' appended to the source attribute's text. Equal top and
                                    ' bottom margins are never flagged.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutVerticalMarginNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutVerticalMarginNoteSourceAttribute).Value & LayoutVerticalMarginNote
                                    ' Only (fourth - third) is divided before it is subtracted
                                    ' from first. With first 20, fourth 370 and third 20, the
                                    ' value is 20 minus 350 divided by the constant, then
                                    ' rounded.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutVerticalMarginSuggestionTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutVerticalMarginSuggestionSourceAttribute).Value & LayoutVerticalMarginSuggestionPrefix & Math.Round(first - (fourth - third) / LayoutVerticalMarginSuggestionDivisor, LayoutVerticalMarginSuggestionDigits).ToString & LayoutVerticalMarginSuggestionSuffix
                                    If IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIlIlIlIIllIIl Then
                                        IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIlIlIlIIllIIl
                                    End If
                                    If IlIIIIlIIllIlIIIIlIlIlII Then
                                        IlIIIIlIIllIlIIllIlIlIlI = IlIIIIlIIllIlIIIIlIlIlII
                                    End If
                                    IlIIIIlIIllIIIlllIIIIllI = IlIIIIlIIllIIIlllIIIIllI + IlIIIIlIIllIlIIlIlllIIll
                                End If
                                IlIIIIlIIllIIlIIIIlllIIl = IlIIIIlIIllIIlIIIlIIlIlI
                                IlIIIIlIIlIIIlIlIIIlIIlI = IlIIIIlIIlIIIlIlIIIlIIlI + IlIIIIlIIllIIIllIllIIlIl
                                IlIIIIlIIIIlIlIIIllIIlll = True

                                ' The stacked check compares child i with every included child j
                                ' whose kind is not LayoutStackedExcludedKind. Each partner that
                                ' qualifies appends one more note to i, so a child with several
                                ' close neighbours collects several notes.
                                If kinds(i) = LayoutStackedCheckKind Then
                                    IlIIIIlIIIIlIlIIIIllIIll = True
                                    ' This loop and the two later inner loops pass over the
                                    ' children skipped during reading (included(j) False).
                                    For j = LayoutStackedPassFirstIndex To nodeCount - LayoutStackedPassLastIndexOffset
                                        IlIIIIlIIIIlIllIlIIIIlll = True
                                        ' j also takes the value i. Then first is 0 and second is
                                        ' minus heights(i), for example -15, so an element can be
                                        ' paired with itself when its height is within
                                        ' LayoutMaximumStackedGap, unless its kind is the excluded
                                        ' kind.
                                        If included(j) And kinds(j) <> LayoutStackedExcludedKind Then
                                            IlIIIIlIIllIIllIIIlIIllI = IlIIIIlIIllIIllIIIlIIllI + IlIIIIlIIllIIIllIlIIIlII
                                            If IlIIIIlIIlIIIIIlIllIlIIl = IlIIIIlIIlIIlIIIIIlIIlll Then
                                                IlIIIIlIIlIIIIIlIllIlIIl = IlIIIIlIIlIIlIIIIIlIIlll
                                            End If
                                            ' first is the left-edge difference, and second is
                                            ' the gap from i's bottom to j's top. For example, i
                                            ' at left 10, top 40 and height 15 with j at left 12
                                            ' and top 60 gives first -2 and second 5.
                                            first = lefts(i) - lefts(j)
                                            ' second is negative when j's top lies above i's
                                            ' bottom, so overlapping elements give a negative gap,
                                            ' and Math.Abs lets them pass the size test.
                                            second = tops(j) - tops(i) - heights(i)
                                            IlIIIIlIIIIlIllIIIllIlll = True
                                            ' Because of Or, a pair is flagged unless both
                                            ' offsets hit their exact targets.
                                            If Math.Abs(first) <= LayoutMaximumStackedLeftDifference And Math.Abs(second) <= LayoutMaximumStackedGap And (Not (first = LayoutTargetStackedLeftDifference) Or Not (second = LayoutTargetStackedGap)) Then
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutStackedNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutStackedNoteSourceAttribute).Value & LayoutStackedNote
                                                ' The suggestion writes the left-edge difference as
                                                ' it stands and the gap minus
                                                ' LayoutStackedSuggestionGapAdjustment. With first
                                                ' -2, second 5 and an adjustment of 3, the two
                                                ' numbers in the text are -2 and 2.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutStackedSuggestionTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutStackedSuggestionSourceAttribute).Value & LayoutStackedSuggestionPrefix & first.ToString & LayoutStackedSuggestionSeparator & (second - LayoutStackedSuggestionGapAdjustment).ToString & LayoutStackedSuggestionSuffix
                                                If IlIIIIlIIllIIIlIIllIlIIl Then
                                                    IlIIIIlIIllIIlllIIlllIII = IlIIIIlIIllIIlIIIIlllIII
                                                End If
                                                IlIIIIlIIIIlIIllIllIIIIl = True
                                            End If
                                            If IlIIIIlIIllIIIlIIllIIlII Then
                                                IlIIIIlIIllIIIlllIIIIllI = IlIIIIlIIllIlIlIIlllIlII
                                            End If
                                            If IlIIIIlIIllIlIIIIlIlIlIl Then
                                                IlIIIIlIIllIlIIIIlIlIlIl = IlIIIIlIIllIlIIIIlIlIlIl
                                            End If
                                            IlIIIIlIIllIlIlIIIllIlIl = IlIIIIlIIllIlIlIIIllIlIl + IlIIIIlIIlIIIIlIIllllIIl
                                        End If
                                        IlIIIIlIIllIIIllIlIlIIll = IlIIIIlIIlIIIIlIIIIllIlI
                                    Next j
                                End If
                                IlIIIIlIIllIIllIIlIIIlII = IlIIIIlIIllIIlllIllIIlll
                                IlIIIIlIIllIIlllIllIIlll = IlIIIIlIIllIIlllIllIIlll + IlIIIIlIIllIlIlIIIllIIIl
                                If IlIIIIlIIllIIIlIIllIIlll Then
                                    IlIIIIlIIllIIIllIIlllIIl = IlIIIIlIIllIIlIIIIlIIIIl
                                End If

                                ' The centring check runs only for children of
                                ' LayoutCentringCheckKind and looks for partners of
                                ' LayoutCentringPartnerKind to their right. If the two kind
                                ' settings are equal, j can be i, and then first is minus
                                ' widths(i).
                                If kinds(i) = LayoutCentringCheckKind Then
                                    IlIIIIlIIIIlIIIlIllIIIIl = True
                                    For j = LayoutCentringPassFirstIndex To nodeCount - LayoutCentringPassLastIndexOffset
                                        If included(j) And kinds(j) = LayoutCentringPartnerKind Then
                                            If IlIIIIlIIlIIIlllIIlIIlll = IlIIIIlIIlIIIlllIIlIlIlI Then
                                                IlIIIIlIIlIIIlllIIlIIlll = IlIIIIlIIlIIIlllIIlIlIlI
                                            End If
                                            ' first is the gap from i's right edge to j's left
                                            ' edge. second and third both hold the top
                                            ' difference, and fourth the bottom difference.
                                            first = lefts(j) - lefts(i) - widths(i)
                                            ' second is kept between minus
                                            ' LayoutCentringTopTolerance and heights(i). This lets
                                            ' i's top sit up to the tolerance above j's top, or up
                                            ' to i's own height below it.
                                            second = tops(i) - tops(j)
                                            third = tops(i) - tops(j)
                                            ' fourth compares the bottom edges. A positive value
                                            ' means j extends further down than i.
                                            fourth = tops(j) + heights(j) - (tops(i) + heights(i))
                                            IlIIIIlIIllIlIIllIIIIllI = IlIIIIlIIllIlIIllIIIIllI + IlIIIIlIIllIIIllIlIlIIll
                                            ' third = fourth holds exactly when i is vertically
                                            ' centred on j, with equal gaps above and below, so
                                            ' centred pairs are never flagged. For example, j at
                                            ' top 100 with height 30 and i at top 100 with
                                            ' height 20 give third 0 and fourth 10, which is not
                                            ' centred.
                                            If first >= LayoutMinimumCentringGap And first <= LayoutMaximumCentringGap And second >= 0 - LayoutCentringTopTolerance And second <= heights(i) And Math.Abs(heights(j) - heights(i)) <= LayoutMaximumCentringHeightDifference And Not (third = fourth) Then
                                                IlIIIIlIIllIlIIlIIlllIII = IlIIIIlIIllIlIIlIIlllIII + IlIIIIlIIllIIllllIIIIIlI
                                                ' A pair is flagged only when the gap is within the
                                                ' centring range, the heights differ by at most
                                                ' LayoutMaximumCentringHeightDifference, and i is
                                                ' not already centred. One note is added for each
                                                ' such partner.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutCentringNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutCentringNoteSourceAttribute).Value & LayoutCentringNote
                                                ' The suggestion is j's top plus the scaled height
                                                ' difference, minus i's top. With the numbers above
                                                ' it is 100 + 10 / constant - 100, rounded.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutCentringSuggestionTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutCentringSuggestionSourceAttribute).Value & LayoutCentringSuggestionPrefix & Math.Round(tops(j) + (heights(j) - heights(i)) / LayoutCentringSuggestionDivisor - tops(i), LayoutCentringSuggestionDigits).ToString & LayoutCentringSuggestionSuffix
                                                IlIIIIlIIIIlIIIlIIIllIIl = True
                                            End If
                                            If IlIIIIlIIllIIIlIIllIlIlI Then
                                                IlIIIIlIIllIIIllIllIIlIl = IlIIIIlIIlIIIIlIlIIlIllI
                                            End If
                                        End If
                                    Next j
                                    IlIIIIlIIllIIIllIlIlIIll = IlIIIIlIIllIIIllIlIlIIll + IlIIIIlIIlIIIIlIIllllIlI
                                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIIIlIlIlIlIl Then
                                        IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIIIlIlIlIlIl
                                    End If
                                    If IlIIIIlIIlIIIIlIlIlIIlII Then
                                        IlIIIIlIIllIlIlIlIIIIlll = IlIIIIlIIlIIIIlIlIlIIlII
                                    End If
                                    IlIIIIlIIlIIIIlIlIIIIlIl = IlIIIIlIIlIIIIlIlIIIIlIl + IlIIIIlIIllIIlIIIIlllIIl
                                End If
                                IlIIIIlIIllIIlllIIlIIIlI = IlIIIIlIIllIIlllIIlIIIlI + IlIIIIlIIllIIIIllIIIIlIl
                                IlIIIIlIIllIIllllIIIIIlI = IlIIIIlIIllIIllllIIIIIlI + IlIIIIlIIlIIIIlIIIlllIIl
                                IlIIIIlIIIIlIIlllIIlIlIl = True

                                ' j runs over every child, including i itself. With j = i,
                                ' third is 0, so the lower bound on Math.Abs(third) decides
                                ' whether an element is paired with itself. Each matching pair
                                ' is visited from both sides, so both children get a note,
                                ' with third of opposite sign.
                                For j = LayoutSpacingPassFirstIndex To nodeCount - LayoutSpacingPassLastIndexOffset
                                    If IlIIIIlIIllIIIlIIIllIlll Then
                                        IlIIIIlIIllIIlIIIlllIIll = IlIIIIlIIllIIIllIlIlIIll
                                    End If
                                    IlIIIIlIIIIlIIlllIIIlIII = True
                                    ' Unlike the stacked and centring checks, the spacing check
                                    ' runs for every included child whatever its kind, pairing it
                                    ' only with children of exactly the same kind.
                                    If included(j) And kinds(i) = kinds(j) Then
                                        IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIlIIlIIllIlI
                                        first = heights(i)
                                        second = heights(j)
                                        third = tops(j) - tops(i)
                                        ' fourth is signed. For a pair 20 apart horizontally, one
                                        ' side sees 20 and the other -20, so the two children of
                                        ' the same pair can get different note forms.
                                        fourth = lefts(j) - lefts(i)
                                        If IlIIIIlIIllIIlIlIIllIlII Then
                                            IlIIIIlIIllIIlIlIIllIlII = IlIIIIlIIllIIlIlIIllIlII
                                        End If
                                        IlIIIIlIIllIIllIIIIllIII = IlIIIIlIIllIIIlllIIlIlll
                                        IlIIIIlIIIIlIlIIIIIlIIIl = True
                                        ' The pair must have equal heights and a vertical
                                        ' distance within range. fourth, the horizontal
                                        ' offset, then picks which note form is written.
                                        If Math.Abs(third) >= LayoutMinimumSpacingDistance And Math.Abs(third) <= LayoutMaximumSpacingDistance And first = second Then
                                            IlIIIIlIIllIlIlIlIIIIIll = IlIIIIlIIllIlIlIlIIIIIll + IlIIIIlIIllIIllIIlIIIlII
                                            IlIIIIlIIllIlIlIIlIIlIIl = IlIIIIlIIllIlIIlIIlIIllI
                                            IlIIIIlIIIIlIIllIllIIIIl = True
                                            ' Equal heights are tested with = on whole Integers,
                                            ' so a difference of even 1 means the pair is not
                                            ' compared.
                                            If fourth >= LayoutSpacingNoteFormThreshold Then
                                                ' The reference text written next reads the
                                                ' partner's name from child j's node through
                                                ' LayoutSpacingPartnerNameAttribute, not from
                                                ' names(j). A missing attribute there throws and
                                                ' ends the review. The text includes the signed
                                                ' vertical distance third, so a partner below gives
                                                ' a positive number.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutSpacingNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutSpacingNoteSourceAttribute).Value & LayoutSpacingNote
                                                ' Left returns the whole string when it is shorter
                                                ' than the requested length.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutSpacingReferenceTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutSpacingReferenceSourceAttribute).Value & LayoutSpacingReferencePrefix & Left(node.ChildNodes.Item(j).Attributes.GetNamedItem(LayoutSpacingPartnerNameAttribute).Value, LayoutSpacingPartnerNameLength) & LayoutSpacingDistancePrefix & third.ToString & LayoutSpacingReferenceSuffix
                                            Else
                                                IlIIIIlIIllIIlIIlIIlIlII = IlIIIIlIIllIIlIIlIIlIlII + IlIIIIlIIlIIIIlIIIlllIII
                                                ' The alternate form mirrors the main one but uses
                                                ' its own attributes, note text, partner name
                                                ' attribute and name length. The distance written is
                                                ' still the signed vertical distance third.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutAlternateSpacingNoteTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutAlternateSpacingNoteSourceAttribute).Value & LayoutAlternateSpacingNote
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutAlternateSpacingReferenceTargetAttribute).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(LayoutAlternateSpacingReferenceSourceAttribute).Value & LayoutAlternateSpacingReferencePrefix & Left(node.ChildNodes.Item(j).Attributes.GetNamedItem(LayoutAlternateSpacingPartnerNameAttribute).Value, LayoutAlternateSpacingPartnerNameLength) & LayoutAlternateSpacingDistancePrefix & third.ToString & LayoutAlternateSpacingReferenceSuffix
                                                IlIIIIlIIIIlIlllIllIlIII = True
                                            End If
                                            If IlIIIIlIIllIlIIIIlIllIlI Then
                                                IlIIIIlIIllIIlIIIlIllIIl = IlIIIIlIIllIlIIIIlIllIlI
                                            End If
                                        End If
                                        If IlIIIIlIIlIIIIIlIIlllIlI = IlIIIIlIIlIIIIIlIlIIlIIl Then
                                            IlIIIIlIIlIIIIIlIIlllIlI = IlIIIIlIIlIIIIIlIlIIlIIl
                                        End If
                                        If IlIIIIlIIllIIlIlIIIlIlII Then
                                            IlIIIIlIIllIlIIIIlIIIlll = IlIIIIlIIllIIlIlIIIlIlII
                                        End If
                                        IlIIIIlIIllIIlIIIIlllIII = IlIIIIlIIllIIlIIIIlllIII + IlIIIIlIIllIlIlIIlllIlII
                                        IlIIIIlIIllIIllIlIIIIIIl = IlIIIIlIIllIIllIIIIllIII
                                    End If
                                    IlIIIIlIIllIlIlIlIIIIIll = IlIIIIlIIllIlIlIlIIIIIll + IlIIIIlIIllIIllIIlIIIlII
                                Next j
                                IlIIIIlIIlIIIIlIIlIIlIII = IlIIIIlIIlIIIIlIIlIIlIII + IlIIIIlIIllIlIIlIllIIllI
                                IlIIIIlIIllIIlIIlIIllIlI = IlIIIIlIIllIIlIIlIIlIlII
                                IlIIIIlIIIIlIIlllIIlIlIl = True
                                IlIIIIlIIlIIIIlIlIIllIIl = IlIIIIlIIlIIIIlIlIIllIIl + IlIIIIlIIlIIIlIlIIIllIIl
                            End If
                            IlIIIIlIIllIIIIlIIlllIII = IlIIIIlIIllIIIIlIIlllIII + IlIIIIlIIlIIIIlIIIlllIII
                        Next i
                        ' Notes are written in place on the child nodes, so the caller sees them
                        ' in the same XmlNode without any return value.
                        IlIIIIlIIllIIIIlIlllIIlI = IlIIIIlIIllIIllIIIlllIII
                        IlIIIIlIIlIIIlIlIlIlIlll = IlIIIIlIIlIIIlIlIlIlIlll + IlIIIIlIIllIIllIIIIllIII
                    End If
                    IlIIIIlIIllIIlIIlIIlIlII = IlIIIIlIIllIIlIIlIIlIlII + IlIIIIlIIllIIIIlIllIIIll
                End If
                If IlIIIIlIIllIIlllIllIIlIl Then
                    IlIIIIlIIlIIIIlIIIIlIIll = IlIIIIlIIllIlIlIIIllIlIl
                End If
                ' This runs for every node with children, including nodes skipped by the
                ' child-count limit. It does not run when an exception ended the review.
                IlIIIIlIIllIIlllIIIllIIl = IlIIIIlIIllIIllIlIIIIIIl
            End If
        Catch ex As Exception
            ' Any exception in the body ends the review of this node here. Notes already
            ' appended to earlier children stay in the document, so a failure can leave a node
            ' only partly annotated.
            Module1.LogProcessingError(LayoutReviewErrorMessage)
        End Try
        ' The Catch does not rethrow, so the code from here to the end of the method runs both
        ' after a full review and after one ended by an exception.
        IlIIIIlIIlIIIIlIIIlIIIlI = IlIIIIlIIlIIIIlIIIlIIIlI + IlIIIIlIIllIIIlllIIlIlll
        If IlIIIIlIIllIlIIIlIIlIlII Then
            IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIllIlIIIlIIlIlII
        End If
    End Sub

End Module
