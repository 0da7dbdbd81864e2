Imports System.Text.RegularExpressions
Partial Module modText
    Public IlIIIIlIIIIlIIIlIIllIIll As Boolean
    Public IlIIIIlIIIIlIIllIIIlIllI As Boolean
    Public IlIIIIlIIIIlIlIIIlllIlII As Boolean
    Public IlIIIIlIIIIlIlIIlIIIlIlI As Boolean
    Public IlIIIIlIIIIlIllIIlIIIIll As Boolean
    Public IlIIIIlIIIIlIlllIllIlIII As Boolean
    Public IlIIIIlIIlIIIIIlIIIlIIIl As Integer
    Public IlIIIIlIIlIIIIIlIlIllIlI As Integer
    Public IlIIIIlIIlIIIIIllIIIIIll As Integer
    Public IlIIIIlIIlIIIIIllIlIIllI As Integer
    Public IlIIIIlIIlIIIIlIIIlIIIlI As Integer
    Public IlIIIIlIIlIIIIlIIlIIIlll As Integer
    Public IlIIIIlIIlIIIIlIIllIlIlI As Boolean
    Public IlIIIIlIIlIIIIlIIllllIlI As Integer
    Public IlIIIIlIIlIIIlIlIIIlIIlI As Integer
    Public IlIIIIlIIlIIIlIlIlIIIlII As Integer
    Public IlIIIIlIIlIIIlIllIIIIlll As Integer
    Public IlIIIIlIIlIIIllIIIlIlIlI As Integer
    Public IlIIIIlIIlIIIllIIlIlIlll As Integer
    Public IlIIIIlIIlIIIllIIllllIII As Integer
    Public IlIIIIlIIlIIIllIlIlIlIIl As Integer
    Public IlIIIIlIIlIIIllllIIlIIIl As Integer
    Public IlIIIIlIIlIIIllllIlIIlll As Integer
    Public IlIIIIlIIlIIlIIIIlIlIIIl As Integer
    Public IlIIIIlIIlIIlIIIlIIIIIIl As Integer
    Public IlIIIIlIIlIIlIlIlIIlIlIl As Integer
    Public IlIIIIlIIllIIIIlIlIIIlll As Integer
    Public IlIIIIlIIllIIIIlIlIlIIll As Integer
    Public IlIIIIlIIllIIIllIIIlIlII As Boolean
    Public IlIIIIlIIllIIIllIIlIIIlI As Integer
    Public IlIIIIlIIllIIIllIIlllIIl As Integer
    Public IlIIIIlIIllIIIllIlIIIlII As Integer
    Public IlIIIIlIIllIIIllIlIIlIlI As Boolean
    Public IlIIIIlIIllIIIlllIIIIllI As Integer
    Public IlIIIIlIIllIIlIIIlIIlIlI As Integer
    Public IlIIIIlIIllIIlIIIlIllIIl As Boolean
    Public IlIIIIlIIllIIlIIIllIIlll As Boolean
    Public IlIIIIlIIllIIlIIlIIIIIll As Integer
    Public IlIIIIlIIllIIlIIlIIlIlII As Integer
    Public IlIIIIlIIllIIlIlIIIlIlII As Boolean
    Public IlIIIIlIIllIIlIlIIlIIlll As Boolean
    Public IlIIIIlIIllIIlIllIIIIIIl As Boolean
    Public IlIIIIlIIllIIllIIIlllIlI As Boolean
    Public IlIIIIlIIllIIlllIIlIIIlI As Integer
    Public IlIIIIlIIllIIlllIlIlIlIl As Boolean
    Public IlIIIIlIIllIIllllIlIIllI As Integer
    Public IlIIIIlIIllIlIIIIIIllIIl As Boolean
    Public IlIIIIlIIllIlIIIIlIIIlll As Boolean
    Public IlIIIIlIIllIlIIIIlIIlIIl As Boolean
    Public IlIIIIlIIllIlIIIIlIllIlI As Boolean
    Public IlIIIIlIIllIlIIIIlllIlII As Boolean
    Public IlIIIIlIIllIlIIIlIIIIllI As Boolean
    Public IlIIIIlIIllIlIIlIIlllIII As Integer
    Public IlIIIIlIIllIlIIlIlIlIIll As Boolean
    Public IlIIIIlIIllIlIIllIlIlIlI As Boolean
    Public IlIIIIlIIllIlIlIIIlIlIII As Boolean
    Public IlIIIIlIIllIlIlIIIllIIIl As Integer
    Public IlIIIIlIIllIlIlIIlIIlIIl As Integer
    Public IlIIIIlIIllIlIlIIlllIlII As Integer
    Public IlIIIIlIIllIlIlIIlllIlIl As Boolean
    Public IlIIIIlIIllIlIlIlIIllIII As Boolean
    Public IlIIIlIlIlllIIlIIIIlIIIl As Integer
    Public IlIIIlIlIlllIIlIIIlIIIlI As String
    Public IlIIIlIlIlllIIlIIIlIIllI As Integer
    Public IlIIIlIlIlllIIlIIIlIlIlI As String
    Public IlIIIlIlIlllIIlIIIllIlIl As Integer
    Public IlIIIlIlIlllIIlIIIlllIIl As Integer
    Public IlIIIlIlIlllIIlIIlIIIIll As String
    Public IlIIIlIlIlllIIlIIlIIIlll As Integer
    Public IlIIIlIlIlllIIlIIlIIlIIl As Integer
    Public IlIIIlIlIlllIIlIIlIlIlII As String
    Public IlIIIlIlIlllIIlIIlIlIlIl As String
    Public IlIIIlIlIlllIIlIIllIIIll As Integer
    Public IlIIIlIlIlllIIlIIllIIllI As Integer
    Public IlIIIlIlIlllIIlIIllIlIII As Integer
    Public IlIIIlIlIlllIIlIIllIlIIl As Integer
    Public IlIIIlIlIlllIIlIIlllIIlI As Integer
    Public IlIIIlIlIlllIIlIIlllIllI As Integer
    Public IlIIIlIlIlllIIlIlIIIIIIl As Integer
    Public IlIIIlIlIlllIIlIlIIlIlII As Integer
    Public IlIIIlIlIlllIIlIlIlIIlIl As Integer
    Public IlIIIlIlIlllIlIlIIlIIlll As Integer
    Public IlIIIlIllIlIIIllIIIllIlI As Integer
    Public IlIIIlIllIlIIIllIIllIIlI As Integer
    Public IlIIIlIllIlIIIllIIlllIIl As Integer
    Public IlIIIlIllIlIIIllIlIIIlII As Integer
    Public IlIIIlIllIlIIIllIlIIIlIl As Integer
    Public IlIIIlIllIlIIIllIllIlIII As Integer
    Public IlIIIlIllIlIIIllIlllIIlI As Integer
    Public IlIIIlIllIlIIIllIlllIllI As Integer
    Public IlIIIlIllIlIIIlllIIlIllI As Integer
    Public IlIIIlIllIlIIlIIIIIlIIIl As String
    Public IlIIIlIllIlIIlIIIIlIlIII As Integer
    Public IlIIIlIllIlIIlIIIIllIIIl As String
    Public IlIIIlIllIlIIlIIIlIIIIll As Integer
    Public IlIIIlIllIlIIlIIIlIIIlIl As String
    Public IlIIIlIllIlIIlIIIlIlIlIl As Integer
    Public IlIIIlIllIlIIlIIIlIlIllI As Integer
    Public IlIIIlIllIlIIlIIIlIlIlll As Integer
    Public IlIIIlIllIlIIlIIIlIllIIl As Integer
    Public IlIIIlIllIlIIlIIIllIIIlI As Integer
    Public IlIIIlIllIlIIlIIIllIIlIl As String
    Public IlIIIlIllIlIIlIIIlllIIlI As Integer
    Public IlIIIlIllIlIIlIIIlllIlII As Integer
    Public IlIIIlIllIlIIlIIIllllIlI As Integer
    Public IlIIIlIllIlIIlIIlIIIIIll As Integer
    Public IlIIIlIllIlIIlIIlIIIIlII As Integer
    Public IlIIIlIllIlIIlIIlIIllIlI As String
    Public IlIIIlIllIlIIlIIlIlIIIll As Integer
    Public IlIIIlIllIlIIllIIIIlIIIl As Integer
    Public IlIIIlIllIlIIllIIIIlIlIl As Integer
    Public IlIIIlIllIlIIllIIIlIIIll As Integer
    Public IlIIIlIllIlIIllIIIllIIlI As Integer
    Public IlIIIlIllIlIIllIIIllIllI As Integer
    Public IlIIIlIllIlIIllIIlIIlIlI As Integer
    Public IlIIIlIllIlIIllIIlIlIlIl As Integer
    Public IlIIIlIllIlIIllIIllIIIll As Integer
    Public IlIIIlIllIlIIllIIlllIlIl As Integer
    Public IlIIIlIllIlIIllIlIIIIIlI As Integer
    Public IlIIIlIllIlIIllIlIIIIlII As Integer
    Public IlIIIlIllIlIIllIlIIIlIIl As Integer
    Public IlIIIlIllIlIIllIlIIlIllI As Integer
    Public IlIIIlIllIlIIllIlIIllIlI As Integer
    Public IlIIIlIllIlIIllIlIlIIllI As Integer
    Public IlIIIlIllIlIlIIlIIIlIIll As String
    Public IlIIIlIllIlIlIIlIIlIlIII As String
    Public IlIIIlIllIlIlIIlIIllIlII As String
    Public IlIIIlIllIlIlIIlIIlllIII As Integer
    Public IlIIIlIllIlIlIIlIlIIlIIl As String
    Public IlIIIlIllIlIlIIlIlIIlIlI As String
    Public IlIIIlIllIlIlIIlIlIlIIlI As Integer
    Public IlIIIlIllIlIlIIlIlIllIII As String
    Public IlIIIlIllIlIlIIlIlIllIlI As String
    Public IlIIIlIllIlIlIIlIllIIlll As String
    Public IlIIIlIllIlIlIIlIllIlIIl As Integer
    Public IlIIIlIllIlIlIIlIlllIIll As String
    Public IlIIIlIllIlIlIIlIllllIII As Integer
    Public IlIIIlIllIlIlIIllIIIlIlI As Integer
    Public IlIIIlIllIlIlIIllIIlIlIl As Integer
    Public IlIIIlIllIlIlIIllIlIIIlI As String
    Public IlIIIlIllIlIlIIllIlIIlII As String
    Public IlIIlIlIIlIIIlllIIllIIIl As Integer
    Public IlIIlIlIIlIIIlllIIllIlll As Integer
    ' A hidden routine whose code this program does not hold: it does nothing.
    Public Sub IlIIlIlIIlIIIlllIIllIllI(ByRef line As String, ByVal matches As MatchCollection, ByVal setting1 As String, ByVal excludeText As String, ByVal file As String, ByVal path As String, ByVal lineNumber As Integer, ByVal text As String, ByVal flag As Boolean, ByVal language As String, ByVal setting2 As String)
    End Sub
    Partial Public Class clMasString
        ''' <summary>
        ''' Number of used slots. Add stores the next word just after this position.
        ''' </summary>
        Private IlIIlIlIIlIIIllIlIIIIllI As Integer
        Private IlIIlIlIlIIllIlIIlIlIIlI As Integer
        Private IlIIlIlIlIIllIlIIIlIlIIl As Integer

        Public Sub Sort()
            Array.Sort(IlIIlIlIIlIIIllIlIlIIlIl, IlIIlIlIIlIIIllIlIlIIIlI)
            modText.IlIIIIlIIllIIIllIIlIIIlI = modText.IlIIIIlIIllIlIlIIlIIlIIl
            modText.IlIIIIlIIIIlIllIIlIIIIll = True
            ' Once the array reaches the threshold, the count is set to the full array length, so
            ' any filler slots are counted as well.
            If IlIIlIlIIlIIIllIlIlIIlIl.Length >= modText.IlIIIlIlIlllIlIlIIlIIlll Then
                modText.IlIIIIlIIlIIIIlIIllllIlI = modText.IlIIIIlIIllIIllIlIlIlIlI
                modText.IlIIIIlIIllIIIllIllIIlIl += modText.IlIIIIlIIlIIIlIllIIIIllI
                IlIIlIlIIlIIIllIlIIIIllI = IlIIlIlIIlIIIllIlIlIIlIl.Length
                If modText.IlIIIIlIIllIlIIIIIIllIIl Then
                    modText.IlIIIIlIIllIIlllIllIIlll = modText.IlIIIIlIIlIIIIlIIIlIIlll
                End If
                modText.IlIIIIlIIlIIIlIlIIIlIIlI = modText.IlIIIIlIIllIlIlIIllIlIIl
            End If
            modText.IlIIIIlIIllIlIlIIIllIIIl += modText.IlIIIIlIIlIIIlIlIllIIIll
        End Sub

        ''' <summary>
        ''' Returns a boxed Boolean typed as Object, so callers such as the other-list filter wrap
        ''' it in CBool.
        ''' </summary>
        Public Function IlIIlIlIIlIIIlIIIIlIIIlI(ByVal word As String) As Object
            modText.IlIIIIlIIlIIIIlIIIlIIlll += modText.IlIIIIlIIlIIIlIllIlIlIIl
            Return Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word) >= modText.IlIIIlIlIlllIIlIlIIlIlII
        End Function

        ''' <summary>
        ''' Returns the raw Array.BinarySearch result: the index when found, otherwise a negative
        ''' value, the bitwise complement of the insertion point.
        ''' </summary>
        Public Function IlIIlIlIlIIlIIlIIllIIllI(ByVal word As String) As Object
            Return Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word)
        End Function

        ''' <summary>
        ''' Lookup that also counts the hit. Only the binary search decides the result; the regex
        ''' test below only moves counters.
        ''' </summary>
        Public Function IlIIlIlIIlIIIllIlIIllIIl(ByVal word As String) As Object
            Dim index As Integer = Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word)
            IlIIlIlIlIIllIlIIlIlIIlI += modText.IlIIIlIlIlllIIlIIlIIlIIl
            If Regex.IsMatch(word, modText.IlIIIlIlIlllIIlIIlIIIIll) Then
                IlIIlIlIlIIllIlIIIlIlIIl += modText.IlIIIlIlIlllIIlIIlIIIlll
                If modText.IlIIIIlIIlIIIIIllIlIIllI = modText.IlIIIIlIIlIIlIlIIlIllIIl Then
                    modText.IlIIIIlIIlIIIIIllIlIIllI = modText.IlIIIIlIIlIIlIlIIlIllIIl
                End If
                If modText.IlIIIIlIIllIIlIllIIIIIIl Then
                    modText.IlIIIIlIIllIlIIIIlIIIlll = modText.IlIIIIlIIllIIlIllIIIIIIl
                End If
                modText.IlIIIIlIIIIlIlllIllIlIII = True
            End If
            If modText.IlIIIIlIIlIIIllIlIlIlIIl = modText.IlIIIIlIIlIIIIlllIIIIlll Then
                modText.IlIIIIlIIlIIIllIlIlIlIIl = modText.IlIIIIlIIlIIIIlllIIIIlll
            End If
            If modText.IlIIIIlIIllIIlIlIIlIIlll Then
                modText.IlIIIIlIIllIlIIllIlIlIlI = modText.IlIIIIlIIllIIlIlIIlIIlll
            End If
            modText.IlIIIIlIIllIIllIIllIIIll += modText.IlIIIIlIIlIIIIlIIIlllIII
            ' A found word gets its hit count raised at the same index, so this is valid only
            ' while both arrays stay in step.
            If index >= modText.IlIIIlIlIlllIIlIIllIlIIl Then
                IlIIlIlIIlIIIllIlIlIIIlI(index) += modText.IlIIIlIlIlllIIlIIllIIllI
                If modText.IlIIIIlIIlIIlIIIlIIIIIIl = modText.IlIIIIlIIlIIIllIIlIlIlll Then
                    modText.IlIIIIlIIlIIlIIIlIIIIIIl = modText.IlIIIIlIIlIIIllIIlIlIlll
                End If
                If modText.IlIIIIlIIllIlIlIIIlIlIII Then
                    modText.IlIIIIlIIllIlIIIlIIIIllI = modText.IlIIIIlIIllIlIlIIIlIlIII
                End If
            End If
            modText.IlIIIIlIIllIIIllIIllIllI = modText.IlIIIIlIIlIIIIlIIIIlIIll
            modText.IlIIIIlIIllIIllIlIIllIII += modText.IlIIIIlIIlIIIIlIlIIIIlII
            Return index >= modText.IlIIIlIlIlllIIlIIllIIIll
        End Function

        ''' <summary>
        ''' Tries the word alone, with the prefix, with the suffix and with both, each as given and
        ''' in lower case, then several regex rewrites of the word and of its lower-case form. VB Or
        ''' does not short-circuit, so all eighteen searches and eight regex replacements run on
        ''' every call even after an early match. Lower-case variants can only match entries that
        ''' are stored in lower case.
        ''' </summary>
        Public Function IlIIlIlIIlIIIllIlIIlIlII(ByVal prefix As String, ByVal word As String, ByVal suffix As String) As Boolean
            Return Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word) >= modText.IlIIIlIlIlllIIlIIllIlIII _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, prefix + word) >= modText.IlIIIlIlIlllIIlIIIlllIIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word + suffix) >= modText.IlIIIlIlIlllIIlIIIllIlIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, prefix + word + suffix) >= modText.IlIIIlIlIlllIIlIIIIlIIIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, word.ToLower) >= modText.IlIIIlIlIlllIIlIIlllIllI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, (prefix + word).ToLower) >= modText.IlIIIlIlIlllIIlIIlllIIlI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, (word + suffix).ToLower) >= modText.IlIIIlIlIlllIIlIlIlIIlIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, (prefix + word + suffix).ToLower) >= modText.IlIIIlIlIlllIIlIlIIIIIIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word, modText.IlIIIlIlIlllIIlIIlIlIlII, modText.IlIIIlIlIlllIIlIIlIlIlIl)) >= modText.IlIIIlIlIlllIIlIIIlIIllI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word, modText.IlIIIlIlIlllIIlIIIlIlIlI, modText.IlIIIlIlIlllIIlIIIlIIIlI)) >= modText.IlIIIlIllIlIlIIllIIlIlIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word, modText.IlIIIlIllIlIlIIlIlIIlIIl, modText.IlIIIlIllIlIlIIlIlIIlIlI)) >= modText.IlIIIlIllIlIlIIlIllIlIIl _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word, modText.IlIIIlIllIlIlIIlIllIIlll, modText.IlIIIlIllIlIlIIlIIllIlII)) >= modText.IlIIIlIllIlIlIIlIIlllIII _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word, modText.IlIIIlIllIlIlIIlIIIlIIll, modText.IlIIIlIllIlIlIIlIlllIIll)) >= modText.IlIIIlIllIlIlIIlIllllIII _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word.ToLower, modText.IlIIIlIllIlIlIIllIlIIlII, modText.IlIIIlIllIlIlIIllIlIIIlI)) >= modText.IlIIIlIllIlIlIIllIIIlIlI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word.ToLower, modText.IlIIIlIllIlIlIIlIlIllIlI, modText.IlIIIlIllIlIlIIlIlIllIII)) >= modText.IlIIIlIllIlIlIIlIlIlIIlI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word.ToLower, modText.IlIIIlIllIlIlIIlIIlIlIII, modText.IlIIIlIllIlIIlIIlIIllIlI)) >= modText.IlIIIlIllIlIIlIIIlIIIIll _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word.ToLower, modText.IlIIIlIllIlIIlIIIlIIIlIl, modText.IlIIIlIllIlIIlIIIllIIlIl)) >= modText.IlIIIlIllIlIIlIIIllIIIlI _
            Or Array.BinarySearch(IlIIlIlIIlIIIllIlIlIIlIl, Regex.Replace(word.ToLower, modText.IlIIIlIllIlIIlIIIIllIIIl, modText.IlIIIlIllIlIIlIIIIIlIIIl)) >= modText.IlIIIlIllIlIIlIIIlllIlII
        End Function

        Public Sub Add(ByVal word As String)
            If modText.IlIIIIlIIlIIIIIlIlIllIlI = modText.IlIIIIlIIlIIIIIlIIIlIIIl Then
                modText.IlIIIIlIIlIIIIIlIlIllIlI = modText.IlIIIIlIIlIIIIIlIIIlIIIl
            End If
            modText.IlIIIIlIIllIIllllIlIIIIl += modText.IlIIIIlIIllIlIlIlIIIIIll
            ' Grows before the store, so the write at the end of Add never passes the array bound.
            If IlIIlIlIIlIIIllIlIIIIllI + modText.IlIIIlIllIlIIlIIIllllIlI >= IlIIlIlIIlIIIllIlIlIIlIl.Length Then
                modText.IlIIIIlIIllIIIlllIIIlIIl = modText.IlIIIIlIIllIlIlIIlllIlII
                For i As Integer = modText.IlIIIlIllIlIIlIIIlllIIlI To IlIIlIlIIlIIIllIlIlIIlIl.Length - modText.IlIIIlIllIlIIlIIlIlIIIll
                    IlIIlIlIIlIIIllIlIIIIlII(i) = IlIIlIlIIlIIIllIlIlIIlIl(i)
                Next
                ' The extra size is the current length clamped between two bounds, added to the
                ' length again. ReDim takes an upper bound, so the new length is one more than the
                ' old length plus growth. For example, with 100 slots and a clamp that yields 100,
                ' growth is 200 and the array becomes 301 slots.
                Dim growth As Integer = IlIIlIlIIlIIIllIlIlIIlIl.Length + Math.Min(Math.Max(modText.IlIIIlIllIlIIlIIlIIIIlII, IlIIlIlIIlIIIllIlIlIIlIl.Length), modText.IlIIIlIllIlIIlIIlIIIIIll)
                ReDim IlIIlIlIIlIIIllIlIlIIlIl(IlIIlIlIIlIIIllIlIlIIlIl.Length + growth)
                ' The count array keeps its counts; the loop below resets only the slots past the
                ' used count.
                ReDim Preserve IlIIlIlIIlIIIllIlIlIIIlI(IlIIlIlIIlIIIllIlIlIIIlI.Length + growth)
                ' Every slot first gets the filler value. Only the positions below the used count
                ' then get their old word back from the holding copy.
                For i As Integer = modText.IlIIIlIllIlIIlIIIlIllIIl To IlIIlIlIIlIIIllIlIlIIlIl.Length - modText.IlIIIlIllIlIIlIIIlIlIllI
                    IlIIlIlIIlIIIllIlIlIIlIl(i) = modText.IlIIIlIllIlIIlIIIlIlIlll
                    If modText.IlIIIIlIIllIIlIlIIlIIlll Then
                        modText.IlIIIIlIIllIIIllIlIIlIlI = modText.IlIIIIlIIllIIlIlIIlIIlll
                    End If
                    modText.IlIIIIlIIlIIIIlIIlIIlIII = modText.IlIIIIlIIllIIllllIlIIIIl
                    If i <= IlIIlIlIIlIIIllIlIIIIllI - modText.IlIIIlIllIlIIlIIIlIlIlIl Then
                        modText.IlIIIIlIIllIIIIlIlllIIll += modText.IlIIIIlIIllIIIllIlIIIlII
                        IlIIlIlIIlIIIllIlIlIIlIl(i) = IlIIlIlIIlIIIllIlIIIIlII(i)
                        If modText.IlIIIIlIIlIIIlIlIlIIIlII = modText.IlIIIIlIIlIIIIIlIlllIIIl Then
                            modText.IlIIIIlIIlIIIlIlIlIIIlII = modText.IlIIIIlIIlIIIIIlIlllIIIl
                        End If
                    Else
                        IlIIlIlIIlIIIllIlIlIIIlI(i) = modText.IlIIIlIllIlIIlIIIIlIlIII
                    End If
                Next
                ' The holding copy is resized to follow the new word array, so the next growth has
                ' room to copy into it.
                ReDim IlIIlIlIIlIIIllIlIIIIlII(IlIIlIlIIlIIIllIlIlIIlIl.Length - modText.IlIIIlIllIlIIllIlIIlIllI)
                modText.IlIIIIlIIllIlIIlIlllIIll += modText.IlIIIIlIIllIIlIIlIlIIlIl
                modText.IlIIIIlIIIIlIIIlIIllIIll = True
            End If
            modText.IlIIIIlIIllIlIIlIIlllIII += modText.IlIIIIlIIllIIllllIlIIllI
            ' The count goes up before the store, and the store index is worked out from the new
            ' count.
            IlIIlIlIIlIIIllIlIIIIllI += modText.IlIIIlIllIlIIllIlIIllIlI
            IlIIlIlIIlIIIllIlIlIIlIl(IlIIlIlIIlIIIllIlIIIIllI - modText.IlIIIlIllIlIIllIIlIIlIlI) = word
        End Sub

        ''' <summary>
        ''' Blanks duplicates. It sorts first so that equal words sit next to each other.
        ''' </summary>
        Public Sub IlIIlIlIIlIIIlllIlIlIllI()
            LogError(modText.IlIIIlIllIlIIllIIllIIIll)
            Sort()
            If modText.IlIIIIlIIllIIIIlIIllIIll Then
                modText.IlIIIIlIIlIIIIlIIIIllIIl = modText.IlIIIIlIIllIIIIlIIllIIll
            End If
            modText.IlIIIIlIIllIIlIIlIIlIlIl = modText.IlIIIIlIIllIIlllIlIIlIlI
            If IlIIlIlIIlIIIllIlIIIIllI >= modText.IlIIIlIllIlIIllIIIllIllI Then
                modText.IlIIIIlIIlIIIIlIIIlllIIl = modText.IlIIIIlIIllIIIlllIIIIllI
                ' The upper bound leaves room for the neighbour read at i plus the offset, so the
                ' comparison stays inside the array.
                For i As Integer = modText.IlIIIlIllIlIIllIIIllIIlI To IlIIlIlIIlIIIllIlIIIIllI - modText.IlIIIlIllIlIIllIIIIlIIIl - modText.IlIIIlIllIlIIllIIIIlIlIl
                    If modText.IlIIIIlIIllIIIIlIIIlIIll Then
                        modText.IlIIIIlIIllIlIIIIlIIlIIl = modText.IlIIIIlIIllIIIIlIIIlIIll
                    End If
                    modText.IlIIIIlIIllIIIllIIlllIIl += modText.IlIIIIlIIlIIIIlIIlIIIlll
                    ' Slots already holding the marker are skipped, so blanked or filler entries
                    ' are not compared.
                    If IlIIlIlIIlIIIllIlIlIIlIl(i) <> modText.IlIIIlIllIlIIllIIlllIlIl Then
                        modText.IlIIIIlIIlIIIIlIIIlllIII += modText.IlIIIIlIIllIIIllIllIIIll
                        If modText.IlIIIIlIIlIIIllIIllllIII = modText.IlIIIIlIIlIIlIlIlIIlIlIl Then
                            modText.IlIIIIlIIlIIIllIIllllIII = modText.IlIIIIlIIlIIlIlIlIIlIlIl
                        End If
                        If IlIIlIlIIlIIIllIlIlIIlIl(i) = IlIIlIlIIlIIIllIlIlIIlIl(i + modText.IlIIIlIllIlIIllIlIlIIllI) Then
                            ' The earlier copy of a duplicate pair is replaced and the later one
                            ' is kept. In a run of three, the first two are blanked.
                            IlIIlIlIIlIIIllIlIlIIlIl(i) = modText.IlIIIlIllIlIIllIlIIIlIIl
                            If modText.IlIIIIlIIllIlIIlIlIlIIll Then
                                modText.IlIIIIlIIlIIIlIllIIIIlll = modText.IlIIIIlIIllIIllllIIIIIlI
                            End If
                        End If
                        If modText.IlIIIIlIIllIIlIIIlIllIIl Then
                            modText.IlIIIIlIIllIIlllIlIIlIlI = modText.IlIIIIlIIllIIlllIllIIlll
                        End If
                    End If
                Next
                If modText.IlIIIIlIIlIIlIIIIIlllIII = modText.IlIIIIlIIlIIIllIIlIlIlll Then
                    modText.IlIIIIlIIlIIlIIIIIlllIII = modText.IlIIIIlIIlIIIllIIlIlIlll
                End If
                modText.IlIIIIlIIllIIlllIIlIIIlI = modText.IlIIIIlIIllIIlllIIlIIIlI
            End If
            modText.IlIIIIlIIllIIlIIlIIlIlII = modText.IlIIIIlIIllIIlIIlIIIIIll
            If modText.IlIIIIlIIlIIIllIIIlIlIlI = modText.IlIIIIlIIlIIIIIllIlIIllI Then
                modText.IlIIIIlIIlIIIllIIIlIlIlI = modText.IlIIIIlIIlIIIIIllIlIIllI
            End If
            If modText.IlIIIIlIIllIlIIIlIIIIllI Then
                modText.IlIIIIlIIlIIIIlIIllllIIl = modText.IlIIIIlIIllIIIIlIlIIIlll
            End If
        End Sub

        ''' <summary>
        ''' Blanks every word of this list that the other list contains. Only this list is sorted
        ''' here. The other list's lookup is a binary search, so it must already be sorted by its
        ''' owner or matches are missed. ByRef is not needed, since the other list is only read.
        ''' </summary>
        Public Sub IlIIlIlIlIIllIIIIlllIIIl(ByRef other As clMasString)
            LogError(modText.IlIIIlIllIlIIllIlIIIIlII)
            Sort()
            If modText.IlIIIIlIIlIIIIlIIllIlIlI Then
                modText.IlIIIIlIIlIIIIlIIIIllIIl = modText.IlIIIIlIIlIIIIlIIllIlIlI
            End If
            modText.IlIIIIlIIlIIIIlIIIlIIIlI = modText.IlIIIIlIIlIIIIlIIllllIlI
            If other.GetCount() >= modText.IlIIIlIllIlIIllIlIIIIIlI Then
                modText.IlIIIIlIIllIlIIlIIlIIllI = modText.IlIIIIlIIllIlIIlIIlllIII
                modText.IlIIIIlIIIIlIlIIIlllIlII = True
                If IlIIlIlIIlIIIllIlIIIIllI >= modText.IlIIIlIllIlIIllIIlIlIlIl Then
                    modText.IlIIIIlIIllIIIllIllIIIll += modText.IlIIIIlIIllIIlllIllIIlll
                    For i As Integer = modText.IlIIIlIllIlIIllIIIlIIIll To IlIIlIlIIlIIIllIlIIIIllI - modText.IlIIIlIllIlIIIlllIIlIllI
                        If IlIIlIlIIlIIIllIlIlIIlIl(i) <> modText.IlIIIlIllIlIIIllIlIIIlII Then
                            If modText.IlIIIIlIIllIIIIlIIllIIll Then
                                modText.IlIIIIlIIlIIIIlIlIIIIlII = modText.IlIIIIlIIlIIIIlIIllllIlI
                            End If
                            If modText.IlIIIIlIIllIlIIIIlIllIlI Then
                                modText.IlIIIIlIIllIlIIIlIIIIllI = modText.IlIIIIlIIllIlIIIIlIllIlI
                            End If
                            If modText.IlIIIIlIIllIIllIIIlllIlI Then
                                modText.IlIIIIlIIllIIlIIlIIlIllI = modText.IlIIIIlIIllIIllIIIlllIlI
                            End If
                            ' Uses the other list's counting-free lookup, so its hit counts stay
                            ' the same. Blanked entries remain in place until a later sort moves
                            ' them together.
                            If CBool(other.IlIIlIlIIlIIIlIIIIlIIIlI(IlIIlIlIIlIIIllIlIlIIlIl(i))) Then
                                modText.IlIIIIlIIlIIIIlIlIIIIlII += modText.IlIIIIlIIllIIllIlIlIlIlI
                                IlIIlIlIIlIIIllIlIlIIlIl(i) = modText.IlIIIlIllIlIIIllIlIIIlIl
                                modText.IlIIIIlIIIIlIIllIIIlIllI = True
                            End If
                            modText.IlIIIIlIIllIIllIIIIllIII += modText.IlIIIIlIIllIlIIlIlllIIll
                            If modText.IlIIIIlIIllIIlIlIIIlIlII Then
                                modText.IlIIIIlIIllIIIllIIIlIlII = modText.IlIIIIlIIllIIlIlIIIlIlII
                            End If
                        End If
                    Next
                    modText.IlIIIIlIIllIlIIlIIllIIlI += modText.IlIIIIlIIllIIIIlIlIlIIll
                    If modText.IlIIIIlIIlIIIIllIllIIlIl = modText.IlIIIIlIIlIIIllIlIlIlIIl Then
                        modText.IlIIIIlIIlIIIIllIllIIlIl = modText.IlIIIIlIIlIIIllIlIlIlIIl
                    End If
                    If modText.IlIIIIlIIllIIlllIlIlIlIl Then
                        modText.IlIIIIlIIllIIlIlIIIlIlII = modText.IlIIIIlIIllIIlllIlIlIlIl
                    End If
                    If modText.IlIIIIlIIllIlIIIIlllIlII Then
                        modText.IlIIIIlIIllIlIlIlIIllIII = modText.IlIIIIlIIllIlIIIIlllIlII
                    End If
                    modText.IlIIIIlIIllIIlIIIlIIlIlI += modText.IlIIIIlIIlIIIIlIIlIIlIII
                End If
                modText.IlIIIIlIIlIIIlIllIlIlIIl = modText.IlIIIIlIIllIlIIlIllIIllI
                If modText.IlIIIIlIIllIlIlIIllIIlIl Then
                    modText.IlIIIIlIIllIIlllIIlIIIlI = modText.IlIIIIlIIlIIIlIlIllIIIll
                End If
            End If
            If modText.IlIIIIlIIlIIIIIllIIIIIll = modText.IlIIIIlIIlIIlIIIIlIlIIIl Then
                modText.IlIIIIlIIlIIIIIllIIIIIll = modText.IlIIIIlIIlIIlIIIIlIlIIIl
            End If
        End Sub

        ''' <summary>
        ''' Counts entries that match a regular expression, ignoring case. The argument is a
        ''' pattern, not literal text, so the caller must escape special characters. An invalid
        ''' pattern makes Regex.IsMatch throw ArgumentException.
        ''' </summary>
        Public Function IlIIlIlIlIIlIIlIIlIIIlll(ByVal pattern As String) As Integer
            LogError(modText.IlIIIlIllIlIIIllIllIlIII)
            Dim matchCount As Integer = modText.IlIIIlIllIlIIIllIIlllIIl
            modText.IlIIIIlIIllIIlllIlllIIll = modText.IlIIIIlIIllIIIIlIIlllIII
            ' For a list below the threshold the loop is skipped and the starting value is
            ' returned.
            If IlIIlIlIIlIIIllIlIIIIllI >= modText.IlIIIlIllIlIIIllIIllIIlI Then
                modText.IlIIIIlIIlIIIlIlIllIIIll += modText.IlIIIIlIIllIIllIlIIllIII
                modText.IlIIIIlIIllIIIIlIIllIIlI += modText.IlIIIIlIIlIIIIlIIIlIIlll
                For i As Integer = modText.IlIIIlIllIlIIIllIIIllIlI To IlIIlIlIIlIIIllIlIIIIllI - modText.IlIIIlIllIlIIIllIlllIllI
                    ' Scans every slot up to the used count, so blanked or filler entries are
                    ' tested as well and can add to the total if the pattern matches them.
                    If Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(i), pattern, RegexOptions.IgnoreCase) Then
                        matchCount += modText.IlIIIlIllIlIIIllIlllIIlI
                        If modText.IlIIIIlIIlIIIllllIIlIIIl = modText.IlIIIIlIIlIIIllllIlIIlll Then
                            modText.IlIIIIlIIlIIIllllIIlIIIl = modText.IlIIIIlIIlIIIllllIlIIlll
                        End If
                        modText.IlIIIIlIIllIIllIIIIllIII = modText.IlIIIIlIIllIIIlllIIIlIIl
                    End If
                    modText.IlIIIIlIIllIlIlIIlllIlII = modText.IlIIIIlIIllIlIIlIlllIIll
                Next
                If modText.IlIIIIlIIllIIlIIIllIIlll Then
                    modText.IlIIIIlIIllIlIlIIlllIlIl = modText.IlIIIIlIIllIIlIIIllIIlll
                End If
                modText.IlIIIIlIIllIIllIIIIllIII += modText.IlIIIIlIIlIIIIlIIIIlIIll
                modText.IlIIIIlIIIIlIlIIlIIIlIlI = True
            End If
            modText.IlIIIIlIIllIIlIIIlIllIlI = modText.IlIIIIlIIllIIlllIllIIlll
            Return matchCount
        End Function
    End Class
End Module
