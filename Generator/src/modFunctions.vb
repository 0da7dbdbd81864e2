''' <summary>
''' Turns the option controls of the main form into two equivalent outputs: a command line and an
''' Ant build script that runs the executable beside the application. Both are shown as coloured
''' text in two rich text boxes. myInit runs once: it fills the shared myApp paths, the help links,
''' the window title and the source-type grid, then calls myInitParams to reset the options and
''' myGenerate to draw the first output. myGenerate reads the controls in a fixed order and passes
''' each chosen option to tParamAdd, which writes the same name/value pair into both boxes, sending
''' the script side through rtfANTAddTextColorXML for XML escaping and colouring. The state they
''' share is Form1's controls and the module-level myApp, and myInit must run before myGenerate
''' reads myApp.AppDir.
''' </summary>
Module modFunctions
    ''' <summary>
    ''' Paths computed once in myInit. The help file path and the executable path used by myGenerate
    ''' are built from AppDir.
    ''' </summary>
    Structure tsmyApp
        Dim AppDir As String
        Dim LocalAppDataDir As String
        Dim HelpFile As String
    End Structure

    ''' <summary>
    ''' Module-wide instance; its strings stay Nothing until myInit assigns them.
    ''' </summary>
    Public myApp As tsmyApp

    ''' <summary>
    ''' The order matters here. AppDir is set first because the program box, the help file path and
    ''' myGenerate all build on it. The grid rows are added before TableSourceLineColor, because
    ''' banding only colours rows that already exist. myInitParams runs before myGenerate so that
    ''' the first output shows the defaults.
    ''' </summary>
    Public Sub myInit()
        'Инициализации приложения

        'Определяем переменную AppDir с путем к приложению
        myApp.AppDir = My.Application.Info.DirectoryPath

        'Устанавливаем путь к sourcelocalizer.exe
        Form1.tbProgram.Text = """" & myApp.AppDir & "\sourcelocalizer.exe"""

        'Определяем пользовательскую папку
        myApp.LocalAppDataDir = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\SourceLocalizer"

        'Устанавливаем ссылки на нужные мне темы помощи для параметров
        Form1.MylinkHelpPAUSE.HelpTopic = "params.html#paramPAUSE"
        ' Each help link gets a page and an anchor inside the compiled help file assigned below;
        ' the page and the file are set separately.
        Form1.MylinkHelpSOURCEWRITE.HelpTopic = "params.html#paramSOURCEWRITE"
        Form1.MylinkHelpTypeTranslating.HelpTopic = "params.html#paramTRANSLATE"
        Form1.MylinkHelpCSVREADWRITE.HelpTopic = "params.html#paramFILELANGCSVREAD"
        Form1.MylinkHelpHTMLREPORTS.HelpTopic = "params.html#paramRESULTHTMLDIR"
        Form1.MylinkHelpSOURCEFILETYPE.HelpTopic = "params.html#paramSOURCEFILETYPE"
        Form1.MylinkHelpLANGNAME.HelpTopic = "params.html#paramLANGNAME"
        Form1.MylinkHelpREMARKTRANSLIT.HelpTopic = "params.html#paramREMARKTRANSLIT"
        Form1.MylinkHelpSOURCEDIR.HelpTopic = "params.html#paramSOURCEDIR"
        Form1.MylinkHelpSOURCEOPTIMIZELEVEL.HelpTopic = "sourceoptimize.html#SOURCEOPTIMIZELEVEL"

        ' The help file is resolved relative to the application folder; with AppDir C:\App this
        ' gives C:\App\files\help\help.chm.
        myApp.HelpFile = myApp.AppDir & "\files\help\help.chm"

        ' Every link points at the same help file and differs only by the topic set above.
        Form1.MylinkHelpPAUSE.HelpFile = myApp.HelpFile
        Form1.MylinkHelpSOURCEWRITE.HelpFile = myApp.HelpFile
        Form1.MylinkHelpTypeTranslating.HelpFile = myApp.HelpFile
        Form1.MylinkHelpCSVREADWRITE.HelpFile = myApp.HelpFile
        Form1.MylinkHelpHTMLREPORTS.HelpFile = myApp.HelpFile
        Form1.MylinkHelpSOURCEFILETYPE.HelpFile = myApp.HelpFile
        Form1.MylinkHelpLANGNAME.HelpFile = myApp.HelpFile
        Form1.MylinkHelpREMARKTRANSLIT.HelpFile = myApp.HelpFile
        Form1.MylinkHelpSOURCEDIR.HelpFile = myApp.HelpFile
        Form1.MylinkHelpSOURCEFILETYPE.HelpFile = myApp.HelpFile
        Form1.MylinkHelpSOURCEOPTIMIZELEVEL.HelpFile = myApp.HelpFile

        'Скрываем пункт меню "Экспорт Excel"
        Form1.ExpToolStripMenuItem.Visible = False

        'Устанавливаем версию в заголовок главного окна
        Form1.Text += " (" & System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString() & ")"

        'Заполняем таблицу выбора файлов для перевода
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Form.All", "Lazarus", "Формы", "Все", True})
        ' Each row holds {checkbox, option value, group, kind, scope, flag}. The checkbox starts
        ' False, so no source type is emitted until one is ticked. Column 1 is the text written
        ' after -SOURCETYPETRANSLATE=, and DataSource_SetTrue matches it without regard to case.
        ' Column 2 is the group that TableSourceLineColor compares to band the rows.
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Code.All", "Lazarus", "Код", "Все", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Code.DoubleBracket", "Lazarus", "Код", "В двойных скобках", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Code.GetText", "Lazarus", "Код", "Функции GetText()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Code.GT", "Lazarus", "Код", "Функции GT()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Lazarus.Code._", "Lazarus", "Код", "Функции _()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Oracle.SQL.All", "Oracle", "SQL", "Все", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Oracle.SQL.DoubleBracket", "Oracle", "SQL", "В двойных скобках", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "InnoSetup.Code.Define", "Inno Setup", "Код", "DEFINE", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "InnoSetup.Code.DefineDoubleBracket", "Inno Setup", "Код", "DEFINE в двойных скобках", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "INI.Text.All", "INI", "Текст", "Все", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "VisualBasicNET.Form.PropertyText", "VisualBasic.NET", "Формы", "Свойство Text", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "VisualBasicNET.Code.All", "VisualBasic.NET", "Код", "Все", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "VisualBasicNET.Code.DoubleBracket", "VisualBasic.NET", "Код", "В двойных скобках", True})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Form.All", "Delphi 7", "Формы", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Code.All", "Delphi 7", "Код", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Code.DoubleBracket", "Delphi 7", "Код", "В двойных скобках", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Code.GetText", "Delphi 7", "Код", "Функции GetText()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Code.GT", "Delphi 7", "Код", "Функции GT()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi7.Code._", "Delphi 7", "Код", "Функции _()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Form.All", "Delphi 2009", "Формы", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Code.All", "Delphi 2009", "Код", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Code.DoubleBracket", "Delphi 2009", "Код", "В двойных скобках", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Code.GetText", "Delphi 2009", "Код", "Функции GetText()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Code.GT", "Delphi 2009", "Код", "Функции GT()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "Delphi2009.Code._", "Delphi 2009", "Код", "Функции _()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Form.All", "Delphi XE2", "Формы", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Code.All", "Delphi XE2", "Код", "Все", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Code.DoubleBracket", "Delphi XE2", "Код", "В двойных скобках", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Code.GetText", "Delphi XE2", "Код", "Функции GetText()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Code.GT", "Delphi XE2", "Код", "Функции GT()", False})
        Form1.dgDataSource.Rows.Add(New Object() {False, "DelphiXE2.Code._", "Delphi XE2", "Код", "Функции _()", False})

        ' Must run after the last Rows.Add; rows added later would keep the default background and
        ' break the alternation.
        TableSourceLineColor()

        'Сбрасываем настройки на значения по умолчанию
        myInitParams()

        ' Draws both outputs from the defaults that myInitParams has just set.
        myGenerate()
    End Sub

    ''' <summary>
    ''' Builds a new ToolTip on each call and attaches example option strings to the option controls
    ''' and to one help link picture.
    ''' </summary>
    Public Sub myToolTip()

        ' Each call creates its own ToolTip instance, so calling this again adds another set of
        ' tips.
        Dim ToolTip1 As New ToolTip()

        'Set up the ToolTip text for the Object.
        With ToolTip1
            .AutoPopDelay = 1000
            .InitialDelay = 300
            .ReshowDelay = 300
            .ShowAlways = True
            ' In WinForms, setting AutomaticDelay recomputes the other delays. With 1000 they
            ' become AutoPopDelay 10000, InitialDelay 1000 and ReshowDelay 200, so this last
            ' assignment sets the timings that take effect.
            .AutomaticDelay = 1000
        End With

        ToolTip1.SetToolTip(Form1.ParamcbPAUSEIFERROR, "Пример параметра: -PAUSEIFERROR")
        ToolTip1.SetToolTip(Form1.ParamCbPAUSE, "Пример параметра: -PAUSE")

        ToolTip1.SetToolTip(Form1.ParamcbSOURCEWRITE, "Пример параметра: -SOURCEWRITE")
        ToolTip1.SetToolTip(Form1.ParamcbFILEWRITEONLYTEMP, "Пример параметра: -FILEWRITE=ONLYTEMP")

        ToolTip1.SetToolTip(Form1.ParamrbTRANSLATETRANSLATE, "Пример параметра: -TRANSLATE=TRANSLATE")
        ToolTip1.SetToolTip(Form1.ParamrbTRANSLATETRANSLIT, "Пример параметра: -TRANSLATE=TRANSLIT")
        ToolTip1.SetToolTip(Form1.ParamrbTRANSLATETRANSLITSHORT, "Пример параметра: -TRANSLATE=TRANSLITSHORT")
        ' vbCr splits the tip into lines; the text describes how the option depends on the
        ' replacement symbol box.
        ToolTip1.SetToolTip(Form1.ParamrbTRANSLATESYMBOL, "Зависит от значения ""Символ замены""." & vbCr & "Если символ замены = X, то пример параметра: -TRANSLATE=SYMBOLX" & vbCr & "Если символ замены = Y, то пример параметра: -TRANSLATE=SYMBOLY")
        ToolTip1.SetToolTip(Form1.ParamrbTRANSLATEALLSYMBOL, "Зависит от значения ""Символ замены""." & vbCr & "Если символ замены = X, то пример параметра: -TRANSLATE=ALLSYMBOLX" & vbCr & "Если символ замены = Y, то пример параметра: -TRANSLATE=ALLSYMBOLY")
        ToolTip1.SetToolTip(Form1.LabelParamtbTRANSLATESYMBOL, "Определяет символ для использования в параметрах: " & vbCr & "-TRANSLATE=SYMBOL... и -TRANSLATE=ALLSYMBOL..., " & vbCr & "см. описание к этим параметрам")
        ToolTip1.SetToolTip(Form1.LabelParamstbSOURCEDIR, "Зависит от значения маски. Далее приведен пример при значении маски *.*" & vbCr & "Пример значения: C:\WORK\SOURCE" & vbCr & "Пример параметра: -SOURCEPATHMASKPATH=""C:\WORK\SOURCE=*.*""")
        ToolTip1.SetToolTip(Form1.MylinkHelpPAUSE.pb, "Контекстная справка")

        ToolTip1.SetToolTip(Form1.MylinkHelpPAUSE.pb, "Контекстная справка")

    End Sub

    ''' <summary>
    ''' Puts the option controls back to their defaults, then unticks every grid row through
    ''' DataSource_Init. It doesn't redraw anything itself, so callers run myGenerate afterwards, as
    ''' myInit does.
    ''' </summary>
    Public Sub myInitParams()
        'Сбрасываем настройки на значения по умолчанию

        Form1.ParamcbUPDATE.Checked = False
        ' Unchecked flags make myGenerate emit nothing for them.
        Form1.ParamcbDISABLESLOWADDITIONALREPORTS.Checked = False
        Form1.ParamcbPAUSEIFERROR.Checked = False
        Form1.ParamCbPAUSE.Checked = False

        ' Empty text boxes count as unset, because myGenerate only emits a text option when its
        ' box has a non-whitespace character.
        Form1.ParamstbFILEJUNITWRITE.Text = ""

        Form1.ParamstbFILEJUNITTRANWRITE.Text = ""

        Form1.ParamstbFILELANGMAINREAD.Text = ""

        Form1.ParamstbFILELANGTRANREAD.Text = ""

        Form1.ParamstbFILELANGCSVREAD.Text = ""
        Form1.ParamstbFILELANGCSVWRITE.Text = ""
        Form1.ParamcbCREATEFILEDFMPASINCLUDE.Checked = False

        Form1.ParamstbLANGNAME.Text = ""
        Form1.ParamstbLANGNAMESHORT.Text = ""

        Form1.ParamcbFILEWRITEONLYTEMP.Checked = False

        Form1.ParamcbREMARKTOTRANSLIT.Checked = False

        Form1.ParamstbFILELANGMAINWRITE.Text = ""

        Form1.ParamstbFILELANGTRANWRITE.Text = ""

        Form1.ParamstbRESULTHTMLDIR.Text = ""

        Form1.ParamstbFILEPATHREPLACEREGULAR.Text = ""

        Form1.ParamstbFILEPATHREPLACENEWTEXT.Text = ""

        Form1.ParamstbSOURCEDIR.Text = ""
        Form1.ParamcbSOURCEWRITE.Checked = False
        Form1.ParamscbOPENREPORTHTML.Text = ""

        Form1.ParamrbTRANSLATESYMBOL.Checked = False
        Form1.ParamrbTRANSLATEALLSYMBOL.Checked = False
        Form1.ParamrbTRANSLATETRANSLIT.Checked = False
        Form1.ParamrbTRANSLATETRANSLITSHORT.Checked = False
        ' In each radio group the other buttons are cleared and the default is checked. The
        ' TRANSLATE default produces no -TRANSLATE option in myGenerate.
        Form1.ParamrbTRANSLATETRANSLATE.Checked = True

        Form1.ParamcbCONTEXT.Checked = False

        Form1.ParamcbDEBUGTIME.Checked = False

        Form1.ParamstbSOURCEFILEIGNOREREGULAR.Text = ""

        Form1.ParamrbSOURCEOPTIMIZELEVELALL.Checked = False
        Form1.ParamrbSOURCEOPTIMIZELEVELBASE.Checked = False
        Form1.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Checked = False
        Form1.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Checked = False
        Form1.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Checked = False
        ' NO is the default optimise level and adds no option.
        Form1.ParamrbSOURCEOPTIMIZELEVELNO.Checked = True

        ' With None selected, myGenerate skips the whole spell-check block. The language radios
        ' still get defaults, so they are ready when spell checking is turned on.
        Form1.ParamrbSpellCheckuseNone.Checked = True
        Form1.ParamrbSPELLCHECKLANGDEFAULTruRU.Checked = True
        Form1.ParamrbSPELLCHECKLANGENIGNORE.Checked = True
        Form1.ParamtbSPELLCHECKLANGDEFAULTOTHER.Text = ""

        Form1.ParamstbAUTHOR.Text = ""

        Form1.ParamstbVERSION.Text = ""


        ' A revision of 0 means myGenerate omits -REVISION.
        Form1.ParamsnudREVISION.Value = 0

        Form1.ParamstbBUILD.Text = ""

        Form1.ParamstbTextAllow.Text = ""

        Form1.ParamstbTextDeny.Text = ""

        ' Grid checkboxes are reset last; the other grid columns are left as they are.
        DataSource_Init()

    End Sub

    ''' <summary>
    ''' Rebuilds both outputs from empty. Each SelectedText assignment inserts text at the caret in
    ''' the colour set just before it, so the order of the statements below is the order of the
    ''' output text. Options appear in the order of the If blocks, and the source-type options come
    ''' last. The boxes are disabled and writable while text is inserted, then set read-only and
    ''' enabled again at the end.
    ''' </summary>
    Public Sub myGenerate()
        Form1.rtbResultCmdLine.Clear()
        Form1.rtbResultCmdLine.Enabled = False
        ' Kept writable during the build and switched to read-only only after the closing XML has
        ' been written.
        Form1.rtbResultCmdLine.ReadOnly = False

        Form1.rtbResultANT.Clear()
        Form1.rtbResultANT.Enabled = False
        Form1.rtbResultANT.ReadOnly = False


        Form1.rtbResultANT.SelectionColor = Color.Gray
        ' Fixed project and target header, drawn in grey; the matching closing tags are written at
        ' the end of this method.
        Form1.rtbResultANT.SelectedText = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCr & "<project name=""TranslateSourceCode"" default=""translate"" basedir=""."">" & vbCr & vbCr & "   <target name=""translate"" description=""Translate with SourceLocalizer"">" & vbCr & vbCr

        Form1.rtbResultANT.SelectionColor = Color.Red
        ' Opens the exec element. The executable path is written through the escaping routine, so
        ' its spaces and special characters appear as entities.
        Form1.rtbResultANT.SelectedText = "      <exec executable="""
        ' The executable path goes into the Ant script without quotes and XML-escaped, so any
        ' spaces appear as &#32;.
        rtfANTAddTextColorXML(myApp.AppDir & "\sourcelocalizer.exe", Color.Black, Color.Orange)
        Form1.rtbResultANT.SelectionColor = Color.Red
        ' failonerror="true" makes the script fail whenever the executable does.
        Form1.rtbResultANT.SelectedText = """ failonerror=""true"">" & vbCr

        Form1.rtbResultANT.SelectionColor = Color.Red
        ' Opens the arg line attribute. tParamAdd then writes each option on its own line inside
        ' it, and the attribute is closed after DataSource_GetParam.
        Form1.rtbResultANT.SelectedText = "      <arg line="""

        Form1.rtbResultANT.SelectedText = vbCr


        ' Flag options pass an empty value, so only the name is written, e.g. -PAUSEIFERROR.
        If (Form1.ParamcbPAUSEIFERROR.Checked = True) Then
            tParamAdd("-PAUSEIFERROR", "")
        End If

        If (Form1.ParamCbPAUSE.Checked = True) Then
            tParamAdd("-PAUSE", "")
        End If

        If (Form1.ParamcbUPDATE.Checked = True) Then
            tParamAdd("-UPDATE", "")
        End If

        If (Form1.ParamcbDEBUGTIME.Checked = True) Then
            tParamAdd("-DEBUG:TIME", "")
        End If

        If (Form1.ParamcbCREATEFILEDFMPASINCLUDE.Checked = True) Then
            tParamAdd("-CREATEFILEDFMPASINCLUDE", "")
        End If


        If (Form1.ParamcbFILEWRITEONLYTEMP.Checked = True) Then
            tParamAdd("-FILEWRITE", "=ONLYTEMP")
        End If

        If (Form1.ParamcbSOURCEWRITE.Checked = True) Then
            tParamAdd("-SOURCEWRITE", "")
        End If

        If (Form1.ParamcbREMARKTOTRANSLIT.Checked = True) Then
            tParamAdd("-REMARKTOTRANSLIT", "")
        End If

        ' TRANSLATE is the default mode and adds nothing.
        If (Form1.ParamrbTRANSLATETRANSLATE.Checked = True) Then
        End If

        If (Form1.ParamrbTRANSLATETRANSLIT.Checked = True) Then
            tParamAdd("-TRANSLATE", "=TRANSLIT")
        End If

        If (Form1.ParamrbTRANSLATETRANSLITSHORT.Checked = True) Then
            tParamAdd("-TRANSLATE", "=TRANSLITSHORT")
        End If

        ' The symbol must be exactly one ASCII letter or digit. With X this emits
        ' -TRANSLATE=SYMBOL=X; with XY, a space or an empty box, nothing is emitted here.
        If (Form1.ParamrbTRANSLATESYMBOL.Checked = True And System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamtbTRANSLATESYMBOL.Text, "^[A-Za-z0-9]$") = True) Then
            tParamAdd("-TRANSLATE", "=SYMBOL=" & Form1.ParamtbTRANSLATESYMBOL.Text)
        End If

        If (Form1.ParamrbTRANSLATEALLSYMBOL.Checked = True And System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamtbTRANSLATESYMBOL.Text, "^[A-Za-z0-9]$") = True) Then
            tParamAdd("-TRANSLATE", "=ALLSYMBOL=" & Form1.ParamtbTRANSLATESYMBOL.Text)
        End If

        ' If a symbol mode is chosen with an invalid symbol, neither block above fires, so no
        ' -TRANSLATE is written and a message box explains why. The radio stays selected, so every
        ' later regeneration shows the message again.
        If ((Form1.ParamrbTRANSLATESYMBOL.Checked = True Or Form1.ParamrbTRANSLATEALLSYMBOL.Checked = True) And (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamtbTRANSLATESYMBOL.Text, "^[A-Za-z0-9]$") = False)) Then
            MessageBox.Show(Form1, "Не правильно указан символ замены для перевода (TRANSLATESYMBOL/TRANSLATEALLSYMBOL). Тип перевода будет использован по умолчанию.", "Ошибка")
        End If

        '-FILE...
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILEJUNITWRITE.Text, "\S") = True) Then
            ' A text option is emitted only if its box holds a non-whitespace character. The value
            ' is wrapped in double quotes, so C:\My Dir becomes -FILEJUNITWRITE="C:\My Dir".
            tParamAdd("-FILEJUNITWRITE", "=""" & Form1.ParamstbFILEJUNITWRITE.Text & """")
        End If


        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILEJUNITTRANWRITE.Text, "\S") = True) Then
            tParamAdd("-FILEJUNITTRANWRITE", "=""" & Form1.ParamstbFILEJUNITTRANWRITE.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGMAINREAD.Text, "\S") = True) Then
            tParamAdd("-FILELANGMAINREAD", "=""" & Form1.ParamstbFILELANGMAINREAD.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGTRANREAD.Text, "\S") = True) Then
            tParamAdd("-FILELANGTRANREAD", "=""" & Form1.ParamstbFILELANGTRANREAD.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGMAINWRITE.Text, "\S") = True) Then
            tParamAdd("-FILELANGMAINWRITE", "=""" & Form1.ParamstbFILELANGMAINWRITE.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGCSVREAD.Text, "\S") = True) Then
            tParamAdd("-FILELANGCSVREAD", "=""" & Form1.ParamstbFILELANGCSVREAD.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGCSVWRITE.Text, "\S") = True) Then
            tParamAdd("-FILELANGCSVWRITE", "=""" & Form1.ParamstbFILELANGCSVWRITE.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILELANGTRANWRITE.Text, "\S") = True) Then
            tParamAdd("-FILELANGTRANWRITE", "=""" & Form1.ParamstbFILELANGTRANWRITE.Text & """")
        End If

        '-AUTHOR, -VERSION, -BUILD, -REVISION
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbAUTHOR.Text, "\S") = True) Then
            tParamAdd("-AUTHOR", "=""" & Form1.ParamstbAUTHOR.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbVERSION.Text, "\S") = True) Then
            tParamAdd("-VERSION", "=""" & Form1.ParamstbVERSION.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbBUILD.Text, "\S") = True) Then
            tParamAdd("-BUILD", "=""" & Form1.ParamstbBUILD.Text & """")
        End If

        If (Form1.ParamsnudREVISION.Value <> 0) Then
            ' Zero is the unset value. Any other value is written unquoted as the control's
            ' Value.ToString, e.g. 5 gives -REVISION=5.
            tParamAdd("-REVISION", "=" & Form1.ParamsnudREVISION.Value.ToString)
        End If

        '-LANGNAME=, -LANGNAMESHORT=
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbLANGNAME.Text, "\S") = True) Then
            tParamAdd("-LANGNAME", "=""" & Form1.ParamstbLANGNAME.Text & """")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbLANGNAMESHORT.Text, "\S") = True) Then
            tParamAdd("-LANGNAMESHORT", "=""" & Form1.ParamstbLANGNAMESHORT.Text & """")
        End If

        '-RESULTHTMLDIR
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbRESULTHTMLDIR.Text, "\S") = True) Then
            tParamAdd("-RESULTHTMLDIR", "=""" & Form1.ParamstbRESULTHTMLDIR.Text & """")
        End If


        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamscbOPENREPORTHTML.Text, "\S") = True) Then
            tParamAdd("-OPENREPORTHTML", "=""" & Form1.ParamscbOPENREPORTHTML.Text & """")
        End If


        '-FILEPATHREPLACE-REGULAR=, -FILEPATHREPLACE-NEWTEXT
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILEPATHREPLACEREGULAR.Text, "\S") = True) Then
            ' The regular expression and its replacement text are written unquoted, exactly as
            ' typed after the equals sign.
            tParamAdd("-FILEPATHREPLACE-REGULAR", "=" & Form1.ParamstbFILEPATHREPLACEREGULAR.Text & "")
        End If

        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbFILEPATHREPLACENEWTEXT.Text, "\S") = True) Then
            tParamAdd("-FILEPATHREPLACE-NEWTEXT", "=" & Form1.ParamstbFILEPATHREPLACENEWTEXT.Text & "")
        End If

        '-SOURCEDIR
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbSOURCEDIR.Text, "\S") = True) Then
            tParamAdd("-SOURCEDIR", "=""" & Form1.ParamstbSOURCEDIR.Text & """")
        End If


        '-SOURCEFILEIGNOREREGULAR
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbSOURCEFILEIGNOREREGULAR.Text, "\S") = True) Then
            tParamAdd("-SOURCEFILEIGNOREREGULAR", "=" & Form1.ParamstbSOURCEFILEIGNOREREGULAR.Text & "")
        End If

        '-SOURCEOPTIMIZELEVEL

        If (Form1.ParamrbSOURCEOPTIMIZELEVELNO.Checked = True) Then
            'В param не определяется, т.к. это по умолчанию
        End If

        ' Each checked level adds its own -SOURCEOPTIMIZELEVEL line; NO adds none.
        If (Form1.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Checked = True) Then
            tParamAdd("-SOURCEOPTIMIZELEVEL", "=SIMPLE")
        End If


        If (Form1.ParamrbSOURCEOPTIMIZELEVELBASE.Checked = True) Then
            tParamAdd("-SOURCEOPTIMIZELEVEL", "=BASE")
        End If

        If (Form1.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Checked = True) Then
            tParamAdd("-SOURCEOPTIMIZELEVEL", "=EXTENDED")
        End If

        If (Form1.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Checked = True) Then
            tParamAdd("-SOURCEOPTIMIZELEVEL", "=MAXIMUM")
        End If

        If (Form1.ParamrbSOURCEOPTIMIZELEVELALL.Checked = True) Then
            tParamAdd("-SOURCEOPTIMIZELEVEL", "=ALL")
        End If

        ' The language options are emitted only when a spell-check mode other than None is
        ' selected. Inside this block, each checked radio adds its own line.
        If (Form1.ParamrbSpellCheckuseNone.Checked = False) Then

            If (Form1.ParamrbSpellCheckuseOOO.Checked = True) Then
                tParamAdd("-SPELLCHECKUSE", "=OOO")
            End If

            If (Form1.ParamrbSPELLCHECKLANGDEFAULTruRU.Checked = True) Then
                tParamAdd("-SPELLCHECKLANGDEFAULT", "=ruRU")
            End If

            If (Form1.ParamrbSPELLCHECKLANGDEFAULTenUS.Checked = True) Then
                tParamAdd("-SPELLCHECKLANGDEFAULT", "=enUS")
            End If

            If (Form1.ParamrbSPELLCHECKLANGDEFAULTOTHER.Checked = True) Then
                ' The box text is written unquoted and isn't checked for blanks, so an empty box
                ' yields -SPELLCHECKLANGDEFAULTOTHER= with no value.
                tParamAdd("-SPELLCHECKLANGDEFAULTOTHER", "=" & Form1.ParamtbSPELLCHECKLANGDEFAULTOTHER.Text)
            End If


            If (Form1.ParamrbSPELLCHECKLANGENIGNORE.Checked = True) Then
                tParamAdd("-SPELLCHECKLANGEN", "=IGNORE")
            End If

            If (Form1.ParamrbSPELLCHECKLANGENenUS.Checked = True) Then
                tParamAdd("-SPELLCHECKLANGEN", "=enUS")
            End If

            If (Form1.ParamrbSPELLCHECKLANGENDEFAULT.Checked = True) Then
                tParamAdd("-SPELLCHECKLANGEN", "=DEFAULT")
            End If

        End If


        If (Form1.ParamcbDISABLESLOWADDITIONALREPORTS.Checked = True) Then
            tParamAdd("-DISABLESLOWADDITIONALREPORTS", "")
        End If

        ' The trimmed text is written back to the box, so the form shows the trimmed value after
        ' every generation.
        Form1.ParamstbTextAllow.Text = Trim(Form1.ParamstbTextAllow.Text)
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbTextAllow.Text, "\S") = True) Then
            tParamAdd("-TEXTALLOW", "=""" & Form1.ParamstbTextAllow.Text & """")
        End If

        Form1.ParamstbTextDeny.Text = Trim(Form1.ParamstbTextDeny.Text)
        If (System.Text.RegularExpressions.Regex.IsMatch(Form1.ParamstbTextDeny.Text, "\S") = True) Then
            tParamAdd("-TEXTDENY", "=""" & Form1.ParamstbTextDeny.Text & """")
        End If


        If (Form1.ParamcbCONTEXT.Checked = True) Then
            ' The context format comes straight from the combo box text, unquoted.
            tParamAdd("-CONTEXT", "=" & Form1.ParamscbCONTEXTFORMAT.Text)
        End If

        ' Source-type options follow all the other options, one per ticked grid row.
        DataSource_GetParam()

        'Завершение вывода
        Form1.rtbResultANT.SelectionColor = Color.Red
        ' Closes the arg line attribute opened before the options, then the exec element.
        Form1.rtbResultANT.SelectedText = "      ""/>" & vbCr
        Form1.rtbResultANT.SelectionColor = Color.Red
        Form1.rtbResultANT.SelectedText = "      </exec>" & vbCr & vbCr

        Form1.rtbResultANT.SelectionColor = Color.Gray
        Form1.rtbResultANT.SelectedText = "   </target>" & vbCr & vbCr & "</project>"

        ' Both outputs take the program box's background colour.
        Form1.rtbResultCmdLine.BackColor = Form1.tbProgram.BackColor
        Form1.rtbResultANT.BackColor = Form1.tbProgram.BackColor

        Form1.rtbResultCmdLine.ReadOnly = True
        Form1.rtbResultANT.ReadOnly = True

        ' Re-enabled only after all text and the read-only state are in place.
        Form1.rtbResultCmdLine.Enabled = True
        Form1.rtbResultANT.Enabled = True
    End Sub


    ''' <summary>
    ''' Ticks every row whose column 1 value equals in_value without regard to case, e.g.
    ''' lazarus.code.all ticks the Lazarus.Code.All row. No match leaves the grid unchanged. It
    ''' doesn't call myGenerate, so the outputs update only when the caller regenerates.
    ''' </summary>
    Public Sub DataSource_SetTrue(in_value As String)
        Dim i As Integer

        If (Form1.dgDataSource.Rows.Count >= 1) Then
            For i = 0 To Form1.dgDataSource.Rows.Count - 1
                If (Form1.dgDataSource.Rows.Item(i).Cells.Item(1).Value.ToString().ToUpper() = in_value.ToUpper()) Then
                    Form1.dgDataSource.Rows.Item(i).Cells.Item(0).Value = True
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Emits one -SOURCETYPETRANSLATE line per ticked row, in grid order. Two ticked rows give two
    ''' separate options with the same name.
    ''' </summary>
    Public Sub DataSource_GetParam()
        Dim i As Integer

        If (Form1.dgDataSource.Rows.Count >= 1) Then
            For i = 0 To Form1.dgDataSource.Rows.Count - 1
                ' The checkbox cell holds a Boolean set by Rows.Add, DataSource_Init or
                ' DataSource_SetTrue, and it is compared to True through late binding.
                If (Form1.dgDataSource.Rows.Item(i).Cells.Item(0).Value = True) Then
                    tParamAdd("-SOURCETYPETRANSLATE", "=" & Form1.dgDataSource.Rows.Item(i).Cells.Item(1).Value.ToString())
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Unticks every row, so no source type is emitted until one is ticked again.
    ''' </summary>
    Public Sub DataSource_Init()
        Dim i As Integer

        'чистим таблицу параметров
        If (Form1.dgDataSource.Rows.Count >= 1) Then
            For i = 0 To Form1.dgDataSource.Rows.Count - 1
                Form1.dgDataSource.Rows.Item(i).Cells.Item(0).Value = False
            Next
        End If

    End Sub

    ''' <summary>
    ''' Appends one option to both outputs. The command line gets five spaces, the name in blue and
    ''' the value in black, with no line break. The script gets nine spaces of indent, the escaped
    ''' name and value, then vbCr, so each option sits on its own line inside the arg line
    ''' attribute. For example, ("-TRANSLATE", "=TRANSLIT") gives "     -TRANSLATE=TRANSLIT" in the
    ''' first box and "         -TRANSLATE=TRANSLIT" followed by a line break in the second.
    ''' </summary>
    Public Sub tParamAdd(in_name As String, in_value As String)
        Form1.rtbResultCmdLine.SelectionColor = Color.Black
        Form1.rtbResultCmdLine.SelectedText = "     "

        ' DeselectAll keeps the selection empty, so the next SelectedText is inserted at the caret
        ' instead of replacing earlier text.
        Form1.rtbResultCmdLine.DeselectAll()
        Form1.rtbResultCmdLine.SelectionColor = Color.Blue
        Form1.rtbResultCmdLine.SelectedText = in_name
        Form1.rtbResultCmdLine.DeselectAll()
        Form1.rtbResultCmdLine.SelectionColor = Color.Black
        Form1.rtbResultCmdLine.SelectedText = in_value
        Form1.rtbResultCmdLine.DeselectAll()
        Form1.rtbResultCmdLine.SelectionColor = Color.Black
        Form1.rtbResultCmdLine.SelectedText = ""

        Form1.rtbResultANT.SelectionColor = Color.Red
        Form1.rtbResultANT.SelectedText = "         "

        ' The name and value are escaped separately, each with entities in orange. The value
        ' ="C:\My Dir" becomes =&quot;C:\My&#32;Dir&quot;.
        rtfANTAddTextColorXML(in_name, Color.Blue, Color.Orange)
        rtfANTAddTextColorXML(in_value, Color.Black, Color.Orange)

        Form1.rtbResultANT.SelectionColor = Color.Red
        Form1.rtbResultANT.SelectedText = vbCr

    End Sub


    ''' <summary>
    ''' Alternates the row background between white and light grey (240, 240, 240) each time column
    ''' 2 differs from the previous row. With the rows from myInit, rows 0–5 stay white, rows 6–7
    ''' turn grey and rows 8–9 return to white. Column 0, the checkbox, is never recoloured because
    ''' j starts at 1.
    ''' </summary>
    Private Sub TableSourceLineColor()
        Dim i, j As Integer
        Dim old As Color

        If (Form1.dgDataSource.Rows.Count >= 1) Then
            old = Color.White

            For i = 0 To Form1.dgDataSource.Rows.Count - 1

                If (i >= 1) Then
                    ' Only a change of group flips the colour; rows with the same group as the row
                    ' above keep the current colour.
                    If (Form1.dgDataSource.Item(2, i).Value <> Form1.dgDataSource.Item(2, i - 1).Value) Then
                        'группа поменялась, изменяем цвет
                        If old = Color.White Then
                            old = Color.FromArgb(255, 240, 240, 240)
                        Else
                            old = Color.White
                        End If

                    End If
                End If

                For j = 1 To Form1.dgDataSource.ColumnCount - 1
                    Form1.dgDataSource.Item(j, i).Style.BackColor = old
                Next
            Next
        End If

    End Sub

    ''' <summary>
    ''' Escapes in_stroka for an XML attribute, then writes it into the script box. Entities are
    ''' drawn in in_colorspec and all other characters in in_colortext.
    ''' </summary>
    Private Sub rtfANTAddTextColorXML(in_stroka As String, in_colortext As Color, in_colorspec As Color)
        Dim stroka As String
        Dim myMatch As Text.RegularExpressions.Match

        stroka = in_stroka

        'Прогоняем ряд замен, для того чтобы случайно не потерять данные при отображении текста в XML
        stroka = System.Text.RegularExpressions.Regex.Replace(stroka, "[\&]", "&amp;")
        ' The ampersand was replaced first, so the ampersands added by this and the following
        ' replacements aren't escaped a second time; "<" becomes &lt;, not &amp;lt;.
        stroka = System.Text.RegularExpressions.Regex.Replace(stroka, "\<", "&lt;")
        stroka = System.Text.RegularExpressions.Regex.Replace(stroka, "\>", "&gt;")
        ' Only the ASCII space is replaced; tabs and other whitespace pass through unchanged.
        stroka = System.Text.RegularExpressions.Regex.Replace(stroka, "[\x20]", "&#32;")
        stroka = System.Text.RegularExpressions.Regex.Replace(stroka, "\""", "&quot;")

        ' Walks the escaped string from the left. An entity at the start is written whole in
        ' in_colorspec; any other character is written alone in in_colortext. For a&#32;b this
        ' gives three colour runs: a, then &#32;, then b. An empty input writes nothing.
        While (stroka.Length >= 1)
            ' Every ampersand in the input has already become &amp;, so any entity this pattern
            ' finds at the front is one of the five produced above. The rest of the string is kept
            ' in the "end" group for the next pass.
            myMatch = Text.RegularExpressions.Regex.Match(stroka, "^(?<name>\&(amp|quot|lt|gt|\#32)\;)(?<end>.*)$", Text.RegularExpressions.RegexOptions.IgnoreCase)

            If (myMatch.Success) Then
                'найдено спец-слово, выводим его в подсвеченном цвете
                Form1.rtbResultANT.SelectionColor = in_colorspec
                Form1.rtbResultANT.SelectedText = myMatch.Groups.Item("name").Value()
                stroka = myMatch.Groups.Item("end").Value()
            Else
                'Это не спецслово, выводим один символ
                Form1.rtbResultANT.SelectionColor = in_colortext
                Form1.rtbResultANT.SelectedText = Microsoft.VisualBasic.Left(stroka, 1)
                ' Each pass removes at least one character, so the loop ends once the string is
                ' empty.
                stroka = Microsoft.VisualBasic.Right(stroka, stroka.Length - 1)
            End If

        End While
    End Sub

End Module
