Partial Module Module1

    ''' <summary>
    ''' Converts a byte array into a raw hex string.
    ''' </summary>
    ''' <param name="bytes">The byte array.</param>
    ''' <returns></returns>
    Public Function strtohex(ByVal bytes() As Byte) As String
        ' Hex() gives uppercase digits with no leading zero, so single-digit results are padded to
        ' keep two characters per byte. For example, {10, 255} gives "0AFF", and an empty array
        ' gives "".
        Dim strreturn As String = ""
        Dim i As Integer = 0

        If bytes.Length >= 1 Then

            For i = 0 To bytes.Length - 1

                If Hex(bytes(i)).Length = 1 Then

                    strreturn += "0"

                End If

                strreturn += Hex(bytes(i))

            Next
        End If
        Return strreturn
    End Function


    ''' <summary>The header of a written .po file; RemovePragmas fills its placeholders.</summary>
    Private Const PoHeaderTemplate As String =
        "# %LANGNAME% (%LANGNAMESHORT%): written by SourceLocalizer %PROGRAMVERSION%, %TIMESTAMP%" & vbLf &
        "msgid """"" & vbLf & "msgstr """"" & vbLf &
        """Project-Id-Version: %VERSION%.%BUILD%.%REVISION%\n""" & vbLf &
        """PO-Revision-Date: %DATE% %TIME%\n""" & vbLf &
        """Last-Translator: %AUTHOR%\n""" & vbLf &
        """Language-Team: %LANGNAME%\n""" & vbLf &
        """Language: %LANGNAMESHORT%\n""" & vbLf &
        """MIME-Version: 1.0\n""" & vbLf &
        """Content-Type: text/plain; charset=UTF-8\n""" & vbLf &
        """Content-Transfer-Encoding: 8bit\n""" & vbLf &
        """Plural-Forms: nplurals=2; plural=(n != 1);\n""" & vbLf

    Private Const CsvHeader As String = "Context,Text,Translation,Places"

    ''' <summary>
    ''' Reads the dictionaries that the parameters name, before the scan: the main language's .po,
    ''' then the translations' .po (merged into it, or read alone), then the CSV.
    ''' </summary>
    Private Sub ReadDictionaries()
        If Options.LangMainRead <> "" Then modIO.LoadFile(Options.LangMainRead, "PO", "", "Main dictionary: ", False)
        If Options.LangTranRead <> "" Then modIO.LoadFile(Options.LangTranRead, If(Options.LangMainRead <> "", "MERGE", "POTRAN"), "", "Translations: ", False)
        If Options.LangCsvRead <> "" Then ReadCsv(Options.LangCsvRead)
    End Sub

    ''' <summary>
    ''' Writes the string table's entries, ordered by their keys (SortEntries): as the main
    ''' language's .po (msgstr as read), as the translations' .po (msgstr the translation, empty
    ''' where none is known) and as CSV.
    ''' </summary>
    Private Sub WriteDictionaries()
        If Options.LangMainWrite = "" And Options.LangTranWrite = "" And Options.LangCsvWrite = "" Then Return
        Entries = New ArrayList(gStringEntries)
        SortEntries(SortFieldFirst)
        If Options.LangMainWrite <> "" Then WritePo(Options.LangMainWrite, False)
        If Options.LangTranWrite <> "" Then WritePo(Options.LangTranWrite, True)
        If Options.LangCsvWrite <> "" Then
            Dim csv As New Text.StringBuilder(CsvHeader & vbCrLf)
            For Each entry As LocalizationEntry In Entries
                csv.Append(String.Join(",", {entry.Context, entry.value, entry.NewTranslation, entry.Locations}.Select(Function(field) """" & (field & "").Replace("""", """""") & """")) & vbCrLf)
            Next
            WriteDictionary(Options.LangCsvWrite, csv.ToString(), New Text.UTF8Encoding(True))
        End If
    End Sub

    Private Sub WritePo(ByVal path As String, ByVal translations As Boolean)
        Dim header As String = PoHeaderTemplate
        RemovePragmas(header)
        Dim po As New Text.StringBuilder(header)
        For Each entry As LocalizationEntry In Entries
            po.Append(vbLf)
            If entry.Locations <> "" Then po.Append("#: " & Text.RegularExpressions.Regex.Replace(entry.Locations, ", line (\d+)(?=\n|$)", ":$1").Replace(vbLf, " ") & vbLf)
            If entry.Context <> "" Then po.Append("msgctxt " & PoText(entry.Context) & vbLf)
            po.Append("msgid " & PoText(entry.value) & vbLf)
            po.Append("msgstr " & PoText(If(translations, entry.NewTranslation, entry.Translation)) & vbLf)
        Next
        WriteDictionary(path, po.ToString(), New Text.UTF8Encoding(False))
    End Sub

    ''' <summary>Writes a dictionary file, its folder made first; a failure is reported and the run goes on.</summary>
    Private Sub WriteDictionary(ByVal path As String, ByVal text As String, ByVal encoding As Text.Encoding)
        Try
            If IO.Path.GetDirectoryName(path) <> "" Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            IO.File.WriteAllText(path, text, encoding)
            modIO.WriteStatus("Dictionary written: " & path)
        Catch ex As Exception
            LogError("The dictionary could not be written: " & path & " (" & ex.Message & ")")
        End Try
    End Sub

    ''' <summary>A text as a quoted .po string: backslash, quote and line feed escaped.</summary>
    Private Function PoText(ByVal text As String) As String
        Return """" & (text & "").Replace("\", "\\").Replace("""", "\""").Replace(vbCr, "").Replace(vbLf, "\n") & """"
    End Function

    ''' <summary>
    ''' Reads a CSV dictionary (Context, Text, Translation): a text that the string table holds
    ''' takes the translation; a new one with a translation is added, within the same limits as
    ''' the .po files.
    ''' </summary>
    Private Sub ReadCsv(ByVal path As String)
        Try
            modIO.WriteStatus("CSV dictionary: " & path)
            Using parser As New FileIO.TextFieldParser(path, Text.Encoding.UTF8)
                parser.SetDelimiters(",")
                parser.HasFieldsEnclosedInQuotes = True
                parser.TrimWhiteSpace = False
                While Not parser.EndOfData
                    Dim fields() As String
                    Try
                        fields = parser.ReadFields()
                    Catch badLine As FileIO.MalformedLineException
                        modIO.AddWarning("The CSV dictionary's line " & badLine.LineNumber & " cannot be read: " & path)
                        Continue While
                    End Try
                    If fields.Length < 3 OrElse String.Join(",", fields).StartsWith(CsvHeader.Substring(0, 12)) Then Continue While
                    Dim key As String = modIO.MakeResourceKey(fields(1), fields(0), "")
                    Dim index As Integer = Array.IndexOf(gStringKeys, key)
                    If index >= 0 AndAlso index < gStringEntries.Count Then
                        Dim entry As LocalizationEntry = CType(gStringEntries(index), LocalizationEntry)
                        entry.NewTranslation = fields(2)
                        gStringEntries(index) = entry
                    ElseIf fields(2) <> "" AndAlso (Not Options.LimitStrings OrElse gStringEntries.Count < Options.MaxStrings) AndAlso (Not modSecurity.LicenseDetails.IsLimited OrElse gStringEntries.Count < modSecurity.LicenseDetails.ItemLimit) Then
                        Dim entry As LocalizationEntry
                        ResetRecord(entry)
                        entry.Context = fields(0)
                        entry.value = fields(1)
                        entry.NewTranslation = fields(2)
                        entry.EntryKey = key
                        gStringEntries.Add(entry)
                        If gStringKeys.Length < gStringEntries.Count Then ReDim Preserve gStringKeys(gStringEntries.Count + 100)
                        gStringKeys(gStringEntries.Count - 1) = key
                    End If
                End While
            End Using
        Catch ex As Exception
            modIO.AddWarning("The CSV dictionary could not be read: " & path & " (" & ex.Message & ")")
        End Try
    End Sub

End Module
