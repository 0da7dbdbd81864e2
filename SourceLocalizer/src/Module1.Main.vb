Imports System.Text.RegularExpressions

Partial Module Module1

    ''' <summary>
    ''' The start of sourcelocalizer.exe: reads the Generator's parameters into Options, then runs
    ''' the program's steps in order. A parameter that is not known, or a value that a parameter
    ''' cannot take, ends the run through ExitWithError.
    ''' </summary>
    Function Main(ByVal args As String()) As Integer
        AppInfo.AssemblyVersion = GetType(Module1).Assembly.GetName().Version.ToString()
        AppInfo.BuildInfo = modSecurity.BuildDateText
        AppInfo.FileEncoding = System.Text.Encoding.UTF8
        AppInfo.StartTime = Now
        ' Options starts with these defaults and ReadParameter overwrites them one parameter at a
        ' time. FileTypes starts as "" so that SOURCETYPETRANSLATE can append to it with &=.
        Options = New AppOptions With {.ExitCode = 1, .LogTailLength = 4000, .Level = ProcessingLevel.NO, .LiteralMode = "TRANSLATE", .FileTypes = ""}
        modIO.CurrentTask = "parameters"
        modIO.WriteStatus("SourceLocalizer " & AppInfo.AssemblyVersion & " (" & modSecurity.LicenseDetails.Edition & ")")
        ' Parameters are read in the order given, so a repeated parameter keeps its last value.
        ' SOURCETYPETRANSLATE is the exception and accumulates. SPELLCHECKLANGDEFAULT and
        ' SPELLCHECKLANGDEFAULTOTHER both write DefaultLanguage, so whichever comes later wins.
        For Each arg As String In args
            ReadParameter(arg)
        Next
        ' The log file can only be placed once every parameter is read, because RESULTHTMLDIR may
        ' come anywhere. Everything buffered so far is then written in one go. OutputFolder is
        ' Nothing when unset, and VB compares Nothing as equal to "", so no folder is made.
        If Options.OutputFolder <> "" Then
            IO.Directory.CreateDirectory(Options.OutputFolder)
            modIO.LogPath = IO.Path.Combine(Options.OutputFolder, "sourcelocalizer.log")
            IO.File.WriteAllText(modIO.LogPath, modIO.OutputBuffer.ToString())
        End If
        ' Even with no parameters, the steps below still run with the defaults.
        If args.Length = 0 Then modIO.WriteStatus("Nothing to do: no parameters given.")
        ' All three timing marks start from the same reading, so the first TimeStep measures from
        ' here.
        Globals.StartTime = GetElapsedMilliseconds(0)
        Globals.LastStepTime = Globals.StartTime
        Globals.LastProfileTime = Globals.StartTime
        ' Concatenating "" turns a Nothing folder into "". Path.Combine("", name) then yields just
        ' the file name, relative to the current directory.
        Globals.TimingLogPath = IO.Path.Combine(Options.OutputFolder & "", "sourcelocalizer.timing.log")
        TimeStep("parameters")
        ' Dictionaries are read before the sources are collected, and written only after the spell
        ' check.
        ReadDictionaries()
        TimeStep("dictionaries read")
        If Options.SourceDir <> "" Then CollectTexts()
        ' The spell check gets the value of every entry in gStringEntries as it stands after
        ' CollectTexts.
        If Options.SpellChecker <> "" Then modText.SpellCheckTexts(gStringEntries.Cast(Of LocalizationEntry)().Select(Function(e) e.value).ToList())
        TimeStep("sources")
        WriteDictionaries()
        TimeStep("dictionaries written")
        If Options.Update Then CheckForUpdate()
        WriteReports()
        TimeStep("reports")

        modIO.CurrentTask = "end"
        modIO.WriteStatus("Done.")
        ' Options.Interactive is set by -PAUSE.
        If Options.Interactive Then
            Console.WriteLine("Press any key to exit...")
            Console.ReadKey()
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Reads one parameter in one of the forms the Generator writes: -NAME, -NAME=value or
    ''' -NAME="value" (the value may itself hold "=", as in -TRANSLATE=SYMBOL=x).
    ''' </summary>
    Sub ReadParameter(ByVal arg As String)
        ' The name class excludes "=", so the first "=" ends the name and everything after it is
        ' the value. For example, -TRANSLATE=SYMBOL=x gives the name TRANSLATE and the value
        ' SYMBOL=x. Singleline lets the value span line breaks.
        Dim m As Match = Regex.Match(arg, "^-(?<name>[A-Za-z][A-Za-z:\-]*)(?:=(?<value>.*))?$", RegexOptions.Singleline)
        If Not m.Success Then ExitWithError("Unknown parameter: " & arg)
        ' The name is upper-cased, so -pause and -PAUSE are the same parameter.
        Dim name As String = m.Groups("name").Value.ToUpper()
        ' This separates -NAME from -NAME=. For the flag parameters, the second form counts as a
        ' value and is rejected.
        Dim hasValue As Boolean = m.Groups("value").Success
        Dim value As String = m.Groups("value").Value
        If value.Length >= 2 AndAlso value.StartsWith("""") AndAlso value.EndsWith("""") Then value = value.Substring(1, value.Length - 2)
        modIO.WriteLog("Parameter " & name & If(hasValue, "=" & value, ""))

        Select Case name
            Case "PAUSE", "PAUSEIFERROR", "UPDATE", "DEBUG:TIME", "CREATEFILEDFMPASINCLUDE", "SOURCEWRITE", "REMARKTOTRANSLIT", "DISABLESLOWADDITIONALREPORTS"
                If hasValue Then ExitWithError("The parameter -" & name & " takes no value: " & arg)
                Select Case name
                    Case "PAUSE" : Options.Interactive = True
                    Case "PAUSEIFERROR" : Options.PauseOnError = True
                    Case "UPDATE" : Options.Update = True
                    Case "DEBUG:TIME" : Options.WriteTimingLog = True
                    Case "CREATEFILEDFMPASINCLUDE" : Options.WriteResourceFile = True
                    Case "SOURCEWRITE" : Options.WriteOutput = True
                    Case "REMARKTOTRANSLIT" : Options.RemarkToTranslit = True
                    Case "DISABLESLOWADDITIONALREPORTS" : Options.DisableSlowReports = True
                End Select
                ' Returning here keeps a flag from reaching the check against ValuedParameters.
                Return
        End Select

        If Not Regex.IsMatch(name, ValuedParameters) Then ExitWithError("Unknown parameter: " & arg)
        If Not hasValue OrElse value = "" Then ExitWithError("The parameter -" & name & " needs a value: " & arg)
        Select Case name
            Case "FILEWRITE" : CheckValue(name, value, "^ONLYTEMP$") : Options.OutputSuffix = ".tmp"
            Case "TRANSLATE"
                ' The symbol must be a single letter or digit.
                Dim t As Match = Regex.Match(value, "^(?<mode>TRANSLATE|TRANSLIT|TRANSLITSHORT|SYMBOL|ALLSYMBOL)(?:=(?<symbol>[A-Za-z0-9]))?$", RegexOptions.IgnoreCase)
                ' A symbol is required exactly when the mode ends in SYMBOL. SYMBOL=x and
                ' ALLSYMBOL=1 pass, while SYMBOL alone or TRANSLIT=x fail.
                If Not t.Success OrElse t.Groups("symbol").Success <> t.Groups("mode").Value.ToUpper().EndsWith("SYMBOL") Then ExitWithError("Bad value for -TRANSLATE: " & value)
                Options.LiteralMode = t.Groups("mode").Value.ToUpper()
                ' For the other modes the unmatched group gives "".
                Options.LiteralReplacement = t.Groups("symbol").Value
            Case "FILEJUNITWRITE" : Options.JUnitFile = value
            Case "FILEJUNITTRANWRITE" : Options.JUnitTranFile = value
            Case "FILELANGMAINREAD" : Options.LangMainRead = value
            Case "FILELANGTRANREAD" : Options.LangTranRead = value
            Case "FILELANGMAINWRITE" : Options.LangMainWrite = value
            Case "FILELANGTRANWRITE" : Options.LangTranWrite = value
            Case "FILELANGCSVREAD" : Options.LangCsvRead = value
            Case "FILELANGCSVWRITE" : Options.LangCsvWrite = value
            Case "AUTHOR" : Options.Author = value
            Case "VERSION" : Options.VERSION = value
            Case "BUILD" : Options.Build = value
            ' Nine digits at most keeps CInt in range, since 999999999 is below Int32.MaxValue of
            ' 2147483647.
            Case "REVISION" : CheckValue(name, value, "^[0-9]{1,9}$") : Options.REVISION = CInt(value)
            Case "LANGNAME" : Options.LangName = value
            Case "LANGNAMESHORT" : Options.Language = value
            Case "RESULTHTMLDIR" : Options.OutputFolder = value
            ' The check ignores case, so developer passes and is stored as typed.
            Case "OPENREPORTHTML" : CheckValue(name, value, "^(Developer|DeveloperSimple|Tran|TextElements|SpellChecker|RemarkTranslit|Debug|RemarkTranslitFilterGoodNoGood|Update)$") : Options.OpenReport = value
            Case "FILEPATHREPLACE-REGULAR" : CheckPattern(name, value) : Options.PathFind = value
            Case "FILEPATHREPLACE-NEWTEXT" : Options.PathReplace = value
            Case "SOURCEDIR" : Options.SourceDir = value
            Case "SOURCEFILEIGNOREREGULAR" : CheckPattern(name, value) : Options.FileIgnorePattern = value
            Case "SOURCEOPTIMIZELEVEL"
                CheckValue(name, value, "^(NO|SIMPLE|BASE|EXTENDED|MAXIMUM|ALL)$")
                Options.Level = CType([Enum].Parse(GetType(ProcessingLevel), value, True), ProcessingLevel)
            ' The value is stored upper-cased, so ooo becomes OOO. Main tests it only against "".
            Case "SPELLCHECKUSE" : CheckValue(name, value, "^OOO$") : Options.SpellChecker = value.ToUpper()
            Case "SPELLCHECKLANGDEFAULT" : CheckValue(name, value, "^(ruRU|enUS)$") : Options.DefaultLanguage = value
            Case "SPELLCHECKLANGDEFAULTOTHER" : CheckValue(name, value, "^[a-z]{2}[A-Z]{2}$") : Options.DefaultLanguage = value
            Case "SPELLCHECKLANGEN" : CheckValue(name, value, "^(IGNORE|enUS|DEFAULT)$") : Options.SpellCheckLangEn = value
            Case "TEXTALLOW" : CheckPattern(name, value) : Options.SearchPattern = value : Options.SearchPatternSet = True
            Case "TEXTDENY" : CheckPattern(name, value) : Options.ExcludePattern = value : Options.ExcludePatternSet = True
            ' The value is stored upper-cased, and this also switches on UseKeyPrefix.
            Case "CONTEXT" : CheckValue(name, value, "^FILENAME\.OBJECT$") : Options.Context = value.ToUpper() : Options.UseKeyPrefix = True
            ' Each type gets a trailing space. For example, a.b.c then d.e.f gives "a.b.c d.e.f ".
            Case "SOURCETYPETRANSLATE" : CheckValue(name, value, "^[A-Za-z0-9]+\.[A-Za-z0-9]+\.[A-Za-z0-9_]+$") : Options.FileTypes &= value & " "
        End Select
    End Sub

    ''' <summary>
    ''' This list is anchored at both ends, so a prefix such as FILE fails. A name listed here but
    ''' missing from the Select Case above passes every check and then sets nothing.
    ''' </summary>
    Private Const ValuedParameters As String = "^(FILEWRITE|TRANSLATE|FILEJUNITWRITE|FILEJUNITTRANWRITE|FILELANGMAINREAD|FILELANGTRANREAD|FILELANGMAINWRITE|FILELANGTRANWRITE|FILELANGCSVREAD|FILELANGCSVWRITE|AUTHOR|VERSION|BUILD|REVISION|LANGNAME|LANGNAMESHORT|RESULTHTMLDIR|OPENREPORTHTML|FILEPATHREPLACE-REGULAR|FILEPATHREPLACE-NEWTEXT|SOURCEDIR|SOURCEFILEIGNOREREGULAR|SOURCEOPTIMIZELEVEL|SPELLCHECKUSE|SPELLCHECKLANGDEFAULT|SPELLCHECKLANGDEFAULTOTHER|SPELLCHECKLANGEN|TEXTALLOW|TEXTDENY|CONTEXT|SOURCETYPETRANSLATE)$"

    ''' <summary>Ends the run when value is not one the parameter can take.</summary>
    Private Sub CheckValue(ByVal name As String, ByVal value As String, ByVal allowed As String)
        ' IgnoreCase applies to every allowed pattern passed in.
        If Not Regex.IsMatch(value, allowed, RegexOptions.IgnoreCase) Then ExitWithError("Bad value for -" & name & ": " & value)
    End Sub

    ''' <summary>Ends the run when value is no regular expression.</summary>
    Private Sub CheckPattern(ByVal name As String, ByVal value As String)
        Try
            ' The match result is discarded. The call is made only so that Regex parses the
            ' pattern, which throws ArgumentException on bad syntax.
            Regex.Match("", value)
        Catch ex As ArgumentException
            ExitWithError("Bad regular expression for -" & name & ": " & value)
        End Try
    End Sub

End Module
