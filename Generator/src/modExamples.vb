''' <summary>
''' Sets up and runs a named example scenario. myExample upper-cases the given name and calls
''' myInitParams, then writes one preset of options into controls on Form1 and switches on data
''' sources by key through DataSource_SetTrue. The Select Case is the only branch point, and each
''' Case fills text boxes, check boxes and radio buttons with input paths under myApp.AppDir and
''' output paths under myApp.LocalAppDataDir. myGenerate is called last, so it sees whatever the
''' chosen preset wrote. A name that matches no Case gets no preset, yet myGenerate still runs.
''' </summary>
Module modExamples

    Public Sub myExample(ByVal in_name As String)

        ' Upper-casing the parameter makes the match case-insensitive, so "update" or "Update"
        ' both select the "UPDATE" preset.
        in_name = in_name.ToUpper
        ' Runs before any preset values are written, so each Case's assignments are the ones in
        ' effect when myGenerate runs.
        myInitParams()

        Select Case in_name.ToUpper
            ' Output goes to a drop-RemarkTranslit folder rather than the per-example temp path
            ' used by the other MathConsole case, and only the VisualBasicNET code source is
            ' enabled alongside the remark-to-translit option.
            Case "TRANSLITREMARKVB"
                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\VisualBasic.NET\MathConsole"
                Form1.ParamstbLANGNAME.Text = "english"
                Form1.ParamstbLANGNAMESHORT.Text = "en"
                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\drop-RemarkTranslit"
                Form1.ParamscbOPENREPORTHTML.Text = "RemarkTranslit"

                Form1.ParamcbREMARKTOTRANSLIT.Checked = True
                DataSource_SetTrue("VisualBasicNET.code.all")

            ' Reads a main and a translated .po pair and points the write targets at separate
            ' .write.po files beside them, so the read and write paths never coincide.
            Case "TRANSLATEVBMATHCONSOLE"
                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\VisualBasic.NET\MathConsole"
                Form1.ParamstbLANGNAME.Text = "english"
                Form1.ParamstbLANGNAMESHORT.Text = "en"

                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\examples\VisualBasic.NET\MathConsole"
                Form1.ParamscbOPENREPORTHTML.Text = "DeveloperSimple"

                DataSource_SetTrue("VisualBasicNET.code.all")

                Form1.ParamstbFILELANGMAINREAD.Text = myApp.AppDir + "\examples\Languages\VisualBasicNETMathConsole\russian.example.po"
                Form1.ParamstbFILELANGTRANREAD.Text = myApp.AppDir + "\examples\Languages\VisualBasicNETMathConsole\english.example.po"

                Form1.ParamstbFILELANGMAINWRITE.Text = myApp.AppDir + "\examples\Languages\VisualBasicNETMathConsole\russian.example.write.po"
                Form1.ParamstbFILELANGTRANWRITE.Text = myApp.AppDir + "\examples\Languages\VisualBasicNETMathConsole\english.example.write.po"

                ' The greedy pattern matches from the start of a path up to its last "examples"
                ' folder, with either slash as separator; used as a replacement with "..\..\",
                ' "D:\App\examples\VisualBasic.NET\MathConsole\Module1.vb" becomes
                ' "..\..\VisualBasic.NET\MathConsole\Module1.vb".
                Form1.ParamstbFILEPATHREPLACEREGULAR.Text = "^.{0,}[\/\\]examples[\/\\]"
                Form1.ParamstbFILEPATHREPLACENEWTEXT.Text = "..\..\"

                Form1.ParamcbSOURCEWRITE.Checked = True

                Form1.ParamcbFILEWRITEONLYTEMP.Checked = True

            ' The update preset sets no source directory, languages or data sources, only the
            ' result folder, the report name and the update flag.
            Case "UPDATE"
                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\update"
                Form1.ParamscbOPENREPORTHTML.Text = "Update"
                Form1.ParamcbUPDATE.Checked = True

            ' Follows the MathConsole layout, but enables both the Delphi 7 form and code sources
            ' and gives only the .po write targets, with no files to read.
            Case "DELPHIPRIEMZAYAVOK"
                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\Delphi7\PriemZayavok"

                Form1.ParamstbLANGNAME.Text = "english"
                Form1.ParamstbLANGNAMESHORT.Text = "en"

                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\examples\Delphi7\PriemZayavok"
                Form1.ParamscbOPENREPORTHTML.Text = "DeveloperSimple"

                DataSource_SetTrue("delphi7.form.all")
                DataSource_SetTrue("delphi7.code.all")


                Form1.ParamstbFILELANGMAINWRITE.Text = myApp.AppDir + "\examples\Languages\Delphi7PriemZayavok\russian.example.write.po"
                Form1.ParamstbFILELANGTRANWRITE.Text = myApp.AppDir + "\examples\Languages\Delphi7PriemZayavok\english.example.write.po"

                Form1.ParamstbFILEPATHREPLACEREGULAR.Text = "^.{0,}[\/\\]examples[\/\\]"
                Form1.ParamstbFILEPATHREPLACENEWTEXT.Text = "..\..\"

                Form1.ParamcbSOURCEWRITE.Checked = True
                Form1.ParamcbFILEWRITEONLYTEMP.Checked = True

            ' This spell-check preset enables the Delphi 7 sources but sets no language names or
            ' .po files; the next Case does the same on another folder and also picks spell-check
            ' radio options.
            Case "ORPHOTEXTEXAMPLEDELPHI"
                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\Delphi7\PriemZayavok"
                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\examples\Delphi7\PriemZayavok"
                Form1.ParamscbOPENREPORTHTML.Text = "SpellChecker"
                DataSource_SetTrue("delphi7.form.all")
                DataSource_SetTrue("delphi7.code.all")

            Case "ORPHOAUTOTEXTEXAMPLEDELPHI7"

                Form1.ParamcbPAUSEIFERROR.Checked = True
                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\SourceSpellCheck"
                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\examples\SourceSpellCheck"
                Form1.ParamscbOPENREPORTHTML.Text = "SpellChecker"

                DataSource_SetTrue("delphi7.form.all")
                DataSource_SetTrue("delphi7.code.all")

                Form1.ParamrbSpellCheckuseOOO.Checked = True
                Form1.ParamrbSPELLCHECKLANGDEFAULTruRU.Checked = True
                Form1.ParamrbSPELLCHECKLANGENIGNORE.Checked = True

            ' Enables sources from several families (Lazarus, Oracle SQL, InnoSetup, INI,
            ' VisualBasicNET) so one run covers mixed file types, and writes the collected
            ' dictionary as both .po and .csv inside the result folder.
            Case "TEXTELEMENTS"
                Form1.ParamcbPAUSEIFERROR.Checked = True

                Form1.ParamstbSOURCEDIR.Text = myApp.AppDir + "\examples\TextElements"
                Form1.ParamstbRESULTHTMLDIR.Text = myApp.LocalAppDataDir + "\temp\examples\TextElements"

                Form1.ParamscbOPENREPORTHTML.Text = "TextElements"
                Form1.ParamcbCONTEXT.Checked = True
                Form1.ParamscbCONTEXTFORMAT.Text = "FILENAME.OBJECT"

                Form1.ParamstbFILELANGMAINWRITE.Text = myApp.LocalAppDataDir + "\temp\examples\TextElements\dictionary.po"

                Form1.ParamstbFILELANGCSVWRITE.Text = myApp.LocalAppDataDir + "\temp\examples\TextElements\dictionary.csv"

                DataSource_SetTrue("Lazarus.Form.All")
                DataSource_SetTrue("Lazarus.Code.All")
                DataSource_SetTrue("Lazarus.Code.DoubleBracket")
                DataSource_SetTrue("Lazarus.Code.GetText")
                DataSource_SetTrue("Lazarus.Code.GT")
                DataSource_SetTrue("Lazarus.Code._")

                DataSource_SetTrue("Oracle.SQL.All")
                DataSource_SetTrue("Oracle.SQL.DoubleBracket")

                DataSource_SetTrue("InnoSetup.Code.Define")
                DataSource_SetTrue("InnoSetup.Code.DefineDoubleBracket")

                DataSource_SetTrue("INI.Text.All")

                DataSource_SetTrue("VisualBasicNET.Form.PropertyText")
                DataSource_SetTrue("VisualBasicNET.Code.All")
                DataSource_SetTrue("VisualBasicNET.Code.DoubleBracket")

        End Select

        ' Runs after the Select Case whether or not any Case matched.
        myGenerate()
    End Sub

End Module
