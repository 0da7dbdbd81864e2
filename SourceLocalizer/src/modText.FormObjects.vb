' Groups the helper classes that support source localization. One exposes a count and a copy-out
' getter over stored form-object records. One holds a plain set of integer counters. One merges
' repeated text values into single entries with a running total and a span of line numbers. One
' records words and counts how often a given word was added. The classes share no state, and only
' the text-merging class needs an order of calls: add entries, optionally sort them, then read
' them by index.
Partial Module modText

#Region "SRC classes"

    Partial Public Class clMasFormObjects
        ''' <summary>
        ''' Holds one form object. value, name and text start as vbNullString, while type and both
        ''' parent names start as empty strings.
        ''' </summary>
        Private Class clMasFormObjectsElement
            Public value As String = vbNullString
            Public name As String = vbNullString
            Public type As String = ""
            Public needToCorrectCapsInValue As Boolean = False
            Public oldParentName As String = ""
            Public newParentName As String = ""
            Public text As String = vbNullString
            Public valueIsEditable As Boolean = True
            Public Group As String = ""
            Public Used As Boolean = False
            ' FixValue only clears it, when a stored value fails its pattern
            Public Valid As Boolean = True
        End Class

        ''' <summary>
        ''' Gives the upper bound for GetElement, whose valid indexes run from 0 to length() - 1.
        ''' </summary>
        Public Function length() As Integer
            Return lstElements.Count

        End Function
        Public Sub GetElement(ByVal index As Integer,
                              ByRef name As String,
                              ByRef value As String,
                              ByRef type As String,
                              ByRef text As String,
                              ByRef needToCorrectCapsInValue As Boolean)

            ' An index past the last element leaves every ByRef argument unchanged, so callers
            ' should preset them. Only the upper bound is checked here, so a negative index still
            ' reaches the list indexer.
            If index > lstElements.Count - 1 Then Exit Sub

            value = lstElements(index).value
            name = lstElements(index).name
            type = lstElements(index).type
            text = lstElements(index).text
            needToCorrectCapsInValue = lstElements(index).needToCorrectCapsInValue

        End Sub

    End Class

    ''' <summary>
    ''' Counters mostly come in triples (a count, a count with difference, and a difference value),
    ''' all starting at zero. SSN2 has only the first two.
    ''' </summary>
    Public Class clStat

        Public buttonCount As Integer = 0
        Public buttonCountWithDifference As Integer = 0
        Public buttonCountDifferenceValue As Integer = 0

        Public textPositionCount As Integer = 0
        Public textPositionCountWithDifference As Integer = 0
        Public textPositionCountDifferenceValue As Integer = 0

        Public textBoxSizeCount As Integer = 0
        Public textBoxSizeCountWithDifference As Integer = 0
        Public textBoxSizeCountDifferenceValue As Integer = 0

        Public textBoxMaxLengthCount As Integer = 0
        Public textBoxMaxLengthCountWithDifference As Integer = 0
        Public textBoxMaxLengthCountDifferenceValue As Integer = 0

        Public keyPropertiesCount As Integer = 0
        Public keyPropertiesCountWithDifference As Integer = 0
        Public keyPropertiesCountDifferenceValue As Integer = 0

        Public enNatCount As Integer = 0
        Public enNatCountWithDifference As Integer = 0
        Public enNatCountDifferenceValue As Integer = 0
        Public enNatMaxLengthsCount As Integer = 0
        Public enNatMaxLengthsCountWithDifference As Integer = 0
        Public enNatMaxLengthsCountDifferenceValue As Integer = 0
        Public enNatTextBoxPositionsCount As Integer = 0
        Public enNatTextBoxPositionsCountWithDifference As Integer = 0
        Public enNatTextBoxPositionsCountDifferenceValue As Integer = 0
        Public mixCount As Integer = 0
        Public mixCountWithDifference As Integer = 0
        Public mixCountDifferenceValue As Integer = 0
        Public ununCount As Integer = 0
        Public ununCountWithDifference As Integer = 0
        Public ununCountDifferenceValue As Integer = 0
        Public unununCount As Integer = 0
        Public unununCountWithDifference As Integer = 0
        Public unununCountDifferenceValue As Integer = 0
        Public ununun1Count As Integer = 0
        Public ununun1CountWithDifference As Integer = 0
        Public ununun1CountDifferenceValue As Integer = 0
        Public ununun2Count As Integer = 0
        Public ununun2CountWithDifference As Integer = 0
        Public ununun2CountDifferenceValue As Integer = 0
        Public number2Count As Integer = 0
        Public number2CountWithDifference As Integer = 0
        Public number2CountDifferenceValue As Integer = 0
        Public SSN2Count As Integer = 0
        Public SSN2CountWithDifference As Integer = 0

    End Class

    ''' <summary>
    ''' Keeps each distinct text value once, with its occurrence total and the lowest first line and
    ''' highest last line seen across all additions.
    ''' </summary>
    Public Class clMasDictionaryFileLink
        Private Class clMasElementText
            Public value As String = vbNullString
            Public count As Integer = 0
            Public numOfFirstLine As Integer = 0
            Public numOfLastLine As Integer = 0
        End Class

        Private elements As New List(Of clMasElementText)

        ''' <summary>
        ''' Uses String.CompareTo, which orders by the current culture. Any index handed out before
        ''' sorting no longer points to the same entry afterwards.
        ''' </summary>
        Public Sub sortElements()
            elements.Sort(Function(x, y) x.value.CompareTo(y.value))

        End Sub
        Public Sub Add(ByVal value As String,
                       ByVal count As Integer,
                       ByVal numOfFirstLine As Integer,
                       ByVal numOfLastLine As Integer)

            ' Despite its name, this flag stays True only while no matching value has been found,
            ' and True is what triggers the append below.
            Dim allReadyExists As Boolean = True

            If elements.Count >= 1 Then

                ' The scan does not stop at the first match. Because Add appends a value only when
                ' it is absent, at most one entry can match.
                For i = 0 To (elements.Count - 1)

                    If elements(i).value = value Then

                        allReadyExists = False

                        elements(i).count += count
                        elements(i).numOfFirstLine = Math.Min(elements(i).numOfFirstLine, numOfFirstLine)
                        elements(i).numOfLastLine = Math.Max(elements(i).numOfLastLine, numOfLastLine)

                    End If

                Next

            End If

            Dim element As New clMasElementText

            ' Reached only for a new value, which is appended with the given numbers unchanged.
            If allReadyExists Then

                element.value = value
                element.count = count
                element.numOfFirstLine = numOfFirstLine
                element.numOfLastLine = numOfLastLine

                elements.Add(element)

            End If

            element = Nothing

        End Sub
        Public Function length() As Integer

            Return elements.Count

        End Function
        ''' <summary>
        ''' These index accessors do no bounds check of their own, so an out-of-range index throws
        ''' from the list rather than being ignored as in GetElement.
        ''' </summary>
        Public Function value(ByVal index As Integer) As String
            Return elements(index).value

        End Function
        Public Function count(ByVal index As Integer) As Integer
            Return elements(index).count

        End Function
        Public Function numOfFirstLine(ByVal index As Integer) As Integer

            Return elements(index).numOfFirstLine

        End Function
        Public Function numOfLastLine(ByVal index As Integer) As Integer

            Return elements(index).numOfLastLine

        End Function

    End Class

    ''' <summary>
    ''' Keeps every added word, including repeats, so the count of a word equals the number of times
    ''' it was added.
    ''' </summary>
    Public Class clStatCheckRule
        Private words As New List(Of String)

        Public Sub New()
            words.Clear()

        End Sub

        Public Sub addWord(ByVal word As String)
            words.Add(word)

        End Sub
        ''' <summary>
        ''' Compares the word against every stored entry with the = operator, so the cost is linear
        ''' in the number of words stored. An empty list returns 0.
        ''' </summary>
        Public Function getWordCount(ByVal word As String) As Integer
            Dim returnValue As Integer = 0

            If words.Count >= 1 Then

                For i = 0 To (words.Count - 1)

                    If words(i) = word Then

                        returnValue += 1

                    End If

                Next

            End If

            Return returnValue

        End Function

    End Class

#End Region

End Module
