' Lists the double-quoted string literals found in a text, marks those matching a caller's pattern
' and puts counts and percentages in front of the list. It also picks a text encoding from a name
' and writes a sample ASPX page of numbered labels. AnalyzeLocalizable takes the content through
' its ByRef argument, collects and sorts the literals, and builds one line per literal. It then
' puts the header in front and writes the result back into the same argument. PadString left-pads
' every aligned number in the list, the header and the ASPX lines. Messages, patterns and layout
' pieces are module constants, and progress and failures go to the log.
Imports System.IO.Compression
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1
    ' AnalyzeLocalizable: messages.
    Private Const LOG_ANALYZE_BEGIN As String = "Analyzing the localizable strings of "
    Private Const LOG_ANALYZE_END As String = "..."
    Private Const LOG_ANALYZE_DONE As String = "The analysis of the localizable strings is done."
    Private Const LOG_ANALYZE_ERROR As String = "The localizable strings could not be analyzed."
    Private Const LOG_FEW_MATCHES As String = "No localizable strings were found."
    Private Const LOG_PROGRESS As String = "Analyzing the localizable strings..."
    ''' <summary>
    ''' The BEGIN and END pairs enclose the file name, so for Main.vb the debug line reads
    ''' "AnalyzeLocalizable: start (Main.vb)".
    ''' </summary>
    Private Const DEBUG_ANALYZE_BEGIN As String = "AnalyzeLocalizable: start ("
    Private Const DEBUG_ANALYZE_END As String = ")"
    Private Const DEBUG_ANALYZE_DONE As String = "AnalyzeLocalizable: done"
    Private Const DEBUG_MATCHES_FOUND As String = "AnalyzeLocalizable: matches found"
    Private Const DEBUG_SORT_BEGIN As String = "AnalyzeLocalizable: sorting"
    Private Const DEBUG_SORT_END As String = "AnalyzeLocalizable: sorted"

    ' AnalyzeLocalizable: counts and bounds.
    Private Const MIN_CONTENT_LENGTH As Integer = 1
    ''' <summary>
    ''' Content shorter than MIN_CONTENT_LENGTH produces no list and no header. Having fewer than
    ''' MIN_MATCH_COUNT matches only adds a log line, and the header is still written.
    ''' </summary>
    Private Const INITIAL_COUNT As Integer = 0
    Private Const MIN_MATCH_COUNT As Integer = 1
    ' Every match of the zero-based MatchCollection is copied.
    Private Const FIRST_MATCH_INDEX As Integer = 0
    ''' <summary>
    ''' Count minus LAST_MATCH_OFFSET is the last match index, so the copy loop leaves the extra
    ''' last slot of sItems untouched.
    ''' </summary>
    Private Const LAST_MATCH_OFFSET As Integer = 1
    Private Const FIRST_SORTED_INDEX As Integer = 0
    ' PROGRESS_MULTIPLIER equals PROGRESS_INTERVAL, so the test fires once every PROGRESS_INTERVAL items.
    Private Const PROGRESS_INTERVAL As Integer = 1000
    Private Const PROGRESS_MULTIPLIER As Integer = PROGRESS_INTERVAL
    Private Const INITIAL_TOTAL As Integer = 0
    Private Const TOTAL_STEP As Integer = 1
    Private Const INITIAL_MARKED As Integer = 0
    Private Const MARKED_STEP As Integer = 1
    Private Const MIN_TOTAL_FOR_PERCENT As Integer = 1

    ' AnalyzeLocalizable: strings. SKIPPED_ITEM equals EMPTY_ITEM, so the spare slot of sItems is not listed.
    Private Const EMPTY_STRING As String = ""
    Private Const EMPTY_CONTENT As String = ""
    Private Const EMPTY_OUTPUT As String = ""
    Private Const EMPTY_ITEM As String = ""
    Private Const SKIPPED_ITEM As String = EMPTY_ITEM
    Private Const NO_MATCH_PATTERN As String = ""
    Private Const NO_REPLACE_PATTERN As String = ""
    Private Const REPLACE_WITH As String = ""
    ' A string literal in double quotes on one line.
    Private Const REGEX_LOCALIZABLE As String = """[^""\r\n]*"""

    ' AnalyzeLocalizable: list lines (character codes: 10 is a line feed).
    Private Const MARKED_FLAG As String = "*"
    Private Const UNMARKED_FLAG As String = " "
    Private Const FORMAT_PREFIX As String = ""
    Private Const FORMAT_SEPARATOR As String = " "
    ''' <summary>
    ''' The FORMAT_ pieces build the unnumbered line used when bFormat is set, and the others build
    ''' the numbered one. A marked item 7 of 120 reads "  7. * "Text"" numbered and "* "Text""
    ''' unnumbered.
    ''' </summary>
    Private Const FORMAT_LINE_END As Integer = 10
    Private Const NUMBER_PAD As String = " "
    Private Const NUMBER_SEPARATOR As String = ". "
    Private Const FLAG_SEPARATOR As String = " "
    Private Const LINE_END As Integer = 10

    ' AnalyzeLocalizable: percentages. A small share rounded to 0 is shown as 1, a partial share
    ' rounded to 100 as 99.
    Private Const PERCENT_SCALE As Integer = 100
    Private Const PERCENT_ROUNDED_FULL As Integer = 0
    Private Const MIN_MARKED As Integer = 1
    Private Const PERCENT_MIN_NONZERO As Integer = 1
    Private Const PERCENT_FULL As Integer = PERCENT_SCALE
    Private Const PERCENT_MAX_PARTIAL As Integer = PERCENT_FULL - 1
    Private Const PERCENT_TOTAL As Integer = PERCENT_SCALE
    Private Const EMPTY_PERCENT_MARKED As String = ""
    Private Const EMPTY_PERCENT_UNMARKED As String = ""
    ''' <summary>
    ''' A width of 3 fits 100, so the percent signs line up: 6 becomes "  6%".
    ''' </summary>
    Private Const PERCENT_WIDTH As Integer = 3
    Private Const PERCENT_PAD As String = " "
    Private Const PERCENT_SIGN As String = "%"
    Private Const PERCENT_WIDTH2 As Integer = 3
    Private Const PERCENT_PAD2 As String = " "
    Private Const PERCENT_SIGN2 As String = "%"

    ' AnalyzeLocalizable: header. The character pairs 1-2 and 5-6 leave a blank line.
    Private Const HEADER_TITLE As String = "Localizable strings" & vbLf
    Private Const HEADER_RULE As String = "-------------------"
    Private Const HEADER_CHAR1 As Integer = 10
    Private Const HEADER_CHAR2 As Integer = 10
    Private Const HEADER_CHAR3 As Integer = 10
    Private Const HEADER_CHAR4 As Integer = 10
    Private Const HEADER_CHAR5 As Integer = 10
    Private Const HEADER_CHAR6 As Integer = 10
    ''' <summary>
    ''' The three labels share a width of ten characters, so the counts start in the same column.
    ''' </summary>
    Private Const HEADER_TOTAL_LABEL As String = "Total:    "
    Private Const HEADER_TOTAL_PAD As String = " "
    Private Const HEADER_MARKED_LABEL As String = "Marked:   "
    Private Const HEADER_MARKED_PAD As String = " "
    Private Const HEADER_MARKED_SEPARATOR As String = " "
    Private Const HEADER_UNMARKED_LABEL As String = "Unmarked: "
    Private Const HEADER_UNMARKED_PAD As String = " "
    Private Const HEADER_UNMARKED_SEPARATOR As String = " "

    ' PadString: a pad of at least one character, or the loop would not end.
    Private Const SINGLE_SPACED As Integer = 1

    ' GetFileEncoding: "1251", "cp1251" and "windows-1251" name code page 1251. The Replace call
    ' passes no options, so REGEX_GET_CODEPAGE sets its own case-insensitivity.
    Private Const REGEX_CODEPAGE As String = "^\d+$"
    Private Const REGEX_CODEPAGE2 As String = "^(cp|windows-?)\d+$"
    Private Const REGEX_GET_CODEPAGE As String = "(?i)^(?:cp|windows-?)?(\d+)$"
    Private Const REGEX_GET_CODEPAGE_GROUP As String = "$1"
    Private Const REGEX_UTF8 As String = "^utf-?8$"
    Private Const REGEX_UTF7 As String = "^utf-?7$"
    Private Const REGEX_UTF32 As String = "^utf-?32$"
    Private Const LOG_NO_ENCODING_BEGIN As String = "Unknown encoding """
    Private Const LOG_NO_ENCODING_END As String = """: the default encoding is used."
    Private Const LOG_ENCODING_ERROR_BEGIN As String = "The encoding """
    Private Const LOG_ENCODING_ERROR_END As String = """ could not be loaded: the default encoding is used."

    ' GenerateMasterASPX: four lines per entry, a comment and a Label whose ID and resource key
    ' carry the number. Zeros pad the number because an ID cannot hold a space.
    Private Const MASTER_ASPX_PATH As String = "Master.aspx"
    ''' <summary>
    ''' Entries run from 1 to 100, and a width of 3 fits the largest, giving IDs Label001 to
    ''' Label100.
    ''' </summary>
    Private Const MASTER_FIRST As Integer = 1
    Private Const MASTER_LAST As Integer = 100
    Private Const MASTER_LINE1_BEGIN As String = "<%-- Entry "
    Private Const MASTER_LINE1_WIDTH As Integer = 3
    Private Const MASTER_LINE1_PAD As String = "0"
    Private Const MASTER_LINE1_END As String = " --%>"
    Private Const MASTER_LINE2_BEGIN As String = "<asp:Label ID=""Label"
    Private Const MASTER_LINE2_WIDTH As Integer = 3
    Private Const MASTER_LINE2_PAD As String = "0"
    Private Const MASTER_LINE2_END As String = """ runat=""server"""
    Private Const MASTER_LINE3_BEGIN As String = "    meta:resourcekey=""Label"
    Private Const MASTER_LINE3_WIDTH As Integer = 3
    Private Const MASTER_LINE3_PAD As String = "0"
    Private Const MASTER_LINE3_END As String = """"
    Private Const MASTER_LINE4_BEGIN As String = "    Text=""Text "
    Private Const MASTER_LINE4_WIDTH As Integer = 3
    Private Const MASTER_LINE4_PAD As String = "0"
    Private Const MASTER_LINE4_END As String = """ />"

#Region "Source-code analysis & localizing"
    ''' <summary>
    ''' Collects the localizable strings of a file, sorts them and lists them with a summary header.
    ''' </summary>
    ''' <param name="sLocalizeExtension">Name of the localizable file, used in the log.</param>
    ''' <param name="sRawContent">Contents of the localizable file; receives the generated list.</param>
    ''' <param name="sMatchPattern">Pattern that marks a string as matched.</param>
    ''' <param name="sReplacePattern">Pattern that is replaced in every listed string.</param>
    ''' <param name="bFormat">Determines whether or not the list is written without line numbers.</param>
    Private Sub AnalyzeLocalizable(ByVal sLocalizeExtension As String, _
                                   ByRef sRawContent As String, _
                                   ByVal sMatchPattern As String, _
                                   ByVal sReplacePattern As String, _
                                   ByVal bFormat As Boolean)
        ' The closing log and debug lines follow the Try block, so they are written even when the
        ' analysis fails.
        modIO.WriteLog(LOG_ANALYZE_BEGIN & sLocalizeExtension & LOG_ANALYZE_END)
        modIO.WriteDebug(DEBUG_ANALYZE_BEGIN & sLocalizeExtension & DEBUG_ANALYZE_END)

        Dim n, i, nTotal As Integer
        Dim sItem As String = EMPTY_STRING
        ' The content moves to sOutput and the argument is cleared. The caller gets back only what
        ' sOutput holds at the end: the list, empty content as it came, or whatever was built when
        ' an exception was caught.
        Dim sOutput As String = sRawContent
        sRawContent = EMPTY_CONTENT

        Try
            If sOutput.Length >= MIN_CONTENT_LENGTH Then
                n = INITIAL_COUNT
                sItem = sOutput
                ' Each match runs from one double quote to the next on the same line, quotes
                ' included. A VB literal with a doubled quote such as "a""b" therefore yields two
                ' matches, "a" and "b".
                Dim mcMatches As MatchCollection = Regex.Matches(sOutput, REGEX_LOCALIZABLE)
                n = mcMatches.Count
                If n < MIN_MATCH_COUNT Then
                    WriteLog(LOG_FEW_MATCHES)
                End If
                modIO.WriteDebug(DEBUG_MATCHES_FOUND)
                ' VB array bounds are inclusive, so sItems has Count + 1 slots. The last slot
                ' stays Nothing, and Array.Sort moves that null to the front, where the loop below
                ' skips it.
                Dim sItems(n) As String
                Dim nMarked, nWidth As Integer
                Dim sMarkedPercent, sUnmarkedPercent As String
                For n = FIRST_MATCH_INDEX To mcMatches.Count - LAST_MATCH_OFFSET
                    sItems(n) = mcMatches(n).Value
                Next
                n = mcMatches.Count
                modIO.WriteDebug(DEBUG_SORT_BEGIN)
                ' Sorting uses the default culture-aware string comparison. Duplicates end up
                ' adjacent, and each is still listed and counted separately.
                Array.Sort(sItems)
                modIO.WriteDebug(DEBUG_SORT_END)
                sOutput = EMPTY_OUTPUT
                nTotal = INITIAL_TOTAL
                nMarked = INITIAL_MARKED
                ' nWidth is the digit count of the match count, so with 120 matches every line
                ' number is padded to three characters.
                nWidth = n.ToString().Length

                For i = FIRST_SORTED_INDEX To n
                    ' The test holds only when i is a multiple of PROGRESS_INTERVAL, 0 included.
                    ' For i = 1500, i / 1000 rounds to 2 and 2000 differs from 1500, so the
                    ' progress line appears at i = 0, 1000, 2000 and so on.
                    If Math.Round(Math.Round(i / PROGRESS_INTERVAL) * PROGRESS_MULTIPLIER) = i Then
                        modIO.WriteLog(LOG_PROGRESS)
                    End If
                    sItem = sItems(i)
                    ' In VB, comparing with Nothing is true for both a null and an empty string,
                    ' so the extra null slot becomes EMPTY_ITEM and is skipped. A real match
                    ' always has its two quotes and is never empty.
                    If sItem = Nothing Then
                        sItem = EMPTY_ITEM
                    End If
                    If sItem <> SKIPPED_ITEM Then
                        nTotal += TOTAL_STEP
                        Dim sFlag As String = UNMARKED_FLAG
                        ' An empty match pattern turns marking off, so every line gets
                        ' UNMARKED_FLAG and nMarked stays 0.
                        If sMatchPattern <> NO_MATCH_PATTERN Then
                            If Regex.IsMatch(sItem, sMatchPattern) Then
                                sFlag = MARKED_FLAG
                                nMarked += MARKED_STEP
                            End If
                        End If
                        ' Every part of the item matching sReplacePattern is deleted. This happens
                        ' after marking, so the match pattern always tests the literal as found.
                        If sReplacePattern <> NO_REPLACE_PATTERN Then
                            sItem = Regex.Replace(sItem, sReplacePattern, REPLACE_WITH)
                        End If
                        If bFormat Then
                            sOutput = sOutput & FORMAT_PREFIX & sFlag & FORMAT_SEPARATOR & sItem & Chr(FORMAT_LINE_END)
                        Else
                            ' nTotal has already been advanced and serves as the one-based line
                            ' number, so numbering starts at 1 even though the sorted array starts
                            ' with the skipped null slot.
                            sOutput = sOutput & PadString(nTotal.ToString(), nWidth, NUMBER_PAD) & NUMBER_SEPARATOR & sFlag & FLAG_SEPARATOR & sItem & Chr(LINE_END)
                        End If
                    End If
                Next

                sMarkedPercent = EMPTY_PERCENT_MARKED
                sUnmarkedPercent = EMPTY_PERCENT_UNMARKED
                ' With no strings, nTotal is 0 and the division is skipped, so the header shows
                ' zero counts and empty percentages.
                If nTotal >= MIN_TOTAL_FOR_PERCENT Then
                    ' With 1 marked of 300, the share is 0.33, rounded to 0 and raised to 1. With
                    ' 299 of 300, it is 99.67, rounded to 100 and lowered to 99. The unmarked
                    ' share is 100 minus the marked one, so the two always add to 100.
                    n = CInt(Math.Round(nMarked / nTotal * PERCENT_SCALE))
                    If n = PERCENT_ROUNDED_FULL And nMarked >= MIN_MARKED Then
                        n = PERCENT_MIN_NONZERO
                    End If
                    If n = PERCENT_FULL And Not (nMarked = nTotal) Then
                        n = PERCENT_MAX_PARTIAL
                    End If
                    sMarkedPercent = PadString(n.ToString(), PERCENT_WIDTH, PERCENT_PAD) & PERCENT_SIGN
                    sUnmarkedPercent = PadString((PERCENT_TOTAL - n).ToString(), PERCENT_WIDTH2, PERCENT_PAD2) & PERCENT_SIGN2
                End If

                ' The header goes in front of the finished list: title, rule, blank line, the
                ' three counts padded to the width of the total, and a blank line before the list.
                ' With 120 total and 7 marked, the marked line reads "Marked:     7   6%".
                sOutput = HEADER_TITLE & HEADER_RULE & Chr(HEADER_CHAR1) & Chr(HEADER_CHAR2) & _
                          HEADER_TOTAL_LABEL & PadString(nTotal.ToString(), nTotal.ToString().Length, HEADER_TOTAL_PAD) & Chr(HEADER_CHAR3) & _
                          HEADER_MARKED_LABEL & PadString(nMarked.ToString(), nTotal.ToString().Length, HEADER_MARKED_PAD) & HEADER_MARKED_SEPARATOR & sMarkedPercent & Chr(HEADER_CHAR4) & _
                          HEADER_UNMARKED_LABEL & PadString((nTotal - nMarked).ToString(), nTotal.ToString().Length, HEADER_UNMARKED_PAD) & HEADER_UNMARKED_SEPARATOR & sUnmarkedPercent & Chr(HEADER_CHAR5) & Chr(HEADER_CHAR6) & _
                          sOutput
            End If
        Catch ex As Exception
            ' A failure is only logged, no exception reaches the caller, and the done messages
            ' below are still written.
            WriteLog(LOG_ANALYZE_ERROR)
        End Try

        sRawContent = sOutput
        modIO.WriteLog(LOG_ANALYZE_DONE)
        modIO.WriteDebug(DEBUG_ANALYZE_DONE)
    End Sub

#End Region

#Region "Entity System"

    ''' <summary>
    ''' Pads keys or values such that both keys and values are aligned.
    ''' </summary>
    ''' <param name="sString">The string</param>
    ''' <param name="nPadding">how much padding</param>
    ''' <param name="sSpaces">pad character</param>
    ''' <returns>Returns processed string: both keys and values are aligned.</returns>
    Private Function PadString(ByVal sString As String,
                               ByVal nPadding As Integer,
                               ByVal sSpaces As String) As String
        ' Copies of sSpaces are put in front until the length reaches nPadding, so PadString("7",
        ' 3, "0") gives "007". A string already that long comes back unchanged, and a pad of
        ' several characters can overshoot nPadding.
        Dim sLine As String = sString
        Try
            ' And evaluates both sides, so a Nothing string or pad throws here, and the catch
            ' returns sString as given.
            While sLine.Length < nPadding And sSpaces.Length >= SINGLE_SPACED
                sLine = sSpaces & sLine
            End While
        Catch ex As Exception
            sLine = sString
        End Try
        Return sLine
    End Function

    ''' <summary>
    ''' Determines the character-encoding system to be used in processing.
    ''' </summary>
    ''' <param name="sString">The string</param>
    ''' <returns>Returns an encoding variable.</returns>
    Private Function GetFileEncoding(ByVal sString As String) As System.Text.Encoding
        ' The result starts as Encoding.Default and is replaced only on success, so an unknown
        ' name or a failed load still yields that default.
        Dim Encoding_Variable As System.Text.Encoding = System.Text.Encoding.Default
        Try
            ' The Replace strips the cp or windows prefix and keeps only the digits for
            ' Convert.ToInt32. A number too large for Int32, or a code page the platform cannot
            ' supply, throws and ends in the catch.
            If Regex.IsMatch(sString, REGEX_CODEPAGE, RegexOptions.IgnoreCase) Or Regex.IsMatch(sString, REGEX_CODEPAGE2, RegexOptions.IgnoreCase) Then
                Encoding_Variable = System.Text.Encoding.GetEncoding( _
                        System.Convert.ToInt32( _
                            Regex.Replace(sString, REGEX_GET_CODEPAGE, REGEX_GET_CODEPAGE_GROUP)))
            Else
                ' The UTF names must match in whole, in any case, with or without the hyphen, so
                ' "UTF8" and "utf-8" both select UTF8.
                If Regex.IsMatch(sString, REGEX_UTF8, RegexOptions.IgnoreCase) Then
                    Encoding_Variable = System.Text.Encoding.UTF8
                Else
                    If Regex.IsMatch(sString, REGEX_UTF7, RegexOptions.IgnoreCase) Then
                        Encoding_Variable = System.Text.Encoding.UTF7
                    Else
                        If Regex.IsMatch(sString, REGEX_UTF32, RegexOptions.IgnoreCase) Then
                            Encoding_Variable = System.Text.Encoding.UTF32
                        Else
                            'Default encoding: ANSI (uses the system's default language pack)
                            WriteLog(LOG_NO_ENCODING_BEGIN & sString & LOG_NO_ENCODING_END)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteLog(LOG_ENCODING_ERROR_BEGIN & sString & LOG_ENCODING_ERROR_END)
        End Try
        Return Encoding_Variable
    End Function

    ''' <summary>
    ''' Generates an ASPX file with numbered lines for every localizable entry.
    ''' </summary>
    Private Sub GenerateMasterASPX()
        ' Master.aspx is created in the current directory, and append is False, so any existing
        ' file is overwritten on each call.
        Dim sw As New System.IO.StreamWriter(MASTER_ASPX_PATH, False, System.Text.Encoding.Default)
        Dim i As Integer
        ' Each entry writes four lines, so the file holds 400. For entry 7 they are the comment
        ' "Entry 007", a Label with ID Label007, its resource key Label007 and the text "Text
        ' 007".
        For i = MASTER_FIRST To MASTER_LAST
            sw.WriteLine(MASTER_LINE1_BEGIN & PadString(i.ToString, MASTER_LINE1_WIDTH, MASTER_LINE1_PAD) & MASTER_LINE1_END)
            sw.WriteLine(MASTER_LINE2_BEGIN & PadString(i.ToString, MASTER_LINE2_WIDTH, MASTER_LINE2_PAD) & MASTER_LINE2_END)
            sw.WriteLine(MASTER_LINE3_BEGIN & PadString(i.ToString, MASTER_LINE3_WIDTH, MASTER_LINE3_PAD) & MASTER_LINE3_END)
            sw.WriteLine(MASTER_LINE4_BEGIN & PadString(i.ToString, MASTER_LINE4_WIDTH, MASTER_LINE4_PAD) & MASTER_LINE4_END)
        Next
        ' The StreamWriter buffers its output, so Close is what writes the last lines and releases
        ' the file.
        sw.Close()
    End Sub

#End Region

End Module
