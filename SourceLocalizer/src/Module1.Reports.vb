Partial Module Module1

    ''' <summary>The sources that the run wrote, for the RemarkTranslit report.</summary>
    Public WrittenSources As New List(Of String)

    ''' <summary>-UPDATE: asks the update server (the UPDATEURL setting) and shows the answer's first line.</summary>
    Private Sub CheckForUpdate()
        modIO.CurrentTask = "update"
        If UpdateServerUrl = "" Then
            modIO.AddWarning("No update server is set (UPDATEURL in sourcelocalizer.ini).")
            Return
        End If
        FetchUpdateFromUrl()
        Dim answer As Text.RegularExpressions.Match = Text.RegularExpressions.Regex.Match(AppInfo.UpdateMessage & "", "<p>(.*?)</p>")
        If answer.Success Then modIO.WriteStatus("Update: " & System.Net.WebUtility.HtmlDecode(Text.RegularExpressions.Regex.Replace(answer.Groups(1).Value, "<[^>]*>", "")))
    End Sub

    ''' <summary>With -DEBUG:TIME: the time of a step (LogTiming) and the progress line (WriteProgress).</summary>
    Private Sub TimeStep(ByVal stepName As String)
        If Not Options.WriteTimingLog Then Return
        LogTiming(stepName)
        WriteProgress(stepName)
    End Sub

    ''' <summary>
    ''' Writes the run's reports into -RESULTHTMLDIR: always DeveloperSimple.html, and the report
    ''' that -OPENREPORTHTML names, which is then handed to the desktop's opener. Writes the JUnit
    ''' files of -FILEJUNITWRITE and -FILEJUNITTRANWRITE.
    ''' </summary>
    Private Sub WriteReports()
        Dim texts = gStringEntries.Cast(Of LocalizationEntry)().ToList()
        If Options.JUnitFile <> "" Then WriteJUnit(Options.JUnitFile, texts, False)
        If Options.JUnitTranFile <> "" Then WriteJUnit(Options.JUnitTranFile, texts, True)
        If Options.OutputFolder = "" Then Return
        Try
            WriteHtmlReport("DeveloperSimple", DeveloperReport(texts))
            If Options.SpellChecker <> "" Then
                Dim words As New Text.StringBuilder(Html("p", "Unknown words: " & modText.MisspeltWords.Count) & "<table>" & vbLf & "<tr><th>Word</th><th>Suggestions</th></tr>" & vbLf)
                For Each word As KeyValuePair(Of String, String) In modText.MisspeltWords
                    words.Append("<tr><td>" & EncodeXmlText(word.Key) & "</td><td>" & EncodeXmlText(word.Value) & "</td></tr>" & vbLf)
                Next
                WriteHtmlReport("SpellChecker", words.ToString() & "</table>" & vbLf)
            End If
            If Options.OpenReport <> "" Then
                Select Case Options.OpenReport
                    Case "Developer" : WriteHtmlReport("Developer", DeveloperReport(texts))
                    Case "TextElements", "Tran" : WriteHtmlReport(Options.OpenReport, TextsReport(texts, Options.OpenReport = "Tran"))
                    Case "RemarkTranslit", "RemarkTranslitFilterGoodNoGood" : WriteHtmlReport(Options.OpenReport, Html("p", "Sources written with their comments transliterated: " & WrittenSources.Count) & Html("pre", String.Join(vbLf, WrittenSources)))
                    Case "Debug" : WriteHtmlReport("Debug", Html("pre", modIO.OutputBuffer.ToString() & Globals.DebugLogText))
                    Case "Update" : If AppInfo.UpdateMessage <> "" Then IO.File.WriteAllText(IO.Path.Combine(Options.OutputFolder, "Update.html"), AppInfo.UpdateMessage, New System.Text.UTF8Encoding(False))
                End Select
                Dim report As String = IO.Path.Combine(Options.OutputFolder, Options.OpenReport & ".html")
                If IO.File.Exists(report) Then
                    OpenReport(report)
                Else
                    modIO.AddWarning("The run wrote no report " & Options.OpenReport & ".")
                End If
            End If
        Catch ex As Exception
            LogError("The reports could not be written: " & ex.Message)
        End Try
    End Sub

    ''' <summary>The run's counts, its texts, the localizable-strings analysis, the length ranges and the string frequencies.</summary>
    Private Function DeveloperReport(ByVal texts As List(Of LocalizationEntry)) As String
        Dim body As New Text.StringBuilder
        body.Append(Html("h2", "Counts"))
        body.Append("<table>" & Row("Files", Globals.FilesProcessed) & Row("Texts found", gintFoundCount) & Row("Texts skipped", gintSkippedCount) &
                    Row("Unique texts", texts.Count) & Row("Translated", texts.Where(Function(e) e.NewTranslation <> "").Count()) & "</table>" & vbLf)
        body.Append(TextsReport(texts, False))
        ' The localizable-strings analysis marks the texts that the text filter takes.
        Dim quoted As String = String.Join(vbLf, gsbAllList.ToString().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Select(Function(line) """" & line.Split(ChrW(9))(0).Replace("""", "'") & """"))
        AnalyzeLocalizable("texts", quoted, Globals.SearchPattern, "", False)
        body.Append(Html("h2", "Localizable strings") & Html("pre", quoted))
        Dim ranges As New clStatWords
        ranges.FillFromTexts(texts.Select(Function(e) e.value), texts.Select(Function(e) e.NewTranslation <> ""))
        body.Append(Html("h2", "Texts by length") & Html("pre", ranges.BuildRangeReport(ItemCount, 25)))
        ' The string frequencies are slow: -DISABLESLOWADDITIONALREPORTS leaves them out.
        If Not Options.DisableSlowReports Then
            WriteStringFrequencies()
            body.Append(Html("h2", "String frequencies") & Html("pre", IO.File.ReadAllText(Options.OutputFolder & FrequencyFileName, System.Text.Encoding.Default)))
        End If
        Return body.ToString()
    End Function

    ''' <summary>The texts of the string table: text, context, places and translation (Tran: marked when missing).</summary>
    Private Function TextsReport(ByVal texts As List(Of LocalizationEntry), ByVal markMissing As Boolean) As String
        Dim rows As New Text.StringBuilder(Html("h2", "Texts") & "<table>" & vbLf & "<tr><th>Text</th><th>Context</th><th>Places</th><th>Translation</th></tr>" & vbLf)
        For Each entry As LocalizationEntry In texts
            Dim translation As String = If(markMissing And entry.NewTranslation = "", "(no translation)", entry.NewTranslation)
            rows.Append("<tr><td>" & EncodeXmlText(entry.value) & "</td><td>" & EncodeXmlText(entry.Context) & "</td><td>" & EncodeXmlText(entry.Locations).Replace(vbLf, "<br>") & "</td><td>" & EncodeXmlText(translation) & "</td></tr>" & vbLf)
        Next
        Return rows.ToString() & "</table>" & vbLf
    End Function

    Private Function Row(ByVal name As String, ByVal value As Integer) As String
        Return "<tr><td>" & name & "</td><td>" & value & "</td></tr>"
    End Function

    Private Function Html(ByVal tag As String, ByVal text As String) As String
        Return "<" & tag & ">" & EncodeXmlText(text) & "</" & tag & ">" & vbLf
    End Function

    Private Sub WriteHtmlReport(ByVal name As String, ByVal body As String)
        Dim title As String = "SourceLocalizer " & AppInfo.AssemblyVersion & ": " & name
        IO.File.WriteAllText(IO.Path.Combine(Options.OutputFolder, name & ".html"), "<!DOCTYPE html>" & vbLf & "<html><head><meta charset=""utf-8""><title>" & EncodeXmlText(title) & "</title></head><body>" & vbLf & Html("h1", title) & body & "</body></html>" & vbLf, New System.Text.UTF8Encoding(False))
    End Sub

    ''' <summary>Hands a report to the desktop's opener: the shell's own on Windows, xdg-open elsewhere (with "/" in its path: MONO_IOMAP maps only the program's own file access).</summary>
    Private Sub OpenReport(ByVal path As String)
        Try
            If Environment.OSVersion.Platform = PlatformID.Win32NT Then
                Process.Start(path)
            Else
                Process.Start(New ProcessStartInfo("xdg-open", """" & path.Replace("\", "/") & """") With {.UseShellExecute = False})
            End If
            modIO.WriteStatus("Report opened: " & path)
        Catch ex As Exception
            modIO.AddWarning("The report could not be opened: " & path & " (" & ex.Message & ")")
        End Try
    End Sub

    ''' <summary>
    ''' The run's results as JUnit XML for the Generator's Ant script: one test case per text of
    ''' the string table; with translations, a failure for each text that has none.
    ''' </summary>
    Private Sub WriteJUnit(ByVal path As String, ByVal texts As List(Of LocalizationEntry), ByVal translations As Boolean)
        Try
            Dim failures As Integer = If(translations, texts.Where(Function(e) e.NewTranslation = "").Count(), 0)
            Dim suite As New XElement("testsuite", New XAttribute("name", If(translations, "Translations", "Texts")), New XAttribute("tests", texts.Count), New XAttribute("failures", failures),
                                      texts.Select(Function(e) New XElement("testcase", New XAttribute("classname", Text.RegularExpressions.Regex.Replace(e.Locations & "", ", line \d+[\s\S]*$", "")), New XAttribute("name", e.value),
                                                                            If(translations And e.NewTranslation = "", New XElement("failure", New XAttribute("message", "No translation")), Nothing))))
            If IO.Path.GetDirectoryName(path) <> "" Then IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(path))
            Dim document As New XDocument(New XDeclaration("1.0", "utf-8", Nothing), suite)
            document.Save(path)
            modIO.WriteStatus("JUnit results written: " & path)
        Catch ex As Exception
            LogError("The JUnit results could not be written: " & path & " (" & ex.Message & ")")
        End Try
    End Sub

End Module
