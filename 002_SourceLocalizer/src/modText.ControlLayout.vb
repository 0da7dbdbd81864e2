Partial Module modText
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
    Public IlIIIlIlIIIlIIIlIIIllIII As String
    Public IlIIIlIlIIIlIIIlIIlIlIII As Integer
    Public IlIIIlIlIIIlIIIlIIllIIlI As String
    Public IlIIIlIlIIIlIIIlIIlllIlI As String
    Public IlIIIlIlIIIlIIIlIlIIIIIl As String
    Public IlIIIlIlIIIlIIIlIlIIIIlI As String
    Public IlIIIlIlIIIlIIIlIlIlIlIl As String
    Public IlIIIlIlIIIlIIIlIlIllIIl As Integer
    Public IlIIIlIlIIIlIIIlIllIIlIl As String
    Public IlIIIlIlIIIlIIIlIlllIIll As String
    Public IlIIIlIlIIIlIIIlIllllIlI As Integer
    Public IlIIIlIlIIIlIIIllIIIIlll As Integer
    Public IlIIIlIlIIIlIIIllIIlIlll As Integer
    Public IlIIIlIlIIIlIIIllIlIIlIl As String
    Public IlIIIlIlIIIlIIIllIlIlIIl As String
    Public IlIIIlIlIIIlIIllIIIlIIlI As String
    Public IlIIIlIlIIIlIIllIIIlIllI As Integer
    Public IlIIIlIlIIIlIIllIIlIIIll As Integer
    Public IlIIIlIlIIIlIIllIIlIIlIl As Integer
    Public IlIIIlIlIIIlIIllIIllIIIl As Integer
    Public IlIIIlIlIIIlIIllIIllIllI As String
    Public IlIIIlIlIIIlIIllIlIIIIll As String
    Public IlIIIlIlIIIlIIllIlIIIlll As String
    Public IlIIIlIlIIIlIIllIlIlIlIl As Integer
    Public IlIIIlIlIIIlIIllIlIllIIl As String
    Public IlIIIlIlIIIlIIllIllIIIll As String
    Public IlIIIlIlIIIlIIllIllIlIlI As String
    Public IlIIIlIlIIIlIIllIllllIII As String
    Public IlIIIlIlIIIlIIlllIIIlIIl As Integer
    Public IlIIIlIlIIIlIIlllIIlIIlI As String
    Public IlIIIlIlIIIlIIlllIIllIIl As Integer
    Public IlIIIlIlIIIlIIlllIlIIIll As Integer
    Public IlIIIlIlIIIlIlIIIIIlIIll As Integer
    Public IlIIIlIlIIIlIlIIIIlIIIIl As String
    Public IlIIIlIlIIIlIlIIIIlIIllI As Integer
    Public IlIIIlIlIIIlIlIIIIllIIlI As String
    Public IlIIIlIlIIIlIlIIIIllIlIl As Integer
    Public IlIIIlIlIIIlIlIIIlIIlIII As Integer
    Public IlIIIlIlIIIlIlIIIlIIlIIl As String
    Public IlIIIlIlIIIlIlIIIlIIlIlI As Integer
    Public IlIIIlIlIIIlIlIIIlIllIIl As Integer
    Public IlIIIlIlIIIlIlIIIlIllIlI As Integer
    Public IlIIIlIlIIIlIlIIIllIIIlI As Integer
    Public IlIIIlIlIIIlIlIIIllIIIll As Integer
    Public IlIIIlIlIIIlIlIIIlllIllI As Integer
    Public IlIIIlIlIIIlIlIIlIIIIIIl As Integer
    Public IlIIIlIlIIIlIlIIlIIIIIll As Integer
    Public IlIIIlIlIIIlIlIIlIIIlIII As Integer
    Public IlIIIlIlIIIlIlIIlIIlIlII As String
    Public IlIIIlIlIIIlIlIIlIlIIlIl As Integer
    Public IlIIIlIlIIIlIlIIlIlIIllI As Integer
    Public IlIIIlIlIIIlIllIIIIlIIIl As Integer
    Public IlIIIlIlIIIlIllIIIIlIIlI As String
    Public IlIIIlIlIIIlIllIIIIlIIll As String
    Public IlIIIlIlIIIlIllIIIIllIIl As Integer
    Public IlIIIlIlIIIlIllIIIlIIIIl As Integer
    Public IlIIIlIlIIIlIllIIIlIIllI As Integer
    Public IlIIIlIlIIIlIllIIIllIllI As Integer
    Public IlIIIlIlIIIlIllIIlIIIIll As String
    Public IlIIIlIlIIIlIllIIlIIlIII As String
    Public IlIIIlIlIIIlIllIIlIlIlII As String
    Public IlIIIlIlIIIlIllIIlIllIlI As String
    Public IlIIIlIlIIIlIllIIllIIIlI As String
    Public IlIIIlIlIIIlIllIIllIlIII As String
    Public IlIIIlIlIIIlIllIIlllIIlI As String
    Public IlIIIlIlIIIlIllIIlllIlII As String
    Public IlIIIlIlIIIlIllIIllllIlI As String
    Public IlIIIlIlIIIlIllIlIIIIlIl As String
    Public IlIIIlIlIIIlIllIlIIlIIIl As String
    Public IlIIIlIlIIIlIllIlIlIIlIl As String
    Public IlIIIlIlIIIlIlllIIIlIIIl As String
    Public IlIIIlIlIIIlIlllIIlIIlll As Integer
    Public IlIIIlIlIIIlIlllIIllIlIl As String
    Public IlIIIlIlIIIlIlllIIlllIIl As String
    Public IlIIIlIlIIIlIlllIlIIIIlI As Integer
    Public IlIIIlIlIIIlIlllIlIlIIlI As Integer
    Public IlIIIlIlIIIlIlllIllIIIll As String
    Public IlIIIlIlIIIlIlllIlllIIlI As String
    Public IlIIIlIlIIIlIlllIlllIllI As String
    Public IlIIIlIlIIIlIllllIIIIIlI As Integer
    Public IlIIIlIlIIIlIllllIIIlIIl As Integer
    Public IlIIIlIlIIIlIllllIIIlIlI As String
    Public IlIIIlIlIIIlIllllIIlIIIl As Integer
    Public IlIIIlIlIIIlIllllIIlIIlI As Integer
    Public IlIIIlIlIIIlIllllIlIlIIl As Integer
    Public IlIIIlIlIIIllIIIIlIIIlII As String
    Public IlIIIlIlIIIllIIIIllIIIll As String
    Public IlIIIlIlIIIllIIIIllIIlIl As String
    Public IlIIIlIlIIIllIIIIllIIllI As String
    Public IlIIIlIlIIIllIIIIllIlIIl As Integer
    Public IlIIIlIlIIIllIIIlIIlIlII As String
    Public IlIIIlIlIIIllIIlIIIlIIlI As String
    Public IlIIIlIlIIIllIIlIIIllIlI As String
    Public IlIIIlIlIIIllIIlIIlIIlII As String
    Public IlIIIlIlIIIllIIlIIllIIll As String
    Public IlIIIlIlIIIllIIlIIllIlIl As String
    Public IlIIIlIlIIIllIIlIIllIllI As String
    Public IlIIIlIlIIIllIIlIIlllIIl As String
    Public IlIIIlIlIIIllIIlIlIIIIlI As String
    Public IlIIIlIlIIIllIIlIlIIIllI As String
    Public IlIIIlIlIIIllIIlIlIIIlll As String
    Public IlIIIlIlIIIllIIlIlIIlIII As String
    Public IlIIIlIlIIIllIIlIlIlIIll As String
    Public IlIIIlIlIIIllIIlIlIlIlIl As Integer
    Public IlIIIlIlIIIllIIlIllIIlII As String
    Public IlIIIlIlIIIllIIlIllIIlIl As String
    Public IlIIIlIlIIIllIIlIllIIlll As String
    Public IlIIIlIlIIIllIIlIllllIII As Integer
    Public IlIIIlIlIIIllIIlIllllIlI As String
    Public IlIIIlIlIIIllIIllIIIIIIl As Integer
    Public IlIIIlIlIIIllIIllIIlIIlI As Integer
    Public IlIIIlIlIIIllIIllIIlIlII As Integer
    Public IlIIIlIlIIIllIIllIIlIllI As Integer
    Public IlIIIlIlIIIllIIllIIllIlI As Integer
    Public IlIIIlIlIIIllIIllIlIIlIl As Integer
    Public IlIIIlIlIIIllIIllIlIlIlI As String
    Public IlIIIlIlIIIllIlIIIIlIlIl As Integer
    Public IlIIIlIlIIIllIlIIIIlIllI As String
    Public IlIIIlIlIIIllIlIIIlIIllI As String
    Public IlIIIlIlIIIllIlIIIllIIll As String
    Public IlIIIlIlIIIllIlIIIlllIIl As String
    Public IlIIIlIlIIIllIlIIlIIIlll As String
    Public IlIIIlIlIIIllIlIIlIlIIll As String
    Public IlIIIlIlIIIllIlIIlIlIlIl As String
    Public IlIIIlIlIIIllIlIIllIIlIl As String
    Public IlIIIlIlIIIllIlIIllIIllI As String
    Public IlIIIlIlIIIllIlIIlllIIIl As String
    Public IlIIIlIlIIIllIlIlIIIIlll As String
    Public IlIIIlIlIIIllIlIlIIlIIlI As String
    Public IlIIIlIlIIIllIlIlIIlIlll As Integer
    Public IlIIIlIlIIIllIlIlIIllIIl As Integer
    Public IlIIIlIlIIIllIlIlIlIlIIl As String
    Public IlIIIlIlIIIllIlIlIlIlIlI As String
    Public IlIIIlIlIIllIIlIIIlIIlII As Integer
    Public IlIIIlIlIIllIIlIIlIllIII As Integer
    ''' <summary>
    ''' Reads position, size, kind and name of each child of node, checks margins, alignment and
    ''' spacing against limits, and appends notes with suggested values to the child's
    ''' attributes.
    ''' </summary>
    Public Sub IlIIlIlIIllIIlIllIIlIIll(ByVal node As System.Xml.XmlNode)
        Try
            ' These starting values are overwritten when the For loops assign i and j.
            Dim i As Integer = IlIIIlIlIIllIIlIIlIllIII
            Dim j As Integer = IlIIIlIlIIllIIlIIIlIIlII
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
                If node.ChildNodes.Count <= IlIIIlIlIIIllIIllIIlIlII Then
                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIllllIlIIlll Then
                        IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIIllllIlIIlll
                    End If
                    Dim upperBound As Integer = IlIIIlIlIIIllIIllIIlIllI
                    'Get total node count
                    Dim nodeCount As Integer = node.ChildNodes.Count
                    ' VB array bounds are inclusive, so each array holds upperBound + 1
                    ' entries indexed by child position. A loop index past upperBound throws
                    ' and ends the review through the outer Catch.
                    Dim included(upperBound) As Boolean
                    Dim tops(upperBound) As Integer
                    Dim lefts(upperBound) As Integer
                    Dim widths(upperBound) As Integer
                    Dim heights(upperBound) As Integer
                    Dim kinds(upperBound) As String
                    Dim names(upperBound) As String
                    Dim totalWidth, totalHeight As Integer
                    Dim mode As String

                    ' included is reset so children that fail the filter stay out of every
                    ' later pass.
                    For i = IlIIIlIlIIIllIIllIIllIlI To nodeCount - IlIIIlIlIIIllIIllIIlIIlI
                        included(i) = False
                        If IlIIIIlIIllIlIIIIIllIllI Then
                            IlIIIIlIIllIlIIIIlllIlII = IlIIIIlIIllIlIIIIIllIllI
                        End If
                        IlIIIIlIIllIlIlIlIIIIIll = IlIIIIlIIllIlIlIlIIIIIll + IlIIIIlIIllIIllIlIIllIII
                        IlIIIIlIIIIlIlllIlllIllI = True
                        'Get reading
                        If node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIlIIIllI).Value <> IlIIIlIlIIIllIIlIlIIIlll And node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIlIIlIII).Value <> IlIIIlIlIIIllIIlIlIIIIlI And node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIllIIlII).Value <> IlIIIlIlIIIllIIlIllIIlll And node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIllIIlIl).Value <> IlIIIlIlIIIllIIlIIlllIIl Then
                            IlIIIIlIIllIIIlllIIIIllI = IlIIIIlIIllIIIlllIIIIllI + IlIIIIlIIllIIllllIIlIIIl
                            ' Non-numeric text makes Convert.ToInt32 throw, which ends the
                            ' review.
                            lefts(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIIllIllI).Value)
                            tops(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIIllIIll).Value)
                            widths(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIIllIlIl).Value)
                            heights(i) = Convert.ToInt32(node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIIIllIlI).Value)
                            kinds(i) = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIIIlIIlI).Value
                            names(i) = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIIlIllllIlI).Value
                            included(i) = True
                            If IlIIIIlIIllIIIlIIlIIlIIl Then
                                IlIIIIlIIllIIllIIIlIIllI = IlIIIIlIIllIlIlIIlIIlIIl
                            End If
                            IlIIIIlIIIIlIlllIlllIIlI = True
                        End If
                    Next i

                    ' A missing or non-numeric width on the parent falls back to the Catch
                    ' value instead of ending the review.
                    totalWidth = IlIIIlIlIIIllIIlIllllIII
                    Try
                        totalWidth = Convert.ToInt32(node.Attributes.GetNamedItem(IlIIIlIlIIIllIIllIlIlIlI).Value)
                    Catch ex As Exception
                        totalWidth = IlIIIlIlIIIllIIllIlIIlIl
                    End Try
                    totalHeight = IlIIIlIlIIIllIIllIIIIIIl
                    Try
                        totalHeight = Convert.ToInt32(node.Attributes.GetNamedItem(IlIIIlIlIIIllIIlIlIlIIll).Value)
                    Catch ex As Exception
                        totalHeight = IlIIIlIlIIIllIIlIlIlIlIl
                    End Try
                    IlIIIIlIIllIIlllIIIllIIl = IlIIIIlIIllIIlllIIIllIIl + IlIIIIlIIllIIIllIllIIlIl
                    ' A missing mode attribute falls back to the Catch value.
                    mode = IlIIIlIlIIIllIIlIIlIIlII
                    Try
                        mode = node.Attributes.GetNamedItem(IlIIIlIlIIIlIlIIlIIlIlII).Value.ToString
                    Catch ex As Exception
                        mode = IlIIIlIlIIIlIlIIIlIIlIIl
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
                    If Not (totalHeight = IlIIIlIlIIIlIlIIIlIIlIlI) And Not (totalWidth = IlIIIlIlIIIlIlIIIlIIlIII) Then
                        ' offset becomes the height of a full-width child found by the next
                        ' loop, and vertical margins are then measured below it. If several
                        ' children match, the last in document order wins.
                        Dim offset As Integer = IlIIIlIlIIIlIlIIIllIIIll
                        IlIIIIlIIllIlIIlIlllIIll = IlIIIIlIIllIlIIlIlllIIll + IlIIIIlIIlIIIIlIIllllIIl
                        Dim first, second, third, fourth As Integer
                        For i = IlIIIlIlIIIlIlIIIllIIIlI To nodeCount - IlIIIlIlIIIlIlIIIIllIlIl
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
                                If System.Text.RegularExpressions.Regex.IsMatch(names(i), IlIIIlIlIIIlIlIIIIllIIlI, System.Text.RegularExpressions.RegexOptions.IgnoreCase) Then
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
                                    If lefts(i) = IlIIIlIlIIIlIlIIIIIlIIll And tops(i) = IlIIIlIlIIIlIlIIIlllIllI And widths(i) = totalWidth Then
                                        offset = heights(i)
                                    End If
                                    IlIIIIlIIlIIIIlIIllllIlI = IlIIIIlIIlIIIIlIIllllIlI + IlIIIIlIIllIIllIlIIllIII
                                End If
                            End If
                        Next i

                        first = IlIIIlIlIIIlIlIIlIlIIllI
                        second = IlIIIlIlIIIlIlIIlIlIIlIl
                        third = IlIIIlIlIIIlIlIIlIIIIIll
                        fourth = IlIIIlIlIIIlIlIIlIIIIIIl
                        For i = IlIIIlIlIIIlIlIIlIIIlIII To nodeCount - IlIIIlIlIIIlIlIIIlIllIIl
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
                                If first <= IlIIIlIlIIIlIlIIIlIllIlI And second <= IlIIIlIlIIIlIlIIIIlIIllI And Not (first = second) Then
                                    IlIIIIlIIllIlIIlIllIIllI = IlIIIIlIIllIlIIlIllIIllI + IlIIIIlIIlIIIIlIIIIlIIll
                                    ' Notes are appended with &, so running the review again
                                    ' on the same document adds them a second time. The target
                                    ' attribute must already exist, or the assignment throws.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIlIIIIlIIIIl).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIlIIlIIIl).Value & IlIIIlIlIIIlIllIIlIIIIll
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIIlIIlIII).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIIllIlIII).Value & IlIIIlIlIIIlIllIIllIIIlI & Math.Round((first - second) / IlIIIlIlIIIlIllIIIllIllI, IlIIIlIlIIIlIllIIIIllIIl).ToString & IlIIIlIlIIIlIllIIIIlIIll
                                    IlIIIIlIIllIIlIIlIIIIIll = IlIIIIlIIllIIlIIlIIIIIll + IlIIIIlIIllIIIllIllIIIll
                                ElseIf Math.Abs(first - second) <= IlIIIlIlIIIlIllIIIIlIIIl And Not (first = second) Then
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIIIIlIIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIIlllIlII).Value & IlIIIlIlIIIlIllIIllllIlI
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIIlllIIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIllIlIlIIlIl).Value & IlIIIlIlIIIlIllIlIIIIlIl & (first - second).ToString & IlIIIlIlIIIlIllIIlIlIlII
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
                                If mode.ToUpper <> IlIIIlIlIIIlIllIIlIllIlI.ToUpper And first <= IlIIIlIlIIIlIllIIIlIIllI And second <= IlIIIlIlIIIlIllIIIlIIIIl And Not (first = second) And third >= IlIIIlIlIIIlIIlllIIllIIl Then
                                    IlIIIIlIIllIlIlIIlllIlII = IlIIIIlIIllIIllllIIlIIIl
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIlllIIlIIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIllIlIIIIll).Value & IlIIIlIlIIIlIIllIlIIIlll
                                    ' Only (fourth - third) is divided before it is subtracted
                                    ' from first. With first 20, fourth 370 and third 20, the
                                    ' value is 20 minus 350 divided by the constant, then
                                    ' rounded.
                                    node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIllIllIIIll).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIllIllIlIlI).Value & IlIIIlIlIIIlIIllIIllIllI & Math.Round(first - (fourth - third) / IlIIIlIlIIIlIIllIIllIIIl, IlIIIlIlIIIlIIllIIIlIllI).ToString & IlIIIlIlIIIlIIllIIIlIIlI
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

                                If kinds(i) = IlIIIlIlIIIlIIllIllllIII Then
                                    IlIIIIlIIIIlIlIIIIllIIll = True
                                    ' This loop and the two later inner loops pass over the
                                    ' children skipped during reading (included(j) False).
                                    For j = IlIIIlIlIIIlIIlllIlIIIll To nodeCount - IlIIIlIlIIIlIIlllIIIlIIl
                                        IlIIIIlIIIIlIllIlIIIIlll = True
                                        If included(j) And kinds(j) <> IlIIIlIlIIIlIIllIlIllIIl Then
                                            IlIIIIlIIllIIllIIIlIIllI = IlIIIIlIIllIIllIIIlIIllI + IlIIIIlIIllIIIllIlIIIlII
                                            If IlIIIIlIIlIIIIIlIllIlIIl = IlIIIIlIIlIIlIIIIIlIIlll Then
                                                IlIIIIlIIlIIIIIlIllIlIIl = IlIIIIlIIlIIlIIIIIlIIlll
                                            End If
                                            ' first is the left-edge difference, and second is
                                            ' the gap from i's bottom to j's top. For example, i
                                            ' at left 10, top 40 and height 15 with j at left 12
                                            ' and top 60 gives first -2 and second 5.
                                            first = lefts(i) - lefts(j)
                                            second = tops(j) - tops(i) - heights(i)
                                            IlIIIIlIIIIlIllIIIllIlll = True
                                            ' Because of Or, a pair is flagged unless both
                                            ' offsets hit their exact targets.
                                            If Math.Abs(first) <= IlIIIlIlIIIlIIllIlIlIlIl And Math.Abs(second) <= IlIIIlIlIIIlIIllIIlIIIll And (Not (first = IlIIIlIlIIIlIIllIIlIIlIl) Or Not (second = IlIIIlIlIIIlIIIllIIlIlll)) Then
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIIlIlIIIIIl).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIIlIlIIIIlI).Value & IlIIIlIlIIIlIIIlIllIIlIl
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIIlIIlllIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIIIlIIllIIlI).Value & IlIIIlIlIIIlIIIlIIIllIII & first.ToString & IlIIIlIlIIIlIIIlIlllIIll & (second - IlIIIlIlIIIlIIIlIllllIlI).ToString & IlIIIlIlIIIlIIIllIlIlIIl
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

                                If kinds(i) = IlIIIlIlIIIlIIIllIlIIlIl Then
                                    IlIIIIlIIIIlIIIlIllIIIIl = True
                                    For j = IlIIIlIlIIIlIIIllIIIIlll To nodeCount - IlIIIlIlIIIlIIIlIlIllIIl
                                        If included(j) And kinds(j) = IlIIIlIlIIIlIIIlIlIlIlIl Then
                                            If IlIIIIlIIlIIIlllIIlIIlll = IlIIIIlIIlIIIlllIIlIlIlI Then
                                                IlIIIIlIIlIIIlllIIlIIlll = IlIIIIlIIlIIIlllIIlIlIlI
                                            End If
                                            ' first is the gap from i's right edge to j's left
                                            ' edge. second and third both hold the top
                                            ' difference, and fourth the bottom difference.
                                            first = lefts(j) - lefts(i) - widths(i)
                                            second = tops(i) - tops(j)
                                            third = tops(i) - tops(j)
                                            fourth = tops(j) + heights(j) - (tops(i) + heights(i))
                                            IlIIIIlIIllIlIIllIIIIllI = IlIIIIlIIllIlIIllIIIIllI + IlIIIIlIIllIIIllIlIlIIll
                                            ' third = fourth holds exactly when i is vertically
                                            ' centred on j, with equal gaps above and below, so
                                            ' centred pairs are never flagged. For example, j at
                                            ' top 100 with height 30 and i at top 100 with
                                            ' height 20 give third 0 and fourth 10, which is not
                                            ' centred.
                                            If first >= IlIIIlIlIIIlIIIlIIlIlIII And first <= IlIIIlIlIIIlIllllIIlIIIl And second >= 0 - IlIIIlIlIIIlIllllIIlIIlI And second <= heights(i) And Math.Abs(heights(j) - heights(i)) <= IlIIIlIlIIIlIlllIlIIIIlI And Not (third = fourth) Then
                                                IlIIIIlIIllIlIIlIIlllIII = IlIIIIlIIllIlIIlIIlllIII + IlIIIIlIIllIIllllIIIIIlI
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIlllIllIIIll).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIlllIIlllIIl).Value & IlIIIlIlIIIlIlllIIllIlIl
                                                ' The suggestion is j's top plus the scaled height
                                                ' difference, minus i's top. With the numbers above
                                                ' it is 100 + 10 / constant - 100, rounded.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIlllIIIlIIIl).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIlIlllIlllIllI).Value & IlIIIlIlIIIlIlllIlllIIlI & Math.Round(tops(j) + (heights(j) - heights(i)) / IlIIIlIlIIIlIllllIlIlIIl - tops(i), IlIIIlIlIIIlIllllIIIlIIl).ToString & IlIIIlIlIIIlIllllIIIlIlI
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
                                For j = IlIIIlIlIIIlIllllIIIIIlI To nodeCount - IlIIIlIlIIIlIlllIlIlIIlI
                                    If IlIIIIlIIllIIIlIIIllIlll Then
                                        IlIIIIlIIllIIlIIIlllIIll = IlIIIIlIIllIIIllIlIlIIll
                                    End If
                                    IlIIIIlIIIIlIIlllIIIlIII = True
                                    If included(j) And kinds(i) = kinds(j) Then
                                        IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIlIIlIIllIlI
                                        first = heights(i)
                                        second = heights(j)
                                        third = tops(j) - tops(i)
                                        fourth = lefts(j) - lefts(i)
                                        If IlIIIIlIIllIIlIlIIllIlII Then
                                            IlIIIIlIIllIIlIlIIllIlII = IlIIIIlIIllIIlIlIIllIlII
                                        End If
                                        IlIIIIlIIllIIllIIIIllIII = IlIIIIlIIllIIIlllIIlIlll
                                        IlIIIIlIIIIlIlIIIIIlIIIl = True
                                        ' The pair must have equal heights and a vertical
                                        ' distance within range. fourth, the horizontal
                                        ' offset, then picks which note form is written.
                                        If Math.Abs(third) >= IlIIIlIlIIIlIlllIIlIIlll And Math.Abs(third) <= IlIIIlIlIIIllIlIlIIllIIl And first = second Then
                                            IlIIIIlIIllIlIlIlIIIIIll = IlIIIIlIIllIlIlIlIIIIIll + IlIIIIlIIllIIllIIlIIIlII
                                            IlIIIIlIIllIlIlIIlIIlIIl = IlIIIIlIIllIlIIlIIlIIllI
                                            IlIIIIlIIIIlIIllIllIIIIl = True
                                            If fourth >= IlIIIlIlIIIllIlIlIIlIlll Then
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIlIIlIIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIlIIIlll).Value & IlIIIlIlIIIllIlIIllIIllI
                                                ' Left returns the whole string when it is shorter
                                                ' than the requested length.
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIllIIlIl).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIIlllIIl).Value & IlIIIlIlIIIllIlIIIllIIll & Left(node.ChildNodes.Item(j).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIIIlIllI).Value, IlIIIlIlIIIllIlIIIIlIlIl) & IlIIIlIlIIIllIlIIlllIIIl & third.ToString & IlIIIlIlIIIllIlIlIlIlIIl
                                            Else
                                                IlIIIIlIIllIIlIIlIIlIlII = IlIIIIlIIllIIlIIlIIlIlII + IlIIIIlIIlIIIIlIIIlllIII
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIlIlIlIlI).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIlIIIIlll).Value & IlIIIlIlIIIllIlIIlIlIIll
                                                node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIlIlIlIl).Value = node.ChildNodes.Item(i).Attributes.GetNamedItem(IlIIIlIlIIIllIlIIIlIIllI).Value & IlIIIlIlIIIllIIIlIIlIlII & Left(node.ChildNodes.Item(j).Attributes.GetNamedItem(IlIIIlIlIIIllIIIIlIIIlII).Value, IlIIIlIlIIIllIIIIllIlIIl) & IlIIIlIlIIIllIIIIllIIllI & third.ToString & IlIIIlIlIIIllIIIIllIIIll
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
                        IlIIIIlIIllIIIIlIlllIIlI = IlIIIIlIIllIIllIIIlllIII
                        IlIIIIlIIlIIIlIlIlIlIlll = IlIIIIlIIlIIIlIlIlIlIlll + IlIIIIlIIllIIllIIIIllIII
                    End If
                    IlIIIIlIIllIIlIIlIIlIlII = IlIIIIlIIllIIlIIlIIlIlII + IlIIIIlIIllIIIIlIllIIIll
                End If
                If IlIIIIlIIllIIlllIllIIlIl Then
                    IlIIIIlIIlIIIIlIIIIlIIll = IlIIIIlIIllIlIlIIIllIlIl
                End If
                IlIIIIlIIllIIlllIIIllIIl = IlIIIIlIIllIIllIlIIIIIIl
            End If
        Catch ex As Exception
            ' Any exception in the body ends the review of this node here. Notes already
            ' appended to earlier children stay in the document, so a failure can leave a node
            ' only partly annotated.
            Module1.IlIIlIlIIlIIIIllIllIlIIl(IlIIIlIlIIIllIIIIllIIlIl)
        End Try
        IlIIIIlIIlIIIIlIIIlIIIlI = IlIIIIlIIlIIIIlIIIlIIIlI + IlIIIIlIIllIIIlllIIlIlll
        If IlIIIIlIIllIlIIIlIIlIlII Then
            IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIllIlIIIlIIlIlII
        End If
    End Sub

End Module
