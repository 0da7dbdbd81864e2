Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim TreeNode1 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Формы")
        Dim TreeNode2 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Код")
        Dim TreeNode3 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Lazarus", New System.Windows.Forms.TreeNode() {TreeNode1, TreeNode2})
        Dim TreeNode4 As System.Windows.Forms.TreeNode = New System.Windows.Forms.TreeNode("Delphi 7")
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Form1))
        Me.GroupBoxSpellCheck = New System.Windows.Forms.GroupBox()
        Me.GroupBoxSpellCheckSetup = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER = New System.Windows.Forms.RadioButton()
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER = New System.Windows.Forms.TextBox()
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS = New System.Windows.Forms.RadioButton()
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ParamrbSPELLCHECKLANGENIGNORE = New System.Windows.Forms.RadioButton()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ParamrbSPELLCHECKLANGENenUS = New System.Windows.Forms.RadioButton()
        Me.ParamrbSPELLCHECKLANGENDEFAULT = New System.Windows.Forms.RadioButton()
        Me.ParamrbSpellCheckuseOOO = New System.Windows.Forms.RadioButton()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ParamrbSpellCheckuseNone = New System.Windows.Forms.RadioButton()
        Me.GroupBox17 = New System.Windows.Forms.GroupBox()
        Me.LabelSOLevel = New System.Windows.Forms.Label()
        Me.ParamrbSOURCEOPTIMIZELEVELALL = New System.Windows.Forms.RadioButton()
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM = New System.Windows.Forms.RadioButton()
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED = New System.Windows.Forms.RadioButton()
        Me.ParamrbSOURCEOPTIMIZELEVELBASE = New System.Windows.Forms.RadioButton()
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE = New System.Windows.Forms.RadioButton()
        Me.ParamrbSOURCEOPTIMIZELEVELNO = New System.Windows.Forms.RadioButton()
        Me.MylinkHelpSOURCEOPTIMIZELEVEL = New Generator.mylinkHelp()
        Me.GroupBox16 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpCSVREADWRITE = New Generator.mylinkHelp()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ParamstbFILELANGCSVREAD = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGCSVREAD = New System.Windows.Forms.Button()
        Me.ParamstbFILELANGCSVWRITE = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGCSVWRITE = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.GroupBox14 = New System.Windows.Forms.GroupBox()
        Me.ParamcbUPDATE = New System.Windows.Forms.CheckBox()
        Me.GroupBox13 = New System.Windows.Forms.GroupBox()
        Me.ParamcbDEBUGTIME = New System.Windows.Forms.CheckBox()
        Me.GroupBox15 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpSOURCEFILETYPE = New Generator.mylinkHelp()
        Me.ParamcbCREATEFILEDFMPASINCLUDE = New System.Windows.Forms.CheckBox()
        Me.dgDataSource = New System.Windows.Forms.DataGridView()
        Me.Use = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Param = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SourceType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.SubType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Range = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.isMain = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.GroupBoxTypeTranslate = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpTypeTranslating = New Generator.mylinkHelp()
        Me.LabelParamtbTRANSLATESYMBOL = New System.Windows.Forms.Label()
        Me.ParamtbTRANSLATESYMBOL = New System.Windows.Forms.TextBox()
        Me.ParamrbTRANSLATEALLSYMBOL = New System.Windows.Forms.RadioButton()
        Me.ParamrbTRANSLATESYMBOL = New System.Windows.Forms.RadioButton()
        Me.ParamrbTRANSLATETRANSLITSHORT = New System.Windows.Forms.RadioButton()
        Me.ParamrbTRANSLATETRANSLIT = New System.Windows.Forms.RadioButton()
        Me.ParamrbTRANSLATETRANSLATE = New System.Windows.Forms.RadioButton()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpSOURCEDIR = New Generator.mylinkHelp()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.ParamstbSOURCEFILEIGNOREREGULAR = New System.Windows.Forms.TextBox()
        Me.LabelParamstbSOURCEDIR = New System.Windows.Forms.Label()
        Me.btnBrowseSOURCEPATHMASKPATH = New System.Windows.Forms.Button()
        Me.ParamstbSOURCEDIR = New System.Windows.Forms.TextBox()
        Me.GroupBoxSetup = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpPAUSE = New Generator.mylinkHelp()
        Me.ParamcbPAUSEIFERROR = New System.Windows.Forms.CheckBox()
        Me.ParamCbPAUSE = New System.Windows.Forms.CheckBox()
        Me.GroupBox10 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpREMARKTRANSLIT = New Generator.mylinkHelp()
        Me.ParamcbREMARKTOTRANSLIT = New System.Windows.Forms.CheckBox()
        Me.GroupBoxSourceChange = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpSOURCEWRITE = New Generator.mylinkHelp()
        Me.ParamcbSOURCEWRITE = New System.Windows.Forms.CheckBox()
        Me.ParamcbFILEWRITEONLYTEMP = New System.Windows.Forms.CheckBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpLANGNAME = New Generator.mylinkHelp()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ParamstbLANGNAME = New System.Windows.Forms.TextBox()
        Me.ParamstbLANGNAMESHORT = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ParamstbFILELANGMAINREAD = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGMAINREAD = New System.Windows.Forms.Button()
        Me.ParamstbFILELANGTRANREAD = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGTRANREAD = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ParamstbFILELANGMAINWRITE = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGMAINWRITE = New System.Windows.Forms.Button()
        Me.ParamstbFILELANGTRANWRITE = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILELANGTRANWRITE = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lb2 = New System.Windows.Forms.Label()
        Me.ParamstbFILEJUNITWRITE = New System.Windows.Forms.TextBox()
        Me.lb1 = New System.Windows.Forms.Label()
        Me.ParamstbFILEJUNITTRANWRITE = New System.Windows.Forms.TextBox()
        Me.btnBrowseFILEJUNITTRANWRITE = New System.Windows.Forms.Button()
        Me.btnBrowseFILEJUNITWRITE = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ParamstbFILEPATHREPLACEREGULAR = New System.Windows.Forms.TextBox()
        Me.ParamstbFILEPATHREPLACENEWTEXT = New System.Windows.Forms.TextBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.MylinkHelpHTMLREPORTS = New Generator.mylinkHelp()
        Me.ParamscbOPENREPORTHTML = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ParamstbRESULTHTMLDIR = New System.Windows.Forms.TextBox()
        Me.btnBrowseRESULTHTMLDIR = New System.Windows.Forms.Button()
        Me.btnGenerate = New System.Windows.Forms.Button()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExitToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CommandToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.GenerateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RunToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExamplesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DelphiPriemZToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TranslitRemarkVBToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TranslateVBmathconsoleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.OrphoTextExampleDelphiToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.OrphoAutoTextExampleDelphi7ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExampleTextElements = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UpdateToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnInitParams = New System.Windows.Forms.Button()
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.btnRun = New System.Windows.Forms.Button()
        Me.TabControlChange = New System.Windows.Forms.TabControl()
        Me.TabPageSource = New System.Windows.Forms.TabPage()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TabPageSetup = New System.Windows.Forms.TabPage()
        Me.TabPageSpellCheck = New System.Windows.Forms.TabPage()
        Me.TabPageTranslate = New System.Windows.Forms.TabPage()
        Me.GroupBox12 = New System.Windows.Forms.GroupBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ParamstbTextAllow = New System.Windows.Forms.TextBox()
        Me.ParamstbTextDeny = New System.Windows.Forms.TextBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TabPageContext = New System.Windows.Forms.TabPage()
        Me.GroupBox19 = New System.Windows.Forms.GroupBox()
        Me.LabelParamscbCONTEXTFORMAT = New System.Windows.Forms.Label()
        Me.ParamscbCONTEXTFORMAT = New System.Windows.Forms.ComboBox()
        Me.ParamcbCONTEXT = New System.Windows.Forms.CheckBox()
        Me.TabPageFilesPo = New System.Windows.Forms.TabPage()
        Me.TabPageReport = New System.Windows.Forms.TabPage()
        Me.GroupBox18 = New System.Windows.Forms.GroupBox()
        Me.ParamcbDISABLESLOWADDITIONALREPORTS = New System.Windows.Forms.CheckBox()
        Me.TabPageOptimise = New System.Windows.Forms.TabPage()
        Me.TabPageDebug = New System.Windows.Forms.TabPage()
        Me.TabPageInfo = New System.Windows.Forms.TabPage()
        Me.GroupBox11 = New System.Windows.Forms.GroupBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.ParamstbBUILD = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ParamstbVERSION = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.ParamstbAUTHOR = New System.Windows.Forms.TextBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.ParamsnudREVISION = New System.Windows.Forms.NumericUpDown()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.tbProgram = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.rtbResultCmdLine = New Generator.ColorRichTextBox()
        Me.tcResult = New System.Windows.Forms.TabControl()
        Me.tpCmdLine = New System.Windows.Forms.TabPage()
        Me.tpANT = New System.Windows.Forms.TabPage()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.rtbResultANT = New Generator.ColorRichTextBox()
        Me.GroupBoxSpellCheck.SuspendLayout()
        Me.GroupBoxSpellCheckSetup.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox17.SuspendLayout()
        Me.GroupBox16.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox15.SuspendLayout()
        CType(Me.dgDataSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxTypeTranslate.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBoxSetup.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBoxSourceChange.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControlChange.SuspendLayout()
        Me.TabPageSource.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPageSetup.SuspendLayout()
        Me.TabPageSpellCheck.SuspendLayout()
        Me.TabPageTranslate.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.TabPageContext.SuspendLayout()
        Me.GroupBox19.SuspendLayout()
        Me.TabPageFilesPo.SuspendLayout()
        Me.TabPageReport.SuspendLayout()
        Me.GroupBox18.SuspendLayout()
        Me.TabPageOptimise.SuspendLayout()
        Me.TabPageDebug.SuspendLayout()
        Me.TabPageInfo.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        CType(Me.ParamsnudREVISION, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcResult.SuspendLayout()
        Me.tpCmdLine.SuspendLayout()
        Me.tpANT.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxSpellCheck
        '
        Me.GroupBoxSpellCheck.Controls.Add(Me.GroupBoxSpellCheckSetup)
        Me.GroupBoxSpellCheck.Controls.Add(Me.ParamrbSpellCheckuseOOO)
        Me.GroupBoxSpellCheck.Controls.Add(Me.Label11)
        Me.GroupBoxSpellCheck.Controls.Add(Me.ParamrbSpellCheckuseNone)
        Me.GroupBoxSpellCheck.Location = New System.Drawing.Point(12, 18)
        Me.GroupBoxSpellCheck.Name = "GroupBoxSpellCheck"
        Me.GroupBoxSpellCheck.Size = New System.Drawing.Size(934, 260)
        Me.GroupBoxSpellCheck.TabIndex = 54
        Me.GroupBoxSpellCheck.TabStop = False
        Me.GroupBoxSpellCheck.Text = "Проверка орфографии"
        '
        'GroupBoxSpellCheckSetup
        '
        Me.GroupBoxSpellCheckSetup.Controls.Add(Me.Panel2)
        Me.GroupBoxSpellCheckSetup.Controls.Add(Me.Panel1)
        Me.GroupBoxSpellCheckSetup.Enabled = False
        Me.GroupBoxSpellCheckSetup.Location = New System.Drawing.Point(224, 19)
        Me.GroupBoxSpellCheckSetup.Name = "GroupBoxSpellCheckSetup"
        Me.GroupBoxSpellCheckSetup.Size = New System.Drawing.Size(704, 235)
        Me.GroupBoxSpellCheckSetup.TabIndex = 55
        Me.GroupBoxSpellCheckSetup.TabStop = False
        Me.GroupBoxSpellCheckSetup.Text = "Настройки"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.ParamrbSPELLCHECKLANGDEFAULTOTHER)
        Me.Panel2.Controls.Add(Me.ParamtbSPELLCHECKLANGDEFAULTOTHER)
        Me.Panel2.Controls.Add(Me.ParamrbSPELLCHECKLANGDEFAULTenUS)
        Me.Panel2.Controls.Add(Me.ParamrbSPELLCHECKLANGDEFAULTruRU)
        Me.Panel2.Location = New System.Drawing.Point(6, 19)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(428, 100)
        Me.Panel2.TabIndex = 33
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(14, 6)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(89, 13)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "Основной язык:"
        '
        'ParamrbSPELLCHECKLANGDEFAULTOTHER
        '
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.AutoSize = True
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.Location = New System.Drawing.Point(28, 73)
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.Name = "ParamrbSPELLCHECKLANGDEFAULTOTHER"
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.Size = New System.Drawing.Size(281, 17)
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.TabIndex = 21
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.Text = "Другой (4 буквы - язык и страна, н.п. ruRU, enUS):"
        Me.ParamrbSPELLCHECKLANGDEFAULTOTHER.UseVisualStyleBackColor = True
        '
        'ParamtbSPELLCHECKLANGDEFAULTOTHER
        '
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER.Location = New System.Drawing.Point(315, 73)
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER.MaxLength = 4
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER.Name = "ParamtbSPELLCHECKLANGDEFAULTOTHER"
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER.Size = New System.Drawing.Size(36, 20)
        Me.ParamtbSPELLCHECKLANGDEFAULTOTHER.TabIndex = 22
        '
        'ParamrbSPELLCHECKLANGDEFAULTenUS
        '
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.AutoSize = True
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.Location = New System.Drawing.Point(28, 50)
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.Name = "ParamrbSPELLCHECKLANGDEFAULTenUS"
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.Size = New System.Drawing.Size(121, 17)
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.TabIndex = 30
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.Text = "Английский (enUS)"
        Me.ParamrbSPELLCHECKLANGDEFAULTenUS.UseVisualStyleBackColor = True
        '
        'ParamrbSPELLCHECKLANGDEFAULTruRU
        '
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.AutoSize = True
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.Checked = True
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.Location = New System.Drawing.Point(28, 27)
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.Name = "ParamrbSPELLCHECKLANGDEFAULTruRU"
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.Size = New System.Drawing.Size(101, 17)
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.TabIndex = 1
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.TabStop = True
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.Text = "Русский (ruRU)"
        Me.ParamrbSPELLCHECKLANGDEFAULTruRU.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.ParamrbSPELLCHECKLANGENIGNORE)
        Me.Panel1.Controls.Add(Me.Label17)
        Me.Panel1.Controls.Add(Me.ParamrbSPELLCHECKLANGENenUS)
        Me.Panel1.Controls.Add(Me.ParamrbSPELLCHECKLANGENDEFAULT)
        Me.Panel1.Location = New System.Drawing.Point(6, 126)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(200, 100)
        Me.Panel1.TabIndex = 32
        '
        'ParamrbSPELLCHECKLANGENIGNORE
        '
        Me.ParamrbSPELLCHECKLANGENIGNORE.AutoSize = True
        Me.ParamrbSPELLCHECKLANGENIGNORE.Checked = True
        Me.ParamrbSPELLCHECKLANGENIGNORE.Location = New System.Drawing.Point(28, 32)
        Me.ParamrbSPELLCHECKLANGENIGNORE.Name = "ParamrbSPELLCHECKLANGENIGNORE"
        Me.ParamrbSPELLCHECKLANGENIGNORE.Size = New System.Drawing.Size(97, 17)
        Me.ParamrbSPELLCHECKLANGENIGNORE.TabIndex = 24
        Me.ParamrbSPELLCHECKLANGENIGNORE.TabStop = True
        Me.ParamrbSPELLCHECKLANGENIGNORE.Text = "Игнорировать"
        Me.ParamrbSPELLCHECKLANGENIGNORE.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(14, 11)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(145, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Английский язык в тексте:"
        '
        'ParamrbSPELLCHECKLANGENenUS
        '
        Me.ParamrbSPELLCHECKLANGENenUS.AutoSize = True
        Me.ParamrbSPELLCHECKLANGENenUS.Location = New System.Drawing.Point(28, 55)
        Me.ParamrbSPELLCHECKLANGENenUS.Name = "ParamrbSPELLCHECKLANGENenUS"
        Me.ParamrbSPELLCHECKLANGENenUS.Size = New System.Drawing.Size(121, 17)
        Me.ParamrbSPELLCHECKLANGENenUS.TabIndex = 25
        Me.ParamrbSPELLCHECKLANGENenUS.Text = "Английский (enUS)"
        Me.ParamrbSPELLCHECKLANGENenUS.UseVisualStyleBackColor = True
        '
        'ParamrbSPELLCHECKLANGENDEFAULT
        '
        Me.ParamrbSPELLCHECKLANGENDEFAULT.AutoSize = True
        Me.ParamrbSPELLCHECKLANGENDEFAULT.Location = New System.Drawing.Point(28, 78)
        Me.ParamrbSPELLCHECKLANGENDEFAULT.Name = "ParamrbSPELLCHECKLANGENDEFAULT"
        Me.ParamrbSPELLCHECKLANGENDEFAULT.Size = New System.Drawing.Size(124, 17)
        Me.ParamrbSPELLCHECKLANGENDEFAULT.TabIndex = 28
        Me.ParamrbSPELLCHECKLANGENDEFAULT.Text = "Как основной язык"
        Me.ParamrbSPELLCHECKLANGENDEFAULT.UseVisualStyleBackColor = True
        '
        'ParamrbSpellCheckuseOOO
        '
        Me.ParamrbSpellCheckuseOOO.AutoSize = True
        Me.ParamrbSpellCheckuseOOO.Location = New System.Drawing.Point(32, 73)
        Me.ParamrbSpellCheckuseOOO.Name = "ParamrbSpellCheckuseOOO"
        Me.ParamrbSpellCheckuseOOO.Size = New System.Drawing.Size(82, 17)
        Me.ParamrbSpellCheckuseOOO.TabIndex = 21
        Me.ParamrbSpellCheckuseOOO.Text = "Open Office"
        Me.ParamrbSpellCheckuseOOO.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(13, 24)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(185, 13)
        Me.Label11.TabIndex = 20
        Me.Label11.Text = "Использовать алгоритм проверки:"
        '
        'ParamrbSpellCheckuseNone
        '
        Me.ParamrbSpellCheckuseNone.AutoSize = True
        Me.ParamrbSpellCheckuseNone.Checked = True
        Me.ParamrbSpellCheckuseNone.Location = New System.Drawing.Point(32, 50)
        Me.ParamrbSpellCheckuseNone.Name = "ParamrbSpellCheckuseNone"
        Me.ParamrbSpellCheckuseNone.Size = New System.Drawing.Size(75, 17)
        Me.ParamrbSpellCheckuseNone.TabIndex = 1
        Me.ParamrbSpellCheckuseNone.TabStop = True
        Me.ParamrbSpellCheckuseNone.Text = "Отключен"
        Me.ParamrbSpellCheckuseNone.UseVisualStyleBackColor = True
        '
        'GroupBox17
        '
        Me.GroupBox17.Controls.Add(Me.LabelSOLevel)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELALL)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELBASE)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE)
        Me.GroupBox17.Controls.Add(Me.ParamrbSOURCEOPTIMIZELEVELNO)
        Me.GroupBox17.Controls.Add(Me.MylinkHelpSOURCEOPTIMIZELEVEL)
        Me.GroupBox17.Location = New System.Drawing.Point(15, 18)
        Me.GroupBox17.Name = "GroupBox17"
        Me.GroupBox17.Size = New System.Drawing.Size(929, 187)
        Me.GroupBox17.TabIndex = 54
        Me.GroupBox17.TabStop = False
        Me.GroupBox17.Text = "Оптимизация исходного кода"
        '
        'LabelSOLevel
        '
        Me.LabelSOLevel.AutoSize = True
        Me.LabelSOLevel.Location = New System.Drawing.Point(10, 21)
        Me.LabelSOLevel.Name = "LabelSOLevel"
        Me.LabelSOLevel.Size = New System.Drawing.Size(258, 13)
        Me.LabelSOLevel.TabIndex = 27
        Me.LabelSOLevel.Text = "Уровни оптимизации (от меньшего к большему): "
        '
        'ParamrbSOURCEOPTIMIZELEVELALL
        '
        Me.ParamrbSOURCEOPTIMIZELEVELALL.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELALL.Location = New System.Drawing.Point(32, 156)
        Me.ParamrbSOURCEOPTIMIZELEVELALL.Name = "ParamrbSOURCEOPTIMIZELEVELALL"
        Me.ParamrbSOURCEOPTIMIZELEVELALL.Size = New System.Drawing.Size(64, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELALL.TabIndex = 26
        Me.ParamrbSOURCEOPTIMIZELEVELALL.Text = "Все (All)"
        Me.ParamrbSOURCEOPTIMIZELEVELALL.UseVisualStyleBackColor = True
        '
        'ParamrbSOURCEOPTIMIZELEVELMAXIMUM
        '
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Location = New System.Drawing.Point(32, 133)
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Name = "ParamrbSOURCEOPTIMIZELEVELMAXIMUM"
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Size = New System.Drawing.Size(157, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.TabIndex = 25
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.Text = "Максимальный (Maximum)"
        Me.ParamrbSOURCEOPTIMIZELEVELMAXIMUM.UseVisualStyleBackColor = True
        '
        'ParamrbSOURCEOPTIMIZELEVELEXTENDED
        '
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Location = New System.Drawing.Point(32, 110)
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Name = "ParamrbSOURCEOPTIMIZELEVELEXTENDED"
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Size = New System.Drawing.Size(150, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.TabIndex = 24
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.Text = "Расширенный (Extended)"
        Me.ParamrbSOURCEOPTIMIZELEVELEXTENDED.UseVisualStyleBackColor = True
        '
        'ParamrbSOURCEOPTIMIZELEVELBASE
        '
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.Location = New System.Drawing.Point(32, 87)
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.Name = "ParamrbSOURCEOPTIMIZELEVELBASE"
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.Size = New System.Drawing.Size(103, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.TabIndex = 23
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.Text = "Базовый (Base)"
        Me.ParamrbSOURCEOPTIMIZELEVELBASE.UseVisualStyleBackColor = True
        '
        'ParamrbSOURCEOPTIMIZELEVELSIMPLE
        '
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Location = New System.Drawing.Point(32, 64)
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Name = "ParamrbSOURCEOPTIMIZELEVELSIMPLE"
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Size = New System.Drawing.Size(108, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.TabIndex = 22
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.Text = "Простой (Simple)"
        Me.ParamrbSOURCEOPTIMIZELEVELSIMPLE.UseVisualStyleBackColor = True
        '
        'ParamrbSOURCEOPTIMIZELEVELNO
        '
        Me.ParamrbSOURCEOPTIMIZELEVELNO.AutoSize = True
        Me.ParamrbSOURCEOPTIMIZELEVELNO.Checked = True
        Me.ParamrbSOURCEOPTIMIZELEVELNO.Location = New System.Drawing.Point(32, 41)
        Me.ParamrbSOURCEOPTIMIZELEVELNO.Name = "ParamrbSOURCEOPTIMIZELEVELNO"
        Me.ParamrbSOURCEOPTIMIZELEVELNO.Size = New System.Drawing.Size(147, 17)
        Me.ParamrbSOURCEOPTIMIZELEVELNO.TabIndex = 21
        Me.ParamrbSOURCEOPTIMIZELEVELNO.TabStop = True
        Me.ParamrbSOURCEOPTIMIZELEVELNO.Text = "Нет (No) (по умолчанию)"
        Me.ParamrbSOURCEOPTIMIZELEVELNO.UseVisualStyleBackColor = True
        '
        'MylinkHelpSOURCEOPTIMIZELEVEL
        '
        Me.MylinkHelpSOURCEOPTIMIZELEVEL.Location = New System.Drawing.Point(911, 12)
        Me.MylinkHelpSOURCEOPTIMIZELEVEL.Name = "MylinkHelpSOURCEOPTIMIZELEVEL"
        Me.MylinkHelpSOURCEOPTIMIZELEVEL.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpSOURCEOPTIMIZELEVEL.TabIndex = 20
        '
        'GroupBox16
        '
        Me.GroupBox16.Controls.Add(Me.MylinkHelpCSVREADWRITE)
        Me.GroupBox16.Controls.Add(Me.Label10)
        Me.GroupBox16.Controls.Add(Me.ParamstbFILELANGCSVREAD)
        Me.GroupBox16.Controls.Add(Me.btnBrowseFILELANGCSVREAD)
        Me.GroupBox16.Controls.Add(Me.ParamstbFILELANGCSVWRITE)
        Me.GroupBox16.Controls.Add(Me.btnBrowseFILELANGCSVWRITE)
        Me.GroupBox16.Controls.Add(Me.Label15)
        Me.GroupBox16.Location = New System.Drawing.Point(15, 255)
        Me.GroupBox16.Name = "GroupBox16"
        Me.GroupBox16.Size = New System.Drawing.Size(929, 113)
        Me.GroupBox16.TabIndex = 62
        Me.GroupBox16.TabStop = False
        Me.GroupBox16.Text = "CSV-файлы языков. ЧТЕНИЕ/ЗАПИСЬ"
        '
        'MylinkHelpCSVREADWRITE
        '
        Me.MylinkHelpCSVREADWRITE.Location = New System.Drawing.Point(911, 11)
        Me.MylinkHelpCSVREADWRITE.Name = "MylinkHelpCSVREADWRITE"
        Me.MylinkHelpCSVREADWRITE.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpCSVREADWRITE.TabIndex = 58
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(12, 20)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(226, 13)
        Me.Label10.TabIndex = 11
        Me.Label10.Text = "CSV-файл для чтения (FILELANGCSVREAD)"
        '
        'ParamstbFILELANGCSVREAD
        '
        Me.ParamstbFILELANGCSVREAD.Location = New System.Drawing.Point(15, 36)
        Me.ParamstbFILELANGCSVREAD.Name = "ParamstbFILELANGCSVREAD"
        Me.ParamstbFILELANGCSVREAD.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGCSVREAD.TabIndex = 9
        '
        'btnBrowseFILELANGCSVREAD
        '
        Me.btnBrowseFILELANGCSVREAD.Location = New System.Drawing.Point(839, 35)
        Me.btnBrowseFILELANGCSVREAD.Name = "btnBrowseFILELANGCSVREAD"
        Me.btnBrowseFILELANGCSVREAD.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGCSVREAD.TabIndex = 10
        Me.btnBrowseFILELANGCSVREAD.Text = "Обзор"
        Me.btnBrowseFILELANGCSVREAD.UseVisualStyleBackColor = True
        '
        'ParamstbFILELANGCSVWRITE
        '
        Me.ParamstbFILELANGCSVWRITE.Location = New System.Drawing.Point(15, 82)
        Me.ParamstbFILELANGCSVWRITE.Name = "ParamstbFILELANGCSVWRITE"
        Me.ParamstbFILELANGCSVWRITE.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGCSVWRITE.TabIndex = 12
        '
        'btnBrowseFILELANGCSVWRITE
        '
        Me.btnBrowseFILELANGCSVWRITE.Location = New System.Drawing.Point(839, 82)
        Me.btnBrowseFILELANGCSVWRITE.Name = "btnBrowseFILELANGCSVWRITE"
        Me.btnBrowseFILELANGCSVWRITE.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGCSVWRITE.TabIndex = 13
        Me.btnBrowseFILELANGCSVWRITE.Text = "Обзор"
        Me.btnBrowseFILELANGCSVWRITE.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(12, 66)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(234, 13)
        Me.Label15.TabIndex = 14
        Me.Label15.Text = "CSV-файл для записи (FILELANGCSVWRITE)"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.ParamcbUPDATE)
        Me.GroupBox14.Location = New System.Drawing.Point(15, 15)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(928, 56)
        Me.GroupBox14.TabIndex = 61
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Обновление программы"
        '
        'ParamcbUPDATE
        '
        Me.ParamcbUPDATE.AutoSize = True
        Me.ParamcbUPDATE.Location = New System.Drawing.Point(16, 28)
        Me.ParamcbUPDATE.Name = "ParamcbUPDATE"
        Me.ParamcbUPDATE.Size = New System.Drawing.Size(306, 17)
        Me.ParamcbUPDATE.TabIndex = 61
        Me.ParamcbUPDATE.Text = "Проверить обновления программы на сайте (UPDATE)"
        Me.ParamcbUPDATE.UseVisualStyleBackColor = True
        '
        'GroupBox13
        '
        Me.GroupBox13.BackColor = System.Drawing.Color.MistyRose
        Me.GroupBox13.Controls.Add(Me.ParamcbDEBUGTIME)
        Me.GroupBox13.Location = New System.Drawing.Point(15, 77)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(928, 57)
        Me.GroupBox13.TabIndex = 61
        Me.GroupBox13.TabStop = False
        Me.GroupBox13.Text = "DEBUG (для разработчика и тестеров)"
        '
        'ParamcbDEBUGTIME
        '
        Me.ParamcbDEBUGTIME.AutoSize = True
        Me.ParamcbDEBUGTIME.Location = New System.Drawing.Point(14, 28)
        Me.ParamcbDEBUGTIME.Name = "ParamcbDEBUGTIME"
        Me.ParamcbDEBUGTIME.Size = New System.Drawing.Size(315, 17)
        Me.ParamcbDEBUGTIME.TabIndex = 2
        Me.ParamcbDEBUGTIME.Text = "Отображение времени выполнения функций программы"
        Me.ParamcbDEBUGTIME.UseVisualStyleBackColor = True
        '
        'GroupBox15
        '
        Me.GroupBox15.Controls.Add(Me.MylinkHelpSOURCEFILETYPE)
        Me.GroupBox15.Controls.Add(Me.ParamcbCREATEFILEDFMPASINCLUDE)
        Me.GroupBox15.Location = New System.Drawing.Point(467, 386)
        Me.GroupBox15.Name = "GroupBox15"
        Me.GroupBox15.Size = New System.Drawing.Size(476, 50)
        Me.GroupBox15.TabIndex = 13
        Me.GroupBox15.TabStop = False
        Me.GroupBox15.Text = "Опции"
        Me.GroupBox15.Visible = False
        '
        'MylinkHelpSOURCEFILETYPE
        '
        Me.MylinkHelpSOURCEFILETYPE.Location = New System.Drawing.Point(218, 3)
        Me.MylinkHelpSOURCEFILETYPE.Name = "MylinkHelpSOURCEFILETYPE"
        Me.MylinkHelpSOURCEFILETYPE.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpSOURCEFILETYPE.TabIndex = 54
        '
        'ParamcbCREATEFILEDFMPASINCLUDE
        '
        Me.ParamcbCREATEFILEDFMPASINCLUDE.AutoSize = True
        Me.ParamcbCREATEFILEDFMPASINCLUDE.Location = New System.Drawing.Point(8, 21)
        Me.ParamcbCREATEFILEDFMPASINCLUDE.Name = "ParamcbCREATEFILEDFMPASINCLUDE"
        Me.ParamcbCREATEFILEDFMPASINCLUDE.Size = New System.Drawing.Size(457, 17)
        Me.ParamcbCREATEFILEDFMPASINCLUDE.TabIndex = 12
        Me.ParamcbCREATEFILEDFMPASINCLUDE.Text = "Создать PAS-файлы для Delphi/Lazarus форм dfm/lfm с расширением .*-PASINCLUDE"
        Me.ParamcbCREATEFILEDFMPASINCLUDE.UseVisualStyleBackColor = True
        '
        'dgDataSource
        '
        Me.dgDataSource.AllowUserToAddRows = False
        Me.dgDataSource.AllowUserToDeleteRows = False
        Me.dgDataSource.AllowUserToOrderColumns = True
        Me.dgDataSource.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgDataSource.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Use, Me.Param, Me.SourceType, Me.SubType, Me.Range, Me.isMain})
        Me.dgDataSource.Location = New System.Drawing.Point(6, 6)
        Me.dgDataSource.Name = "dgDataSource"
        Me.dgDataSource.Size = New System.Drawing.Size(950, 449)
        Me.dgDataSource.TabIndex = 57
        '
        'Use
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.NullValue = False
        Me.Use.DefaultCellStyle = DataGridViewCellStyle1
        Me.Use.HeaderText = "Использовать"
        Me.Use.Name = "Use"
        Me.Use.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.Use.Width = 86
        '
        'Param
        '
        Me.Param.HeaderText = "Param"
        Me.Param.Name = "Param"
        Me.Param.ReadOnly = True
        Me.Param.Visible = False
        Me.Param.Width = 62
        '
        'SourceType
        '
        Me.SourceType.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.SourceType.HeaderText = "Язык программирования/формат"
        Me.SourceType.Name = "SourceType"
        Me.SourceType.ReadOnly = True
        Me.SourceType.Width = 300
        '
        'SubType
        '
        Me.SubType.HeaderText = "Что переводить"
        Me.SubType.Name = "SubType"
        Me.SubType.ReadOnly = True
        Me.SubType.Width = 156
        '
        'Range
        '
        Me.Range.HeaderText = "Текст для перевода"
        Me.Range.Name = "Range"
        Me.Range.ReadOnly = True
        Me.Range.Width = 200
        '
        'isMain
        '
        Me.isMain.HeaderText = "Основной формат"
        Me.isMain.Name = "isMain"
        Me.isMain.ReadOnly = True
        Me.isMain.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.isMain.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.isMain.Width = 62
        '
        'GroupBoxTypeTranslate
        '
        Me.GroupBoxTypeTranslate.Controls.Add(Me.MylinkHelpTypeTranslating)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.LabelParamtbTRANSLATESYMBOL)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamtbTRANSLATESYMBOL)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamrbTRANSLATEALLSYMBOL)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamrbTRANSLATESYMBOL)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamrbTRANSLATETRANSLITSHORT)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamrbTRANSLATETRANSLIT)
        Me.GroupBoxTypeTranslate.Controls.Add(Me.ParamrbTRANSLATETRANSLATE)
        Me.GroupBoxTypeTranslate.Location = New System.Drawing.Point(15, 173)
        Me.GroupBoxTypeTranslate.Name = "GroupBoxTypeTranslate"
        Me.GroupBoxTypeTranslate.Size = New System.Drawing.Size(933, 160)
        Me.GroupBoxTypeTranslate.TabIndex = 54
        Me.GroupBoxTypeTranslate.TabStop = False
        Me.GroupBoxTypeTranslate.Text = "Тип перевода"
        '
        'MylinkHelpTypeTranslating
        '
        Me.MylinkHelpTypeTranslating.Location = New System.Drawing.Point(915, 11)
        Me.MylinkHelpTypeTranslating.Name = "MylinkHelpTypeTranslating"
        Me.MylinkHelpTypeTranslating.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpTypeTranslating.TabIndex = 5
        '
        'LabelParamtbTRANSLATESYMBOL
        '
        Me.LabelParamtbTRANSLATESYMBOL.AutoSize = True
        Me.LabelParamtbTRANSLATESYMBOL.Location = New System.Drawing.Point(11, 137)
        Me.LabelParamtbTRANSLATESYMBOL.Name = "LabelParamtbTRANSLATESYMBOL"
        Me.LabelParamtbTRANSLATESYMBOL.Size = New System.Drawing.Size(407, 13)
        Me.LabelParamtbTRANSLATESYMBOL.TabIndex = 19
        Me.LabelParamtbTRANSLATESYMBOL.Text = "Символ замены (A..Z a..z 0..9) (приставка к значению SYMBOL и ALLSYMBOL):"
        '
        'ParamtbTRANSLATESYMBOL
        '
        Me.ParamtbTRANSLATESYMBOL.Location = New System.Drawing.Point(419, 134)
        Me.ParamtbTRANSLATESYMBOL.MaxLength = 1
        Me.ParamtbTRANSLATESYMBOL.Name = "ParamtbTRANSLATESYMBOL"
        Me.ParamtbTRANSLATESYMBOL.Size = New System.Drawing.Size(22, 20)
        Me.ParamtbTRANSLATESYMBOL.TabIndex = 19
        '
        'ParamrbTRANSLATEALLSYMBOL
        '
        Me.ParamrbTRANSLATEALLSYMBOL.AutoSize = True
        Me.ParamrbTRANSLATEALLSYMBOL.Location = New System.Drawing.Point(14, 111)
        Me.ParamrbTRANSLATEALLSYMBOL.Name = "ParamrbTRANSLATEALLSYMBOL"
        Me.ParamrbTRANSLATEALLSYMBOL.Size = New System.Drawing.Size(389, 17)
        Me.ParamrbTRANSLATEALLSYMBOL.TabIndex = 4
        Me.ParamrbTRANSLATEALLSYMBOL.Text = "замена всех символов на символ замены (TRANSLATE=ALLSYMBOL=)"
        Me.ParamrbTRANSLATEALLSYMBOL.UseVisualStyleBackColor = True
        '
        'ParamrbTRANSLATESYMBOL
        '
        Me.ParamrbTRANSLATESYMBOL.AutoSize = True
        Me.ParamrbTRANSLATESYMBOL.Location = New System.Drawing.Point(14, 88)
        Me.ParamrbTRANSLATESYMBOL.Name = "ParamrbTRANSLATESYMBOL"
        Me.ParamrbTRANSLATESYMBOL.Size = New System.Drawing.Size(348, 17)
        Me.ParamrbTRANSLATESYMBOL.TabIndex = 3
        Me.ParamrbTRANSLATESYMBOL.Text = "замена букв/цифр на символ замены (TRANSLATE=SYMBOL=)"
        Me.ParamrbTRANSLATESYMBOL.UseVisualStyleBackColor = True
        '
        'ParamrbTRANSLATETRANSLITSHORT
        '
        Me.ParamrbTRANSLATETRANSLITSHORT.AutoSize = True
        Me.ParamrbTRANSLATETRANSLITSHORT.Location = New System.Drawing.Point(14, 65)
        Me.ParamrbTRANSLATETRANSLITSHORT.Name = "ParamrbTRANSLATETRANSLITSHORT"
        Me.ParamrbTRANSLATETRANSLITSHORT.Size = New System.Drawing.Size(520, 17)
        Me.ParamrbTRANSLATETRANSLITSHORT.TabIndex = 2
        Me.ParamrbTRANSLATETRANSLITSHORT.Text = "транслитерация (упрощенная ISO 9, система Б, однобуквенная) (TRANSLATE=TRANSLITS" & _
            "HORT)"
        Me.ParamrbTRANSLATETRANSLITSHORT.UseVisualStyleBackColor = True
        '
        'ParamrbTRANSLATETRANSLIT
        '
        Me.ParamrbTRANSLATETRANSLIT.AutoSize = True
        Me.ParamrbTRANSLATETRANSLIT.Location = New System.Drawing.Point(14, 42)
        Me.ParamrbTRANSLATETRANSLIT.Name = "ParamrbTRANSLATETRANSLIT"
        Me.ParamrbTRANSLATETRANSLIT.Size = New System.Drawing.Size(334, 17)
        Me.ParamrbTRANSLATETRANSLIT.TabIndex = 1
        Me.ParamrbTRANSLATETRANSLIT.Text = "транслитерация (ISO 9, система Б) (TRANSLATE=TRANSLIT)"
        Me.ParamrbTRANSLATETRANSLIT.UseVisualStyleBackColor = True
        '
        'ParamrbTRANSLATETRANSLATE
        '
        Me.ParamrbTRANSLATETRANSLATE.AutoSize = True
        Me.ParamrbTRANSLATETRANSLATE.Checked = True
        Me.ParamrbTRANSLATETRANSLATE.Location = New System.Drawing.Point(14, 19)
        Me.ParamrbTRANSLATETRANSLATE.Name = "ParamrbTRANSLATETRANSLATE"
        Me.ParamrbTRANSLATETRANSLATE.Size = New System.Drawing.Size(478, 17)
        Me.ParamrbTRANSLATETRANSLATE.TabIndex = 0
        Me.ParamrbTRANSLATETRANSLATE.TabStop = True
        Me.ParamrbTRANSLATETRANSLATE.Text = "по словарю (po-файл) (ОСНОВНОЙ) (TRANSLATE=TRANSLATE или нет этого параметра)"
        Me.ParamrbTRANSLATETRANSLATE.UseVisualStyleBackColor = True
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.MylinkHelpSOURCEDIR)
        Me.GroupBox9.Controls.Add(Me.Label14)
        Me.GroupBox9.Controls.Add(Me.ParamstbSOURCEFILEIGNOREREGULAR)
        Me.GroupBox9.Controls.Add(Me.LabelParamstbSOURCEDIR)
        Me.GroupBox9.Controls.Add(Me.btnBrowseSOURCEPATHMASKPATH)
        Me.GroupBox9.Controls.Add(Me.ParamstbSOURCEDIR)
        Me.GroupBox9.Location = New System.Drawing.Point(12, 87)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(938, 106)
        Me.GroupBox9.TabIndex = 52
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "Исходные файлы"
        '
        'MylinkHelpSOURCEDIR
        '
        Me.MylinkHelpSOURCEDIR.Location = New System.Drawing.Point(920, 14)
        Me.MylinkHelpSOURCEDIR.Name = "MylinkHelpSOURCEDIR"
        Me.MylinkHelpSOURCEDIR.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpSOURCEDIR.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(11, 59)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(731, 13)
        Me.Label14.TabIndex = 53
        Me.Label14.Text = "Игнорировать файлы по следующему регулярному выражению присутствующему в полном н" & _
            "азвании файла (SOURCEFILEIGNOREREGULAR)"
        '
        'ParamstbSOURCEFILEIGNOREREGULAR
        '
        Me.ParamstbSOURCEFILEIGNOREREGULAR.Location = New System.Drawing.Point(14, 75)
        Me.ParamstbSOURCEFILEIGNOREREGULAR.Name = "ParamstbSOURCEFILEIGNOREREGULAR"
        Me.ParamstbSOURCEFILEIGNOREREGULAR.Size = New System.Drawing.Size(912, 20)
        Me.ParamstbSOURCEFILEIGNOREREGULAR.TabIndex = 52
        '
        'LabelParamstbSOURCEDIR
        '
        Me.LabelParamstbSOURCEDIR.AutoSize = True
        Me.LabelParamstbSOURCEDIR.Location = New System.Drawing.Point(12, 16)
        Me.LabelParamstbSOURCEDIR.Name = "LabelParamstbSOURCEDIR"
        Me.LabelParamstbSOURCEDIR.Size = New System.Drawing.Size(403, 13)
        Me.LabelParamstbSOURCEDIR.TabIndex = 13
        Me.LabelParamstbSOURCEDIR.Text = "Каталог с исходными файлами (например: C:\WORK\SOURCE) (SOURCEDIR)"
        '
        'btnBrowseSOURCEPATHMASKPATH
        '
        Me.btnBrowseSOURCEPATHMASKPATH.Location = New System.Drawing.Point(852, 32)
        Me.btnBrowseSOURCEPATHMASKPATH.Name = "btnBrowseSOURCEPATHMASKPATH"
        Me.btnBrowseSOURCEPATHMASKPATH.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseSOURCEPATHMASKPATH.TabIndex = 26
        Me.btnBrowseSOURCEPATHMASKPATH.Text = "Обзор"
        Me.btnBrowseSOURCEPATHMASKPATH.UseVisualStyleBackColor = True
        '
        'ParamstbSOURCEDIR
        '
        Me.ParamstbSOURCEDIR.Location = New System.Drawing.Point(14, 32)
        Me.ParamstbSOURCEDIR.Name = "ParamstbSOURCEDIR"
        Me.ParamstbSOURCEDIR.Size = New System.Drawing.Size(832, 20)
        Me.ParamstbSOURCEDIR.TabIndex = 49
        '
        'GroupBoxSetup
        '
        Me.GroupBoxSetup.Controls.Add(Me.MylinkHelpPAUSE)
        Me.GroupBoxSetup.Controls.Add(Me.ParamcbPAUSEIFERROR)
        Me.GroupBoxSetup.Controls.Add(Me.ParamCbPAUSE)
        Me.GroupBoxSetup.Location = New System.Drawing.Point(12, 17)
        Me.GroupBoxSetup.Name = "GroupBoxSetup"
        Me.GroupBoxSetup.Size = New System.Drawing.Size(935, 68)
        Me.GroupBoxSetup.TabIndex = 0
        Me.GroupBoxSetup.TabStop = False
        Me.GroupBoxSetup.Text = "Настройки программы"
        '
        'MylinkHelpPAUSE
        '
        Me.MylinkHelpPAUSE.Location = New System.Drawing.Point(916, 9)
        Me.MylinkHelpPAUSE.Name = "MylinkHelpPAUSE"
        Me.MylinkHelpPAUSE.Size = New System.Drawing.Size(13, 13)
        Me.MylinkHelpPAUSE.TabIndex = 4
        '
        'ParamcbPAUSEIFERROR
        '
        Me.ParamcbPAUSEIFERROR.AutoSize = True
        Me.ParamcbPAUSEIFERROR.Location = New System.Drawing.Point(15, 19)
        Me.ParamcbPAUSEIFERROR.Name = "ParamcbPAUSEIFERROR"
        Me.ParamcbPAUSEIFERROR.Size = New System.Drawing.Size(398, 17)
        Me.ParamcbPAUSEIFERROR.TabIndex = 1
        Me.ParamcbPAUSEIFERROR.Text = "Пауза если произошла ошибка при работе программы (PAUSEIFERROR)"
        Me.ParamcbPAUSEIFERROR.UseVisualStyleBackColor = True
        '
        'ParamCbPAUSE
        '
        Me.ParamCbPAUSE.AutoSize = True
        Me.ParamCbPAUSE.Location = New System.Drawing.Point(15, 42)
        Me.ParamCbPAUSE.Name = "ParamCbPAUSE"
        Me.ParamCbPAUSE.Size = New System.Drawing.Size(250, 17)
        Me.ParamCbPAUSE.TabIndex = 3
        Me.ParamCbPAUSE.Text = "Пауза при завершении программы (PAUSE)"
        Me.ParamCbPAUSE.UseVisualStyleBackColor = True
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.MylinkHelpREMARKTRANSLIT)
        Me.GroupBox10.Controls.Add(Me.ParamcbREMARKTOTRANSLIT)
        Me.GroupBox10.Location = New System.Drawing.Point(15, 123)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(933, 44)
        Me.GroupBox10.TabIndex = 53
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "Ремарки в исходном коде"
        '
        'MylinkHelpREMARKTRANSLIT
        '
        Me.MylinkHelpREMARKTRANSLIT.Location = New System.Drawing.Point(915, 11)
        Me.MylinkHelpREMARKTRANSLIT.Name = "MylinkHelpREMARKTRANSLIT"
        Me.MylinkHelpREMARKTRANSLIT.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpREMARKTRANSLIT.TabIndex = 56
        '
        'ParamcbREMARKTOTRANSLIT
        '
        Me.ParamcbREMARKTOTRANSLIT.AutoSize = True
        Me.ParamcbREMARKTOTRANSLIT.Location = New System.Drawing.Point(13, 19)
        Me.ParamcbREMARKTOTRANSLIT.Name = "ParamcbREMARKTOTRANSLIT"
        Me.ParamcbREMARKTOTRANSLIT.Size = New System.Drawing.Size(280, 17)
        Me.ParamcbREMARKTOTRANSLIT.TabIndex = 4
        Me.ParamcbREMARKTOTRANSLIT.Text = "Транслитерация ремарок (REMARKTOTRANSLIT)"
        Me.ParamcbREMARKTOTRANSLIT.UseVisualStyleBackColor = True
        '
        'GroupBoxSourceChange
        '
        Me.GroupBoxSourceChange.Controls.Add(Me.MylinkHelpSOURCEWRITE)
        Me.GroupBoxSourceChange.Controls.Add(Me.ParamcbSOURCEWRITE)
        Me.GroupBoxSourceChange.Controls.Add(Me.ParamcbFILEWRITEONLYTEMP)
        Me.GroupBoxSourceChange.Location = New System.Drawing.Point(15, 13)
        Me.GroupBoxSourceChange.Name = "GroupBoxSourceChange"
        Me.GroupBoxSourceChange.Size = New System.Drawing.Size(935, 68)
        Me.GroupBoxSourceChange.TabIndex = 19
        Me.GroupBoxSourceChange.TabStop = False
        Me.GroupBoxSourceChange.Text = "Изменения в исходных файлах"
        '
        'MylinkHelpSOURCEWRITE
        '
        Me.MylinkHelpSOURCEWRITE.Location = New System.Drawing.Point(917, 12)
        Me.MylinkHelpSOURCEWRITE.Name = "MylinkHelpSOURCEWRITE"
        Me.MylinkHelpSOURCEWRITE.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpSOURCEWRITE.TabIndex = 5
        '
        'ParamcbSOURCEWRITE
        '
        Me.ParamcbSOURCEWRITE.AutoSize = True
        Me.ParamcbSOURCEWRITE.Location = New System.Drawing.Point(15, 20)
        Me.ParamcbSOURCEWRITE.Name = "ParamcbSOURCEWRITE"
        Me.ParamcbSOURCEWRITE.Size = New System.Drawing.Size(328, 17)
        Me.ParamcbSOURCEWRITE.TabIndex = 20
        Me.ParamcbSOURCEWRITE.Text = "Разрешена перезапись исходных файлов (SOURCEWRITE)"
        Me.ParamcbSOURCEWRITE.UseVisualStyleBackColor = True
        '
        'ParamcbFILEWRITEONLYTEMP
        '
        Me.ParamcbFILEWRITEONLYTEMP.AutoSize = True
        Me.ParamcbFILEWRITEONLYTEMP.Location = New System.Drawing.Point(15, 43)
        Me.ParamcbFILEWRITEONLYTEMP.Name = "ParamcbFILEWRITEONLYTEMP"
        Me.ParamcbFILEWRITEONLYTEMP.Size = New System.Drawing.Size(636, 17)
        Me.ParamcbFILEWRITEONLYTEMP.TabIndex = 19
        Me.ParamcbFILEWRITEONLYTEMP.Text = "При перезаписи исходных файлов - создавать новые с добавлением в конец названия " & _
            """.tmp"" (FILEWRITE=ONLYTEMP)"
        Me.ParamcbFILEWRITEONLYTEMP.UseVisualStyleBackColor = True
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.MylinkHelpLANGNAME)
        Me.GroupBox6.Controls.Add(Me.Label3)
        Me.GroupBox6.Controls.Add(Me.ParamstbLANGNAME)
        Me.GroupBox6.Controls.Add(Me.ParamstbLANGNAMESHORT)
        Me.GroupBox6.Controls.Add(Me.Label4)
        Me.GroupBox6.Location = New System.Drawing.Point(14, 17)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(934, 100)
        Me.GroupBox6.TabIndex = 48
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Язык перевода"
        '
        'MylinkHelpLANGNAME
        '
        Me.MylinkHelpLANGNAME.Location = New System.Drawing.Point(916, 11)
        Me.MylinkHelpLANGNAME.Name = "MylinkHelpLANGNAME"
        Me.MylinkHelpLANGNAME.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpLANGNAME.TabIndex = 55
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(310, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Название языка перевода (например: english) (LANGNAME)"
        '
        'ParamstbLANGNAME
        '
        Me.ParamstbLANGNAME.Location = New System.Drawing.Point(14, 32)
        Me.ParamstbLANGNAME.Name = "ParamstbLANGNAME"
        Me.ParamstbLANGNAME.Size = New System.Drawing.Size(900, 20)
        Me.ParamstbLANGNAME.TabIndex = 15
        '
        'ParamstbLANGNAMESHORT
        '
        Me.ParamstbLANGNAMESHORT.Location = New System.Drawing.Point(14, 71)
        Me.ParamstbLANGNAMESHORT.Name = "ParamstbLANGNAMESHORT"
        Me.ParamstbLANGNAMESHORT.Size = New System.Drawing.Size(900, 20)
        Me.ParamstbLANGNAMESHORT.TabIndex = 17
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 55)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(382, 13)
        Me.Label4.TabIndex = 18
        Me.Label4.Text = "Короткое название языка перевода (например: eng) (LANGNAMESHORT)"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.ParamstbFILELANGMAINREAD)
        Me.GroupBox3.Controls.Add(Me.btnBrowseFILELANGMAINREAD)
        Me.GroupBox3.Controls.Add(Me.ParamstbFILELANGTRANREAD)
        Me.GroupBox3.Controls.Add(Me.btnBrowseFILELANGTRANREAD)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 16)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(929, 113)
        Me.GroupBox3.TabIndex = 13
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "PO-файлы языков. ЧТЕНИЕ"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(257, 13)
        Me.Label1.TabIndex = 11
        Me.Label1.Text = "Po-файл основного языка (FILELANGMAINREAD)"
        '
        'ParamstbFILELANGMAINREAD
        '
        Me.ParamstbFILELANGMAINREAD.Location = New System.Drawing.Point(15, 36)
        Me.ParamstbFILELANGMAINREAD.Name = "ParamstbFILELANGMAINREAD"
        Me.ParamstbFILELANGMAINREAD.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGMAINREAD.TabIndex = 9
        '
        'btnBrowseFILELANGMAINREAD
        '
        Me.btnBrowseFILELANGMAINREAD.Location = New System.Drawing.Point(839, 35)
        Me.btnBrowseFILELANGMAINREAD.Name = "btnBrowseFILELANGMAINREAD"
        Me.btnBrowseFILELANGMAINREAD.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGMAINREAD.TabIndex = 10
        Me.btnBrowseFILELANGMAINREAD.Text = "Обзор"
        Me.btnBrowseFILELANGMAINREAD.UseVisualStyleBackColor = True
        '
        'ParamstbFILELANGTRANREAD
        '
        Me.ParamstbFILELANGTRANREAD.Location = New System.Drawing.Point(15, 82)
        Me.ParamstbFILELANGTRANREAD.Name = "ParamstbFILELANGTRANREAD"
        Me.ParamstbFILELANGTRANREAD.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGTRANREAD.TabIndex = 12
        '
        'btnBrowseFILELANGTRANREAD
        '
        Me.btnBrowseFILELANGTRANREAD.Location = New System.Drawing.Point(839, 81)
        Me.btnBrowseFILELANGTRANREAD.Name = "btnBrowseFILELANGTRANREAD"
        Me.btnBrowseFILELANGTRANREAD.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGTRANREAD.TabIndex = 13
        Me.btnBrowseFILELANGTRANREAD.Text = "Обзор"
        Me.btnBrowseFILELANGTRANREAD.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(255, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Po-файл языка перевода (FILELANGTRANREAD)"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.Label6)
        Me.GroupBox4.Controls.Add(Me.ParamstbFILELANGMAINWRITE)
        Me.GroupBox4.Controls.Add(Me.btnBrowseFILELANGMAINWRITE)
        Me.GroupBox4.Controls.Add(Me.ParamstbFILELANGTRANWRITE)
        Me.GroupBox4.Controls.Add(Me.btnBrowseFILELANGTRANWRITE)
        Me.GroupBox4.Controls.Add(Me.Label5)
        Me.GroupBox4.Location = New System.Drawing.Point(15, 138)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(929, 111)
        Me.GroupBox4.TabIndex = 46
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "PO-файлы языков. ЗАПИСЬ"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(12, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(323, 13)
        Me.Label6.TabIndex = 22
        Me.Label6.Text = "Po-файл для записи основного языка (FILELANGMAINWRITE)"
        '
        'ParamstbFILELANGMAINWRITE
        '
        Me.ParamstbFILELANGMAINWRITE.Location = New System.Drawing.Point(15, 36)
        Me.ParamstbFILELANGMAINWRITE.Name = "ParamstbFILELANGMAINWRITE"
        Me.ParamstbFILELANGMAINWRITE.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGMAINWRITE.TabIndex = 20
        '
        'btnBrowseFILELANGMAINWRITE
        '
        Me.btnBrowseFILELANGMAINWRITE.Location = New System.Drawing.Point(839, 35)
        Me.btnBrowseFILELANGMAINWRITE.Name = "btnBrowseFILELANGMAINWRITE"
        Me.btnBrowseFILELANGMAINWRITE.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGMAINWRITE.TabIndex = 21
        Me.btnBrowseFILELANGMAINWRITE.Text = "Обзор"
        Me.btnBrowseFILELANGMAINWRITE.UseVisualStyleBackColor = True
        '
        'ParamstbFILELANGTRANWRITE
        '
        Me.ParamstbFILELANGTRANWRITE.Location = New System.Drawing.Point(15, 81)
        Me.ParamstbFILELANGTRANWRITE.Name = "ParamstbFILELANGTRANWRITE"
        Me.ParamstbFILELANGTRANWRITE.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILELANGTRANWRITE.TabIndex = 23
        '
        'btnBrowseFILELANGTRANWRITE
        '
        Me.btnBrowseFILELANGTRANWRITE.Location = New System.Drawing.Point(839, 80)
        Me.btnBrowseFILELANGTRANWRITE.Name = "btnBrowseFILELANGTRANWRITE"
        Me.btnBrowseFILELANGTRANWRITE.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILELANGTRANWRITE.TabIndex = 24
        Me.btnBrowseFILELANGTRANWRITE.Text = "Обзор"
        Me.btnBrowseFILELANGTRANWRITE.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(321, 13)
        Me.Label5.TabIndex = 25
        Me.Label5.Text = "Po-файл для записи языка перевода (FILELANGTRANWRITE)"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lb2)
        Me.GroupBox2.Controls.Add(Me.ParamstbFILEJUNITWRITE)
        Me.GroupBox2.Controls.Add(Me.lb1)
        Me.GroupBox2.Controls.Add(Me.ParamstbFILEJUNITTRANWRITE)
        Me.GroupBox2.Controls.Add(Me.btnBrowseFILEJUNITTRANWRITE)
        Me.GroupBox2.Controls.Add(Me.btnBrowseFILEJUNITWRITE)
        Me.GroupBox2.Location = New System.Drawing.Point(15, 187)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(929, 112)
        Me.GroupBox2.TabIndex = 6
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "JUNIT-отчеты"
        '
        'lb2
        '
        Me.lb2.AutoSize = True
        Me.lb2.Location = New System.Drawing.Point(12, 66)
        Me.lb2.Name = "lb2"
        Me.lb2.Size = New System.Drawing.Size(457, 13)
        Me.lb2.TabIndex = 12
        Me.lb2.Text = "Файл для записи XML-отчета (Язык перевода) в формате JUnit (FILEJUNITTRANWRITE)"
        '
        'ParamstbFILEJUNITWRITE
        '
        Me.ParamstbFILEJUNITWRITE.Location = New System.Drawing.Point(15, 38)
        Me.ParamstbFILEJUNITWRITE.Name = "ParamstbFILEJUNITWRITE"
        Me.ParamstbFILEJUNITWRITE.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILEJUNITWRITE.TabIndex = 9
        '
        'lb1
        '
        Me.lb1.AutoSize = True
        Me.lb1.Location = New System.Drawing.Point(12, 22)
        Me.lb1.Name = "lb1"
        Me.lb1.Size = New System.Drawing.Size(427, 13)
        Me.lb1.TabIndex = 10
        Me.lb1.Text = "Файл для записи XML-отчета (Основной язык) в формате JUnit (FILEJUNITWRITE)"
        '
        'ParamstbFILEJUNITTRANWRITE
        '
        Me.ParamstbFILEJUNITTRANWRITE.Location = New System.Drawing.Point(15, 82)
        Me.ParamstbFILEJUNITTRANWRITE.Name = "ParamstbFILEJUNITTRANWRITE"
        Me.ParamstbFILEJUNITTRANWRITE.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbFILEJUNITTRANWRITE.TabIndex = 11
        '
        'btnBrowseFILEJUNITTRANWRITE
        '
        Me.btnBrowseFILEJUNITTRANWRITE.Location = New System.Drawing.Point(839, 82)
        Me.btnBrowseFILEJUNITTRANWRITE.Name = "btnBrowseFILEJUNITTRANWRITE"
        Me.btnBrowseFILEJUNITTRANWRITE.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILEJUNITTRANWRITE.TabIndex = 7
        Me.btnBrowseFILEJUNITTRANWRITE.Text = "Обзор"
        Me.btnBrowseFILEJUNITTRANWRITE.UseVisualStyleBackColor = True
        '
        'btnBrowseFILEJUNITWRITE
        '
        Me.btnBrowseFILEJUNITWRITE.Location = New System.Drawing.Point(839, 38)
        Me.btnBrowseFILEJUNITWRITE.Name = "btnBrowseFILEJUNITWRITE"
        Me.btnBrowseFILEJUNITWRITE.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseFILEJUNITWRITE.TabIndex = 4
        Me.btnBrowseFILEJUNITWRITE.Text = "Обзор"
        Me.btnBrowseFILEJUNITWRITE.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.ParamstbFILEPATHREPLACEREGULAR)
        Me.GroupBox1.Controls.Add(Me.ParamstbFILEPATHREPLACENEWTEXT)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 199)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(938, 108)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Изменение полных названий исходных файлов в ссылках на них (po-файлы, отчеты, пр." & _
            ")"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(12, 58)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(325, 13)
        Me.Label9.TabIndex = 60
        Me.Label9.Text = "Текст замены: (например: ..\) (FILEPATHREPLACE-NEWTEXT)"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 19)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(724, 13)
        Me.Label8.TabIndex = 58
        Me.Label8.Text = "Регулярное выражение для фрагмента полного (с путем) названия файла (например: ^." & _
            "{0,}[\/\\]source[\/\\]) (FILEPATHREPLACE-REGULAR)"
        '
        'ParamstbFILEPATHREPLACEREGULAR
        '
        Me.ParamstbFILEPATHREPLACEREGULAR.Location = New System.Drawing.Point(15, 35)
        Me.ParamstbFILEPATHREPLACEREGULAR.Name = "ParamstbFILEPATHREPLACEREGULAR"
        Me.ParamstbFILEPATHREPLACEREGULAR.Size = New System.Drawing.Size(911, 20)
        Me.ParamstbFILEPATHREPLACEREGULAR.TabIndex = 57
        '
        'ParamstbFILEPATHREPLACENEWTEXT
        '
        Me.ParamstbFILEPATHREPLACENEWTEXT.Location = New System.Drawing.Point(15, 74)
        Me.ParamstbFILEPATHREPLACENEWTEXT.Name = "ParamstbFILEPATHREPLACENEWTEXT"
        Me.ParamstbFILEPATHREPLACENEWTEXT.Size = New System.Drawing.Size(911, 20)
        Me.ParamstbFILEPATHREPLACENEWTEXT.TabIndex = 59
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.MylinkHelpHTMLREPORTS)
        Me.GroupBox5.Controls.Add(Me.ParamscbOPENREPORTHTML)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.Label7)
        Me.GroupBox5.Controls.Add(Me.ParamstbRESULTHTMLDIR)
        Me.GroupBox5.Controls.Add(Me.btnBrowseRESULTHTMLDIR)
        Me.GroupBox5.Location = New System.Drawing.Point(15, 69)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(929, 112)
        Me.GroupBox5.TabIndex = 47
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "HTML-отчеты"
        '
        'MylinkHelpHTMLREPORTS
        '
        Me.MylinkHelpHTMLREPORTS.Location = New System.Drawing.Point(911, 12)
        Me.MylinkHelpHTMLREPORTS.Name = "MylinkHelpHTMLREPORTS"
        Me.MylinkHelpHTMLREPORTS.Size = New System.Drawing.Size(12, 12)
        Me.MylinkHelpHTMLREPORTS.TabIndex = 59
        '
        'ParamscbOPENREPORTHTML
        '
        Me.ParamscbOPENREPORTHTML.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ParamscbOPENREPORTHTML.FormattingEnabled = True
        Me.ParamscbOPENREPORTHTML.Items.AddRange(New Object() {"", "Developer", "DeveloperSimple", "Tran", "TextElements", "SpellChecker", "RemarkTranslit", "Debug", "RemarkTranslitFilterGoodNoGood", "Update"})
        Me.ParamscbOPENREPORTHTML.Location = New System.Drawing.Point(15, 80)
        Me.ParamscbOPENREPORTHTML.Name = "ParamscbOPENREPORTHTML"
        Me.ParamscbOPENREPORTHTML.Size = New System.Drawing.Size(898, 21)
        Me.ParamscbOPENREPORTHTML.TabIndex = 7
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(12, 64)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(236, 13)
        Me.Label12.TabIndex = 17
        Me.Label12.Text = "Запустить HTML-отчет (OPENREPORTHTML)"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(12, 20)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(478, 13)
        Me.Label7.TabIndex = 28
        Me.Label7.Text = "Каталог для записи HTML-отчетов (например: C:\WORK\HTMLREPORT) (RESULTHTMLDIR)"
        '
        'ParamstbRESULTHTMLDIR
        '
        Me.ParamstbRESULTHTMLDIR.Location = New System.Drawing.Point(15, 36)
        Me.ParamstbRESULTHTMLDIR.Name = "ParamstbRESULTHTMLDIR"
        Me.ParamstbRESULTHTMLDIR.Size = New System.Drawing.Size(818, 20)
        Me.ParamstbRESULTHTMLDIR.TabIndex = 26
        '
        'btnBrowseRESULTHTMLDIR
        '
        Me.btnBrowseRESULTHTMLDIR.Location = New System.Drawing.Point(839, 35)
        Me.btnBrowseRESULTHTMLDIR.Name = "btnBrowseRESULTHTMLDIR"
        Me.btnBrowseRESULTHTMLDIR.Size = New System.Drawing.Size(74, 20)
        Me.btnBrowseRESULTHTMLDIR.TabIndex = 27
        Me.btnBrowseRESULTHTMLDIR.Text = "Обзор"
        Me.btnBrowseRESULTHTMLDIR.UseVisualStyleBackColor = True
        '
        'btnGenerate
        '
        Me.btnGenerate.Location = New System.Drawing.Point(11, 545)
        Me.btnGenerate.Name = "btnGenerate"
        Me.btnGenerate.Size = New System.Drawing.Size(201, 23)
        Me.btnGenerate.TabIndex = 2
        Me.btnGenerate.Text = "Генерировать параметры"
        Me.btnGenerate.UseVisualStyleBackColor = True
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.CommandToolStripMenuItem, Me.ExamplesToolStripMenuItem, Me.HelpToolStripMenuItem, Me.ExpToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(992, 24)
        Me.MenuStrip1.TabIndex = 4
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExitToolStripMenuItem})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(45, 20)
        Me.FileToolStripMenuItem.Text = "Файл"
        '
        'ExitToolStripMenuItem
        '
        Me.ExitToolStripMenuItem.Name = "ExitToolStripMenuItem"
        Me.ExitToolStripMenuItem.Size = New System.Drawing.Size(118, 22)
        Me.ExitToolStripMenuItem.Text = "Выход"
        '
        'CommandToolStripMenuItem
        '
        Me.CommandToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.GenerateToolStripMenuItem, Me.RunToolStripMenuItem})
        Me.CommandToolStripMenuItem.Name = "CommandToolStripMenuItem"
        Me.CommandToolStripMenuItem.Size = New System.Drawing.Size(63, 20)
        Me.CommandToolStripMenuItem.Text = "Команда"
        '
        'GenerateToolStripMenuItem
        '
        Me.GenerateToolStripMenuItem.Name = "GenerateToolStripMenuItem"
        Me.GenerateToolStripMenuItem.Size = New System.Drawing.Size(271, 22)
        Me.GenerateToolStripMenuItem.Text = "Сгенерировать параметры"
        '
        'RunToolStripMenuItem
        '
        Me.RunToolStripMenuItem.Name = "RunToolStripMenuItem"
        Me.RunToolStripMenuItem.Size = New System.Drawing.Size(271, 22)
        Me.RunToolStripMenuItem.Text = "Запустить программу с параметрами"
        '
        'ExamplesToolStripMenuItem
        '
        Me.ExamplesToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.DelphiPriemZToolStripMenuItem, Me.ToolStripMenuItem2, Me.TranslitRemarkVBToolStripMenuItem, Me.TranslateVBmathconsoleToolStripMenuItem, Me.ToolStripMenuItem1, Me.OrphoTextExampleDelphiToolStripMenuItem, Me.OrphoAutoTextExampleDelphi7ToolStripMenuItem, Me.ToolStripMenuItem3, Me.ExampleTextElements})
        Me.ExamplesToolStripMenuItem.Name = "ExamplesToolStripMenuItem"
        Me.ExamplesToolStripMenuItem.Size = New System.Drawing.Size(64, 20)
        Me.ExamplesToolStripMenuItem.Text = "Примеры"
        '
        'DelphiPriemZToolStripMenuItem
        '
        Me.DelphiPriemZToolStripMenuItem.Name = "DelphiPriemZToolStripMenuItem"
        Me.DelphiPriemZToolStripMenuItem.Size = New System.Drawing.Size(557, 22)
        Me.DelphiPriemZToolStripMenuItem.Text = "Перевод программы Delphi7 - начало перевода (example:PriemZayavok)"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(554, 6)
        '
        'TranslitRemarkVBToolStripMenuItem
        '
        Me.TranslitRemarkVBToolStripMenuItem.Name = "TranslitRemarkVBToolStripMenuItem"
        Me.TranslitRemarkVBToolStripMenuItem.Size = New System.Drawing.Size(557, 22)
        Me.TranslitRemarkVBToolStripMenuItem.Text = "Транслитерация ремарок в VB.NET (example:MathConsole)"
        '
        'TranslateVBmathconsoleToolStripMenuItem
        '
        Me.TranslateVBmathconsoleToolStripMenuItem.Name = "TranslateVBmathconsoleToolStripMenuItem"
        Me.TranslateVBmathconsoleToolStripMenuItem.Size = New System.Drawing.Size(557, 22)
        Me.TranslateVBmathconsoleToolStripMenuItem.Text = "Перевод программы VB.NET (example:MathConsole)"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(554, 6)
        '
        'OrphoTextExampleDelphiToolStripMenuItem
        '
        Me.OrphoTextExampleDelphiToolStripMenuItem.Name = "OrphoTextExampleDelphiToolStripMenuItem"
        Me.OrphoTextExampleDelphiToolStripMenuItem.Size = New System.Drawing.Size(557, 22)
        Me.OrphoTextExampleDelphiToolStripMenuItem.Text = "Проверка орфографии для Delphi7 ""Прием заявок"""
        '
        'OrphoAutoTextExampleDelphi7ToolStripMenuItem
        '
        Me.OrphoAutoTextExampleDelphi7ToolStripMenuItem.Name = "OrphoAutoTextExampleDelphi7ToolStripMenuItem"
        Me.OrphoAutoTextExampleDelphi7ToolStripMenuItem.Size = New System.Drawing.Size(557, 22)
        Me.OrphoAutoTextExampleDelphi7ToolStripMenuItem.Text = "Автоматическая проверка орфографии (OpenOffice) для примера кода с ошибками (Del" & _
            "phi 7)"
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(554, 6)
        '
        'ExampleTextElements
        '
        Me.ExampleTextElements.Name = "ExampleTextElements"
        Me.ExampleTextElements.Size = New System.Drawing.Size(557, 22)
        Me.ExampleTextElements.Text = "Все варианты определения текстовых элементов в коде"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.HelpToolStripMenuItem.Text = "Помощь"
        '
        'ExpToolStripMenuItem
        '
        Me.ExpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.UpdateToolStripMenuItem})
        Me.ExpToolStripMenuItem.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.ExpToolStripMenuItem.Name = "ExpToolStripMenuItem"
        Me.ExpToolStripMenuItem.Size = New System.Drawing.Size(123, 20)
        Me.ExpToolStripMenuItem.Text = "Экспериментальные"
        '
        'UpdateToolStripMenuItem
        '
        Me.UpdateToolStripMenuItem.Name = "UpdateToolStripMenuItem"
        Me.UpdateToolStripMenuItem.Size = New System.Drawing.Size(288, 22)
        Me.UpdateToolStripMenuItem.Text = "Обновление программы через интернет"
        '
        'btnInitParams
        '
        Me.btnInitParams.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnInitParams.Location = New System.Drawing.Point(779, 545)
        Me.btnInitParams.Name = "btnInitParams"
        Me.btnInitParams.Size = New System.Drawing.Size(201, 23)
        Me.btnInitParams.TabIndex = 5
        Me.btnInitParams.Text = "Инициализация параметров"
        Me.btnInitParams.UseVisualStyleBackColor = True
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'btnRun
        '
        Me.btnRun.Location = New System.Drawing.Point(219, 545)
        Me.btnRun.Name = "btnRun"
        Me.btnRun.Size = New System.Drawing.Size(283, 23)
        Me.btnRun.TabIndex = 6
        Me.btnRun.Text = "Запустить программу с параметрами"
        Me.btnRun.UseVisualStyleBackColor = True
        '
        'TabControlChange
        '
        Me.TabControlChange.Controls.Add(Me.TabPageSource)
        Me.TabControlChange.Controls.Add(Me.TabPage1)
        Me.TabControlChange.Controls.Add(Me.TabPageSetup)
        Me.TabControlChange.Controls.Add(Me.TabPageSpellCheck)
        Me.TabControlChange.Controls.Add(Me.TabPageTranslate)
        Me.TabControlChange.Controls.Add(Me.TabPageContext)
        Me.TabControlChange.Controls.Add(Me.TabPageFilesPo)
        Me.TabControlChange.Controls.Add(Me.TabPageReport)
        Me.TabControlChange.Controls.Add(Me.TabPageOptimise)
        Me.TabControlChange.Controls.Add(Me.TabPageDebug)
        Me.TabControlChange.Controls.Add(Me.TabPageInfo)
        Me.TabControlChange.Location = New System.Drawing.Point(12, 38)
        Me.TabControlChange.Multiline = True
        Me.TabControlChange.Name = "TabControlChange"
        Me.TabControlChange.SelectedIndex = 0
        Me.TabControlChange.Size = New System.Drawing.Size(970, 501)
        Me.TabControlChange.TabIndex = 1
        '
        'TabPageSource
        '
        Me.TabPageSource.Controls.Add(Me.GroupBox1)
        Me.TabPageSource.Controls.Add(Me.GroupBoxSourceChange)
        Me.TabPageSource.Controls.Add(Me.GroupBox9)
        Me.TabPageSource.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSource.Name = "TabPageSource"
        Me.TabPageSource.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSource.Size = New System.Drawing.Size(962, 475)
        Me.TabPageSource.TabIndex = 0
        Me.TabPageSource.Text = "Исходные файлы"
        Me.TabPageSource.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TreeView1)
        Me.TabPage1.Controls.Add(Me.GroupBox15)
        Me.TabPage1.Controls.Add(Me.dgDataSource)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(962, 475)
        Me.TabPage1.TabIndex = 10
        Me.TabPage1.Text = "Форматы исходных файлов"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TreeView1
        '
        Me.TreeView1.CheckBoxes = True
        Me.TreeView1.Location = New System.Drawing.Point(115, 68)
        Me.TreeView1.Name = "TreeView1"
        TreeNode1.Name = "Form"
        TreeNode1.Text = "Формы"
        TreeNode2.Name = "Code"
        TreeNode2.Text = "Код"
        TreeNode3.Name = "Lazarus"
        TreeNode3.Text = "Lazarus"
        TreeNode4.Name = "Delphi 7"
        TreeNode4.Text = "Delphi 7"
        Me.TreeView1.Nodes.AddRange(New System.Windows.Forms.TreeNode() {TreeNode3, TreeNode4})
        Me.TreeView1.Size = New System.Drawing.Size(582, 294)
        Me.TreeView1.TabIndex = 58
        Me.TreeView1.Visible = False
        '
        'TabPageSetup
        '
        Me.TabPageSetup.Controls.Add(Me.GroupBoxSetup)
        Me.TabPageSetup.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSetup.Name = "TabPageSetup"
        Me.TabPageSetup.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSetup.Size = New System.Drawing.Size(962, 475)
        Me.TabPageSetup.TabIndex = 1
        Me.TabPageSetup.Text = "Настройки программы"
        Me.TabPageSetup.UseVisualStyleBackColor = True
        '
        'TabPageSpellCheck
        '
        Me.TabPageSpellCheck.Controls.Add(Me.GroupBoxSpellCheck)
        Me.TabPageSpellCheck.Location = New System.Drawing.Point(4, 22)
        Me.TabPageSpellCheck.Name = "TabPageSpellCheck"
        Me.TabPageSpellCheck.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageSpellCheck.Size = New System.Drawing.Size(962, 475)
        Me.TabPageSpellCheck.TabIndex = 3
        Me.TabPageSpellCheck.Text = "Орфография"
        Me.TabPageSpellCheck.UseVisualStyleBackColor = True
        '
        'TabPageTranslate
        '
        Me.TabPageTranslate.Controls.Add(Me.GroupBox12)
        Me.TabPageTranslate.Controls.Add(Me.GroupBox6)
        Me.TabPageTranslate.Controls.Add(Me.GroupBox10)
        Me.TabPageTranslate.Controls.Add(Me.GroupBoxTypeTranslate)
        Me.TabPageTranslate.Location = New System.Drawing.Point(4, 22)
        Me.TabPageTranslate.Name = "TabPageTranslate"
        Me.TabPageTranslate.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageTranslate.Size = New System.Drawing.Size(962, 475)
        Me.TabPageTranslate.TabIndex = 4
        Me.TabPageTranslate.Text = "Перевод"
        Me.TabPageTranslate.UseVisualStyleBackColor = True
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.Label25)
        Me.GroupBox12.Controls.Add(Me.ParamstbTextAllow)
        Me.GroupBox12.Controls.Add(Me.ParamstbTextDeny)
        Me.GroupBox12.Controls.Add(Me.Label26)
        Me.GroupBox12.Location = New System.Drawing.Point(15, 339)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(933, 108)
        Me.GroupBox12.TabIndex = 55
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Фильтр текста для перевода"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(12, 20)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(330, 13)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "Разрешен перевод для (регулярное выражение) (TEXTALLOW):"
        '
        'ParamstbTextAllow
        '
        Me.ParamstbTextAllow.Location = New System.Drawing.Point(15, 36)
        Me.ParamstbTextAllow.Name = "ParamstbTextAllow"
        Me.ParamstbTextAllow.Size = New System.Drawing.Size(898, 20)
        Me.ParamstbTextAllow.TabIndex = 9
        '
        'ParamstbTextDeny
        '
        Me.ParamstbTextDeny.Location = New System.Drawing.Point(15, 75)
        Me.ParamstbTextDeny.Name = "ParamstbTextDeny"
        Me.ParamstbTextDeny.Size = New System.Drawing.Size(898, 20)
        Me.ParamstbTextDeny.TabIndex = 12
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(12, 59)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(323, 13)
        Me.Label26.TabIndex = 14
        Me.Label26.Text = "Запрещен перевод для (регулярное выражение) (TEXTDENY):"
        '
        'TabPageContext
        '
        Me.TabPageContext.Controls.Add(Me.GroupBox19)
        Me.TabPageContext.Location = New System.Drawing.Point(4, 22)
        Me.TabPageContext.Name = "TabPageContext"
        Me.TabPageContext.Size = New System.Drawing.Size(962, 475)
        Me.TabPageContext.TabIndex = 11
        Me.TabPageContext.Text = "Контекст"
        Me.TabPageContext.UseVisualStyleBackColor = True
        '
        'GroupBox19
        '
        Me.GroupBox19.Controls.Add(Me.LabelParamscbCONTEXTFORMAT)
        Me.GroupBox19.Controls.Add(Me.ParamscbCONTEXTFORMAT)
        Me.GroupBox19.Controls.Add(Me.ParamcbCONTEXT)
        Me.GroupBox19.Location = New System.Drawing.Point(11, 20)
        Me.GroupBox19.Name = "GroupBox19"
        Me.GroupBox19.Size = New System.Drawing.Size(935, 104)
        Me.GroupBox19.TabIndex = 20
        Me.GroupBox19.TabStop = False
        Me.GroupBox19.Text = "Контекст для словаря"
        '
        'LabelParamscbCONTEXTFORMAT
        '
        Me.LabelParamscbCONTEXTFORMAT.AutoSize = True
        Me.LabelParamscbCONTEXTFORMAT.Enabled = False
        Me.LabelParamscbCONTEXTFORMAT.Location = New System.Drawing.Point(67, 50)
        Me.LabelParamscbCONTEXTFORMAT.Name = "LabelParamscbCONTEXTFORMAT"
        Me.LabelParamscbCONTEXTFORMAT.Size = New System.Drawing.Size(107, 13)
        Me.LabelParamscbCONTEXTFORMAT.TabIndex = 55
        Me.LabelParamscbCONTEXTFORMAT.Text = "Формат контекста:"
        '
        'ParamscbCONTEXTFORMAT
        '
        Me.ParamscbCONTEXTFORMAT.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ParamscbCONTEXTFORMAT.Enabled = False
        Me.ParamscbCONTEXTFORMAT.FormattingEnabled = True
        Me.ParamscbCONTEXTFORMAT.Items.AddRange(New Object() {"", "FILENAME.OBJECT"})
        Me.ParamscbCONTEXTFORMAT.Location = New System.Drawing.Point(70, 66)
        Me.ParamscbCONTEXTFORMAT.Name = "ParamscbCONTEXTFORMAT"
        Me.ParamscbCONTEXTFORMAT.Size = New System.Drawing.Size(204, 21)
        Me.ParamscbCONTEXTFORMAT.TabIndex = 6
        '
        'ParamcbCONTEXT
        '
        Me.ParamcbCONTEXT.AutoSize = True
        Me.ParamcbCONTEXT.Location = New System.Drawing.Point(15, 30)
        Me.ParamcbCONTEXT.Name = "ParamcbCONTEXT"
        Me.ParamcbCONTEXT.Size = New System.Drawing.Size(151, 17)
        Me.ParamcbCONTEXT.TabIndex = 5
        Me.ParamcbCONTEXT.Text = "Использовать контекст:"
        Me.ParamcbCONTEXT.UseVisualStyleBackColor = True
        '
        'TabPageFilesPo
        '
        Me.TabPageFilesPo.Controls.Add(Me.GroupBox16)
        Me.TabPageFilesPo.Controls.Add(Me.GroupBox3)
        Me.TabPageFilesPo.Controls.Add(Me.GroupBox4)
        Me.TabPageFilesPo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageFilesPo.Name = "TabPageFilesPo"
        Me.TabPageFilesPo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageFilesPo.Size = New System.Drawing.Size(962, 475)
        Me.TabPageFilesPo.TabIndex = 5
        Me.TabPageFilesPo.Text = "Файлы словарей"
        Me.TabPageFilesPo.UseVisualStyleBackColor = True
        '
        'TabPageReport
        '
        Me.TabPageReport.Controls.Add(Me.GroupBox18)
        Me.TabPageReport.Controls.Add(Me.GroupBox2)
        Me.TabPageReport.Controls.Add(Me.GroupBox5)
        Me.TabPageReport.Location = New System.Drawing.Point(4, 22)
        Me.TabPageReport.Name = "TabPageReport"
        Me.TabPageReport.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageReport.Size = New System.Drawing.Size(962, 475)
        Me.TabPageReport.TabIndex = 6
        Me.TabPageReport.Text = "Отчеты"
        Me.TabPageReport.UseVisualStyleBackColor = True
        '
        'GroupBox18
        '
        Me.GroupBox18.Controls.Add(Me.ParamcbDISABLESLOWADDITIONALREPORTS)
        Me.GroupBox18.Location = New System.Drawing.Point(15, 13)
        Me.GroupBox18.Name = "GroupBox18"
        Me.GroupBox18.Size = New System.Drawing.Size(929, 50)
        Me.GroupBox18.TabIndex = 13
        Me.GroupBox18.TabStop = False
        Me.GroupBox18.Text = "Отчеты"
        '
        'ParamcbDISABLESLOWADDITIONALREPORTS
        '
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.AutoSize = True
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.Location = New System.Drawing.Point(15, 20)
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.Name = "ParamcbDISABLESLOWADDITIONALREPORTS"
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.Size = New System.Drawing.Size(268, 17)
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.TabIndex = 62
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.Text = "Отключить медленные дополнительные отчеты"
        Me.ParamcbDISABLESLOWADDITIONALREPORTS.UseVisualStyleBackColor = True
        '
        'TabPageOptimise
        '
        Me.TabPageOptimise.Controls.Add(Me.GroupBox17)
        Me.TabPageOptimise.Location = New System.Drawing.Point(4, 22)
        Me.TabPageOptimise.Name = "TabPageOptimise"
        Me.TabPageOptimise.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageOptimise.Size = New System.Drawing.Size(962, 475)
        Me.TabPageOptimise.TabIndex = 2
        Me.TabPageOptimise.Text = "Оптимизация кода"
        Me.TabPageOptimise.UseVisualStyleBackColor = True
        '
        'TabPageDebug
        '
        Me.TabPageDebug.BackColor = System.Drawing.Color.Transparent
        Me.TabPageDebug.Controls.Add(Me.GroupBox13)
        Me.TabPageDebug.Controls.Add(Me.GroupBox14)
        Me.TabPageDebug.Location = New System.Drawing.Point(4, 22)
        Me.TabPageDebug.Name = "TabPageDebug"
        Me.TabPageDebug.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageDebug.Size = New System.Drawing.Size(962, 475)
        Me.TabPageDebug.TabIndex = 8
        Me.TabPageDebug.Text = "DEBUG"
        Me.TabPageDebug.UseVisualStyleBackColor = True
        '
        'TabPageInfo
        '
        Me.TabPageInfo.Controls.Add(Me.GroupBox11)
        Me.TabPageInfo.Controls.Add(Me.GroupBox8)
        Me.TabPageInfo.Controls.Add(Me.GroupBox7)
        Me.TabPageInfo.Location = New System.Drawing.Point(4, 22)
        Me.TabPageInfo.Name = "TabPageInfo"
        Me.TabPageInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPageInfo.Size = New System.Drawing.Size(962, 475)
        Me.TabPageInfo.TabIndex = 9
        Me.TabPageInfo.Text = "Информация"
        Me.TabPageInfo.UseVisualStyleBackColor = True
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.Label24)
        Me.GroupBox11.Controls.Add(Me.ParamstbBUILD)
        Me.GroupBox11.Location = New System.Drawing.Point(15, 236)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(932, 78)
        Me.GroupBox11.TabIndex = 54
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Text = "Сервер сборки"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 27)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(74, 13)
        Me.Label24.TabIndex = 50
        Me.Label24.Text = "Номер билда"
        '
        'ParamstbBUILD
        '
        Me.ParamstbBUILD.Location = New System.Drawing.Point(15, 43)
        Me.ParamstbBUILD.Name = "ParamstbBUILD"
        Me.ParamstbBUILD.Size = New System.Drawing.Size(158, 20)
        Me.ParamstbBUILD.TabIndex = 51
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.ParamstbVERSION)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.ParamstbAUTHOR)
        Me.GroupBox8.Location = New System.Drawing.Point(15, 22)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(932, 125)
        Me.GroupBox8.TabIndex = 53
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Изменения в исходных файлах"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(13, 73)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(106, 13)
        Me.Label22.TabIndex = 52
        Me.Label22.Text = "Версия программы"
        '
        'ParamstbVERSION
        '
        Me.ParamstbVERSION.Location = New System.Drawing.Point(15, 89)
        Me.ParamstbVERSION.Name = "ParamstbVERSION"
        Me.ParamstbVERSION.Size = New System.Drawing.Size(898, 20)
        Me.ParamstbVERSION.TabIndex = 53
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(13, 27)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(176, 13)
        Me.Label21.TabIndex = 50
        Me.Label21.Text = "Автор (например, автор ревизии)"
        '
        'ParamstbAUTHOR
        '
        Me.ParamstbAUTHOR.Location = New System.Drawing.Point(15, 43)
        Me.ParamstbAUTHOR.Name = "ParamstbAUTHOR"
        Me.ParamstbAUTHOR.Size = New System.Drawing.Size(898, 20)
        Me.ParamstbAUTHOR.TabIndex = 51
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.ParamsnudREVISION)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Location = New System.Drawing.Point(15, 153)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(932, 77)
        Me.GroupBox7.TabIndex = 52
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "Система контроля версий"
        '
        'ParamsnudREVISION
        '
        Me.ParamsnudREVISION.Location = New System.Drawing.Point(15, 41)
        Me.ParamsnudREVISION.Maximum = New Decimal(New Integer() {999999999, 0, 0, 0})
        Me.ParamsnudREVISION.Name = "ParamsnudREVISION"
        Me.ParamsnudREVISION.Size = New System.Drawing.Size(158, 20)
        Me.ParamsnudREVISION.TabIndex = 51
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(12, 25)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(161, 13)
        Me.Label20.TabIndex = 50
        Me.Label20.Text = "Номер ревизии (0 - отключен):"
        '
        'tbProgram
        '
        Me.tbProgram.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbProgram.Location = New System.Drawing.Point(13, 31)
        Me.tbProgram.Name = "tbProgram"
        Me.tbProgram.ReadOnly = True
        Me.tbProgram.Size = New System.Drawing.Size(937, 20)
        Me.tbProgram.TabIndex = 58
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(10, 15)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(69, 13)
        Me.Label18.TabIndex = 61
        Me.Label18.Text = "Программа:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(10, 54)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(69, 13)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Параметры:"
        '
        'rtbResultCmdLine
        '
        Me.rtbResultCmdLine.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbResultCmdLine.Location = New System.Drawing.Point(11, 70)
        Me.rtbResultCmdLine.Name = "rtbResultCmdLine"
        Me.rtbResultCmdLine.ReadOnly = True
        Me.rtbResultCmdLine.Size = New System.Drawing.Size(939, 113)
        Me.rtbResultCmdLine.TabIndex = 62
        Me.rtbResultCmdLine.Text = ""
        '
        'tcResult
        '
        Me.tcResult.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tcResult.Controls.Add(Me.tpCmdLine)
        Me.tcResult.Controls.Add(Me.tpANT)
        Me.tcResult.Location = New System.Drawing.Point(12, 574)
        Me.tcResult.Name = "tcResult"
        Me.tcResult.SelectedIndex = 0
        Me.tcResult.Size = New System.Drawing.Size(970, 215)
        Me.tcResult.TabIndex = 63
        '
        'tpCmdLine
        '
        Me.tpCmdLine.Controls.Add(Me.Label18)
        Me.tpCmdLine.Controls.Add(Me.rtbResultCmdLine)
        Me.tpCmdLine.Controls.Add(Me.tbProgram)
        Me.tpCmdLine.Controls.Add(Me.Label19)
        Me.tpCmdLine.Location = New System.Drawing.Point(4, 22)
        Me.tpCmdLine.Name = "tpCmdLine"
        Me.tpCmdLine.Padding = New System.Windows.Forms.Padding(3)
        Me.tpCmdLine.Size = New System.Drawing.Size(962, 189)
        Me.tpCmdLine.TabIndex = 0
        Me.tpCmdLine.Text = "Командная строка"
        Me.tpCmdLine.UseVisualStyleBackColor = True
        '
        'tpANT
        '
        Me.tpANT.Controls.Add(Me.Label23)
        Me.tpANT.Controls.Add(Me.rtbResultANT)
        Me.tpANT.Location = New System.Drawing.Point(4, 22)
        Me.tpANT.Name = "tpANT"
        Me.tpANT.Padding = New System.Windows.Forms.Padding(3)
        Me.tpANT.Size = New System.Drawing.Size(962, 189)
        Me.tpANT.TabIndex = 1
        Me.tpANT.Text = "Утилита сборки ANT"
        Me.tpANT.UseVisualStyleBackColor = True
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 16)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(51, 13)
        Me.Label23.TabIndex = 64
        Me.Label23.Text = "Build.xml:"
        '
        'rtbResultANT
        '
        Me.rtbResultANT.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.rtbResultANT.Location = New System.Drawing.Point(11, 32)
        Me.rtbResultANT.Name = "rtbResultANT"
        Me.rtbResultANT.ReadOnly = True
        Me.rtbResultANT.Size = New System.Drawing.Size(939, 173)
        Me.rtbResultANT.TabIndex = 63
        Me.rtbResultANT.Text = ""
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(992, 801)
        Me.Controls.Add(Me.tcResult)
        Me.Controls.Add(Me.TabControlChange)
        Me.Controls.Add(Me.btnRun)
        Me.Controls.Add(Me.btnInitParams)
        Me.Controls.Add(Me.btnGenerate)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MinimumSize = New System.Drawing.Size(1000, 835)
        Me.Name = "Form1"
        Me.Text = "Генератор параметров программы локализации"
        Me.GroupBoxSpellCheck.ResumeLayout(False)
        Me.GroupBoxSpellCheck.PerformLayout()
        Me.GroupBoxSpellCheckSetup.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox17.ResumeLayout(False)
        Me.GroupBox17.PerformLayout()
        Me.GroupBox16.ResumeLayout(False)
        Me.GroupBox16.PerformLayout()
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox14.PerformLayout()
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox13.PerformLayout()
        Me.GroupBox15.ResumeLayout(False)
        Me.GroupBox15.PerformLayout()
        CType(Me.dgDataSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxTypeTranslate.ResumeLayout(False)
        Me.GroupBoxTypeTranslate.PerformLayout()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.GroupBoxSetup.ResumeLayout(False)
        Me.GroupBoxSetup.PerformLayout()
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBoxSourceChange.ResumeLayout(False)
        Me.GroupBoxSourceChange.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControlChange.ResumeLayout(False)
        Me.TabPageSource.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPageSetup.ResumeLayout(False)
        Me.TabPageSpellCheck.ResumeLayout(False)
        Me.TabPageTranslate.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox12.PerformLayout()
        Me.TabPageContext.ResumeLayout(False)
        Me.GroupBox19.ResumeLayout(False)
        Me.GroupBox19.PerformLayout()
        Me.TabPageFilesPo.ResumeLayout(False)
        Me.TabPageReport.ResumeLayout(False)
        Me.GroupBox18.ResumeLayout(False)
        Me.GroupBox18.PerformLayout()
        Me.TabPageOptimise.ResumeLayout(False)
        Me.TabPageDebug.ResumeLayout(False)
        Me.TabPageInfo.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox11.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        CType(Me.ParamsnudREVISION, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcResult.ResumeLayout(False)
        Me.tpCmdLine.ResumeLayout(False)
        Me.tpCmdLine.PerformLayout()
        Me.tpANT.ResumeLayout(False)
        Me.tpANT.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
