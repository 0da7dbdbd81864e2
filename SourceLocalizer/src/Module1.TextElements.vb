' Holds module-wide strings and integers that three nested classes read as defaults, prefixes,
' regex patterns, replacements and character codes. clStatWords builds a string by joining module
' strings with characters made by Chr from module integers, and routes module string pairs through
' a private helper. clTextElement seeds a new element from module defaults, can prepend module
' prefixes, and can copy the same fields from another element. clGraphFiles.add cleans a file path
' with module regex patterns, derives element fields from it and stores the element only when a
' license flag is set. The module fields are read at the moment each constructor or method runs,
' so they need their values before those calls.
Partial Module Module1
    ' Hidden values and state of the parts below.
    Public IllIIIllIlIllIlIIlIIlIIl As String
    Public IllIIIllIlIllIlIIllIlIIl As String
    Public IllIIIllIlIllIlIIllIIlIl As String
    Public IllIIIllIlIllIlIIIllIlll As Integer
    Public IllIIIllIlIllIlIIIIlIllI As String
    Public IllIIIllIlIllIlIIIIlIIll As Integer
    Public IllIIIllIlIllIlIIIIlIlll As String
    Public IllIIIllIlIllIlIIIIllIlI As Integer
    Public IllIIIllIlIllIlIIlllIllI As String
    Public IllIIIllIlIllIlIlIlIIlII As Integer
    Public IllIIIllIlIllIlIlIIIlIIl As String
    Public IllIIIllIlIllIlIlIIIIIll As Integer
    Public IllIIIllIlIllIlIlIIIIlll As String
    Public IllIIIllIlIllIlIlIIIIlIl As Integer
    Public IllIIIllIlIllIlIIlIllIIl As Integer
    Public IllIIIllIlIllIlIIIlIlIIl As String
    Public IllIIIllIlIllIlIIIlIIIIl As String
    Public IllIIIllIlIllIlIIIlIlIII As Integer
    Public IllIIIllIlIllIIIlIIlIIll As String
    Public IllIIIllIlIllIIIIlIIIllI As String
    Public IllIIIllIlIllIIIIlIIIlIl As Integer
    Public IllIIIllIlIllIIIIllIlIlI As String
    Public IllIIIllIlIllIIIIllIlIII As String
    Public IllIIIllIlIllIIIIllIIlIl As Integer
    Public IllIIIllIlIllIIIIIllIlIl As String
    Public IllIIIllIlIllIIIIIIlIIll As String
    Public IllIIIllIlIllIIIIlllIlII As Integer
    Public IllIIIllIlIllIIIIlllIlll As String
    Public IllIIIllIlIllIIIlIlIIllI As String
    Public IllIIIllIlIllIIIlIIIlIIl As Integer
    ''' <summary>
    ''' TextToSubstitute and SubstitutedText are read on every call to SubstituteMatchedText, so
    ''' changing them changes later results without touching the class.
    ''' </summary>
    Public TextToSubstitute As String
    Public SubstitutedText As String
    Public DefaultTextElementName As String
    Public DefaultTextElementValue As String
    Public IllIIIllIlIllIIIIIlIlIII As Integer
    Public IllIIIllIlIlIlIllIIllIlI As String
    Public IllIIIllIlIlIlIllIIlIlIl As String
    Public IllIIIllIlIlIlIlIlIIIIIl As String
    Public DefaultTextElementInfo As String
    Public IllIIIllIlIlIlIlIllIlIlI As String
    Public TextElementNamePrefix As String
    Public TextElementValuePrefix As String
    Public IllIIIllIlIlIlIllIlIlIII As String
    Public IllIIIllIlIlIlIllIIIlIII As String
    Public IllIIIllIlIlIlIlIlIllIII As String
    Public TextElementInfoPrefix As String
    ''' <summary>
    ''' The three pattern and replacement pairs below are applied by clGraphFiles.add in this order:
    ''' both cleanup pairs first, then the name pair on the cleaned path.
    ''' </summary>
    Public FirstPathCleanupPattern As String
    Public FirstPathCleanupReplacement As String
    Public SecondPathCleanupPattern As String
    Public SecondPathCleanupReplacement As String
    Public GraphElementNamePattern As String
    Public GraphElementNameReplacement As String
    Public IllIIIllIlIlIIlIIIlIIllI As String
    Public IllIIIllIlIlIIlIIIlIlIlI As String
    Public IllIIIllIlIlIIlIIIlIIIll As String
    Public IllIIIllIIlIlIIllIIlIIIl As String
    Public IllIIIllIIlIlIIllIIllIII As String
    Public IllIIIllIIlIlIIlIlIIlIlI As String
    Public IllIIIllIIlIlIIlIllIIIIl As String
    Public IllIIIllIIlIlIIlIllIIlII As String
    Public IllIIIllIIlIlIIlIllIIIlI As String
    Public IllIIIllIIlIlIIlIIllIlll As String


    Partial Private Class clStatWords
#Region " Variables "

        ''' <summary>
        ''' Appended five times by IlIIlIlIlIIlIIlIIllIlIIl; the helper it calls between appends
        ''' does not assign it, so the same value is added each time.
        ''' </summary>
        Private IlIIlIlIlIIlIIlIIllllIlI As String

#End Region

#Region " Custom Functions "

        ' A hidden routine whose code this program does not hold: it returns Nothing.
        Private Function IlIIlIlIlIIlIIlIIlllIlll(ByVal first As String, ByVal second As String) As String
            Return Nothing
        End Function

        Public Function IlIIlIlIlIIlIIlIIlllIIll() As String
            ' Passes the first two module strings to the private helper and returns its result
            ' unchanged, which with the helper as written is Nothing.
            Return IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIlIIlIIlIIl, IllIIIllIlIllIlIIllIlIIl)
        End Function

        Public Function IlIIlIlIlIIlIIlIIllIlIIl() As String
            ' Builds the start of the result as six module strings, each followed by Chr of a
            ' module integer, then one more Chr. For example "ab" & Chr(65) gives "abA". A Nothing
            ' string adds nothing under &, while Chr raises ArgumentException for an integer
            ' outside -32768 to 65535.
            Dim result As String = IllIIIllIlIllIlIIllIIlIl & Chr(IllIIIllIlIllIlIIIllIlll) & IllIIIllIlIllIlIIIIlIllI & Chr(IllIIIllIlIllIlIIIIlIIll) & IllIIIllIlIllIlIIIIlIlll & Chr(IllIIIllIlIllIlIIIIllIlI) & IllIIIllIlIllIlIIlllIllI & Chr(IllIIIllIlIllIlIlIlIIlII) & IllIIIllIlIllIlIlIIIlIIl & Chr(IllIIIllIlIllIlIlIIIIIll) & IllIIIllIlIllIlIlIIIIlll & Chr(IllIIIllIlIllIlIlIIIIlIl) & Chr(IllIIIllIlIllIlIIlIllIIl)

            ' The helper's return value is discarded; each of the five steps appends the private
            ' field and one Chr, so the order of the steps fixes the order of those characters.
            IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIlIIIlIlIIl, IllIIIllIlIllIlIIIlIIIIl)
            result &= IlIIlIlIlIIlIIlIIllllIlI & Chr(IllIIIllIlIllIlIIIlIlIII)

            IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIIIlIIlIIll, IllIIIllIlIllIIIIlIIIllI)
            result &= IlIIlIlIlIIlIIlIIllllIlI & Chr(IllIIIllIlIllIIIIlIIIlIl)

            IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIIIIllIlIlI, IllIIIllIlIllIIIIllIlIII)
            result &= IlIIlIlIlIIlIIlIIllllIlI & Chr(IllIIIllIlIllIIIIllIIlIl)

            IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIIIIIllIlIl, IllIIIllIlIllIIIIIIlIIll)
            result &= IlIIlIlIlIIlIIlIIllllIlI & Chr(IllIIIllIlIllIIIIlllIlII)

            IlIIlIlIlIIlIIlIIlllIlll(IllIIIllIlIllIIIIlllIlll, IllIIIllIlIllIIIlIlIIllI)
            result &= IlIIlIlIlIIlIIlIIllllIlI & Chr(IllIIIllIlIllIIIlIIIlIIl)

            ' The result holds the thirteen characters from the opening line plus five more, one
            ' from each step.
            Return result
        End Function

        ''' <summary>
        ''' Returns text unchanged unless it equals TextToSubstitute.
        ''' </summary>
        Private Function SubstituteMatchedText(text As String) As String

            ' Only an exact match under VB string "=" is swapped for SubstitutedText. All
            ' other text is returned as passed in.
            If text = TextToSubstitute Then
                text = SubstitutedText
            End If

            Return text
        End Function

#End Region

#Region " Structures "

        ''' <summary>
        ''' Groups twelve integers and six integer arrays; as a structure it is copied on
        ''' assignment, and its arrays stay Nothing until each is assigned.
        ''' </summary>
        Private Structure IlIIlIlIIllIlIIIIlllIlIl
            Public IlIIlIlIlIIllIIIIlIIIlIl As Integer
            Public IlIIlIlIlIIllIIIIlIIIIlI As Integer
            Public IlIIlIlIlIIllIIIIllIlIIl As Integer
            Public IlIIlIlIlIIllIIIIllIlIII As Integer
            Public IlIIlIlIlIIllIIIIllIIlIl As Integer
            Public IlIIlIlIlIIllIIIIllIIIlI As Integer
            Public IlIIlIlIIlIIlIlIIIIllIIl As Integer
            Public IlIIlIlIIlIIlIlIIIIlIlII As Integer
            Public IlIIlIlIIlIIlIlIIIIlIllI As Integer
            Public IlIIlIlIIlIIlIlIIIIlIIll As Integer
            Public IlIIlIlIIlIIlIlIIIIlIIIl As Integer
            Public IlIIlIlIIlIIlIlIIIIlIlll As Integer
            Public IlIIlIlIIlIIIllIlIIIIlIl As Integer()
            Public IlIIlIlIIlIIIllIlIIIlIII As Integer()
            Public IlIIlIlIIlIIIllIIlIllIIl As Integer()
            Public IlIIlIlIIlIIIllIIlIlIlII As Integer()
            Public IlIIlIlIIlIIIllIlIIIIllI As Integer()
            Public IlIIlIlIIlIIIllIlIIIIIll As Integer()
        End Structure

#End Region

    End Class

    ''' <summary>
    ''' Carries the name, value, info and other strings and flags of one text element; instances
    ''' start from module defaults and can be prefixed or copied.
    ''' </summary>
    Private Class clTextElement

#Region " Variables "

        Public Name As String
        Public Value As String
        Public IlIIlIlIIlIIIllIIIlllIII As Integer
        Public IlIIlIlIIlIIIIIlIIlIIIll As String
        Public IlIIlIlIIlIIIIIlIIlIIlII As String
        Public IlIIlIlIIlIIIIIlIIlIIllI As String
        Public Info As String
        Public IlIIlIlIIlIIIllIIlIIlIIl As Boolean
        Public IlIIlIlIIlIIIllIlIIllIII As Boolean
        Public IlIIlIlIIlIIIlIIIIlIlIlI As Boolean
        Public IlIIlIlIIlIIIllIlIIllIlI As Boolean
        Public IlIIlIlIIlIIIlIIIIlIIIIl As Boolean
        Public IlIIlIlIIlIIIllIIlIIIIll As Boolean
        Public IlIIlIlIIlIIIllIIlIIIllI As Boolean
        Public IlIIlIlIIlIIIllIIlIIIlII As Boolean
        Public IlIIlIlIIlIIIllIlIIlIlll As Boolean
        Public IlIIlIlIlIIllIIIlIIlIlIl As String
        Public IlIIlIlIIlIIIlllIIllIlII As String
        Public IlIIlIlIIlIIIIIlIlIllIIl As String
        Public IlIIlIlIIlIIIIIlIlIlIlII As String
        Public IlIIlIlIIlIIlIlIlIlIlIIl As String

#End Region

#Region " Constructors / Destructors "

        ''' <summary>
        ''' Takes its starting values from the module fields as they are at construction, so later
        ''' changes to those fields do not reach existing elements. Only four of the nine Booleans
        ''' are set here; the rest keep the default False, and the three strings not assigned stay
        ''' Nothing.
        ''' </summary>
        Public Sub New()
            Name = DefaultTextElementName
            Value = DefaultTextElementValue
            IlIIlIlIIlIIIllIIIlllIII = IllIIIllIlIllIIIIIlIlIII
            IlIIlIlIIlIIIIIlIIlIIIll = IllIIIllIlIlIlIllIIllIlI
            IlIIlIlIIlIIIIIlIIlIIlII = IllIIIllIlIlIlIllIIlIlIl
            IlIIlIlIIlIIIIIlIIlIIllI = IllIIIllIlIlIlIlIlIIIIIl
            Info = DefaultTextElementInfo
            IlIIlIlIIlIIIllIIlIIlIIl = False
            IlIIlIlIIlIIIllIlIIllIII = False
            IlIIlIlIIlIIIlIIIIlIlIlI = False
            IlIIlIlIIlIIIlIIIIlIIIIl = False
            IlIIlIlIlIIllIIIlIIlIlIl = IllIIIllIlIlIlIlIllIlIlI

        End Sub

#End Region

#Region " Custom Subroutines "

        ''' <summary>
        ''' Prepends a module prefix to each of six string fields. It is not idempotent: with Name
        ''' "A" and a name prefix "p_", one call gives "p_A" and a second gives "p_p_A".
        ''' </summary>
        Public Sub AddPrefixes()
            Name = TextElementNamePrefix & Name
            Value = TextElementValuePrefix & Value
            IlIIlIlIIlIIIIIlIIlIIIll = IllIIIllIlIlIlIllIlIlIII & IlIIlIlIIlIIIIIlIIlIIIll
            IlIIlIlIIlIIIIIlIIlIIlII = IllIIIllIlIlIlIllIIIlIII & IlIIlIlIIlIIIIIlIIlIIlII
            IlIIlIlIIlIIIIIlIIlIIllI = IllIIIllIlIlIlIlIlIllIII & IlIIlIlIIlIIIIIlIIlIIllI
            Info = TextElementInfoPrefix & Info

        End Sub

        ''' <summary>
        ''' Copies the same fields the constructor sets; the other five Booleans and the strings the
        ''' constructor leaves alone keep this element's values. A Nothing source raises
        ''' NullReferenceException on the first read. Strings are assigned by reference, which is
        ''' harmless because .NET strings cannot change.
        ''' </summary>
        Public Sub CopyFrom(source As clTextElement)
            Name = source.Name
            Value = source.Value
            IlIIlIlIIlIIIllIIIlllIII = source.IlIIlIlIIlIIIllIIIlllIII
            IlIIlIlIIlIIIIIlIIlIIIll = source.IlIIlIlIIlIIIIIlIIlIIIll
            IlIIlIlIIlIIIIIlIIlIIlII = source.IlIIlIlIIlIIIIIlIIlIIlII
            IlIIlIlIIlIIIIIlIIlIIllI = source.IlIIlIlIIlIIIIIlIIlIIllI
            Info = source.Info

            IlIIlIlIIlIIIllIIlIIlIIl = source.IlIIlIlIIlIIIllIIlIIlIIl
            IlIIlIlIIlIIIllIlIIllIII = source.IlIIlIlIIlIIIllIlIIllIII
            IlIIlIlIIlIIIlIIIIlIlIlI = source.IlIIlIlIIlIIIlIIIIlIlIlI
            IlIIlIlIIlIIIlIIIIlIIIIl = source.IlIIlIlIIlIIIlIIIIlIIIIl

            IlIIlIlIlIIllIIIlIIlIlIl = source.IlIIlIlIlIIllIIIlIIlIlIl

        End Sub

#End Region

    End Class

    Partial Public Class clGraphFiles

#Region " Variables "

        ''' <summary>
        ''' Elements accepted by add accumulate here in call order.
        ''' </summary>
        Private StoredEntries As List(Of clGraphFilesElement)
        Private CollectedText As System.Text.StringBuilder
        Private GraphOutputLines As List(Of String)

#End Region

#Region " Constructors / Destructors "

        Public Sub New()
            StoredEntries = New List(Of clGraphFilesElement)
            CollectedText = New Text.StringBuilder
            GraphOutputLines = New List(Of String)
            StoredEntries.Clear()

        End Sub

#End Region

#Region " Custom Subroutines "

        ''' <summary>
        ''' Runs the path through the two cleanup patterns in turn, derives the element's name and
        ''' other fields from the cleaned path, and copies the counts as given without checking
        ''' their range. Regex.Replace and Regex.IsMatch raise ArgumentNullException when a module
        ''' pattern is Nothing, so those fields must be set before the first call.
        ''' </summary>
        Public Sub add(filePath As String, fileTitle As String, fileIndex As Integer, textCount As Integer, translatedCount As Integer, wordCount As Integer, charCount As Integer)
            filePath =
                System.Text.RegularExpressions.Regex.Replace(filePath, FirstPathCleanupPattern, FirstPathCleanupReplacement)
            filePath =
                System.Text.RegularExpressions.Regex.Replace(filePath, SecondPathCleanupPattern, SecondPathCleanupReplacement)

            Dim element As New clGraphFilesElement
            element.name =
                System.Text.RegularExpressions.Regex.Replace(filePath, GraphElementNamePattern, GraphElementNameReplacement)
            ' Reuses the cleaned path, so the two cleanup steps affect this field as well as the
            ' name.
            element.IlIIlIlIlIIlIIlIIIlIlIII = IllIIIllIlIlIIlIIIlIIllI & filePath
            ' A default value that the following match check may replace.
            element.IlIIlIlIlIIlIIlIIIlIIlIl = IllIIIllIlIlIIlIIIlIIIll

            If System.Text.RegularExpressions.Regex.IsMatch(
                filePath, IllIIIllIlIlIIlIIIlIlIlI) Then

                ' Replaces the default only when the cleaned path matches the module pattern;
                ' otherwise the value set just above stays.
                element.IlIIlIlIlIIlIIlIIIlIIlIl =
                    IllIIIllIIlIlIIllIIlIIIl & System.Text.RegularExpressions.Regex.Replace(filePath, IllIIIllIIlIlIIllIIllIII, IllIIIllIIlIlIIlIlIIlIlI)

            End If

            element.FileTextCount = textCount
            element.FileTranslatedCount = translatedCount
            element.GraphFileIndex = fileIndex
            ' Another default, replaced below only when the cleaned path matches a second module
            ' pattern.
            element.IlIIlIlIlIIlIlIlIIlIlIlI = IllIIIllIIlIlIIlIllIIlII

            If System.Text.RegularExpressions.Regex.IsMatch(
                filePath, IllIIIllIIlIlIIlIllIIIIl) Then

                element.IlIIlIlIlIIlIlIlIIlIlIlI =
                   System.Text.RegularExpressions.Regex.Replace(filePath, IllIIIllIIlIlIIlIllIIIlI, IllIIIllIIlIlIIlIIllIlll)

            End If

            element.FileWordCount = wordCount
            element.FileCharacterCount = charCount

            ' When the license flag is False the fully built element is dropped and the call
            ' leaves no trace in the list.
            If modSecurity.LicenseDetails.IlIIlIlIlIIllIlIlIlIIlIl Then
                StoredEntries.Add(element)
            End If

            ' Clears only the local variable; an element already added stays reachable through
            ' StoredEntries.
            element = Nothing

        End Sub

#End Region

    End Class

End Module
