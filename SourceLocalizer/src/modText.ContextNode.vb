' Turns the child elements of a language XML node into nested <entry> text, one entry per child,
' and recurses into each child's own children. While it walks, it appends to two caller-owned
' ByRef strings: a tab-separated context record and an HTML table-row export, both shared by every
' level of the recursion. With context requested, prepareContextNode runs first on each level so
' that the id and text attributes exist on that level's elements. Any exception is caught and
' logged, and the text built up to that point is returned.
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Module modText
    ' untranslateString writes each child of a language XML node as an <entry> element (its
    ' children nested inside it, an element a line), and adds the entries that have a text to
    ' the context record (id, key and text, tab-separated, a line each) and to the export (a
    ' table row each, its fields escaped for HTML).
    Private Const emptyText As String = "", emptyKeyText As String = ""
    ''' <summary>
    ''' The loop runs over indices 0 to Count - 1 of the node's children.
    ''' </summary>
    Private Const loopStartIndex As Integer = 0, loopEndOffset As Integer = 1
    ''' <summary>
    ''' Depth only decides the top marker: the caller's first level is 0, and each recursive call
    ''' adds one.
    ''' </summary>
    Private Const topDepth As Integer = 0, depthStep As Integer = 1

    ''' <summary>
    ''' Chr(10) ends every entry with a line feed.
    ''' </summary>
    Private Const annotOpenText As String = "<entry", annotCloseText As String = "</entry>", annotLineEndCode As Integer = 10
    ' The optional parts: written only where the entry's attribute is not empty.
    Private Const attr1Name As String = "type", attr1Default As String = "", attr1ValueName As String = "type", attr1Prefix As String = " type=""", attr1Suffix As String = """"
    Private Const attr2Name As String = "tooltip", attr2Default As String = "", attr2ValueName As String = "tooltip", attr2Prefix As String = " tooltip=""", attr2Suffix As String = """"
    Private Const attr3Name As String = "shortcut", attr3Default As String = "", attr3ValueName As String = "shortcut", attr3Prefix As String = " shortcut=""", attr3Suffix As String = """"
    Private Const attr4Name As String = "comment", attr4Default As String = "", attr4ValueName As String = "comment", attr4Prefix As String = " comment=""", attr4Suffix As String = """"
    Private Const topDepthText As String = " top=""True"""
    Private Const idOpenText As String = " id=", idName As String = "id", idPrefix As String = """", idSuffix As String = """"
    ' The key: file:form.control.property#index.
    Private Const keyPrefix As String = "", keyPart1Name As String = "file", keySeparator1 As String = ":", keyPart2Name As String = "form", keySeparator2 As String = ".", keyPart3Name As String = "control", keySeparator3 As String = ".", keyPart4Name As String = "property", keySeparator4 As String = "#", keyPart5Name As String = "index", keySuffix As String = ""
    ' The name's value stays open: the text's part or the status's opening closes it.
    Private Const keyOutputPrefix As String = " key=""", keyOutputSeparator As String = """ name=""", keyOutputValueName As String = "name"
    ' A text goes on one line: its line breaks become a space.
    Private Const sourceCheckName As String = "text", sourceCheckDefault As String = "", sourcePrefix As String = """ text=""", sourceName As String = "text", sourcePattern As String = "\s*[\r\n]+\s*", sourceReplacement As String = " "
    ''' <summary>
    ''' The context attribute is appended straight after the key with no separator, so the key
    ''' "a.frm:F.C.Caption#0" with context "x" gives "a.frm:F.C.Caption#0x".
    ''' </summary>
    Private Const contextIdName As String = "id", contextSeparator As String = vbTab, contextKeySuffixName As String = "context", contextTextSeparator As String = vbTab, contextTextName As String = "text", contextPattern As String = sourcePattern, contextReplacement As String = sourceReplacement, contextLineEndCode As Integer = 10
    ' The export row: id, key, name, four empty cells to fill in, and the text.
    Private Const fromPrefix As String = "<tr><td>", fromIdName As String = "id", fromSeparator1 As String = "</td><td>", fromSeparator2 As String = "</td><td>", fromValueName As String = "name", fromSeparator3 As String = "</td><td>"
    Private Const fromColumn1 As String = "</td><td>", fromColumn2 As String = "</td><td>", fromColumn3 As String = "</td><td>", fromColumn4 As String = "</td><td>"
    Private Const fromTextName As String = "text", fromPattern As String = sourcePattern, fromReplacement As String = sourceReplacement, fromSuffix As String = "</td></tr>", fromLineEndCode As Integer = 10
    ''' <summary>
    ''' The leading quote closes whichever value was left open: the name's, or the text's.
    ''' </summary>
    Private Const statusOpenText As String = """", statusPrefix As String = " status=""", statusName As String = "status"
    ''' <summary>
    ''' The children flag is written only for entries whose type is not empty.
    ''' </summary>
    Private Const childCheckName As String = "type", childCheckDefault As String = "", withChildrenText As String = """ children=""True", withoutChildrenText As String = """ children=""False"
    Private Const attrCloseText As String = """", tagCloseText As String = ">"
    ''' <summary>
    ''' The note goes after the tag's closing bracket, as element content, written as it stands.
    ''' </summary>
    Private Const noteCheckName As String = "note", noteCheckDefault As String = "", notePrefix As String = "<note>", noteName As String = "note", noteSuffix As String = "</note>"
    ' The children of a locked, hidden, not localizable or translated entry are not listed.
    Private Const skip1Name As String = "locked", skip1Value As String = "True", skip2Name As String = "visible", skip2Value As String = "False", skip3Name As String = "localizable", skip3Value As String = "False", skip4Name As String = "translated", skip4Value As String = "True"
    ''' <summary>
    ''' Marks an entry whose children exist but are not listed.
    ''' </summary>
    Private Const skippedChildText As String = "<skipped />"
    ''' <summary>
    ''' Logged for any exception inside the loop, not only a missing attribute.
    ''' </summary>
    Private Const errorMessageText As String = "The untranslated texts could not be listed: an entry of the language XML lacks an attribute."

    ''' <summary>Gives the children of node the attributes of the context record that they lack, empty.</summary>
    Private Sub prepareContextNode(ByVal node As XmlNode)
        ' Only the direct children are prepared here; deeper levels are prepared by the recursive
        ' call on each level.
        For Each child As XmlNode In node.ChildNodes
            Dim entry As XmlElement = TryCast(child, XmlElement)
            ' Non-element children, such as text or comment nodes, are passed over and get no
            ' attributes.
            If entry Is Nothing Then Continue For
            For Each attributeName As String In {contextIdName, contextKeySuffixName, contextTextName}
                ' The attribute is added to the XML document itself, so the caller's tree keeps
                ' it. A missing text becomes empty, and that entry is then left out of the context
                ' and export.
                If Not entry.HasAttribute(attributeName) Then entry.SetAttribute(attributeName, "")
            Next
        Next
    End Sub

    ''' <summary>
    ''' Get untranslated content
    ''' </summary>
    ''' <param name="data">The data</param>
    ''' <param name="depth">The depth</param>
    ''' <param name="withContext">Is there context</param>
    ''' <param name="contextValue">The context value</param>
    ''' <param name="contextFromValue">The context from value</param>
    ''' <returns>String</returns>
    Public Function untranslateString(ByVal data As XmlNode, ByVal depth As Integer, ByVal withContext As Boolean, ByRef contextValue As String, ByRef contextFromValue As String) As String
        ' The function's result variable doubles as the buffer that the whole entry text is built
        ' in.
        untranslateString = emptyText

        Dim nodeIterator As Integer

        ' A failure in a nested call is caught there, so the parent keeps going with that child's
        ' partial output.
        Try
            If data.HasChildNodes = True Then
                If withContext = True Then
                    Call prepareContextNode(data)
                End If

                ' Every child is read through Attributes. A child that is not an element, or that
                ' lacks any attribute read below, makes GetNamedItem or Attributes give Nothing,
                ' and the following .Value throws.
                For nodeIterator = loopStartIndex To data.ChildNodes.Count - loopEndOffset
                    untranslateString = untranslateString & annotOpenText
                    ' The key is built once per entry and reused in the entry, the context line
                    ' and the export row.
                    Dim annotationKey As String = emptyKeyText

                    ' Each of the four optional attributes must still be present, even if empty,
                    ' or the read throws.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr1Name).Value <> attr1Default Then untranslateString = untranslateString & attr1Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr1ValueName).Value & attr1Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr2Name).Value <> attr2Default Then untranslateString = untranslateString & attr2Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr2ValueName).Value & attr2Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr3Name).Value <> attr3Default Then untranslateString = untranslateString & attr3Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr3ValueName).Value & attr3Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr4Name).Value <> attr4Default Then untranslateString = untranslateString & attr4Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr4ValueName).Value & attr4Suffix

                    ' For example, at depth 0 an entry reads <entry type="Button" top="True"
                    ' id="5" …; nested entries omit the marker.
                    If depth = topDepth Then
                        untranslateString = untranslateString & topDepthText
                    End If

                    untranslateString = untranslateString & idOpenText
                    untranslateString = untranslateString & idPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(idName).Value & idSuffix

                    ' For example, file a.frm, form F, control C, property Caption and index 0
                    ' give "a.frm:F.C.Caption#0".
                    annotationKey = keyPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart1Name).Value & keySeparator1 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart2Name).Value & keySeparator2 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart3Name).Value & keySeparator3 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart4Name).Value & keySeparator4 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart5Name).Value & keySuffix
                    ' No closing quote is written after the name; the next written part supplies
                    ' it.
                    untranslateString = untranslateString & keyOutputPrefix & annotationKey & keyOutputSeparator & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyOutputValueName).Value

                    ' Only entries with a non-empty text reach the context record and the export.
                    ' The pattern joins any whitespace run that holds a line break into one space,
                    ' so "A \r\n\r\n B" becomes "A B", while "A  B" stays unchanged.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(sourceCheckName).Value <> sourceCheckDefault Then
                        untranslateString = untranslateString & sourcePrefix & Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(sourceName).Value, sourcePattern, sourceReplacement)
                        ' One line per entry: id, tab, key followed by context, tab, collapsed
                        ' text, line feed.
                        contextValue = contextValue & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextIdName).Value & contextSeparator & annotationKey & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextKeySuffixName).Value & contextTextSeparator & Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextTextName).Value, contextPattern, contextReplacement) & Chr(contextLineEndCode)
                        ' Export fields go through EncodeXmlText, but the context record above does
                        ' not.
                        contextFromValue = contextFromValue & fromPrefix & Module1.EncodeXmlText(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromIdName).Value) & fromSeparator1 & Module1.EncodeXmlText(annotationKey) & fromSeparator2 & Module1.EncodeXmlText(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromValueName).Value) & fromSeparator3 & fromColumn1 & fromColumn2 & fromColumn3 & fromColumn4 & Module1.EncodeXmlText(Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromTextName).Value, fromPattern, fromReplacement)) & fromSuffix & Chr(fromLineEndCode)
                    End If

                    ' For example, with text "Line1 Line2" and status new, this part reads
                    ' text="Line1 Line2" status="new".
                    untranslateString = untranslateString & statusOpenText
                    untranslateString = untranslateString & statusPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(statusName).Value

                    ' The flag depends on the type attribute, but the recursion below does not, so
                    ' an entry with an empty type can still get nested entries.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(childCheckName).Value <> childCheckDefault Then
                        If data.ChildNodes.Item(nodeIterator).HasChildNodes Then
                            untranslateString = untranslateString & withChildrenText
                        Else
                            untranslateString = untranslateString & withoutChildrenText
                        End If
                    End If

                    ' Closes the status value, or the children value when one was written.
                    untranslateString = untranslateString & attrCloseText
                    untranslateString = untranslateString & tagCloseText

                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(noteCheckName).Value <> noteCheckDefault Then untranslateString = untranslateString & notePrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(noteName).Value & noteSuffix

                    ' The four skip attributes are read only for entries that have children. These
                    ' entries must carry all four, because And evaluates every test, even after
                    ' one has already failed.
                    If data.ChildNodes.Item(nodeIterator).HasChildNodes Then
                        If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip1Name).Value <> skip1Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip2Name).Value <> skip2Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip3Name).Value <> skip3Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip4Name).Value <> skip4Value Then
                            ' The recursion passes the same context and export strings, so nested
                            ' rows follow their parent's row in document order.
                            untranslateString = untranslateString & untranslateString(data.ChildNodes.Item(nodeIterator), depth + depthStep, withContext, contextValue, contextFromValue)
                        Else
                            untranslateString = untranslateString & skippedChildText
                        End If
                    End If

                    ' The entry closes after its note and its nested entries or skipped marker.
                    untranslateString = untranslateString & annotCloseText & Chr(annotLineEndCode)
                Next
            End If
        Catch ex As Exception
            ' After logging, the function returns the entry text built so far, and the ByRef
            ' strings keep what was already appended.
            Call WriteLog(errorMessageText)
        End Try
    End Function
End Module
