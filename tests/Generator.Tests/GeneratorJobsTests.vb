Imports Generator
Imports Generator.modFunctions

''' <summary>The Generator's jobs, each run on its own form as a user runs it.</summary>
<Collection("Form")>
Public Class GeneratorJobsTests

    <Fact>
    Public Sub Start_ShowsVersionShadedTableAndDefaults()
        ' Shown reuses the program's single Form1 and resets it through myInitParams and
        ' myGenerate, so every test starts from the defaults even though all tests share that one
        ' form.
        Dim f = Shown()
        Assert.EndsWith("(" & GetType(Form1).Assembly.GetName().Version.ToString() & ")", f.Text)
        ' After a reset the source-type grid holds 32 rows, so adding or dropping a row fails here
        ' first.
        Assert.Equal(32, f.dgDataSource.Rows.Count)
        ' Lazarus rows white, the Oracle band grey, Inno Setup white again; the tick column is left.
        Assert.Equal(Color.White.ToArgb(), f.dgDataSource.Item(1, 0).Style.BackColor.ToArgb())
        Assert.Equal(Color.FromArgb(255, 240, 240, 240).ToArgb(), f.dgDataSource.Item(1, 6).Style.BackColor.ToArgb())
        Assert.Equal(Color.White.ToArgb(), f.dgDataSource.Item(1, 8).Style.BackColor.ToArgb())
        Assert.True(f.dgDataSource.Item(0, 6).Style.BackColor.IsEmpty)
        ' And on Booleans evaluates all three operands, so each of the three default radio buttons
        ' must be checked.
        Assert.True(f.ParamrbTRANSLATETRANSLATE.Checked And f.ParamrbSOURCEOPTIMIZELEVELNO.Checked And f.ParamrbSpellCheckuseNone.Checked)
        Assert.False(f.ExpToolStripMenuItem.Visible)
        ' The program path is wrapped in quotes so that an AppDir containing spaces stays one
        ' command-line argument.
        Assert.Equal("""" & myApp.AppDir & "\sourcelocalizer.exe""", f.tbProgram.Text)
    End Sub

    <Fact>
    Public Sub Generate_ButtonAndMenuRebuildBothOutputsInColour()
        Dim f = Shown()
        ' The three changes (pause, a source folder containing a space, and a tick in column 0 of
        ' row 12) each add one parameter to the outputs.
        f.ParamCbPAUSE.Checked = True
        f.ParamstbSOURCEDIR.Text = "C:\work src"
        f.dgDataSource.Item(0, 12).Value = True
        f.btnGenerate.PerformClick()
        ' Each parameter is preceded by five spaces, and a value containing a space is quoted, so
        ' this exact string fixes both the format and the order: PAUSE, SOURCEDIR, then the ticked
        ' source type.
        Assert.Equal("     -PAUSE     -SOURCEDIR=""C:\work src""     -SOURCETYPETRANSLATE=VisualBasicNET.Code.All", f.rtbResultCmdLine.Text)
        ' One line of the Ant box per line of the script.
        Assert.Contains("<arg line=""" & vbLf & "         -PAUSE" & vbLf & "         -SOURCEDIR=&quot;C:\work&#32;src&quot;" & vbLf, f.rtbResultANT.Text)
        ' Matching the exact line count fixes the script's layout, so any added or lost line in
        ' the Ant output fails here.
        Assert.Equal(16, f.rtbResultANT.Lines.Length)
        Assert.EndsWith("</project>", f.rtbResultANT.Text)
        ' In the Ant box too, names are blue and the value's plain characters black.
        f.rtbResultANT.Select(f.rtbResultANT.Text.IndexOf("-PAUSE"), 6)
        Assert.Equal(Color.Blue.ToArgb(), f.rtbResultANT.SelectionColor.ToArgb())
        f.rtbResultANT.Select(f.rtbResultANT.Text.IndexOf("work"), 4)
        Assert.Equal(Color.Black.ToArgb(), f.rtbResultANT.SelectionColor.ToArgb())
        ' Offset 6 skips the five leading spaces and the dash, so the four selected characters are
        ' "PAUS".
        f.rtbResultCmdLine.Select(6, 4)
        Assert.Equal(Color.Blue.ToArgb(), f.rtbResultCmdLine.SelectionColor.ToArgb())
        ' Both conditions must hold: the box takes no typing but is not disabled.
        Assert.True(f.rtbResultCmdLine.ReadOnly And f.rtbResultCmdLine.Enabled)

        ' Unticking and then rebuilding through the menu item shows that the menu runs the same
        ' generation as the button and that both outputs drop the parameter.
        f.ParamCbPAUSE.Checked = False
        f.GenerateToolStripMenuItem.PerformClick()
        Assert.DoesNotContain("-PAUSE", f.rtbResultCmdLine.Text)
        Assert.DoesNotContain("-PAUSE", f.rtbResultANT.Text)
    End Sub

    <Fact>
    Public Sub Reset_PutsDefaultsBackAndRebuilds()
        Dim f = Shown()
        f.ParamcbUPDATE.Checked = True
        f.ParamrbTRANSLATETRANSLIT.Checked = True
        f.ParamsnudREVISION.Value = 5
        f.dgDataSource.Item(0, 0).Value = True
        ' The -REVISION=5 check proves the changed state reached the output before btnInitParams
        ' is pressed.
        f.btnGenerate.PerformClick()
        Assert.Contains("-REVISION=5", f.rtbResultCmdLine.Text)
        f.btnInitParams.PerformClick()
        ' The defaults produce no parameters at all, so after a reset the command line is empty.
        Assert.Equal("", f.rtbResultCmdLine.Text)
        Assert.False(f.ParamcbUPDATE.Checked)
        Assert.True(f.ParamrbTRANSLATETRANSLATE.Checked)
        ' The cell's Value is an Object, so CBool converts it before testing that the tick was
        ' cleared.
        Assert.False(CBool(f.dgDataSource.Item(0, 0).Value))
    End Sub

    <Fact>
    Public Sub Examples_EachPresetSetsItsFieldsAndRebuilds()
        Dim f = Shown()
        ' Each menu item maps to three fragments: the report name expected in -OPENREPORTHTML,
        ' followed by two more strings its command line must contain.
        Dim presets As New Dictionary(Of ToolStripMenuItem, String()) From {
            {f.DelphiPriemZToolStripMenuItem, {"DeveloperSimple", "Delphi7.Form.All", "-FILEWRITE=ONLYTEMP"}},
            {f.TranslitRemarkVBToolStripMenuItem, {"RemarkTranslit", "VisualBasicNET.Code.All", "-REMARKTOTRANSLIT"}},
            {f.TranslateVBmathconsoleToolStripMenuItem, {"DeveloperSimple", "VisualBasicNET.Code.All", "english.example.po"}},
            {f.OrphoTextExampleDelphiToolStripMenuItem, {"SpellChecker", "Delphi7.Code.All", "PriemZayavok"}},
            {f.OrphoAutoTextExampleDelphi7ToolStripMenuItem, {"SpellChecker", "-SPELLCHECKUSE=OOO", "-SPELLCHECKLANGEN=IGNORE"}},
            {f.UpdateToolStripMenuItem, {"Update", "-UPDATE", "update"}},
            {f.ExampleTextElements, {"TextElements", "-CONTEXT=FILENAME.OBJECT", "INI.Text.All"}}}
        For Each p In presets
            p.Key.PerformClick()
            Dim cmd = f.rtbResultCmdLine.Text
            Assert.StartsWith("     -PAUSEIFERROR", cmd)
            Assert.Contains("-OPENREPORTHTML=""" & p.Value(0) & """", cmd)
            Assert.Contains(p.Value(1), cmd)
            Assert.Contains(p.Value(2), cmd)
            ' In the Ant output, quote characters are written as the &quot; entity.
            Assert.Contains("-OPENREPORTHTML=&quot;" & p.Value(0) & "&quot;", f.rtbResultANT.Text)
        Next
        ' Splitting on the parameter name and subtracting one counts how often it occurs in the
        ' command line left by the last preset clicked; 14 means that preset selects 14 source
        ' types.
        Assert.Equal(14, f.rtbResultCmdLine.Text.Split({"-SOURCETYPETRANSLATE="}, StringSplitOptions.None).Length - 1)
    End Sub

    <Fact>
    Public Sub Browse_DialogsFillTheirFieldAndCancelKeepsIt()
        Dim f = Shown()
        f.ParamstbFILELANGMAINWRITE.Text = "old.po"
        ' Answer polls every 100 ms for a visible modal window while Press runs, then hands that
        ' window to the answering code; a True result shows that a dialog did appear.
        Assert.True(Answer(Sub() Press(f.btnBrowseFILELANGMAINWRITE), Sub(d) ClickButton(d, "Cancel")))
        Assert.Equal("old.po", f.ParamstbFILELANGMAINWRITE.Text)

        Assert.True(Answer(Sub() Press(f.btnBrowseFILELANGMAINWRITE),
                           Sub(d)
                               ' Field reads the dialog's private controls by name through
                               ' reflection, searching base types too, so the test can type a file
                               ' name and press the open/save button as a user would.
                               CType(Field(f.OpenFileDialog1, "fileNameComboBox"), ComboBox).Text = "new.po"
                               CType(Field(f.OpenFileDialog1, "openSaveButton"), Button).PerformClick()
                           End Sub))
        ' The relative name "new.po" comes back joined onto AppDir, so the file dialog opened in
        ' the application folder.
        Assert.Equal(Path.Combine(myApp.AppDir, "new.po"), f.ParamstbFILELANGMAINWRITE.Text)

        f.ParamstbSOURCEDIR.Text = "old"
        Assert.True(Answer(Sub() Press(f.btnBrowseSOURCEPATHMASKPATH), Sub(d) ClickButton(d, "Cancel")))
        Assert.Equal("old", f.ParamstbSOURCEDIR.Text)
        ' Pressing OK accepts the folder the dialog preselected, which the assertion expects to be
        ' AppDir.
        Assert.True(Answer(Sub() Press(f.btnBrowseSOURCEPATHMASKPATH), Sub(d) ClickButton(d, "OK")))
        Assert.Equal(myApp.AppDir, f.ParamstbSOURCEDIR.Text)
    End Sub

    <Fact>
    Public Sub TranslateSymbol_NotOneLetterOrDigitShowsErrorAndEmitsNoTranslate()
        Dim f = Shown()
        f.ParamrbTRANSLATESYMBOL.Checked = True
        f.ParamtbTRANSLATESYMBOL.Text = "X"
        f.btnGenerate.PerformClick()
        Assert.Contains("-TRANSLATE=SYMBOL=X", f.rtbResultCmdLine.Text)

        ' "#" is not a letter or digit, "XY" has two characters and "" has none, so each must be
        ' rejected.
        For Each bad In {"#", "XY", ""}
            f.ParamtbTRANSLATESYMBOL.Text = bad
            Dim message As String = Nothing
            Assert.True(Answer(Sub() f.btnGenerate.PerformClick(),
                               Sub(d)
                                   ' The message text is read from the box's private msgbox_text
                                   ' before the box is closed; closing it lets the click return.
                                   message = CStr(Field(d, "msgbox_text"))
                                   d.Close()
                               End Sub))
            Assert.Contains("TRANSLATESYMBOL/TRANSLATEALLSYMBOL", message)
            ' After a rejection no -TRANSLATE parameter is emitted at all, so the valid X from the
            ' earlier generation does not carry over.
            Assert.DoesNotContain("-TRANSLATE", f.rtbResultCmdLine.Text)
        Next
    End Sub

    <Fact>
    Public Sub ContextAndSpellCheck_EnableTheirDependentControls()
        Dim f = Shown()
        ' Or on Booleans is True if either is enabled, so this requires both the format box and
        ' its label to start disabled.
        Assert.False(f.ParamscbCONTEXTFORMAT.Enabled Or f.LabelParamscbCONTEXTFORMAT.Enabled)
        f.ParamcbCONTEXT.Checked = True
        Assert.True(f.ParamscbCONTEXTFORMAT.Enabled And f.LabelParamscbCONTEXTFORMAT.Enabled)

        Assert.False(f.GroupBoxSpellCheckSetup.Enabled)
        f.ParamrbSpellCheckuseOOO.Checked = True
        Assert.True(f.GroupBoxSpellCheckSetup.Enabled)
        f.ParamrbSpellCheckuseNone.Checked = True
        Assert.False(f.GroupBoxSpellCheckSetup.Enabled)
    End Sub

    <Fact>
    Public Sub Run_StartsSourceLocalizerWithTheGeneratedCommandLine()
        Dim f = Shown()
        f.TranslateVBmathconsoleToolStripMenuItem.PerformClick()
        ' Backslashes become slashes so the log path can be opened where "/" is the path
        ' separator.
        Dim log = Path.Combine(f.ParamstbRESULTHTMLDIR.Text.Replace("\", "/"), "sourcelocalizer.log")
        ' The preset's example sources are not shipped: an empty folder stands in for them.
        Directory.CreateDirectory(f.ParamstbSOURCEDIR.Text)
        For Each run In {New Action(Sub() f.btnRun.PerformClick()), New Action(Sub() f.RunToolStripMenuItem.PerformClick())}
            ' Deleting the log before each run ensures the wait below sees a log written by this
            ' run, not the previous one.
            If File.Exists(log) Then File.Delete(log)
            run()
            ' WaitFor polls every 20 ms for up to 30 seconds, because the log and its "Done." line
            ' appear only once the started program has worked through the folder.
            Assert.True(WaitFor(Function() File.Exists(log) AndAlso File.ReadAllText(log).Contains("Done."), 30))
            Dim text = File.ReadAllText(log)
            Assert.Contains("Parameter SOURCETYPETRANSLATE=VisualBasicNET.Code.All", text)
            Assert.Contains("Parameter FILELANGTRANREAD=" & myApp.AppDir & "\examples\Languages\VisualBasicNETMathConsole\english.example.po", text)
        Next
    End Sub

    <Fact>
    Public Sub Help_MenuAndEachLinkShowTheirTopic()
        Dim f = Shown()
        Dim log = Path.GetTempFileName()
        ' The viewer variable points at the stub in the repository's stubs folder, and the log
        ' variable names a temporary file that the assertions expect to gain one line per topic
        ' shown.
        Environment.SetEnvironmentVariable("MONO_HELP_VIEWER", Path.Combine(RepoDir(), "stubs", "helpviewer"))
        Environment.SetEnvironmentVariable("HELPVIEWER_LOG", log)
        f.HelpToolStripMenuItem.PerformClick()
        Dim links = {f.MylinkHelpPAUSE, f.MylinkHelpSOURCEWRITE, f.MylinkHelpTypeTranslating, f.MylinkHelpCSVREADWRITE, f.MylinkHelpHTMLREPORTS,
                     f.MylinkHelpSOURCEFILETYPE, f.MylinkHelpLANGNAME, f.MylinkHelpREMARKTRANSLIT, f.MylinkHelpSOURCEDIR, f.MylinkHelpSOURCEOPTIMIZELEVEL}
        Assert.True(WaitFor(Function() File.ReadAllLines(log).Length = 1))
        For Each link In links
            ' RaiseClick invokes Control's protected OnClick through reflection, raising Click on
            ' the link's pb control without a PerformClick.
            RaiseClick(link.pb)
            ' The log must reach the link's index plus two lines (one from the menu plus one per
            ' link so far); for example, the third link, at index 2, must bring it to 4 lines.
            Assert.True(WaitFor(Function() File.ReadAllLines(log).Length = Array.IndexOf(links, link) + 2))
        Next
        Dim lines = File.ReadAllLines(log)
        Assert.StartsWith("generator.html: Генератор параметров", lines(0))
        Assert.StartsWith("params.html#paramPAUSE: -PAUSE, -PAUSEIFERROR", lines(1))
        Assert.StartsWith("params.html#paramTRANSLATE: -TRANSLATE Тип перевода", lines(3))
        Assert.StartsWith("params.html#paramSOURCEDIR: -SOURCEDIR", lines(9))
        Assert.StartsWith("sourceoptimize.html#SOURCEOPTIMIZELEVEL: -SOURCEOPTIMIZELEVEL", lines(10))
        Assert.DoesNotContain(lines, Function(l) l.Contains("not found"))
    End Sub

    <Fact>
    Public Sub Exit_EndsTheProgram()
        ' The exit is checked in a separate mono process running this test assembly with "exit",
        ' because it ends the whole program; the process gets 60 seconds to finish.
        Dim p = Process.Start(New ProcessStartInfo("mono", """" & GetType(GeneratorJobsTests).Assembly.Location & """ exit") With {.UseShellExecute = False})
        Assert.True(p.WaitForExit(60000))
        Assert.Equal(0, p.ExitCode)
    End Sub

End Class
