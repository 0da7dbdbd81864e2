' Handles one string literal found in a source line: it lists and counts the literal as found or
' skipped. In TRANSLATE mode it merges the literal into the shared string table (gStringEntries,
' kept in step with the key array gStringKeys) or adds it as a new entry, then appends report,
' format, summary and translation records to the Module1 buffers. Found literals read and update
' state shared between calls: the last file name, which starts a new section in every buffer; the
' last entry index, which links consecutive strings of one file as neighbors; and a pending
' summary line, held back until a string arrives from another line or file. Because of this state,
' the order of calls decides where section headers and summary lines land. The literal comes in
' and goes out ByRef: the outputs use the text as it arrived, the caller gets it back after
' styling, any table replacement and the surrounding rewrites, and four Public flags report what
' happened to it.
Imports System.Text.RegularExpressions

Partial Module modText
    ' what the last call did with its literal, and the scan's place in the string table
    Public blnWasStringResourceAdded, blnWasDotNetAlreadyLocalized, blnWasStringFound, blnWasTranslationFound As Boolean
    ''' <summary>
    ''' Counts every literal accepted as found, whether new or repeated; the license item limit in
    ''' ProcessCodeLine is checked against this count, not against the table size.
    ''' </summary>
    Public gintStringsFound As Integer
    ''' <summary>
    ''' Both names start as Nothing, which VB's = treats as equal to "". So if the first found
    ''' literal has an empty file name, no section header is written for it.
    ''' </summary>
    Public gstrLastFileName, gstrLastEntryFileName As String
    ''' <summary>
    ''' -INT_NO_LAST_ENTRY is -1, meaning no entry has been stored yet, so the first stored string
    ''' gets no neighbor link.
    ''' </summary>
    Public gintLastEntryIndex As Integer = -INT_NO_LAST_ENTRY
    ' FormatEntry's composite formats: text a, the literal, text b
    Public gstrFormatA As String = "{0}{2}{1}", gstrFormatB As String = "{0}{2}{1}", gstrFormatC As String = "{0}{2}{1}", gstrFormatD As String = "{0}{2}{1}", gstrFormatE As String = "{0}{2}{1}"
    ' nothing extra is listed until a text is set
    Public gstrExtraText1 As String = "", gstrExtraText2 As String = ""
    ''' <summary>
    ''' Added to the matching extra count each time an extra text is appended; a count of at least
    ''' one is what puts a line end before the next text.
    ''' </summary>
    Public gintExtraStep1 As Integer = 1, gintExtraStep2 As Integer = 1

    ' The rewrites of the file name and the literal, and the display rewrites
    ' below: each pattern is "(?!)", which never matches, so no rewrite happens.
    Private Const REGEX_FILE_NAME As String = "(?!)", REPLACE_FILE_NAME As String = ""
    Private Const REGEX_BEFORE_1 As String = "(?!)", REGEX_BEFORE_1_FIND_A As String = "", REGEX_BEFORE_1_REPLACE_A As String = "", REGEX_BEFORE_1_FIND_B As String = "", REGEX_BEFORE_1_REPLACE_B As String = ""
    Private Const REGEX_BEFORE_2 As String = "(?!)", REGEX_BEFORE_2_FIND_A As String = "", REGEX_BEFORE_2_REPLACE_A As String = "", REGEX_BEFORE_2_FIND_B As String = "", REGEX_BEFORE_2_REPLACE_B As String = ""
    Private Const REGEX_BEFORE_3 As String = "(?!)", REGEX_BEFORE_4 As String = "(?!)"
    Private Const REGEX_AFTER_1 As String = "(?!)", REGEX_AFTER_1_FIND As String = "", REGEX_AFTER_1_REPLACE As String = ""
    Private Const REGEX_AFTER_2 As String = "(?!)", REGEX_AFTER_2_FIND As String = "", REGEX_AFTER_2_REPLACE As String = ""
    Private Const REGEX_AFTER_3 As String = "(?!)", REGEX_AFTER_3_FIND As String = "", REGEX_AFTER_3_REPLACE As String = ""
    Private Const REGEX_AFTER_4 As String = "(?!)", REGEX_AFTER_4_FIND As String = "", REGEX_AFTER_4_REPLACE As String = ""
    Private Const WRAP_1_START As String = "", WRAP_1_END As String = "", WRAP_2_START As String = "", WRAP_2_END As String = ""
    Private Const REGEX_OUTPUT_LITERAL As String = "(?!)", STR_OUTPUT_LITERAL_REPLACE As String = "", CHR_OUTPUT_LITERAL As Integer = 32
    Private Const REGEX_TRANSLATION_TEXT As String = "(?!)", REPLACE_TRANSLATION_TEXT As String = "", REGEX_CONTEXT As String = "(?!)", REPLACE_CONTEXT As String = ""
    Private Const TR1_SOURCE_REGEX As String = "(?!)", TR1_SOURCE_REPLACE As String = "", TR2_SOURCE_REGEX As String = "(?!)", TR2_SOURCE_REPLACE As String = "", TR3_SOURCE_REGEX As String = "(?!)", TR3_SOURCE_REPLACE As String = "", TR4_SOURCE_REGEX As String = "(?!)", TR4_SOURCE_REPLACE As String = ""
    ''' <summary>
    ''' While Options.PathFind equals this, the user's path rewrite is skipped.
    ''' </summary>
    Private Const STR_NO_PATH_FIND As String = ""

    ' a list line: the literal, two tabs, "file <path>, line <n>", a line end
    Private Const CHR_LIST_SEP_A As Integer = 9, CHR_LIST_SEP_B As Integer = 9
    Private Const STR_LIST_FILE As String = "file ", STR_LIST_LINE As String = ", line "
    Private Const STR_FOUND_PREFIX As String = "", STR_ALL_PREFIX As String = "", STR_ALL_PREFIX_2 As String = "", STR_SKIPPED_PREFIX As String = ""
    Private Const CHR_FOUND_SUFFIX As Integer = 10, CHR_ALL_SUFFIX As Integer = 10, CHR_ALL_SUFFIX_2 As Integer = 10, CHR_SKIPPED_SUFFIX As Integer = 10
    ''' <summary>
    ''' Every counter in ProcessCodeLine moves by one per literal, so the found count plus the
    ''' skipped count equals the all count.
    ''' </summary>
    Private Const INT_STRINGS_FOUND_STEP As Integer = 1, INT_FOUND_COUNT_STEP As Integer = 1, INT_ALL_COUNT_STEP As Integer = 1, INT_ALL_COUNT_STEP_2 As Integer = 1, INT_SKIPPED_COUNT_STEP As Integer = 1
    Private Const INT_PROCESSED_STEP As Integer = 1, INT_OUTPUT_STEP As Integer = 1, INT_COUNT_STEP As Integer = 1, INT_LOCATION_STEP As Integer = 1, INT_NEW_LOCATION_STEP As Integer = 1, INT_INITIAL_COUNT As Integer = 1
    Private Const TR1_COUNT_STEP As Integer = 1, TR2_COUNT_STEP As Integer = 1, TR3_COUNT_STEP As Integer = 1, TR4_COUNT_STEP As Integer = 1

    ' "" is also Module1.gstrPendingLine's start value: no summary line pending; no line 0 exists
    Private Const STR_NO_PENDING_LINE As String = "", STR_NO_PENDING_LINE_2 As String = "", STR_NO_PENDING_LINE_3 As String = "", STR_PENDING_LINE_RESET As String = "", STR_PENDING_LINE_RESET_2 As String = ""
    ''' <summary>
    ''' Clearing the pending line also sets its number to 0, and no source line has that number, so
    ''' the next literal never looks like it belongs to the same line.
    ''' </summary>
    Private Const INT_PENDING_LINE_RESET As Integer = 0, INT_PENDING_LINE_RESET_2 As Integer = 0
    Private Const STR_PENDING_START As String = "line ", STR_PENDING_END As String = ": not translated", STR_PENDING_TRANSLATED_START As String = "line ", STR_PENDING_TRANSLATED_END As String = ": translated"
    Private Const CHR_PENDING As Integer = 10, CHR_PENDING_TRANSLATED As Integer = 10

    ' a section header "# File: <path>" and a line end; two line ends before every later
    ' section, and one in the translation and summary outputs
    Private Const HDR1_EMPTY_LENGTH As Integer = 0, HDR1_SEP_CHR_A As Integer = 10, HDR1_SEP_CHR_B As Integer = 10, HDR1_CHR_A As Integer = 35, HDR1_CHR_B As Integer = 32, HDR1_CHR_END As Integer = 10, HDR1_TEXT As String = "File: "
    Private Const HDR2_EMPTY_LENGTH As Integer = 0, HDR2_SEP_CHR_A As Integer = 10, HDR2_SEP_CHR_B As Integer = 10, HDR2_CHR_A As Integer = 35, HDR2_CHR_B As Integer = 32, HDR2_CHR_END As Integer = 10, HDR2_TEXT As String = "File: "
    Private Const HDR3_EMPTY_LENGTH As Integer = 0, HDR3_SEP_CHR_A As Integer = 10, HDR3_SEP_CHR_B As Integer = 10, HDR3_CHR_A As Integer = 35, HDR3_CHR_B As Integer = 32, HDR3_CHR_END As Integer = 10, HDR3_TEXT As String = "File: "
    Private Const HDR4_EMPTY_LENGTH As Integer = 0, HDR4_SEP_CHR_A As Integer = 10, HDR4_SEP_CHR_B As Integer = 10, HDR4_CHR_A As Integer = 35, HDR4_CHR_B As Integer = 32, HDR4_CHR_END As Integer = 10, HDR4_TEXT As String = "File: "
    Private Const HDR5_EMPTY_LENGTH As Integer = 0, HDR5_SEP_CHR_A As Integer = 10, HDR5_SEP_CHR_B As Integer = 10, HDR5_CHR_A As Integer = 35, HDR5_CHR_B As Integer = 32, HDR5_CHR_END As Integer = 10, HDR5_TEXT As String = "File: "
    Private Const HDR6_EMPTY_LENGTH As Integer = 0, HDR6_SEP_CHR_A As Integer = 10, HDR6_SEP_CHR_B As Integer = 10, HDR6_CHR_A As Integer = 35, HDR6_CHR_B As Integer = 32, HDR6_CHR_END As Integer = 10, HDR6_TEXT As String = "File: "
    Private Const HDR7_EMPTY_LENGTH As Integer = 0, HDR7_SEP_CHR_A As Integer = 10, HDR7_SEP_CHR_B As Integer = 10, HDR7_CHR_A As Integer = 35, HDR7_CHR_B As Integer = 32, HDR7_CHR_END As Integer = 10, HDR7_TEXT As String = "File: "
    Private Const TR1_EMPTY_LENGTH As Integer = 0, TR1_SEP_CHR As Integer = 10, TR1_CHR_A As Integer = 35, TR1_CHR_B As Integer = 32, TR1_CHR_END As Integer = 10, TR1_TEXT As String = "File: "
    Private Const TR2_EMPTY_LENGTH As Integer = 0, TR2_SEP_CHR As Integer = 10, TR2_CHR_A As Integer = 35, TR2_CHR_B As Integer = 32, TR2_CHR_END As Integer = 10, TR2_TEXT As String = "File: "
    Private Const TR3_EMPTY_LENGTH As Integer = 0, TR3_SEP_CHR As Integer = 10, TR3_CHR_A As Integer = 35, TR3_CHR_B As Integer = 32, TR3_CHR_END As Integer = 10, TR3_TEXT As String = "File: "
    Private Const TR4_EMPTY_LENGTH As Integer = 0, TR4_SEP_CHR As Integer = 10, TR4_CHR_A As Integer = 35, TR4_CHR_B As Integer = 32, TR4_CHR_END As Integer = 10, TR4_TEXT As String = "File: "
    ''' <summary>
    ''' With a minimum length of 1, the separator goes in only once the summary already has text, so
    ''' the first file header starts the summary without one.
    ''' </summary>
    Private Const SUMMARY_MIN_LENGTH As Integer = 1, SUMMARY_SEPARATOR_CHR As Integer = 10, SUMMARY_FILE_CHR As Integer = 10
    Private Const SUMMARY_SEPARATOR As String = "", SUMMARY_FILE_PREFIX As String = "", SUMMARY_FILE_SUFFIX As String = ""

    ' the string entry's list fields keep one item a line
    Private Const KEY_OPTION As String = ""
    ''' <summary>
    ''' Each "" marks an empty list field; the separator is added only when the field already holds
    ''' an item, so a field with n items has n-1 separators.
    ''' </summary>
    Private Const STR_NO_LOCATIONS As String = "", STR_NO_CODE_LINES As String = "", STR_NO_DETAILS As String = "", STR_NO_NEIGHBORS As String = "", STR_NO_PROCEDURES As String = "", STR_NO_REPLACEMENT As String = "", STR_NO_REPLACEMENT_ALT As String = ""
    Private Const CHR_LOCATION_SEP As Integer = 10, CHR_CODE_LINE_SEP As Integer = 10, CHR_DETAILS_SEP As Integer = 10, CHR_NEIGHBOR_SEP As Integer = 10, CHR_PROCEDURE_SEP As Integer = 10
    Private Const STR_LOCATION_LINE As String = ", line ", STR_NEW_LOCATION_LINE As String = ", line ", STR_DETAILS_LINE As String = ", line ", STR_NEW_DETAILS_LINE As String = ", line "
    Private Const STR_DETAILS_TEXT As String = "", STR_NEW_DETAILS_TEXT As String = "", STR_NEIGHBOR_END As String = vbLf, STR_NEW_NEIGHBOR_END As String = vbLf
    Private Const CHR_DETAILS_FILE As Integer = 9, CHR_NEW_DETAILS_FILE As Integer = 9

    ' -1 marks "no entry found" and "no last entry"; gStringKeys(i) is entry i's key
    Private Const INT_NOT_FOUND As Integer = 1, INT_NOT_FOUND_CHECK As Integer = 1, INT_NO_LAST_ENTRY As Integer = 1, INT_NO_LAST_ENTRY_2 As Integer = 1
    ''' <summary>
    ''' The search runs over indexes 0 to Count-1, and a new entry's index is Count-1 after it is
    ''' added.
    ''' </summary>
    Private Const INT_MIN_ENTRIES As Integer = 1, INT_FIRST_INDEX_INIT As Integer = 0, INT_FIRST_INDEX As Integer = 0, INT_LAST_INDEX_OFFSET As Integer = 1, INT_LAST_ENTRY_OFFSET As Integer = 1, INT_NEW_ENTRY_OFFSET As Integer = 1, INT_NEW_ENTRY_OFFSET_LICENSE As Integer = 1
    ''' <summary>
    ''' When the key array grows it gets 100 spare slots, so a rebuild is needed only about once
    ''' every hundred new entries.
    ''' </summary>
    Private Const INT_KEYS_EXTRA As Integer = 100, INT_KEYS_FIRST As Integer = 0, INT_KEYS_LAST_OFFSET As Integer = 1, INT_NEW_KEY_OFFSET As Integer = 1, INT_NEW_ENTRY_KEY_OFFSET As Integer = 1

    ' Options.LiteralMode as -TRANSLATE sets it; SYMBOL replaces every letter and digit,
    ' ALLSYMBOL every character
    Private Const MODE_1 As String = "TRANSLIT", MODE_2 As String = "TRANSLITSHORT", MODE_3 As String = "DEFAULT", MODE_4 As String = "SYMBOL", MODE_5 As String = "ALLSYMBOL", MODE_6 As String = "TRANSLATE"
    ''' <summary>
    ''' \p{L} matches any Unicode letter and \d any decimal digit, so with replacement "*" the text
    ''' "Save 2!" becomes "**** *!" under SYMBOL and "*******" under ALLSYMBOL.
    ''' </summary>
    Private Const MODE_1_STYLE As String = "FULL", MODE_2_STYLE As String = "SHORT", MODE_4_REGEX As String = "[\p{L}\d]", MODE_5_REGEX As String = "[\s\S]"
    ' The language a text is written back in: its translation's, or the main dictionary's.
    Private Const LANGUAGE_A As String = "TRANSLATION", LANGUAGE_B As String = "MAIN"

    ' a report line: a line end, the line number right-aligned in 6 columns, a tab, the literal
    Private Const STR_OUTPUT_LINE_START As String = "", STR_LINE_PAD As String = "      ", STR_OUTPUT_SEPARATOR As String = vbTab, STR_OUTPUT_LITERAL_START As String = ""
    Private Const CHR_OUTPUT_LINE As Integer = 10, INT_LINE_WIDTH As Integer = 6
    Private Const STR_TRANSLATION_LINE As String = ", line ", STR_TRANSLATION_END As String = "", STR_NO_TRANSLATION As String = ""
    ' each FormatEntry output gets the literal and a line end
    Private Const FMT2A_A As String = "", FMT2B_A As String = "", FMT2C_A As String = "", FMT3_A As String = "", FMT4_A As String = "", FMT5_A As String = "", FMT6_A As String = "", FMT7_A As String = ""
    Private Const FMT2A_B As String = vbLf, FMT2B_B As String = vbLf, FMT2C_B As String = vbLf, FMT3_B As String = vbLf, FMT4_B As String = vbLf, FMT5_B As String = vbLf, FMT6_B As String = vbLf, FMT7_B As String = vbLf
    Private Const STR_NO_EXTRA_1 As String = "", STR_NO_EXTRA_2 As String = ""
    Private Const INT_EXTRA_1_MIN As Integer = 1, INT_EXTRA_2_MIN As Integer = 1, CHR_EXTRA_1_SEP As Integer = 10, CHR_EXTRA_2_SEP As Integer = 10

    ' a translation record: a space, the line number in 6 columns, " [context]", a tab, the
    ' source, a tab, the translation, a line end. TRn_ARG picks the table (gLookupA..D).
    Private Const STR_TRANSLATION_SOURCE_INIT As String = "", STR_NO_CONTEXT As String = "", STR_NO_CONTEXT_TEXT As String = "", STR_CONTEXT_START As String = " [", STR_CONTEXT_END As String = "", CHR_CONTEXT As Integer = 93
    Private Const TR1_LOOKUP_INIT As String = "", TR1_NOT_FOUND As String = "", TR1_LANGUAGE As String = "", TR1_OPTION As String = "", TR1_LINE_PAD As String = "      ", TR1_SOURCE_START As String = vbTab, TR1_TARGET_START As String = ""
    ''' <summary>
    ''' The TRn_ARG values 0 to 3 are passed to FindTranslation together with all four lookup
    ''' tables; each block differs only in this argument and its own output buffer and counter.
    ''' </summary>
    Private Const TR1_ARG As Integer = 0, TR1_LINE_CHR As Integer = 32, TR1_LINE_WIDTH As Integer = 6, TR1_SOURCE_CHR As Integer = 9, TR1_TARGET_CHR As Integer = 10
    Private Const TR2_LOOKUP_INIT As String = "", TR2_NOT_FOUND As String = "", TR2_LANGUAGE As String = "", TR2_OPTION As String = "", TR2_LINE_PAD As String = "      ", TR2_SOURCE_START As String = vbTab, TR2_TARGET_START As String = ""
    Private Const TR2_ARG As Integer = 1, TR2_LINE_CHR As Integer = 32, TR2_LINE_WIDTH As Integer = 6, TR2_SOURCE_CHR As Integer = 9, TR2_TARGET_CHR As Integer = 10
    Private Const TR3_LOOKUP_INIT As String = "", TR3_NOT_FOUND As String = "", TR3_LANGUAGE As String = "", TR3_OPTION As String = "", TR3_LINE_PAD As String = "      ", TR3_SOURCE_START As String = vbTab, TR3_TARGET_START As String = ""
    Private Const TR3_ARG As Integer = 2, TR3_LINE_CHR As Integer = 32, TR3_LINE_WIDTH As Integer = 6, TR3_SOURCE_CHR As Integer = 9, TR3_TARGET_CHR As Integer = 10
    Private Const TR4_LOOKUP_INIT As String = "", TR4_NOT_FOUND As String = "", TR4_LANGUAGE As String = "", TR4_OPTION As String = "", TR4_LINE_PAD As String = "      ", TR4_SOURCE_START As String = vbTab, TR4_TARGET_START As String = ""
    Private Const TR4_ARG As Integer = 3, TR4_LINE_CHR As Integer = 32, TR4_LINE_WIDTH As Integer = 6, TR4_SOURCE_CHR As Integer = 9, TR4_TARGET_CHR As Integer = 10

    ''' <summary>
    ''' Each message is logged when its Try block fails; the call then carries on, so a failed table
    ''' update still leaves the outputs written.
    ''' </summary>
    Private Const ERR_STRING_LIST As String = "The string could not be added to the string table."
    Private Const ERR_STRING_OUTPUT As String = "The string could not be written to the outputs."

    Public Sub ProcessCodeLine(ByRef strLiteral As String,
                               ByVal strCodeLine As String,
                               ByVal strTextBefore As String,
                               ByVal strTextAfter As String,
                               ByVal strFileName As String,
                               ByVal intLineNumber As Integer,
                               ByVal strLanguage As String,
                               ByVal strModuleName As String,
                               ByVal strProcedureName As String,
                               ByVal blnCheckTextBefore As Boolean,
                               ByVal strContext As String)

        ' The four Public flags are cleared on every call so that, afterwards, the caller sees
        ' only what happened to this literal.
        blnWasStringResourceAdded = False
        blnWasDotNetAlreadyLocalized = False

        ' The literal is kept as it arrived, because every report, format and translation record
        ' below uses this copy, while strLiteral is changed and returned to the caller.
        Dim strOriginal As String = strLiteral
        ' The unrewritten name decides when a new file starts and which neighbors belong together;
        ' the rewritten name is only shown in the outputs. Two paths that shorten to the same text
        ' still get separate sections.
        Dim strOriginalFileName As String = strFileName

        ' Every output line and entry field below uses the name after this rewrite and the user's
        ' path rewrite.
        strFileName = Regex.Replace(strFileName, REGEX_FILE_NAME, REPLACE_FILE_NAME)

        ' shorten the file path as set in the options
        If Module1.Options.PathFind <> STR_NO_PATH_FIND Then
            ' The pattern comes from the options, outside any Try, so an invalid pattern raises an
            ' ArgumentException from Regex, which leaves this call.
            strFileName = Regex.Replace(strFileName, Module1.Options.PathFind, Module1.Options.PathReplace, RegexOptions.IgnoreCase)
        End If

        ' blnCheckTextBefore gates the before-text rewrites both here and at the end; without it
        ' strTextBefore is never inspected.
        If blnCheckTextBefore Then
            If Regex.IsMatch(strTextBefore, REGEX_BEFORE_1, RegexOptions.IgnoreCase) Then
                strLiteral = Regex.Replace(strLiteral, REGEX_BEFORE_1_FIND_A, REGEX_BEFORE_1_REPLACE_A)
                strLiteral = Regex.Replace(strLiteral, REGEX_BEFORE_1_FIND_B, REGEX_BEFORE_1_REPLACE_B)
            End If
            If Regex.IsMatch(strTextBefore, REGEX_BEFORE_2, RegexOptions.IgnoreCase) Then
                strLiteral = Regex.Replace(strLiteral, REGEX_BEFORE_2_FIND_A, REGEX_BEFORE_2_REPLACE_A)
                strLiteral = Regex.Replace(strLiteral, REGEX_BEFORE_2_FIND_B, REGEX_BEFORE_2_REPLACE_B)
            End If
        End If

        If Regex.IsMatch(strTextAfter, REGEX_AFTER_1, RegexOptions.IgnoreCase) Then
            strLiteral = Regex.Replace(strLiteral, REGEX_AFTER_1_FIND, REGEX_AFTER_1_REPLACE)
        End If
        If Regex.IsMatch(strTextAfter, REGEX_AFTER_2, RegexOptions.IgnoreCase) Then
            strLiteral = Regex.Replace(strLiteral, REGEX_AFTER_2_FIND, REGEX_AFTER_2_REPLACE)
        End If

        Dim strListLine As String = strLiteral & Chr(CHR_LIST_SEP_A) & Chr(CHR_LIST_SEP_B) & STR_LIST_FILE & strFileName & STR_LIST_LINE & intLineNumber

        blnWasStringFound = False
        blnWasTranslationFound = False

        Dim udtEntry, udtPrevious As Module1.LocalizationEntry

        ' Not has higher precedence than And, which binds tighter than Or, so the license part
        ' reads (Not limited) Or (limited And found < limit). With ItemLimit 50, the 50th literal
        ' still passes because 49 < 50 is checked before the count rises; the 51st goes to the
        ' skipped list. And does not short-circuit, so IsLocalizable is called even when the limit
        ' is reached.
        If Module1.IsLocalizable(strLiteral, strLanguage) And (Not modSecurity.LicenseDetails.IsLimited Or modSecurity.LicenseDetails.IsLimited And gintStringsFound < modSecurity.LicenseDetails.ItemLimit) Then
            gintStringsFound += INT_STRINGS_FOUND_STEP
            blnWasStringFound = True
            ' A found literal is entered into both the found list and the all list, so the all
            ' list holds every literal in call order.
            Module1.gsbFoundList.Append(STR_FOUND_PREFIX & strListLine & Chr(CHR_FOUND_SUFFIX))
            Module1.gsbAllList.Append(STR_ALL_PREFIX & strListLine & Chr(CHR_ALL_SUFFIX))
            Module1.gFoundStrings.Add(strLiteral)
            Module1.gintFoundCount += INT_FOUND_COUNT_STEP
            Module1.gintAllCount += INT_ALL_COUNT_STEP

            ' The held summary line is written out only when this literal comes from another line
            ' number, so several literals on one line produce a single summary line.
            If Module1.gstrPendingLine <> STR_NO_PENDING_LINE And Not (Module1.gintPendingLineNumber = intLineNumber) Then
                Module1.gsbSummary.Append(Module1.gstrPendingLine)
                Module1.gstrPendingLine = STR_PENDING_LINE_RESET
                Module1.gintPendingLineNumber = INT_PENDING_LINE_RESET
            End If

            ' a new source file starts a new section in every output
            If strOriginalFileName <> gstrLastFileName Then
                ' The two line ends go in only when the buffer already has text, so the first
                ' section of each buffer starts at its very first character.
                If Module1.gsbOutput1.Length <> HDR1_EMPTY_LENGTH Then
                    Module1.gsbOutput1.Append(Chr(HDR1_SEP_CHR_A) & Chr(HDR1_SEP_CHR_B))
                End If
                Module1.gsbOutput1.Append(Chr(HDR1_CHR_A) & Chr(HDR1_CHR_B) & HDR1_TEXT & strFileName & Chr(HDR1_CHR_END))

                If Module1.gsbOutput2.Length <> HDR2_EMPTY_LENGTH Then
                    Module1.gsbOutput2.Append(Chr(HDR2_SEP_CHR_A) & Chr(HDR2_SEP_CHR_B))
                End If
                Module1.gsbOutput2.Append(Chr(HDR2_CHR_A) & Chr(HDR2_CHR_B) & HDR2_TEXT & strFileName & Chr(HDR2_CHR_END))

                If Module1.gsbOutput3.Length <> HDR3_EMPTY_LENGTH Then
                    Module1.gsbOutput3.Append(Chr(HDR3_SEP_CHR_A) & Chr(HDR3_SEP_CHR_B))
                End If
                Module1.gsbOutput3.Append(Chr(HDR3_CHR_A) & Chr(HDR3_CHR_B) & HDR3_TEXT & strFileName & Chr(HDR3_CHR_END))

                If Module1.gsbOutput4.Length <> HDR4_EMPTY_LENGTH Then
                    Module1.gsbOutput4.Append(Chr(HDR4_SEP_CHR_A) & Chr(HDR4_SEP_CHR_B))
                End If
                Module1.gsbOutput4.Append(Chr(HDR4_CHR_A) & Chr(HDR4_CHR_B) & HDR4_TEXT & strFileName & Chr(HDR4_CHR_END))

                If Module1.gsbOutput5.Length <> HDR5_EMPTY_LENGTH Then
                    Module1.gsbOutput5.Append(Chr(HDR5_SEP_CHR_A) & Chr(HDR5_SEP_CHR_B))
                End If
                Module1.gsbOutput5.Append(Chr(HDR5_CHR_A) & Chr(HDR5_CHR_B) & HDR5_TEXT & strFileName & Chr(HDR5_CHR_END))

                If Module1.gsbOutput6.Length <> HDR6_EMPTY_LENGTH Then
                    Module1.gsbOutput6.Append(Chr(HDR6_SEP_CHR_A) & Chr(HDR6_SEP_CHR_B))
                End If
                Module1.gsbOutput6.Append(Chr(HDR6_CHR_A) & Chr(HDR6_CHR_B) & HDR6_TEXT & strFileName & Chr(HDR6_CHR_END))

                If Module1.gsbOutput7.Length <> HDR7_EMPTY_LENGTH Then
                    Module1.gsbOutput7.Append(Chr(HDR7_SEP_CHR_A) & Chr(HDR7_SEP_CHR_B))
                End If
                Module1.gsbOutput7.Append(Chr(HDR7_CHR_A) & Chr(HDR7_CHR_B) & HDR7_TEXT & strFileName & Chr(HDR7_CHR_END))

                If Module1.gsbSummary.Length >= SUMMARY_MIN_LENGTH Then
                    If Module1.gstrPendingLine <> STR_NO_PENDING_LINE_2 Then
                        Module1.gsbSummary.Append(Module1.gstrPendingLine)
                        Module1.gstrPendingLine = STR_PENDING_LINE_RESET_2
                        Module1.gintPendingLineNumber = INT_PENDING_LINE_RESET_2
                    End If
                    Module1.gsbSummary.Append(SUMMARY_SEPARATOR & Chr(SUMMARY_SEPARATOR_CHR))
                End If
                Module1.gsbSummary.Append(SUMMARY_FILE_PREFIX & Module1.FormatFileHeader(strFileName) & SUMMARY_FILE_SUFFIX & Chr(SUMMARY_FILE_CHR))

                ' The translation buffers get a single line end between sections, not two as in
                ' the report outputs.
                If Module1.gsbTranslation1.Length <> TR1_EMPTY_LENGTH Then
                    Module1.gsbTranslation1.Append(Chr(TR1_SEP_CHR))
                End If
                ' gstrLastFileName is updated only in the TRANSLATE branch below, so in other
                ' modes this header block is reached again on the next found literal.
                Module1.gsbTranslation1.Append(Chr(TR1_CHR_A) & Chr(TR1_CHR_B) & TR1_TEXT & strFileName & Chr(TR1_CHR_END))

                If Module1.gsbTranslation2.Length <> TR2_EMPTY_LENGTH Then
                    Module1.gsbTranslation2.Append(Chr(TR2_SEP_CHR))
                End If
                Module1.gsbTranslation2.Append(Chr(TR2_CHR_A) & Chr(TR2_CHR_B) & TR2_TEXT & strFileName & Chr(TR2_CHR_END))

                If Module1.gsbTranslation3.Length <> TR3_EMPTY_LENGTH Then
                    Module1.gsbTranslation3.Append(Chr(TR3_SEP_CHR))
                End If
                Module1.gsbTranslation3.Append(Chr(TR3_CHR_A) & Chr(TR3_CHR_B) & TR3_TEXT & strFileName & Chr(TR3_CHR_END))

                If Module1.gsbTranslation4.Length <> TR4_EMPTY_LENGTH Then
                    Module1.gsbTranslation4.Append(Chr(TR4_SEP_CHR))
                End If
                Module1.gsbTranslation4.Append(Chr(TR4_CHR_A) & Chr(TR4_CHR_B) & TR4_TEXT & strFileName & Chr(TR4_CHR_END))
            End If

            ' Both records start from ResetRecord's state before the new literal's fields are
            ' filled in; udtPrevious is used only for neighbor linking.
            Module1.ResetRecord(udtEntry)
            Module1.ResetRecord(udtPrevious)
            udtEntry.value = strLiteral
            udtEntry.CodeLine = strCodeLine
            udtEntry.CodeLines = strCodeLine
            ' A new literal starts at a count of 1; a repeated one is incremented on its stored
            ' entry instead.
            udtEntry.count = INT_INITIAL_COUNT
            udtEntry.FileName = strFileName
            udtEntry.LineNumber = CStr(intLineNumber)
            udtEntry.ModuleName = strModuleName
            udtEntry.ProcedureNames = strProcedureName
            udtEntry.Context = strContext
            ' Two literals are merged in TRANSLATE mode only when MakeResourceKey returns the same
            ' key for their text and context.
            udtEntry.EntryKey = modIO.MakeResourceKey(udtEntry.value, strContext, KEY_OPTION)

            Dim strOutputLine, strOutputLiteral, strTranslation, strSource, strContextText As String

            ' Only TRANSLATE touches the string table. The other modes only rewrite strLiteral for
            ' the caller, and the outputs still use the literal as it arrived.
            If Module1.Options.LiteralMode = MODE_1 Then
                ApplyLiteralStyle(strLiteral, MODE_1_STYLE)
            ElseIf Module1.Options.LiteralMode = MODE_2 Then
                ApplyLiteralStyle(strLiteral, MODE_2_STYLE)
            ElseIf Module1.Options.LiteralMode = MODE_3 Then
                ApplyLiteralStyleDefault(strLiteral)
            ElseIf Module1.Options.LiteralMode = MODE_4 Then
                strLiteral = Regex.Replace(strLiteral, MODE_4_REGEX, Module1.Options.LiteralReplacement)
            ElseIf Module1.Options.LiteralMode = MODE_5 Then
                strLiteral = Regex.Replace(strLiteral, MODE_5_REGEX, Module1.Options.LiteralReplacement)
            ElseIf Module1.Options.LiteralMode = MODE_6 Then
                Try
                    ' -INT_NOT_FOUND is -1, which stays when no stored key matches; that sends the
                    ' literal to the new-entry path below.
                    Dim intFoundIndex As Integer = -INT_NOT_FOUND
                    Dim intIndex As Integer
                    Dim strKey As String

                    ' look for an entry with the same key
                    If Module1.gStringEntries.Count >= INT_MIN_ENTRIES Then
                        intIndex = INT_FIRST_INDEX_INIT
                        strKey = udtEntry.EntryKey
                        ' The loop does not stop at a match; every index whose key matches is
                        ' merged, and intFoundIndex ends at the last such index.
                        For intIndex = INT_FIRST_INDEX To Module1.gStringEntries.Count - INT_LAST_INDEX_OFFSET
                            If Module1.gStringKeys(intIndex) = strKey Then
                                intFoundIndex = intIndex
                                ' The stored entry replaces the fresh record, so its Ignore flag
                                ' and translations decide the outcome. It is written back at its
                                ' index once its fields are updated.
                                udtEntry = CType(Module1.gStringEntries(intIndex), Module1.LocalizationEntry)
                                udtEntry.count += INT_COUNT_STEP

                                If udtEntry.Locations <> STR_NO_LOCATIONS Then
                                    udtEntry.Locations &= Chr(CHR_LOCATION_SEP)
                                End If
                                udtEntry.Locations = udtEntry.Locations & strFileName & STR_LOCATION_LINE & intLineNumber.ToString()
                                udtEntry.LocationCount += INT_LOCATION_STEP

                                If udtEntry.CodeLines <> STR_NO_CODE_LINES Then
                                    udtEntry.CodeLines &= Chr(CHR_CODE_LINE_SEP)
                                End If
                                udtEntry.CodeLines &= strCodeLine

                                If udtEntry.Details <> STR_NO_DETAILS Then
                                    udtEntry.Details &= Chr(CHR_DETAILS_SEP)
                                End If
                                ' Each details item is the code line, a tab, then "path, line n",
                                ' so every occurrence keeps the code it came from.
                                udtEntry.Details = udtEntry.Details & strCodeLine & STR_DETAILS_TEXT & Chr(CHR_DETAILS_FILE) & strFileName & STR_DETAILS_LINE & intLineNumber.ToString()

                                ' The separator goes in before any link text is known; the line
                                ' end at the end of this block closes the item whether or not a
                                ' link was added.
                                If udtEntry.Neighbors <> STR_NO_NEIGHBORS Then
                                    udtEntry.Neighbors &= Chr(CHR_NEIGHBOR_SEP)
                                End If

                                If udtEntry.ProcedureNames <> STR_NO_PROCEDURES Then
                                    udtEntry.ProcedureNames &= Chr(CHR_PROCEDURE_SEP)
                                End If
                                udtEntry.ProcedureNames &= strProcedureName

                                ' link with the previous string of the same file
                                If gintLastEntryIndex <> -INT_NO_LAST_ENTRY Then
                                    If gstrLastEntryFileName = strOriginalFileName Then
                                        udtEntry.Neighbors = udtEntry.Neighbors & Module1.gStringEntries(gintLastEntryIndex).value
                                        udtPrevious = CType(Module1.gStringEntries(gintLastEntryIndex), Module1.LocalizationEntry)
                                        udtPrevious.Neighbors &= udtEntry.value
                                        Module1.gStringEntries(gintLastEntryIndex) = udtPrevious
                                    End If
                                End If

                                udtEntry.Neighbors &= STR_NEIGHBOR_END
                                Module1.gStringEntries(intIndex) = udtEntry

                                ' an Ignore entry counts as already localized, which skips
                                ' every output below. Otherwise LANGUAGE_A takes
                                ' NewTranslation and flags a resource, while LANGUAGE_B takes
                                ' Translation without the flag.
                                If Not udtEntry.Ignore Then
                                    ' A replacement is taken only when the stored text is not "",
                                    ' so an entry without a translation leaves strLiteral as
                                    ' styled so far.
                                    If strLanguage = LANGUAGE_A Then
                                        If udtEntry.NewTranslation <> STR_NO_REPLACEMENT Then
                                            strLiteral = udtEntry.NewTranslation
                                            blnWasStringResourceAdded = True
                                        End If
                                    End If
                                    If strLanguage = LANGUAGE_B Then
                                        If udtEntry.Translation <> STR_NO_REPLACEMENT_ALT Then
                                            strLiteral = udtEntry.Translation
                                        End If
                                    End If
                                Else
                                    blnWasDotNetAlreadyLocalized = True
                                End If

                                ' The matched entry becomes the last entry, so the next literal
                                ' from the same file links to it.
                                gintLastEntryIndex = intIndex
                                gstrLastEntryFileName = strOriginalFileName
                                gstrLastFileName = strOriginalFileName
                            End If
                        Next
                    End If

                    ' a new string, within the limits
                    If intFoundIndex = -INT_NOT_FOUND_CHECK Then
                        ' Each limit checks the count after the addition: with MaxStrings 100 and
                        ' 99 entries, 100 <= 100 admits the string; with 100 entries, 101 is
                        ' refused. The license limit is checked in the same way against ItemLimit.
                        If (Not Module1.Options.LimitStrings Or Module1.Options.LimitStrings And Module1.gStringEntries.Count + INT_NEW_ENTRY_OFFSET <= Module1.Options.MaxStrings) And (Not modSecurity.LicenseDetails.IsLimited Or modSecurity.LicenseDetails.IsLimited And Module1.gStringEntries.Count + INT_NEW_ENTRY_OFFSET_LICENSE <= modSecurity.LicenseDetails.ItemLimit) Then
                            ' New entries are never ignored. Their list fields are set outright
                            ' rather than appended, because the fresh record has no earlier items.
                            udtEntry.IsNew = True
                            udtEntry.Ignore = False
                            udtEntry.Locations = strFileName & STR_NEW_LOCATION_LINE & intLineNumber.ToString()
                            udtEntry.LocationCount += INT_NEW_LOCATION_STEP
                            udtEntry.CodeLines = strCodeLine
                            udtEntry.Details = strCodeLine & STR_NEW_DETAILS_TEXT & Chr(CHR_NEW_DETAILS_FILE) & strFileName & STR_NEW_DETAILS_LINE & intLineNumber.ToString()

                            If gintLastEntryIndex <> -INT_NO_LAST_ENTRY_2 Then
                                If gstrLastEntryFileName = strOriginalFileName Then
                                    udtEntry.Neighbors = udtEntry.Neighbors & Module1.gStringEntries(gintLastEntryIndex).value
                                    udtPrevious = CType(Module1.gStringEntries(gintLastEntryIndex), Module1.LocalizationEntry)
                                    udtPrevious.Neighbors &= udtEntry.value
                                    Module1.gStringEntries(gintLastEntryIndex) = udtPrevious
                                End If
                            End If

                            udtEntry.Neighbors &= STR_NEW_NEIGHBOR_END
                            ' The new entry is added only after its neighbor link is set; its
                            ' index, Count-1, becomes the last entry index.
                            Module1.gStringEntries.Add(udtEntry)
                            gintLastEntryIndex = Module1.gStringEntries.Count - INT_LAST_ENTRY_OFFSET
                            gstrLastEntryFileName = strOriginalFileName
                            gstrLastFileName = strOriginalFileName

                            ' keep the key list as large as the entry list
                            If Module1.gStringKeys.Length <= Module1.gStringEntries.Count Then
                                ' ReDim without Preserve empties the array, so every key is copied
                                ' again from the entries. For example, with 101 keys and a 101st
                                ' entry, the array grows to 202 slots and keys 0 to 100 are
                                ' refilled.
                                ReDim Module1.gStringKeys(Module1.gStringEntries.Count + INT_KEYS_EXTRA)
                                Dim intKeyIndex As Integer
                                For intKeyIndex = INT_KEYS_FIRST To Module1.gStringEntries.Count - INT_KEYS_LAST_OFFSET
                                    Module1.gStringKeys(intKeyIndex) = CStr(Module1.gStringEntries(intKeyIndex).EntryKey)
                                Next
                            End If
                            ' The new key is stored at the same index as its entry, which keeps
                            ' gStringKeys(i) equal to gStringEntries(i).EntryKey for the key
                            ' search above.
                            Module1.gStringKeys(Module1.gStringEntries.Count - INT_NEW_KEY_OFFSET) = CStr(Module1.gStringEntries(Module1.gStringEntries.Count - INT_NEW_ENTRY_KEY_OFFSET).EntryKey)
                        Else
                            ' A refused string is not stored and gets no neighbor link. The file
                            ' name is still recorded so that the section header is not written
                            ' again, while the last entry index keeps pointing at the last stored
                            ' entry.
                            gstrLastFileName = strOriginalFileName
                        End If
                    End If
                Catch ex As Exception
                    ' Any failure while searching or updating the table is logged, and the outputs
                    ' below are still written for this literal.
                    LogError(ERR_STRING_LIST)
                End Try
            End If

            ' Only an Ignore entry found in TRANSLATE mode sets the flag, so in every other case
            ' the literal is counted as processed and written out.
            If Not blnWasDotNetAlreadyLocalized Then
                Module1.gintProcessedCount += INT_PROCESSED_STEP
                Try
                    strOutputLine = STR_OUTPUT_LINE_START
                    ' Each report line starts with a line end rather than ending with one, so the
                    ' first line after a section header follows an empty line.
                    strOutputLine = strOutputLine & Chr(CHR_OUTPUT_LINE) & Right(STR_LINE_PAD & intLineNumber.ToString(), INT_LINE_WIDTH)
                    ' Each match of the display pattern in the original literal becomes a space,
                    ' which keeps the report line intact.
                    strOutputLiteral = STR_OUTPUT_LITERAL_START & Regex.Replace(strOriginal, REGEX_OUTPUT_LITERAL, Chr(CHR_OUTPUT_LITERAL) & STR_OUTPUT_LITERAL_REPLACE)
                    Module1.gsbOutput1.Append(strOutputLine & STR_OUTPUT_SEPARATOR & strOutputLiteral)

                    strTranslation = Regex.Replace(strOriginal, REGEX_TRANSLATION_TEXT, REPLACE_TRANSLATION_TEXT)
                    ' The marked text is used only to decide below whether the translated outputs
                    ' get records, and it is overwritten before the table lookups.
                    strTranslation = MarkTranslationText(strTranslation, strFileName & STR_TRANSLATION_LINE & intLineNumber & STR_TRANSLATION_END, strContext, False, strLanguage)
                    Module1.gintOutputCount += INT_OUTPUT_STEP

                    ' Outputs 5 and 6 get one record for every processed literal, translated or
                    ' not.
                    Module1.gsbOutput5.Append(FormatEntry(gstrFormatA, FMT5_A, FMT5_B, strOriginal, strContext, intLineNumber, Module1.gintOutput5Number))
                    Module1.gsbOutput6.Append(FormatEntry(gstrFormatB, FMT6_A, FMT6_B, strOriginal, strContext, intLineNumber, Module1.gintOutput6Number))

                    ' A translated literal adds three records to output 2, one for each of formats
                    ' C, D and E, and one each to outputs 3, 4 and 7.
                    If strTranslation <> STR_NO_TRANSLATION Then
                        Module1.gsbOutput2.Append(FormatEntry(gstrFormatC, FMT2A_A, FMT2A_B, strOriginal, strContext, intLineNumber, Module1.gintOutput2Number))
                        Module1.gsbOutput2.Append(FormatEntry(gstrFormatD, FMT2B_A, FMT2B_B, strOriginal, strContext, intLineNumber, Module1.gintOutput2Number))
                        Module1.gsbOutput2.Append(FormatEntry(gstrFormatE, FMT2C_A, FMT2C_B, strOriginal, strContext, intLineNumber, Module1.gintOutput2Number))
                        Module1.gsbOutput3.Append(FormatEntry(gstrFormatC, FMT3_A, FMT3_B, strOriginal, strContext, intLineNumber, Module1.gintOutput3Number))
                        Module1.gsbOutput4.Append(FormatEntry(gstrFormatD, FMT4_A, FMT4_B, strOriginal, strContext, intLineNumber, Module1.gintOutput4Number))
                        Module1.gsbOutput7.Append(FormatEntry(gstrFormatE, FMT7_A, FMT7_B, strOriginal, strContext, intLineNumber, Module1.gintOutput7Number))
                        ' A translated literal replaces any pending line from the same line
                        ' number. Lines from other numbers were already flushed above.
                        Module1.gstrPendingLine = STR_PENDING_TRANSLATED_START & intLineNumber.ToString() & STR_PENDING_TRANSLATED_END & Chr(CHR_PENDING_TRANSLATED)
                        Module1.gintPendingLineNumber = intLineNumber
                        blnWasTranslationFound = True
                    Else
                        If Module1.gstrPendingLine = STR_NO_PENDING_LINE_3 Then
                            Module1.gstrPendingLine = STR_PENDING_START & intLineNumber.ToString() & STR_PENDING_END & Chr(CHR_PENDING)
                            Module1.gintPendingLineNumber = intLineNumber
                        End If
                    End If

                    ' Each extra text goes in once per processed literal, with a line end before
                    ' every item after the first.
                    If gstrExtraText1 <> STR_NO_EXTRA_1 Then
                        If Module1.gintExtra1Count >= INT_EXTRA_1_MIN Then
                            Module1.gsbExtra1.Append(Chr(CHR_EXTRA_1_SEP))
                        End If
                        Module1.gsbExtra1.Append(gstrExtraText1)
                        Module1.gintExtra1Count += gintExtraStep1
                    End If

                    If gstrExtraText2 <> STR_NO_EXTRA_2 Then
                        If Module1.gintExtra2Count >= INT_EXTRA_2_MIN Then
                            Module1.gsbExtra2.Append(Chr(CHR_EXTRA_2_SEP))
                        End If
                        Module1.gsbExtra2.Append(gstrExtraText2)
                        Module1.gintExtra2Count += gintExtraStep2
                    End If

                    strSource = STR_TRANSLATION_SOURCE_INIT
                    strSource = strOriginal

                    ' first translation table
                    strTranslation = TR1_LOOKUP_INIT
                    ' strTranslation is reset to "" before each lookup, so a result from the
                    ' previous table cannot carry over. After the call, any text other than ""
                    ' counts as a hit for this table.
                    Module1.FindTranslation(strTranslation, TR1_LANGUAGE, strSource, TR1_ARG, Module1.gLookupA, Module1.gLookupB, Module1.gLookupC, Module1.gLookupD, TR1_OPTION)

                    ' The context part is built once and shared by all four tables. For example,
                    ' context "btn" gives " [btn]", and an empty context adds nothing.
                    strContextText = STR_NO_CONTEXT_TEXT
                    If strContext <> STR_NO_CONTEXT Then
                        strContextText = STR_CONTEXT_START & Regex.Replace(strContext, REGEX_CONTEXT, REPLACE_CONTEXT) & Chr(CHR_CONTEXT) & STR_CONTEXT_END
                    End If

                    If strTranslation <> TR1_NOT_FOUND Then
                        Module1.gintTranslation1Count += TR1_COUNT_STEP
                        strOutputLine = Right(TR1_LINE_PAD & intLineNumber.ToString(), TR1_LINE_WIDTH)
                        Module1.gsbTranslation1.Append(Chr(TR1_LINE_CHR) & strOutputLine & strContextText & TR1_SOURCE_START & Regex.Replace(strSource, TR1_SOURCE_REGEX, TR1_SOURCE_REPLACE) & Chr(TR1_SOURCE_CHR) & TR1_TARGET_START & strTranslation & Chr(TR1_TARGET_CHR))
                    End If

                    ' second translation table
                    strTranslation = TR2_LOOKUP_INIT
                    Module1.FindTranslation(strTranslation, TR2_LANGUAGE, strSource, TR2_ARG, Module1.gLookupA, Module1.gLookupB, Module1.gLookupC, Module1.gLookupD, TR2_OPTION)
                    If strTranslation <> TR2_NOT_FOUND Then
                        Module1.gintTranslation2Count += TR2_COUNT_STEP
                        strOutputLine = Right(TR2_LINE_PAD & intLineNumber.ToString(), TR2_LINE_WIDTH)
                        Module1.gsbTranslation2.Append(Chr(TR2_LINE_CHR) & strOutputLine & strContextText & TR2_SOURCE_START & Regex.Replace(strSource, TR2_SOURCE_REGEX, TR2_SOURCE_REPLACE) & Chr(TR2_SOURCE_CHR) & TR2_TARGET_START & strTranslation & Chr(TR2_TARGET_CHR))
                    End If

                    ' third translation table
                    strTranslation = TR3_LOOKUP_INIT
                    Module1.FindTranslation(strTranslation, TR3_LANGUAGE, strSource, TR3_ARG, Module1.gLookupA, Module1.gLookupB, Module1.gLookupC, Module1.gLookupD, TR3_OPTION)
                    If strTranslation <> TR3_NOT_FOUND Then
                        Module1.gintTranslation3Count += TR3_COUNT_STEP
                        strOutputLine = Right(TR3_LINE_PAD & intLineNumber.ToString(), TR3_LINE_WIDTH)
                        Module1.gsbTranslation3.Append(Chr(TR3_LINE_CHR) & strOutputLine & strContextText & TR3_SOURCE_START & Regex.Replace(strSource, TR3_SOURCE_REGEX, TR3_SOURCE_REPLACE) & Chr(TR3_SOURCE_CHR) & TR3_TARGET_START & strTranslation & Chr(TR3_TARGET_CHR))
                    End If

                    ' fourth translation table
                    strTranslation = TR4_LOOKUP_INIT
                    Module1.FindTranslation(strTranslation, TR4_LANGUAGE, strSource, TR4_ARG, Module1.gLookupA, Module1.gLookupB, Module1.gLookupC, Module1.gLookupD, TR4_OPTION)
                    If strTranslation <> TR4_NOT_FOUND Then
                        Module1.gintTranslation4Count += TR4_COUNT_STEP
                        strOutputLine = Right(TR4_LINE_PAD & intLineNumber.ToString(), TR4_LINE_WIDTH)
                        Module1.gsbTranslation4.Append(Chr(TR4_LINE_CHR) & strOutputLine & strContextText & TR4_SOURCE_START & Regex.Replace(strSource, TR4_SOURCE_REGEX, TR4_SOURCE_REPLACE) & Chr(TR4_SOURCE_CHR) & TR4_TARGET_START & strTranslation & Chr(TR4_TARGET_CHR))
                    End If
                Catch ex As Exception
                    ' A failure in any output step is logged and the steps after it are skipped,
                    ' so the buffers may hold only part of this literal's records.
                    LogError(ERR_STRING_OUTPUT)
                End Try
            End If
        Else
            ' Skipped literals appear in the skipped and all lists only; they touch no section
            ' header, summary line, table entry or neighbor link.
            Module1.gsbSkippedList.Append(STR_SKIPPED_PREFIX & strListLine & Chr(CHR_SKIPPED_SUFFIX))
            Module1.gsbAllList.Append(STR_ALL_PREFIX_2 & strListLine & Chr(CHR_ALL_SUFFIX_2))
            Module1.gintSkippedCount += INT_SKIPPED_COUNT_STEP
            Module1.gintAllCount += INT_ALL_COUNT_STEP_2
        End If

        ' These rewrites run on every call, found or skipped, and act on strLiteral as already
        ' styled or replaced, so their effect reaches only the caller.
        If Regex.IsMatch(strTextAfter, REGEX_AFTER_3, RegexOptions.IgnoreCase) Then
            strLiteral = Regex.Replace(strLiteral, REGEX_AFTER_3_FIND, REGEX_AFTER_3_REPLACE)
        End If
        If Regex.IsMatch(strTextAfter, REGEX_AFTER_4, RegexOptions.IgnoreCase) Then
            strLiteral = Regex.Replace(strLiteral, REGEX_AFTER_4_FIND, REGEX_AFTER_4_REPLACE)
        End If

        ' The second wrap goes around the first, so when both match, the literal ends up nested
        ' inside both wraps.
        If blnCheckTextBefore Then
            If Regex.IsMatch(strTextBefore, REGEX_BEFORE_3, RegexOptions.IgnoreCase) Then
                strLiteral = WRAP_1_START & strLiteral & WRAP_1_END
            End If
            If Regex.IsMatch(strTextBefore, REGEX_BEFORE_4, RegexOptions.IgnoreCase) Then
                strLiteral = WRAP_2_START & strLiteral & WRAP_2_END
            End If
        End If

    End Sub

End Module
