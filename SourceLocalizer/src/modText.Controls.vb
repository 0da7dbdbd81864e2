' Builds and serializes one in-memory language XML document for translated control text. SetMethod
' recreates the document from LanguageXmlTemplate and writes the method name into it, and it must
' run before the other two methods because both read languageDocument. RewriteControl splits a
' control text into successive name segments, adds a child element with fourteen preset attributes
' for each segment missing under the path built so far, and can write the translated text onto the
' element just reached. WriteXmlFromControls joins fixed output parts, the encoded language name
' and untranslateString's output for the controls node into one string. Each method catches its
' own exceptions and reports only a preset message through modIO.WriteDebug, so a failure keeps
' any changes already made.
Imports System.Text.RegularExpressions
Imports System.Xml

Partial Module modText
    ''' <summary>
    ''' Shared by every method in this module. SetMethod must run first, or the other methods fail
    ''' and only report through modIO.WriteDebug.
    ''' </summary>
    Private languageDocument As XmlDocument
    Public NewEntryAttribute8 As String
    Public RewriteControlErrorText As String
    Public NewEntryAttribute10 As String
    Public ControlNameStart As String
    Public NoMatchControlName As String
    Public FormTitlePathStart As String
    Public XmlOutputPart1 As String
    Public XmlOutputPart3 As String
    Public MethodAttributeName As String
    Public NewEntryValue10 As String
    Public NewEntryAttribute4 As String
    Public ExtraSectionEnd As String
    Public NewEntryValue2 As String
    Public ExtraSectionStart As String
    Public NewEntryAttribute3 As String
    Public XmlOutputPart4 As String
    Public InitialControlPath As String
    Public InitialBuildMarker As String
    Public NewEntryValue6 As String
    Public ControlTextCleanupPattern As String
    Public SetMethodErrorText As String
    Public XmlOutputPart2 As String
    Public EndControlName As String
    Public EmptyBuildMarker As String
    Public XmlOutputEnd As String
    Public NewEntryAttribute1 As String
    Public NewEntryAttribute6 As String
    Public ControlMatchPattern As String
    Public TitleRemainder As String
    Public NewEntryValue4 As String
    Public NewEntryAttribute13 As String
    Public NewEntryValue5 As String
    Public NewEntryAttribute14 As String
    Public NewEntryValue11 As String
    Public XmlOutputInitial As String
    Public NewEntryAttribute5 As String
    ''' <summary>
    ''' Parsed as the whole document on each SetMethod call; nothing in this module creates the
    ''' nodes that MethodNodePath, ControlsRootPath and LanguageNodePath select, so the template
    ''' must contain them or the methods that read them fail.
    ''' </summary>
    Public LanguageXmlTemplate As String
    Public NewEntryAttribute9 As String
    Public NewEntryValue8 As String
    Public ControlNodePathStart As String
    Public LanguageNameAttribute As String
    Public NewEntryAttribute12 As String
    Public ControlPathSeparator As String
    Public InitialControlName As String
    Public LanguageNodePath As String
    Public ControlsNodePath As String
    Public NewEntryValue1 As String
    Public NewEntryAttribute7 As String
    Public NewEntryValue9 As String
    Public NewEntryValue12 As String
    Public FormTitlePathMiddle As String
    Public NewEntryValue13 As String
    Public XmlOutputPart5 As String
    Public InitialExtraXml As String
    Public NewEntryValue14 As String
    Public NewEntryValue7 As String
    Public ControlTextCleanupReplacement As String
    Public WriteXmlErrorText As String
    Public ControlsRootPath As String
    Public ControlNamePattern As String
    Public MethodNodePath As String
    Public XmlOutputPart6 As String
    Public NewEntryAttribute11 As String
    Public NewEntryAttribute2 As String
    Public NewEntryValue3 As String
    Public TraceFlag01 As Boolean
    Public TraceCount01 As Integer
    Public TraceCount02 As Integer
    Public TraceCount03 As Integer
    Public TraceFlag02 As Boolean
    Public TraceCount04 As Integer
    Public TraceCount05 As Integer
    Public TraceFlag03 As Boolean
    ''' <summary>
    ''' RewriteControl reads another name segment only while the remaining control text is at least
    ''' this many characters long.
    ''' </summary>
    Public MinimumTextLength As Integer
    Public TraceCount06 As Integer
    Public TraceCount07 As Integer
    Public TraceCount08 As Integer
    Public TraceText01 As String
    Public TraceFlag04 As Boolean
    Public TraceCount09 As Integer
    Public TraceFlag05 As Boolean
    ''' <summary>
    ''' Passed unchanged by WriteXmlFromControls as the second argument of untranslateString.
    ''' </summary>
    Public ControlsXmlLevel As Integer
    Public TraceText02 As String
    Public TraceCount10 As Integer
    Public TraceCount11 As Integer
    Public TraceFlag06 As Boolean
    Public TraceCount12 As Integer
    Public TraceFlag07 As Boolean
    Public TraceFlag08 As Boolean
    Public TraceCount13 As Integer
    Public TraceText03 As String
    Public TraceCount14 As Integer
    Public TraceCount15 As Integer
    Public TraceText04 As String
    Public TraceCount16 As Integer
    Public TraceCount17 As Integer
    Public TraceFlag09 As Boolean
    Public TraceCount18 As Integer
    Public TraceCount19 As Integer
    Public TraceText05 As String
    Public TraceCount20 As Integer
    Public TraceText06 As String
    Public TraceText07 As String
    Public TraceCount21 As Integer
    Public TraceCount22 As Integer
    Public TraceCount23 As Integer
    Public TraceText08 As String
    Public TraceCount24 As Integer
    Public TraceCount25 As Integer
    Public TraceText09 As String
    Public TraceCount26 As Integer
    Public TraceFlag10 As Boolean
    Public TraceText10 As String
    Public TraceCount27 As Integer
    Public TraceText11 As String
    Public TraceFlag11 As Boolean
    Public TraceFlag12 As Boolean
    Public TraceFlag13 As Boolean
    Public TraceCount28 As Integer
    Public TraceFlag14 As Boolean
    Public TraceCount29 As Integer
    Public TraceCount30 As Integer
    Public TraceFlag15 As Boolean
    Public TraceFlag16 As Boolean
    Public TraceText12 As String
    Public TraceFlag17 As Boolean
    Public TraceFlag18 As Boolean
    Public TraceText13 As String
    Public TraceFlag19 As Boolean
    Public TraceCount31 As Integer
    Public TraceFlag20 As Boolean
    Public TraceCount32 As Integer
    Public TraceText14 As String
    Public TraceCount33 As Integer
    Public TraceText15 As String
    Public TraceCount34 As Integer
    Public TraceCount35 As Integer
    Public TraceFlag21 As Boolean
    Public TraceCount36 As Integer
    Public TraceFlag22 As Boolean
    Public TraceFlag23 As Boolean

    Public Sub SetMethod(ByVal methodName As String) 'Set the method from string methodName
        '\\ This loads the language XML template into an XML document and stores the method in it.
        Try
            ' A new document replaces the old one on every call, so all elements added by earlier
            ' RewriteControl calls are discarded.
            languageDocument = New XmlDocument
            ' A malformed template raises here and is caught below, leaving languageDocument as an
            ' empty document, so later selections find nothing.
            languageDocument.InnerXml = LanguageXmlTemplate
            ' GetNamedItem only finds an existing attribute, so the template must already hold
            ' this attribute on the method node; if the node or attribute is missing, the
            ' resulting null reference goes to the catch.
            languageDocument.SelectSingleNode(MethodNodePath).Attributes.GetNamedItem(MethodAttributeName).Value = methodName
        Catch ébug As Exception
            modIO.WriteDebug(SetMethodErrorText)
        End Try
    End Sub

#Region "Rewrite Controls Recursive"

    ''' <summary>
    ''' Walks controlText segment by segment, makes sure each segment exists as an uppercase child
    ''' of the path read so far, and sets attributeName on the element reached when the text left
    ''' over equals TitleRemainder.
    ''' </summary>
    Public Sub RewriteControl(ByVal sourceName As String, ByVal controlText As String, ByVal attributeName As String, ByVal translatedText As String) 'Rewrite Control
        Try
            Dim controlName As String = InitialControlName
            Dim controlPath As String = InitialControlPath
            Dim remainingText As String = controlText
            Dim pattern As String = ControlMatchPattern
            Dim parentNode As XmlNode = languageDocument.SelectSingleNode(ControlsRootPath)
            ' Control text that fails ControlMatchPattern is ignored and the document is left
            ' unchanged.
            If Regex.IsMatch(remainingText, pattern) Then
                pattern = ControlNamePattern
                controlName = ControlNameStart
                ' The loop stops when the leftover text becomes shorter than MinimumTextLength or
                ' when controlName equals EndControlName.
                While remainingText.Length >= MinimumTextLength And (controlName <> EndControlName)
                    ' The parent is selected again on each pass from the accumulated path,
                    ' uppercased to match the uppercase names given to created elements.
                    parentNode = languageDocument.SelectSingleNode(ControlNodePathStart & controlPath.ToUpper)
                    Dim nameMatch As Match = Regex.Match(remainingText, pattern)
                    If nameMatch.Success Then
                        ' Takes as many leading characters as the match is long, not the matched
                        ' text itself; with remainingText "abcdef" and a 3-character match,
                        ' controlName is "abc".
                        controlName = Left(remainingText, nameMatch.ToString.Length)
                        ' Drops the segment just read: in the same example Right keeps 6 - 3 = 3
                        ' characters, "def".
                        remainingText = Right(remainingText, remainingText.Length - controlName.Length)
                        remainingText = Regex.Replace(remainingText, ControlTextCleanupPattern, ControlTextCleanupReplacement)
                        ' Starts as True and only the exception path below sets it to False, so an
                        ' existing child without attributes counts as present.
                        Dim hasTranslation As Boolean = True 'Indicator for if translated control text exists.
                        Try
                            ' Item returns Nothing for a missing child, and reading HasAttributes
                            ' on it throws, which is what marks the segment as not yet present.
                            If parentNode.Item(controlName.ToUpper).HasAttributes Then
                                hasTranslation = True
                            End If
                        Catch tëxt As Exception
                            hasTranslation = False
                        End Try
                        If hasTranslation = False Then
                            ' Element names are stored in uppercase; a segment that is not a valid
                            ' XML name makes CreateElement throw, and the outer handler then stops
                            ' the whole walk.
                            Dim newEntry As XmlElement = languageDocument.CreateElement(controlName.ToUpper)
                            Dim newAttribute As XmlAttribute = languageDocument.CreateAttribute(NewEntryAttribute1)
                            newAttribute.Value = NewEntryValue1
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute2)
                            newAttribute.Value = NewEntryValue2
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute3)
                            newAttribute.Value = NewEntryValue3
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute4)
                            newAttribute.Value = NewEntryValue4
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute5)
                            newAttribute.Value = NewEntryValue5
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute6)
                            newAttribute.Value = NewEntryValue6
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute7)
                            newAttribute.Value = NewEntryValue7
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute8)
                            newAttribute.Value = NewEntryValue8
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute9)
                            newAttribute.Value = NewEntryValue9
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute10)
                            newAttribute.Value = NewEntryValue10
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute11)
                            newAttribute.Value = NewEntryValue11
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute12)
                            newAttribute.Value = NewEntryValue12
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute13)
                            newAttribute.Value = NewEntryValue13
                            newEntry.Attributes.Append(newAttribute)
                            newAttribute = languageDocument.CreateAttribute(NewEntryAttribute14)
                            newAttribute.Value = NewEntryValue14
                            newEntry.Attributes.Append(newAttribute)
                            ' The new element is added under the parent for the current path, so
                            ' the next pass can select it once the segment is appended to
                            ' controlPath.
                            parentNode.AppendChild(newEntry)
                        End If
                        ' The translation is written only for the segment whose leftover text,
                        ' after cleanup, equals TitleRemainder.
                        If remainingText = TitleRemainder Then
                            ' The path uses controlPath before the current segment is appended,
                            ' plus the segment name; if attributeName.ToUpper is not an attribute
                            ' of that element, GetNamedItem gives Nothing and the outer catch ends
                            ' the walk.
                            languageDocument.SelectSingleNode(FormTitlePathStart & controlPath.ToUpper & FormTitlePathMiddle & controlName.ToUpper).Attributes.GetNamedItem(attributeName.ToUpper).Value = translatedText
                        End If
                        ' Keeps the segment's original case; it is uppercased only when the path
                        ' is used on the next pass.
                        controlPath &= ControlPathSeparator & controlName
                    Else
                        ' No further segment could be read, so controlName is set to
                        ' NoMatchControlName, which the While condition compares against
                        ' EndControlName.
                        controlName = NoMatchControlName
                    End If
                End While
            End If
        Catch ébug As Exception
            modIO.WriteDebug(RewriteControlErrorText)
        End Try
    End Sub
#End Region
#Region "Return XML from Controls"
    ''' <summary>
    ''' Returns the assembled XML text, or just XmlOutputInitial if the main expression below
    ''' throws.
    ''' </summary>
    Public Function WriteXmlFromControls(ByVal includeDetails As Boolean) As String 'Write XML From Controls
        ' Set before the Try so that an exception still returns this starting value.
        Dim xmlText As String = XmlOutputInitial
        Try
            Dim buildMarker As String = InitialBuildMarker
            Dim extraXml As String = InitialExtraXml
            ' The controls node is passed to untranslateString along with buildMarker and
            ' extraXml, which the check below reads afterwards.
            Dim controlsNode As XmlNode = languageDocument.SelectSingleNode(ControlsNodePath)
            ' The parts are joined in fixed order: parts 1 to 3, the language name run through
            ' Module1.EncodeXmlText, parts 4 and 5, untranslateString's output, then part 6; the
            ' name attribute must exist or the whole expression throws and xmlText stays
            ' unchanged.
            xmlText = XmlOutputPart1 & XmlOutputPart2 & XmlOutputPart3 & Module1.EncodeXmlText(languageDocument.SelectSingleNode(LanguageNodePath).Attributes.GetNamedItem(LanguageNameAttribute).Value.ToString) & XmlOutputPart4 & XmlOutputPart5 & untranslateString(controlsNode, ControlsXmlLevel, includeDetails, buildMarker, extraXml) & XmlOutputPart6
            ' Tested after untranslateString has run. The extra section is added only when
            ' buildMarker then differs from EmptyBuildMarker.
            If buildMarker <> EmptyBuildMarker Then
                ' extraXml is placed between ExtraSectionStart and ExtraSectionEnd after the main
                ' body.
                xmlText &= ExtraSectionStart & extraXml & ExtraSectionEnd
            End If
            ' Appended only on the success path, after any extra section.
            xmlText &= XmlOutputEnd
        Catch ébug As Exception
            modIO.WriteDebug(WriteXmlErrorText)
        End Try
        Dim result As String = xmlText
        Return result
    End Function
#End Region
End Module
