' Fills a named cell range of a spreadsheet from a tab-separated text file by driving an office
' program through its automation service manager, with helpers for settings, file checks and file
' URLs. SignExcel reads the document's settings through GetConfig, turns source and target into
' file URLs with ConvertToUrl, connects, loads the document and stores it once at the target. It
' then copies each data row into the range's data array, sorting cells into formulas, numbers and
' texts, and writes the array back in one call; if the data does not fit, the whole range is
' blanked instead. Afterwards it hides up to four sheets, recalculates, stores and, when the
' document was loaded hidden, closes it. The service manager and desktop objects live in module
' fields that each call replaces.
Imports System.Text.RegularExpressions

Partial Module modIO
    ' SignExcel: the spreadsheet's settings, one key each per document (key & path) in the settings
    ' file. With no source or data file nothing loads; with no target the document is filled but
    ' not stored, so the source file stays as it was.
    Private Const KEY_SOURCE As String = "SPREADSHEET.SOURCE."
    ''' <summary>
    ''' Each key gets the document path appended, so the path "report.ods" reads its range from the
    ''' key "SPREADSHEET.RANGE.report.ods".
    ''' </summary>
    Private Const KEY_TARGET As String = "SPREADSHEET.TARGET."
    Private Const KEY_SHEET As String = "SPREADSHEET.SHEET."
    Private Const KEY_RANGE As String = "SPREADSHEET.RANGE."
    Private Const KEY_OPTIONS As String = "SPREADSHEET.OPTIONS."
    Private Const KEY_HIDE_SHEET1 As String = "SPREADSHEET.HIDESHEET1."
    Private Const KEY_HIDE_SHEET2 As String = "SPREADSHEET.HIDESHEET2."
    Private Const KEY_HIDE_SHEET3 As String = "SPREADSHEET.HIDESHEET3."
    Private Const KEY_HIDE_SHEET4 As String = "SPREADSHEET.HIDESHEET4."
    Private Const KEY_DATA_FILE As String = "SPREADSHEET.DATAFILE."
    ''' <summary>
    ''' The empty string is the "not set" marker for files, targets and hidden sheets, and the code
    ''' compares against these markers to skip a step.
    ''' </summary>
    Private Const NO_FILE As String = ""
    Private Const NO_TARGET As String = ""
    Private Const NO_TARGET2 As String = NO_TARGET
    Private Const NO_HIDE_SHEET1 As String = ""
    Private Const NO_HIDE_SHEET2 As String = ""
    Private Const NO_HIDE_SHEET3 As String = ""
    Private Const NO_HIDE_SHEET4 As String = ""
    Private Const DEF_SOURCE As String = NO_FILE
    Private Const DEF_TARGET As String = NO_TARGET
    ''' <summary>
    ''' GetConfig also falls back to these when a key holds an empty value, so an unset sheet or
    ''' range always becomes "Sheet1" or "A1".
    ''' </summary>
    Private Const DEF_SHEET As String = "Sheet1"
    Private Const DEF_RANGE As String = "A1"
    Private Const DEF_OPTIONS As String = ""
    Private Const DEF_HIDE_SHEET1 As String = NO_HIDE_SHEET1
    Private Const DEF_HIDE_SHEET2 As String = NO_HIDE_SHEET2
    Private Const DEF_HIDE_SHEET3 As String = NO_HIDE_SHEET3
    Private Const DEF_HIDE_SHEET4 As String = NO_HIDE_SHEET4
    Private Const DEF_DATA_FILE As String = NO_FILE
    ' Relative paths in the settings resolve against the current folder.
    Private Const WORK_FOLDER As String = "."
    ' Office URLs take forward slashes only.
    Private Const PAT_SOURCE_FIND As String = "\\"
    ''' <summary>
    ''' The pattern "\\" is a regex for one backslash, so every backslash left after URL conversion
    ''' becomes "/".
    ''' </summary>
    Private Const PAT_SOURCE_REPLACE As String = "/"
    Private Const PAT_TARGET_FIND As String = PAT_SOURCE_FIND
    Private Const PAT_TARGET_REPLACE As String = PAT_SOURCE_REPLACE

    ' SignExcel: the office program's automation names and the load and store arguments (a
    ' PropertyValue each): Hidden and ReadOnly when loading, Overwrite when storing.
    Private Const SERVICE_MANAGER As String = "com.sun.star.ServiceManager"
    Private Const DESKTOP_SERVICE As String = "com.sun.star.frame.Desktop"
    Private Const PROPERTY_VALUE_TYPE As String = "com.sun.star.beans.PropertyValue"
    Private Const PROPERTY_VALUE_TYPE2 As String = PROPERTY_VALUE_TYPE
    Private Const PROPERTY_VALUE_TYPE3 As String = PROPERTY_VALUE_TYPE
    ''' <summary>
    ''' "_blank" asks the desktop for a new frame; the search flags are passed as 0.
    ''' </summary>
    Private Const TARGET_FRAME As String = "_blank"
    Private Const SEARCH_FLAGS As Integer = 0
    ''' <summary>
    ''' The load arguments array has two slots (0 to 1): Hidden in slot 0 and ReadOnly in slot 1.
    ''' </summary>
    Private Const ARGS_UPPER As Integer = 1
    Private Const IDX_HIDDEN As Integer = 0
    Private Const IDX_HIDDEN_NAME As Integer = IDX_HIDDEN
    Private Const IDX_HIDDEN_VALUE As Integer = IDX_HIDDEN
    Private Const PROP_HIDDEN As String = "Hidden"
    Private Const IDX_SECOND As Integer = 1
    Private Const IDX_SECOND_NAME As Integer = IDX_SECOND
    Private Const IDX_SECOND_VALUE As Integer = IDX_SECOND
    Private Const PROP_SECOND As String = "ReadOnly"
    ''' <summary>
    ''' Loading with ReadOnly False keeps the document writable, which the later store calls need.
    ''' </summary>
    Private Const PROP_SECOND_VALUE As Boolean = False
    ''' <summary>
    ''' The store arguments array has one slot holding Overwrite, so an existing target file is
    ''' replaced.
    ''' </summary>
    Private Const SAVE_ARGS_UPPER As Integer = 0
    Private Const IDX_OVERWRITE As Integer = 0
    Private Const IDX_OVERWRITE_NAME As Integer = IDX_OVERWRITE
    Private Const IDX_OVERWRITE_VALUE As Integer = IDX_OVERWRITE
    Private Const PROP_OVERWRITE As String = "Overwrite"
    ''' <summary>
    ''' Set by each SignExcel call and read again while loading and building the store arguments.
    ''' </summary>
    Private oServiceManager As Object
    Private oDesktop As Object

    ' SignExcel: the data file holds one row a line and one cell a tab-separated field; a cell
    ' starting with "=" is a formula, one with digits, an optional sign and point a number.
    Private Const PAT_ROW As String = "[^\r\n]+"
    ''' <summary>
    ''' The lookbehind starts a match at the line start or right after a tab, so empty fields count:
    ''' "a&lt;TAB&gt;&lt;TAB&gt;b" gives the cells "a", "" and "b".
    ''' </summary>
    Private Const PAT_CELL As String = "(?<=^|\t)[^\t]*"
    Private Const PAT_FORMULA As String = "^\s*="
    Private Const PAT_FORMULA_FIND As String = "^\s+"
    Private Const PAT_FORMULA_REPLACE As String = ""
    ''' <summary>
    ''' On its own this pattern also accepts "", "+" and "."; the second pattern requires at least
    ''' one digit, so "-3.5" and "7." are numbers but "." stays text.
    ''' </summary>
    Private Const PAT_NUMBER1 As String = "^[+-]?\d*\.?\d*$"
    Private Const PAT_NUMBER2 As String = "\d"
    Private Const ROW_UPPER As Integer = 0
    Private Const EMPTY_CELL As String = ""
    Private Const CLEARED_CELL As String = ""
    Private Const MIN_ROWS As Integer = 1
    Private Const MIN_CELLS As Integer = 1
    Private Const ROW_FIRST As Integer = 0
    Private Const ROW_OFFSET As Integer = 1
    Private Const COL_FIRST As Integer = 0
    Private Const COL_OFFSET As Integer = 1
    Private Const CLEAR_ROW_FIRST As Integer = 0
    Private Const CLEAR_ROW_OFFSET As Integer = 1
    Private Const CLEAR_COL_FIRST As Integer = 0
    Private Const CLEAR_COL_OFFSET As Integer = 1
    Private Const COUNT_START_CELLS As Integer = 0
    Private Const COUNT_START_FORMULAS As Integer = 0
    Private Const COUNT_START_NUMBERS As Integer = 0
    Private Const COUNT_START_TEXTS As Integer = 0
    Private Const STEP_CELLS As Integer = 1
    Private Const STEP_FORMULAS As Integer = 1
    Private Const STEP_NUMBERS As Integer = 1
    Private Const STEP_TEXTS As Integer = 1
    Private Const PROGRESS_REMAINDER As Integer = 0

    ' SignExcel: messages.
    Private Const MSG_OPEN_VISIBLE As String = "Opening the spreadsheet to show it..."
    Private Const MSG_OPEN_HIDDEN As String = "Filling the spreadsheet in the background..."
    Private Const MSG_CHECK_FOLDER As String = "Checking the work folder..."
    Private Const MSG_CHECK_FILE As String = "Checking the spreadsheet's file..."
    Private Const MSG_READ_CONFIG As String = "Reading the spreadsheet's settings..."
    Private Const MSG_SAVE_AS As String = "Saving the spreadsheet under its target name..."
    Private Const MSG_TRANSLATING As String = "Filling the range..."
    Private Const MSG_TRANSLATE_ERROR As String = "The data does not fit the range: the range is cleared."
    Private Const MSG_ERROR As String = "The spreadsheet could not be filled."
    Private Const MSG_NOT_FOUND As String = "Not found: "
    Private Const LOG_READ_CONFIG As String = "Spreadsheet: reading the settings"
    Private Const LOG_SOURCE As String = "Source: "
    Private Const LOG_TARGET As String = "Target: "
    Private Const LOG_CONNECT As String = "Connecting to the office program"
    Private Const LOG_CONNECTED As String = "Connected to the office program"
    Private Const LOG_LOADING As String = "Loading the document"
    Private Const LOG_SAVE_AS As String = "Storing the document at the target"
    Private Const LOG_READ_DATA As String = "Reading the data file"
    Private Const LOG_READ_RANGE As String = "Reading the range"
    Private Const LOG_TRANSLATING As String = "Filling the range"
    Private Const LOG_CELLS As String = "Cells: "
    Private Const LOG_FORMULAS As String = "Formulas: "
    Private Const LOG_NUMBERS As String = "Numbers: "
    Private Const LOG_TEXTS As String = "Texts: "
    Private Const LOG_WRITE_RANGE As String = "Writing the range"
    Private Const LOG_SHEET As String = "Sheet: "
    Private Const LOG_RANGE As String = "Range: "
    Private Const LOG_LENGTH As String = "Rows: "
    Private Const LOG_RANGE_WRITTEN As String = "The range is written"
    Private Const LOG_TRANSLATE_ERROR As String = "The data does not fit the range"
    Private Const LOG_CLEARING As String = "Clearing the range"
    Private Const LOG_CLEARED As String = "The range is cleared"
    Private Const LOG_HIDING As String = "Hiding sheets"
    Private Const LOG_CALCULATE As String = "Recalculating"
    Private Const LOG_SAVING As String = "Saving"
    Private Const LOG_SAVED As String = "Saved"
    Private Const LOG_DONE As String = "Spreadsheet done"
    Private Const TRACE_CONNECTED As String = "Office desktop and load arguments ready"
    Private Const TRACE_NO_OFFICE As String = "No office program answered: the spreadsheet is not filled"
    Private Const TRACE_CALCULATED As String = "Recalculated"
    Private Const TRACE_SAVING As String = "Storing: "
    Private Const TRACE_ERROR As String = "Spreadsheet error: "

    ''' <summary>Warns when path is not an existing folder or file, as mode says.</summary>
    Public Sub CheckFile(ByVal path As String, ByVal mode As Module1.CheckMode)
        ' Only adds a warning; the caller goes on even when the folder or file is missing.
        If Not If(mode = Module1.CheckMode.Folder, IO.Directory.Exists(path), IO.File.Exists(path)) Then AddWarning(MSG_NOT_FOUND & path)
    End Sub

    ''' <summary>
    ''' Forwards unchanged to CheckFile, so the mode argument still decides between folder and file.
    ''' </summary>
    Public Sub CheckFolder(ByVal path As String, ByVal mode As Module1.CheckMode)
        CheckFile(path, mode)
    End Sub

    ''' <summary>
    ''' path names the document whose settings are used; bLoad True shows the document and leaves it
    ''' open, False loads it hidden and closes it at the end.
    ''' </summary>
    Public Sub SignExcel(ByVal path As String, ByVal bLoad As Boolean)
        Dim sSource As String
        Dim sTarget As String
        Dim sSheet As String
        Dim sRange As String
        Dim sHide1 As String
        Dim sHide2 As String
        Dim sHide3 As String
        Dim sHide4 As String
        Dim sDataFile As String
        Dim bFailed As Boolean
        Dim bTranslateError As Boolean
        Dim mRows As MatchCollection
        Dim mCells As MatchCollection
        Dim sCell As String
        Dim oData As Object
        Dim oValue As Object
        Dim nCells As Integer
        Dim nFormulas As Integer
        Dim nNumbers As Integer
        Dim nTexts As Integer
        Dim iRow As Integer
        Dim iCol As Integer
        Dim oRow As Object
        Dim oCol As Object

        ' An empty path skips everything, including the final log line.
        If path <> NO_FILE Then
            If bLoad Then
                WriteStatus(MSG_OPEN_VISIBLE)
            Else
                WriteStatus(MSG_OPEN_HIDDEN)
            End If
            WriteStatus(MSG_CHECK_FOLDER)
            ' "." is the current folder, against which relative setting paths are resolved.
            CheckFolder(WORK_FOLDER, Module1.CheckMode.Folder)
            WriteStatus(MSG_CHECK_FILE)
            CheckFile(path, Module1.CheckMode.File)
            WriteStatus(MSG_READ_CONFIG)
            WriteLog(LOG_READ_CONFIG)
            sSource = Module1.GetConfig(KEY_SOURCE & path, DEF_SOURCE)
            sTarget = Module1.GetConfig(KEY_TARGET & path, DEF_TARGET)
            sSheet = Module1.GetConfig(KEY_SHEET & path, DEF_SHEET)
            sRange = Module1.GetConfig(KEY_RANGE & path, DEF_RANGE)
            ' The options value is read but not kept.
            Module1.GetConfig(KEY_OPTIONS & path, DEF_OPTIONS)
            sHide1 = Module1.GetConfig(KEY_HIDE_SHEET1 & path, DEF_HIDE_SHEET1)
            sHide2 = Module1.GetConfig(KEY_HIDE_SHEET2 & path, DEF_HIDE_SHEET2)
            sHide3 = Module1.GetConfig(KEY_HIDE_SHEET3 & path, DEF_HIDE_SHEET3)
            sHide4 = Module1.GetConfig(KEY_HIDE_SHEET4 & path, DEF_HIDE_SHEET4)
            sDataFile = Module1.GetConfig(KEY_DATA_FILE & path, DEF_DATA_FILE)
            ' Only source and target become URLs; the data file stays a plain path for
            ' ReadTextFile.
            Module1.ConvertToUrl(sSource)
            Module1.ConvertToUrl(sTarget)
            sSource = Regex.Replace(sSource, PAT_SOURCE_FIND, PAT_SOURCE_REPLACE)
            sTarget = Regex.Replace(sTarget, PAT_TARGET_FIND, PAT_TARGET_REPLACE)
            WriteLog(LOG_SOURCE & sSource)
            WriteLog(LOG_TARGET & sTarget)
            bFailed = False
            ' Declared before the Try so that the load call in the second block can use the
            ' arguments built here.
            Dim oArgs(ARGS_UPPER) As Object
            Try
                WriteLog(LOG_CONNECT)
                ' Any failure while connecting or building the arguments sets bFailed, and then
                ' the document is neither loaded nor changed.
                oServiceManager = CreateObject(SERVICE_MANAGER, "")
                WriteLog(LOG_CONNECTED)
                oDesktop = oServiceManager.CREATEINSTANCE(DESKTOP_SERVICE)
                ' BRIDGE_GETSTRUCT makes an empty PropertyValue struct, whose name and value are
                ' then filled.
                oArgs(IDX_HIDDEN) = oServiceManager.BRIDGE_GETSTRUCT(PROPERTY_VALUE_TYPE)
                oArgs(IDX_HIDDEN_NAME).name = PROP_HIDDEN
                ' The document is loaded hidden exactly when it is not meant to be shown.
                oArgs(IDX_HIDDEN_VALUE).value = Not bLoad
                oArgs(IDX_SECOND) = oServiceManager.BRIDGE_GETSTRUCT(PROPERTY_VALUE_TYPE2)
                oArgs(IDX_SECOND_NAME).name = PROP_SECOND
                oArgs(IDX_SECOND_VALUE).value = PROP_SECOND_VALUE
                WriteDebug(TRACE_CONNECTED)
            Catch exConnect As Exception
                bFailed = True
            End Try
            If bFailed Then
                WriteDebug(TRACE_NO_OFFICE)
            Else
                Try
                    WriteStatus(MSG_LOADING)
                    WriteLog(LOG_LOADING)
                    Dim oDoc As Object = New Object
                    ' Returns the loaded spreadsheet document, which all later steps work on.
                    oDoc = oDesktop.LOADCOMPONENTFROMURL(sSource, TARGET_FRAME, SEARCH_FLAGS, oArgs)
                    Dim oSaveArgs(SAVE_ARGS_UPPER) As Object
                    oSaveArgs(IDX_OVERWRITE) = oServiceManager.BRIDGE_GETSTRUCT(PROPERTY_VALUE_TYPE3)
                    oSaveArgs(IDX_OVERWRITE_NAME).name = PROP_OVERWRITE
                    oSaveArgs(IDX_OVERWRITE_VALUE).value = True
                    If sTarget <> NO_TARGET Then
                        WriteLog(LOG_SAVE_AS)
                        WriteStatus(MSG_SAVE_AS)
                        ' Stores at the target before any change; afterwards the document's
                        ' location is the target, so the STORE call further down writes the filled
                        ' version there.
                        oDoc.STOREASURL(sTarget, oSaveArgs)
                    End If
                    WriteLog(LOG_READ_DATA)
                    Dim oSheet As Object = New Object
                    Dim oRange As Object = New Object
                    oSheet = oDoc.SHEETS.GETBYNAME(sSheet)
                    Dim oRowData(ROW_UPPER) As Object
                    ' Blank lines produce no match, so row i of the range takes the i-th non-empty
                    ' line of the data file, not the i-th line.
                    mRows = Regex.Matches(Module1.ReadTextFile(sDataFile), PAT_ROW)
                    sCell = EMPTY_CELL
                    WriteLog(LOG_READ_RANGE)
                    ' GETDATAARRAY gives an array of row arrays covering the whole range; cells
                    ' with no data line keep their current values when it is written back.
                    oData = oDoc.SHEETS.GETBYNAME(sSheet).GETCELLRANGEBYNAME(sRange).GETDATAARRAY
                    WriteStatus(MSG_TRANSLATING)
                    WriteLog(LOG_TRANSLATING)
                    ' The inner Try only catches errors raised while filling and writing the
                    ' range; other errors reach the outer handler.
                    bTranslateError = False
                    nCells = COUNT_START_CELLS
                    nFormulas = COUNT_START_FORMULAS
                    nNumbers = COUNT_START_NUMBERS
                    nTexts = COUNT_START_TEXTS
                    Try
                        If mRows.Count >= MIN_ROWS Then
                            For iRow = ROW_FIRST To mRows.Count - ROW_OFFSET
                                ' A line of two tabs yields three cells, so the range must be at
                                ' least three columns wide.
                                mCells = Regex.Matches(mRows(iRow).Value, PAT_CELL)
                                If mCells.Count >= MIN_CELLS Then
                                    For iCol = COL_FIRST To mCells.Count - COL_OFFSET
                                        sCell = mCells(iCol).Value
                                        ' Indexing past the range's rows or columns throws here,
                                        ' and the handler below turns that into a cleared range.
                                        oValue = oData(iRow)(iCol)
                                        ' A formula cell such as "  =SUM(A1:A2)" is stored as
                                        ' "=SUM(A1:A2)", with only the leading whitespace removed.
                                        If Regex.IsMatch(sCell, PAT_FORMULA) Then
                                            oData(iRow)(iCol) = Regex.Replace(sCell, PAT_FORMULA_FIND, PAT_FORMULA_REPLACE)
                                            nFormulas = nFormulas + STEP_FORMULAS
                                        ElseIf Regex.IsMatch(sCell, PAT_NUMBER1) And Regex.IsMatch(sCell, PAT_NUMBER2) Then
                                            oData(iRow)(iCol) = Convert.ToDouble(sCell)
                                            nNumbers = nNumbers + STEP_NUMBERS
                                        Else
                                            ' Anything else, including an empty field, is written
                                            ' as a string and so replaces the cell's old value.
                                            oData(iRow)(iCol) = sCell
                                            nTexts = nTexts + STEP_TEXTS
                                        End If
                                        nCells = nCells + STEP_CELLS
                                        ' Shows a progress status every PROGRESS_INTERVAL cells.
                                        If nCells Mod PROGRESS_INTERVAL = PROGRESS_REMAINDER Then
                                            WriteStatus(MSG_PROGRESS)
                                        End If
                                    Next
                                End If
                            Next
                        End If
                        WriteLog(LOG_CELLS & nCells.ToString())
                        WriteLog(LOG_FORMULAS & nFormulas.ToString())
                        WriteLog(LOG_NUMBERS & nNumbers.ToString())
                        WriteLog(LOG_TEXTS & nTexts.ToString())
                        WriteLog(LOG_WRITE_RANGE)
                        WriteLog(LOG_SHEET & sSheet)
                        WriteLog(LOG_RANGE & sRange)
                        WriteLog(LOG_LENGTH & oData.length.ToString())
                        ' The whole array goes back in one call; its size must match the range, so
                        ' the range setting and the data shape are coupled.
                        oDoc.SHEETS.GETBYNAME(sSheet).GETCELLRANGEBYNAME(sRange).SETDATAARRAY(oData)
                        WriteLog(LOG_RANGE_WRITTEN)
                    Catch exTranslate As Exception
                        ' A partly filled array is not written; it is blanked below instead.
                        bTranslateError = True
                        WriteStatus(MSG_TRANSLATE_ERROR)
                        WriteLog(LOG_TRANSLATE_ERROR)
                    End Try
                    If bTranslateError Then
                        WriteLog(LOG_CLEARING)
                        ' Clears every cell of the range as read, not just the cells that the data
                        ' reached.
                        For oRow = CLEAR_ROW_FIRST To oData.length - CLEAR_ROW_OFFSET
                            For oCol = CLEAR_COL_FIRST To oData(oRow).length - CLEAR_COL_OFFSET
                                oData(oRow)(oCol) = CLEARED_CELL
                            Next
                        Next
                        WriteLog(LOG_CLEARED)
                        ' If this write fails too, the outer handler takes over and the later
                        ' steps, including storing, do not run.
                        oDoc.SHEETS.GETBYNAME(sSheet).GETCELLRANGEBYNAME(sRange).SETDATAARRAY(oData)
                    End If
                    WriteLog(LOG_HIDING)
                    ' Each set name must exist in the document; an unknown name raises an error
                    ' that skips recalculation and storing.
                    If sHide1 <> NO_HIDE_SHEET1 Then
                        oDoc.SHEETS.GETBYNAME(sHide1).ISVISIBLE = False
                    End If
                    If sHide2 <> NO_HIDE_SHEET2 Then
                        oDoc.SHEETS.GETBYNAME(sHide2).ISVISIBLE = False
                    End If
                    If sHide3 <> NO_HIDE_SHEET3 Then
                        oDoc.SHEETS.GETBYNAME(sHide3).ISVISIBLE = False
                    End If
                    If sHide4 <> NO_HIDE_SHEET4 Then
                        oDoc.SHEETS.GETBYNAME(sHide4).ISVISIBLE = False
                    End If
                    WriteLog(LOG_CALCULATE)
                    ' Recalculates before storing, so the stored file holds results based on the
                    ' new values.
                    oDoc.CALCULATEALL()
                    WriteDebug(TRACE_CALCULATED)
                    WriteLog(LOG_SAVING)
                    ' Without a target nothing is stored, and the loaded source file keeps its old
                    ' contents.
                    If sTarget <> NO_TARGET2 Then
                        WriteDebug(TRACE_SAVING & sTarget)
                        oDoc.STORE()
                    End If
                    WriteLog(LOG_SAVED)
                    ' A shown document stays open in the office program; a hidden one is closed,
                    ' False being passed to close.
                    If Not bLoad Then
                        oDoc.close(False)
                        oDoc = Nothing
                    End If
                Catch ex As Exception
                    ' Only the message goes to the debug trace; the user gets the general error.
                    WriteDebug(TRACE_ERROR & ex.Message)
                    LogError(MSG_ERROR)
                End Try
            End If
            WriteLog(LOG_DONE)
        End If
    End Sub
End Module

Partial Module Module1
    ''' <summary>
    ''' Chooses whether CheckFile tests for a folder or for a file.
    ''' </summary>
    Public Enum CheckMode
        Folder
        File
    End Enum

    ''' <summary>The value of key in the settings file (sourcelocalizer.ini), or defaultValue when it has none.</summary>
    Public Function GetConfig(ByVal key As String, ByVal defaultValue As String) As String
        ' The settings file cannot tell an empty value from a missing key, so both return
        ' defaultValue.
        Dim value As String = ReadProgramSetting(key)
        Return If(value = "", defaultValue, value)
    End Function

    ''' <summary>A file path made the file URL that an office program loads from; "" stays "".</summary>
    Public Sub ConvertToUrl(ByRef path As String)
        If path <> "" Then path = New Uri(IO.Path.GetFullPath(path)).AbsoluteUri
    End Sub

    Public Function ReadTextFile(ByVal path As String) As String
        ' Returns the whole file as one string, which the row and cell patterns then split.
        Return IO.File.ReadAllText(path)
    End Function
End Module
