Imports System.Text.RegularExpressions

Partial Module modText

    ''' <summary>The built-in text patterns of the text filter: a text with a letter; a caption.</summary>
    Public Const StringLiteralPattern As String = "\p{L}", CaptionPattern As String = "^\p{Lu}"

    ''' <summary>The texts of the file being scanned: all, found, found with a translation, and the words and characters found.</summary>
    Public PartCount, PartFoundCount, PartMatchedCount, PartWordCount, PartCharCount As Integer

    ''' <summary>The form controls' values that the form reader's captions reuse (FixValue).</summary>
    Public Localizer As New clMasFormObjects

    ' What ProcessCodeLine made of the last text the form reader gave it.
    Public ReadOnly Property LastReplaced As Boolean
        Get
            Return blnWasTranslationFound
        End Get
    End Property
    Public ReadOnly Property LastSkipped As Boolean
        Get
            Return Not blnWasStringFound
        End Get
    End Property
    Public ReadOnly Property LastIgnored As Boolean
        Get
            Return blnWasDotNetAlreadyLocalized
        End Get
    End Property
    ''' <summary>The text was found before: its entry in the string table counts it more than once.</summary>
    Public ReadOnly Property LastDuplicate As Boolean
        Get
            Return blnWasStringFound AndAlso gintLastEntryIndex >= 0 AndAlso gintLastEntryIndex < Module1.gStringEntries.Count AndAlso CType(Module1.gStringEntries(gintLastEntryIndex), Module1.LocalizationEntry).count > 1
        End Get
    End Property

    ''' <summary>The form controls' layout values, a "file|control|key" each.</summary>
    Public ResourceValues As New Dictionary(Of String, String)

    Public Sub AddResourceValue(ByVal fileName As String, ByVal resName As String, ByVal key As String, ByVal value As String)
        ResourceValues(fileName & "|" & resName & "|" & key) = value
    End Sub

    ''' <summary>The code that a translated form needs to load its texts: none for the text forms read here.</summary>
    Public Function ReturnNewTextHelperText(ByVal designer As Boolean) As String
        Return ""
    End Function

    ''' <summary>The parts of the current line that ProcessStringPart changed: as they were, and as they are.</summary>
    Public LineChanges As New List(Of KeyValuePair(Of String, String))

    ' TranslateContent turns it off while it records texts and sets it back after.
    Public StrictMode As Boolean

    Public Sub ResetPartCounts()
        PartCount = 0 : PartFoundCount = 0 : PartMatchedCount = 0 : PartWordCount = 0 : PartCharCount = 0
    End Sub

    ''' <summary>
    ''' One quoted part of a code line (doc): its quotes (closingQuote) come off, a quote written
    ''' inside it (quoteReplacerOpen) becomes a plain one (quoteReplacerClose), and ProcessCodeLine
    ''' records the text at CurrentFile and CurrentLine. A text that ProcessCodeLine gives back
    ''' changed goes back into part, written and quoted as before.
    ''' </summary>
    Public Sub ProcessStringPart(ByRef part As String, ByVal doc As String, ByVal closingQuote As String, ByVal quoteReplacerOpen As String, ByVal quoteReplacerClose As String, ByVal ignoredCount As Integer, ByVal formatSpecifier As String, ByVal formatSpecifierFirst As String, ByVal formatSpecifierLast As String, ByVal checkTextBefore As Boolean, ByVal partOption As String)
        Dim quoted As Boolean = closingQuote <> "" AndAlso part.Length >= 2 * closingQuote.Length AndAlso part.StartsWith(closingQuote) AndAlso part.EndsWith(closingQuote)
        Dim literal As String = If(quoted, part.Substring(closingQuote.Length, part.Length - 2 * closingQuote.Length), part)
        If quoteReplacerOpen <> "" Then literal = literal.Replace(quoteReplacerOpen, quoteReplacerClose)
        Dim original As String = literal
        Dim at As Integer = Math.Max(doc.IndexOf(part), 0)
        ' With -CONTEXT=FILENAME.OBJECT the context is the file's name and the object whose
        ' property the text is set to ("Button1" in "Me.Button1.Text = ").
        Dim context As String = ""
        If Module1.Options.Context = "FILENAME.OBJECT" Then
            Dim owner As Match = Regex.Match(doc.Substring(0, at), "(?:\bMe\.)?([\w.]+?)\.\w+\s*:?=\s*$")
            context = IO.Path.GetFileNameWithoutExtension(CurrentFile) & If(owner.Success, "." & owner.Groups(1).Value, "")
        End If
        ' Texts are given back in their translation's language: with -TRANSLATE's default mode a
        ' text that the dictionaries translate comes back translated.
        ProcessCodeLine(literal, doc, doc.Substring(0, at), doc.Substring(Math.Min(at + part.Length, doc.Length)), CurrentFile, CurrentLine, LANGUAGE_A, IO.Path.GetFileNameWithoutExtension(CurrentFile), "", checkTextBefore, context)
        PartCount += 1
        If blnWasStringFound Then
            PartFoundCount += 1
            FoundStrings.Add(New Module1.LocalizationEntry With {.value = original, .source = CurrentFile, .sources = CurrentFile, .count = 1})
            PartWordCount += Regex.Matches(original, "\p{L}+").Count
            PartCharCount += original.Length
        End If
        If blnWasTranslationFound Then PartMatchedCount += 1
        If blnWasStringFound And Not blnWasTranslationFound And Module1.Options.WriteOutput And Module1.Options.LiteralMode = MODE_6 Then
            modIO.AddWarning("No translation, the text stays as it is: " & original & " (" & CurrentFile & ", line " & CurrentLine & ")")
        End If
        If literal <> original Then
            If quoteReplacerOpen <> "" Then literal = literal.Replace(quoteReplacerClose, quoteReplacerOpen)
            Dim before As String = part
            part = If(quoted, closingQuote & literal & closingQuote, literal)
            LineChanges.Add(New KeyValuePair(Of String, String)(before, part))
        End If
    End Sub


    ' The Russian letters and their Latin forms: in full (ISO 9, system B; "cz" is "c" before
    ' е, и, ы, й), and short (one letter or none each).
    Private ReadOnly CyrillicLetters As String = "абвгдеёжзийклмнопрстуфхцчшщъыьэюя"
    Private ReadOnly LatinFull() As String = {"a", "b", "v", "g", "d", "e", "yo", "zh", "z", "i", "j", "k", "l", "m", "n", "o", "p", "r", "s", "t", "u", "f", "x", "cz", "ch", "sh", "shh", "``", "y`", "`", "e`", "yu", "ya"}
    Private ReadOnly LatinShort() As String = {"a", "b", "v", "g", "d", "e", "e", "j", "z", "i", "y", "k", "l", "m", "n", "o", "p", "r", "s", "t", "u", "f", "h", "c", "c", "s", "s", "", "y", "", "e", "u", "a"}

    ''' <summary>
    ''' Transliterates the Russian letters of literal into Latin ones: style FULL, or SHORT. A
    ''' capital beside another capital (a word in capitals) gives all its letters in capitals.
    ''' </summary>
    Public Sub ApplyLiteralStyle(ByRef literal As String, ByVal style As String)
        Dim forms() As String = If(style.ToUpper = "SHORT", LatinShort, LatinFull)
        Dim result As New System.Text.StringBuilder
        For at As Integer = 0 To literal.Length - 1
            Dim letter As Char = literal(at)
            Dim index As Integer = CyrillicLetters.IndexOf(Char.ToLower(letter))
            If index < 0 Then
                result.Append(letter)
                Continue For
            End If
            Dim form As String = forms(index)
            If form = "cz" AndAlso at + 1 < literal.Length AndAlso "еиый".IndexOf(Char.ToLower(literal(at + 1))) >= 0 Then form = "c"
            If Char.IsUpper(letter) AndAlso (at > 0 AndAlso Char.IsUpper(literal(at - 1)) OrElse at + 1 < literal.Length AndAlso Char.IsUpper(literal(at + 1))) Then
                result.Append(form.ToUpper())
            ElseIf Char.IsUpper(letter) AndAlso form <> "" Then
                result.Append(Char.ToUpper(form(0)) & form.Substring(1))
            Else
                result.Append(form)
            End If
        Next
        literal = result.ToString()
    End Sub

    Public Sub ApplyLiteralStyleDefault(ByRef literal As String)
        ApplyLiteralStyle(literal, "FULL")
    End Sub

    ''' <summary>The unknown words of the run's spell check (-SPELLCHECKUSE), each with its suggestions.</summary>
    Public MisspeltWords As New SortedDictionary(Of String, String)(StringComparer.Ordinal)

    ''' <summary>
    ''' The spell check of the run's texts: InitSpellChecker sets up the engine that -SPELLCHECKUSE
    ''' names for the default language and for the language English words are checked in
    ''' (-SPELLCHECKLANGEN: enUS, DEFAULT for the default one, IGNORE for none); CheckTextWords
    ''' finds each text's unknown words and CheckWordSpelling makes their suggestions.
    ''' </summary>
    Public Sub SpellCheckTexts(ByVal texts As IEnumerable(Of String))
        Module1.Options.Language1 = Module1.Options.DefaultLanguage
        Select Case Module1.Options.SpellCheckLangEn
            Case "enUS" : Module1.Options.Language2 = "enUS"
            Case "DEFAULT" : Module1.Options.Language2 = Module1.Options.DefaultLanguage
            Case Else : Module1.Options.Language2 = ""
        End Select
        InitSpellChecker()
        If Module1.Options.CheckMode <> ModeDictionary Then Return
        For Each text As String In texts
            For Each word As String In CheckTextWords(text, "", "", "False", Module1.Options.Language1).Split(" "c)
                If word = "" OrElse MisspeltWords.ContainsKey(word) Then Continue For
                Dim before As Integer = Module1.SuggestionReport.Length
                CheckWordSpelling(word, ModeFull)
                MisspeltWords(word) = Module1.SuggestionReport.ToString(before, Module1.SuggestionReport.Length - before).Trim()
            Next
        Next
        modIO.WriteStatus("Spell check: " & MisspeltWords.Count & " unknown words")
    End Sub

End Module
