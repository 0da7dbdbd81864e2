' Windows Forms front end that gathers parameters for an external tool, builds its command line
' and launches it. Browse buttons fill path text boxes through two shared dialog helpers, and
' generate or reset actions hand off to myGenerate and myInitParams from the imported modules.
' Menu items reuse the button handlers, so each action has a single code path. Example menu
' entries pass a fixed key to myExample. Option controls enable or disable their dependent
' controls as they change.
Imports System.ComponentModel
Imports Generator.modFunctions
Imports Generator.modExamples

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    'Является обязательной для конструктора форм Windows Forms

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Callers pass a control's Text property ByRef, which Visual Basic copies in and writes back
    ''' after the call, so the text box is updated only when a file name was chosen. Otherwise the
    ''' original text is written back unchanged.
    ''' </summary>
    Private Sub myOpenFileDialog(ByRef in_result As String, ByVal in_filter As String, ByVal in_CheckExist As Boolean)
        ' Reset clears settings left by the previous browse, since every browse button shares this
        ' one dialog instance.
        OpenFileDialog1.Reset()
        OpenFileDialog1.Title = ""
        OpenFileDialog1.Multiselect = False
        ' Read targets pass True so only existing files can be picked; write targets pass False so
        ' a new file name can be typed.
        OpenFileDialog1.CheckFileExists = in_CheckExist
        OpenFileDialog1.Filter = in_filter
        OpenFileDialog1.InitialDirectory = myApp.AppDir
        OpenFileDialog1.ShowDialog()
        ' The dialog result is not checked; an empty FileNames array is what keeps the current
        ' value.
        If OpenFileDialog1.FileNames.Length <> 0 Then
            in_result = OpenFileDialog1.FileNames(0)
        End If
    End Sub

    ''' <summary>
    ''' Same ByRef write-back pattern as myOpenFileDialog, applied to a folder path.
    ''' </summary>
    Private Sub myFolderBrowserDialog(ByRef in_result As String)
        ' Создаем новый объект FolderBrowserDialog.
        Dim fwdFolder As FolderBrowserDialog = New FolderBrowserDialog

        ' Выполняем дополнительную настройку окна
        fwdFolder.Reset()
        ' Starts browsing in the application folder rather than in the folder currently typed in
        ' the text box.
        fwdFolder.SelectedPath = myApp.AppDir
        Dim myres As Integer = fwdFolder.ShowDialog()

        ' Отображаем выбранный путь в текстовом поле.
        If fwdFolder.SelectedPath <> "" And myres = DialogResult.OK Then
            ' Assigned only when the user pressed OK and the path is non-empty, so cancelling
            ' leaves the text box as it was.
            in_result = fwdFolder.SelectedPath
        End If
    End Sub

    ''' <summary>
    ''' Delegates to the button handler so the menu and the button share one generation path.
    ''' </summary>
    Private Sub GenerateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GenerateToolStripMenuItem.Click
        btnGenerate_Click(sender, e)
    End Sub

    Private Sub btnGenerate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGenerate.Click
        myGenerate()
    End Sub

    Private Sub ExitToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExitToolStripMenuItem.Click
        ' Environment.Exit ends the process at once with exit code 0.
        Environment.Exit(0)
    End Sub

    Private Sub btnInitParams_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInitParams.Click
        ' myInitParams runs first, so myGenerate sees whatever state it leaves.
        myInitParams()
        myGenerate()
    End Sub

    Private Sub btnBrowseFILEJUNITWRITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILEJUNITWRITE.Click
        ' Empty filter and no existence check: any new or existing file can be chosen as an output
        ' target.
        myOpenFileDialog(ParamstbFILEJUNITWRITE.Text, "", False)
    End Sub

    Private Sub btnBrowseFILEJUNITTRANWRITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILEJUNITTRANWRITE.Click
        myOpenFileDialog(ParamstbFILEJUNITTRANWRITE.Text, "", False)
    End Sub

    Private Sub HelpToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpToolStripMenuItem.Click
        MyHelp("generator.html")
    End Sub

    Private Sub btnBrowseFILELANGMAINREAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGMAINREAD.Click
        ' Input PO files must already exist, unlike the write targets below.
        myOpenFileDialog(ParamstbFILELANGMAINREAD.Text, "PO-файл|*.po", True)
    End Sub

    Private Sub btnBrowseFILELANGTRANREAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGTRANREAD.Click
        myOpenFileDialog(ParamstbFILELANGTRANREAD.Text, "PO-файл|*.po", True)
    End Sub

    Private Sub btnBrowseFILELANGMAINWRITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGMAINWRITE.Click
        myOpenFileDialog(ParamstbFILELANGMAINWRITE.Text, "PO-файл|*.po", False)
    End Sub

    Private Sub btnBrowseFILELANGTRANWRITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGTRANWRITE.Click
        myOpenFileDialog(ParamstbFILELANGTRANWRITE.Text, "PO-файл|*.po", False)
    End Sub

    Private Sub btnBrowseRESULTHTMLDIR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseRESULTHTMLDIR.Click
        ' Output directory and source directory use the folder dialog rather than the file dialog.
        myFolderBrowserDialog(ParamstbRESULTHTMLDIR.Text)
    End Sub

    Private Sub btnBrowseSOURCEPATHMASKPATH_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseSOURCEPATHMASKPATH.Click
        myFolderBrowserDialog(ParamstbSOURCEDIR.Text)
    End Sub

    Private Sub Generator_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' myInit runs before myToolTip on load.
        myInit()
        myToolTip()
    End Sub

    Private Sub btnRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRun.Click
        ' The executable path is quoted so it still works when the application folder contains
        ' spaces. The generated command-line text is appended unchanged as arguments. Shell starts
        ' the process and returns without waiting for it to finish.
        Shell(ControlChars.Quote & myApp.AppDir & "\sourcelocalizer.exe" & ControlChars.Quote & " " & rtbResultCmdLine.Text & " ", vbNormalFocus)
    End Sub

    Private Sub RunToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RunToolStripMenuItem.Click
        btnRun_Click(sender, e)
    End Sub

    Private Sub TranslitRemarkVBToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TranslitRemarkVBToolStripMenuItem.Click
        ' Each example menu item passes a fixed upper-case key; myExample decides what that key
        ' loads.
        myExample("TRANSLITREMARKVB")
    End Sub

    Private Sub MyHelp(ByVal in_name As String)
        Help.ShowHelp(Me, myApp.HelpFile, in_name)
    End Sub

    Private Sub TranslateVBmathconsoleToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TranslateVBmathconsoleToolStripMenuItem.Click
        myExample("TRANSLATEVBMATHCONSOLE")
    End Sub

    Private Sub DelphiPriemZToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelphiPriemZToolStripMenuItem.Click
        myExample("DELPHIPRIEMZAYAVOK")
    End Sub

    Private Sub btnBrowseFILELANGCSVREAD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGCSVREAD.Click
        myOpenFileDialog(ParamstbFILELANGCSVREAD.Text, "CSV-файл|*.csv", True)
    End Sub

    Private Sub btnBrowseFILELANGCSVWRITE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseFILELANGCSVWRITE.Click
        myOpenFileDialog(ParamstbFILELANGCSVWRITE.Text, "CSV-файл|*.csv", False)
    End Sub

    Private Sub OrphoTextExampleDelphiToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrphoTextExampleDelphiToolStripMenuItem.Click
        myExample("ORPHOTEXTEXAMPLEDELPHI")
    End Sub

    Private Sub ParamrbSpellCheckuseNone_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParamrbSpellCheckuseNone.CheckedChanged
        ' Choosing "none" disables the whole spell-check setup group; any other choice re-enables
        ' it.
        GroupBoxSpellCheckSetup.Enabled = Not ParamrbSpellCheckuseNone.Checked
    End Sub

    Private Sub OrphoAutoTextExampleDelphi7ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OrphoAutoTextExampleDelphi7ToolStripMenuItem.Click
        myExample("ORPHOAUTOTEXTEXAMPLEDELPHI7")
    End Sub

    Private Sub UpdateToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpdateToolStripMenuItem.Click
        myExample("UPDATE")
    End Sub

    Private Sub ExampleTextElementsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExampleTextElements.Click
        myExample("TEXTELEMENTS")
    End Sub

    Private Sub ParamcbCONTEXT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ParamcbCONTEXT.CheckedChanged
        ' The context-format label and its combo box are enabled only while the context option is
        ' checked.
        LabelParamscbCONTEXTFORMAT.Enabled = ParamcbCONTEXT.Checked
        ParamscbCONTEXTFORMAT.Enabled = ParamcbCONTEXT.Checked
    End Sub

    'Форма переопределяет dispose для очистки списка компонентов.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes sure the base Dispose still runs even if disposing the component
        ' container throws.
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
End Class
