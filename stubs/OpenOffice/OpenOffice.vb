' Stand-in for OpenOffice's spell-checking service, which the SourceLocalizer reaches with
' CreateObject("com.sun.star.ServiceManager"). Only the members that its spell check calls are
' here. Words are checked for real: the Hunspell dictionaries of Debian's packages
' (hunspell-ru, hunspell-en-us; /usr/share/hunspell, or the folder that OPENOFFICE_DICTIONARIES
' names) are read with WeCantSpell.Hunspell.
Imports System.Runtime.InteropServices
Imports WeCantSpell.Hunspell

<ComVisible(True), ProgId("com.sun.star.ServiceManager")>
Public Class ServiceManager

    Public Function createInstance(ByVal serviceName As String) As Object
        Select Case serviceName
            Case "com.sun.star.linguistic2.SpellChecker" : Return New SpellChecker()
            Case "com.sun.star.linguistic2.DictionaryList" : Return New DictionaryList()
            Case "com.sun.star.util.PathSettings" : Return New PathSettings()
            Case "com.sun.star.linguistic2.LinguProperties" : Return New LinguProperties()
        End Select
        Throw New ArgumentException("No such service: " & serviceName)
    End Function

    Public Function Bridge_GetStruct(ByVal typeName As String) As Object
        If typeName = "com.sun.star.lang.Locale" Then Return New Locale()
        Throw New ArgumentException("No such struct: " & typeName)
    End Function

End Class

Public Class Locale
    Public Language As String = ""
    Public Country As String = ""
    Public [Variant] As String = ""
End Class

''' <summary>The linguistic settings: the spell check asks for the service and sets nothing on it.</summary>
Public Class LinguProperties
End Class

Public Class PathSettings
    Public Function getOfficeInstallationDirectoryURL() As String
        Return New Uri(SpellChecker.DictionaryFolder()).AbsoluteUri
    End Function
End Class

''' <summary>The user's dictionaries: there are none, so no word has an entry.</summary>
Public Class DictionaryList
    Public Function queryDictionaryEntry(ByVal word As String, ByVal locale As Object, ByVal searchPositive As Boolean, ByVal searchSpellEntry As Boolean) As Object
        Return Nothing
    End Function
End Class

Public Class SpellChecker

    Private Shared ReadOnly Dictionaries As New Dictionary(Of String, WordList)

    Friend Shared Function DictionaryFolder() As String
        Dim folder As String = Environment.GetEnvironmentVariable("OPENOFFICE_DICTIONARIES")
        Return If(String.IsNullOrEmpty(folder), "/usr/share/hunspell", folder)
    End Function

    ''' <summary>Whether the dictionary of the locale (language_COUNTRY) knows the word; a locale with no dictionary throws.</summary>
    Public Function isValid(ByVal word As String, ByVal locale As Object, ByVal properties As Object) As Boolean
        Dim place As Locale = DirectCast(locale, Locale)
        Dim name As String = place.Language.ToLowerInvariant() & "_" & place.Country.ToUpperInvariant()
        Dim words As WordList = Nothing
        SyncLock Dictionaries
            If Not Dictionaries.TryGetValue(name, words) Then
                Dim file As String = IO.Path.Combine(DictionaryFolder(), name)
                If Not IO.File.Exists(file & ".dic") Then Throw New ArgumentException("No dictionary for the language " & name)
                words = WordList.CreateFromFiles(file & ".dic", file & ".aff")
                Dictionaries(name) = words
            End If
        End SyncLock
        Return words.Check(word)
    End Function

End Class
