Imports System.Text.RegularExpressions
Imports System.Xml

Partial Module modText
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
        ' The function name doubles as the accumulator. A node with no children yields the initial
        ' value, and after an error the text built so far is returned.
        untranslateString = emptyText

        Dim nodeIterator As Integer

        ' GetNamedItem returns Nothing for an absent attribute, so a child missing any attribute
        ' read below throws. The error is logged and the rest of this node's children are not
        ' written.
        Try
            If data.HasChildNodes = True Then
                If withContext = True Then
                    ' Called once per parent, before any of its children are processed.
                    Call prepareContextNode(data)
                End If

                For nodeIterator = loopStartIndex To data.ChildNodes.Count - loopEndOffset
                    untranslateString = untranslateString & annotOpenText
                    Dim annotationKey As String = emptyKeyText

                    ' Each optional part is written only when its check attribute differs from the
                    ' default. The text written comes from a separate value attribute.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr1Name).Value <> attr1Default Then untranslateString = untranslateString & attr1Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr1ValueName).Value & attr1Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr2Name).Value <> attr2Default Then untranslateString = untranslateString & attr2Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr2ValueName).Value & attr2Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr3Name).Value <> attr3Default Then untranslateString = untranslateString & attr3Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr3ValueName).Value & attr3Suffix
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr4Name).Value <> attr4Default Then untranslateString = untranslateString & attr4Prefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(attr4ValueName).Value & attr4Suffix

                    If depth = topDepth Then
                        untranslateString = untranslateString & topDepthText
                    End If

                    untranslateString = untranslateString & idOpenText
                    untranslateString = untranslateString & idPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(idName).Value & idSuffix

                    ' The key is built once so the markup, the context record and the export line
                    ' all carry the same key for an entry.
                    annotationKey = keyPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart1Name).Value & keySeparator1 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart2Name).Value & keySeparator2 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart3Name).Value & keySeparator3 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart4Name).Value & keySeparator4 & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyPart5Name).Value & keySuffix
                    untranslateString = untranslateString & keyOutputPrefix & annotationKey & keyOutputSeparator & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(keyOutputValueName).Value

                    ' Only entries passing this check add to contextValue and contextFromValue.
                    ' Both are ByRef and only appended to, so the caller must initialise them.
                    ' Nested calls append to the same strings, and this happens whatever
                    ' withContext is.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(sourceCheckName).Value <> sourceCheckDefault Then
                        untranslateString = untranslateString & sourcePrefix & Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(sourceName).Value, sourcePattern, sourceReplacement)
                        contextValue = contextValue & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextIdName).Value & contextSeparator & annotationKey & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextKeySuffixName).Value & contextTextSeparator & Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(contextTextName).Value, contextPattern, contextReplacement) & Chr(contextLineEndCode)
                        ' Export fields go through EscapeText, but the context record above does
                        ' not.
                        contextFromValue = contextFromValue & fromPrefix & Module1.EscapeText(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromIdName).Value) & fromSeparator1 & Module1.EscapeText(annotationKey) & fromSeparator2 & Module1.EscapeText(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromValueName).Value) & fromSeparator3 & fromColumn1 & fromColumn2 & fromColumn3 & fromColumn4 & Module1.EscapeText(Regex.Replace(data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(fromTextName).Value, fromPattern, fromReplacement)) & fromSuffix & Chr(fromLineEndCode)
                    End If

                    untranslateString = untranslateString & statusOpenText
                    untranslateString = untranslateString & statusPrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(statusName).Value

                    ' The marker depends on whether the entry actually has children, not on an
                    ' attribute.
                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(childCheckName).Value <> childCheckDefault Then
                        If data.ChildNodes.Item(nodeIterator).HasChildNodes Then
                            untranslateString = untranslateString & withChildrenText
                        Else
                            untranslateString = untranslateString & withoutChildrenText
                        End If
                    End If

                    untranslateString = untranslateString & attrCloseText
                    untranslateString = untranslateString & tagCloseText

                    If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(noteCheckName).Value <> noteCheckDefault Then untranslateString = untranslateString & notePrefix & data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(noteName).Value & noteSuffix

                    If data.ChildNodes.Item(nodeIterator).HasChildNodes Then
                        ' And does not short-circuit, so all four skip attributes are read even
                        ' when the first already matches.
                        If data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip1Name).Value <> skip1Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip2Name).Value <> skip2Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip3Name).Value <> skip3Value And data.ChildNodes.Item(nodeIterator).Attributes.GetNamedItem(skip4Name).Value <> skip4Value Then
                            ' Nested output goes before this entry's closing text, so children
                            ' appear inside their parent. An error inside the nested call is
                            ' caught there, and this loop carries on.
                            untranslateString = untranslateString & untranslateString(data.ChildNodes.Item(nodeIterator), depth + depthStep, withContext, contextValue, contextFromValue)
                        Else
                            untranslateString = untranslateString & skippedChildText
                        End If
                    End If

                    untranslateString = untranslateString & annotCloseText & Chr(annotLineEndCode)
                Next
            End If
        Catch ex As Exception
            Call WriteLog(errorMessageText)
        End Try
    End Function
End Module
