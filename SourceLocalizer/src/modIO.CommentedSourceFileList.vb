' Reads a UTF-8 source file line by line, reshapes each line according to a mode string and a few
' flags, and collects the lines that survive in two places: the caller's clMasString list and a
' local text block. Each line first gets an optional mode step. It is then dropped if it opens a
' function definition; otherwise its quotes, slashes, whitespace and comments are cleaned,
' continuation lines are split out, and non-empty results are kept. After reading, the list may be
' sorted. When a prefix is given, the text block is appended to the shared Module1.sCommentString,
' so repeated calls stack their blocks there in call order.
Partial Module modIO

    ' CreateCommentedSourceFileList: messages.
    Private Const sListFileText As String = "Listing the source lines for "
    Private Const sListFileEnd As String = "..."
    Private Const sStatusReading As String = "Reading the source file..."
    Private Const sPullingFunctions As String = "Pulling functions..."
    Private Const sCommentFilePrefix As String = "Comment: "
    Private Const sCommentFileSuffix As String = ""
    Private Const sOpeningFile As String = "Opening "
    Private Const sLinesAddedText As String = "Lines added: "
    Private Const sFileErrorText As String = "The source file could not be read: "
    Private Const sListDoneText As String = "The source list is done."

    ' CreateCommentedSourceFileList: the modes that FunctionKeyWordStr names, and the text a
    ' skipped header or footer line becomes (empty, so that it is dropped as sEmptyLine).
    Private Const sModeSkipHeader As String = "SKIPHEADER"
    Private Const sModeSkipFooter As String = "SKIPFOOTER"
    Private Const sModeEndMarker As String = "ENDMARKER"
    Private Const sModeBracket As String = "BRACKET"
    Private Const sModeUpperCase As String = "UPPERCASE"
    ''' <summary>
    ''' In SKIPHEADER mode, lines numbered 1 through iHeaderLines are emptied, so with 1 only the
    ''' first line of the file is lost.
    ''' </summary>
    Private Const iHeaderLines As Integer = 1
    Private Const sHeaderReplacement As String = ""
    Private Const sFooterReplacement As String = ""
    Private Const sEndMarkerReplacement As String = "END"
    Private Const sOpenBracket As String = "\{"
    Private Const sOpenBracketReplacement As String = ""
    Private Const sUpperPattern As String = "\s+"
    Private Const sUpperReplacement As String = " "

    ' CreateCommentedSourceFileList: line cleanup. Function definitions are left out; doubled
    ' quotes become single ones, and comment slashes at the start or end go.
    Private Const sfunctionPreserveLine As String = "^\s*function\b"
    Private Const sDoubleQuoteGood As String = """"""
    Private Const sDoubleQuoteReplacementGood As String = """"
    Private Const sStartEndSlashesDoubleGood As String = "^//|//$"
    Private Const sStartEndReplacement As String = ""
    Private Const sStartEndSlashesSingleGood As String = "^/|/$"
    Private Const sStartEndReplacementSingle As String = ""
    Private Const sBodyPatternA As String = "^\s+"
    Private Const sBodyReplacementA As String = ""
    Private Const sBodyPatternB As String = "\s+$"
    Private Const sBodyReplacementB As String = ""
    ' With "comment" in sCommentLine, comment lines are emptied (and so dropped); doc comments
    ' (''') stay.
    Private Const sCommentMarker As String = "COMMENT"
    Private Const sCommentLinePattern As String = "^\s*'"
    Private Const sCommentSkipPattern As String = "^\s*'''"
    Private Const sCommentLineReplacement As String = ""
    ' A line continued with " _" is added, then trimmed of the continuation until none is left.
    Private Const sLineBreakPattern As String = "\s_$"
    ''' <summary>
    ''' The removal pattern is the same as the test pattern, so each pass of the continuation loop
    ''' strips exactly one trailing " _" that the loop has just matched.
    ''' </summary>
    Private Const sLineBreakRemove As String = sLineBreakPattern
    Private Const sLineBreakReplacement As String = ""

    ' CreateCommentedSourceFileList: sentinels, counts and separators (character codes: 10 line
    ' feed, 58 colon). The block reads "prefix:", then one line each, then an empty line.
    Private Const sNoComment As String = ""
    Private Const sNoPrefix As String = ""
    Private Const sEmptyLine As String = ""
    Private Const sSSBlankString As String = ""
    Private Const giStringBuilderableSize As Integer = 0
    Private Const iInitialLineCount As Integer = 0
    Private Const iLineNumberStart As Integer = 0
    Private Const iLineStep As Integer = 1
    Private Const iLineStepA As Integer = 1
    Private Const iLineStepB As Integer = 1
    Private Const iMinimumTextLength As Integer = 0
    Private Const iLineBreakChar As Integer = 10
    Private Const iLineEndChar As Integer = 10
    Private Const iPrefixChar1 As Integer = 58
    Private Const iPrefixChar2 As Integer = 10
    Private Const iTextEndChar As Integer = 10

    ' CreateCommentedSourceFileList: filler state. These take part only in statements whose
    ' results nothing reads.

    Public Sub CreateCommentedSourceFileList(ByVal SourceFileAddressin As String, ByRef SourceFileContentarg As clMasString, ByVal PreserveSapienFunctions As Boolean, ByVal CommentString As String, ByVal CommentPrefix As String, ByVal FunctionKeyWordStr As String, ByVal wasHeader As Boolean, ByVal sCommentLine As String)
        Dim mystr As System.Text.StringBuilder
        Dim Fileline As String, LineNumber As Integer, LinesAdded As Integer
        Dim IsCommentBeforeFunctionDef As Boolean
        Dim FunctionNameMatch As System.Text.RegularExpressions.Match

        Call WriteLog(sListFileText & CommentString & sListFileEnd)
        mystr = New System.Text.StringBuilder
        ' giStringBuilderableSize reserves room only; the text block starts empty. A negative size
        ' throws here, outside the Try.
        mystr.Capacity = giStringBuilderableSize
        Fileline = sSSBlankString
        LinesAdded = iInitialLineCount
        IsCommentBeforeFunctionDef = False
        ' sCommentLine must not be Nothing: ToUpper on it would throw here, before the Try. The
        ' test is case-insensitive, so "comment" or "Comments" also switches comment removal on.
        If sCommentLine.ToUpper.Contains(sCommentMarker) Then
            IsCommentBeforeFunctionDef = True
        End If
        Call WriteStatus(sStatusReading)
        Call WriteDebug(sPullingFunctions)
        If CommentString <> sNoComment Then
            Call WriteDebug(sCommentFilePrefix & CommentString & sCommentFileSuffix)
        End If
        Call WriteDebug(sOpeningFile & SourceFileAddressin)
        Dim fileReader As IO.StreamReader = Nothing
        Try
            If IO.File.Exists(SourceFileAddressin) Then
                fileReader = New IO.StreamReader(SourceFileAddressin, System.Text.Encoding.UTF8)
                ' LineNumber counts physical lines from 1, and only the SKIPHEADER test reads it.
                ' An empty file never enters the loop, which leaves both outputs untouched.
                LineNumber = iLineNumberStart
                Do Until fileReader.EndOfStream
                    LineNumber += iLineStep
                    Fileline = fileReader.ReadLine()
                    ' FunctionKeyWordStr can equal at most one of the mode constants, so at most
                    ' one of these mode steps runs for any line.
                    If FunctionKeyWordStr = sModeSkipHeader Then
                        If LineNumber <= iHeaderLines Then
                            Fileline = sHeaderReplacement
                        End If
                    End If
                    If FunctionKeyWordStr = sModeSkipFooter Then
                        ' EndOfStream is checked after ReadLine, so it is already true while the
                        ' last line is in hand; that is how SKIPFOOTER and ENDMARKER find the
                        ' final line.
                        If fileReader.EndOfStream Then
                            Fileline = sFooterReplacement
                        End If
                    End If
                    If FunctionKeyWordStr = sModeEndMarker Then
                        If fileReader.EndOfStream Then
                            ' The "END" marker then goes through the same cleanup as any other
                            ' line and is kept, because it is not empty.
                            Fileline = sEndMarkerReplacement
                        End If
                    End If
                    If FunctionKeyWordStr = sModeBracket Then
                        Fileline = Fileline
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sOpenBracket, sOpenBracketReplacement)
                    End If
                    If FunctionKeyWordStr = sModeUpperCase Then
                        ' Uppercasing comes before whitespace collapsing. For example, "  a\tb"
                        ' becomes " A B", and the trimming below removes the leading space unless
                        ' wasHeader is set.
                        Fileline = Fileline.ToUpper
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sUpperPattern, sUpperReplacement)
                    End If
                    ' The match runs on the text after the mode step. "  Function Foo()" matches
                    ' because of \s* and IgnoreCase, while "Functional" does not because of \b. A
                    ' matching line is not added to either output.
                    FunctionNameMatch = System.Text.RegularExpressions.Regex.Match(Fileline, sfunctionPreserveLine, System.Text.RegularExpressions.RegexOptions.IgnoreCase)
                    If Not FunctionNameMatch.Success Then
                        ' Each pair of quote characters becomes one quote, so a""b gives a"b.
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sDoubleQuoteGood, sDoubleQuoteReplacementGood)
                        ' One leading and one trailing "//" go first, then one single slash at
                        ' each end. For example, "//abc/" becomes "abc/" and then "abc". This runs
                        ' before trimming, so "  //x" keeps its slashes and ends up as "//x".
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sStartEndSlashesDoubleGood, sStartEndReplacement)
                        Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sStartEndSlashesSingleGood, sStartEndReplacementSingle)
                        ' With wasHeader set, indentation and trailing spaces are kept. A line of
                        ' only spaces then stays non-empty and is added.
                        If Not wasHeader Then
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sBodyPatternA, sBodyReplacementA)
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sBodyPatternB, sBodyReplacementB)
                        End If
                        If IsCommentBeforeFunctionDef Then
                            ' Doc comments are kept: "''' doc" survives, while "' note" is emptied
                            ' and later skipped as an empty line.
                            If Not System.Text.RegularExpressions.Regex.IsMatch(Fileline, sCommentSkipPattern) And System.Text.RegularExpressions.Regex.IsMatch(Fileline, sCommentLinePattern) Then
                                Fileline = sCommentLineReplacement
                            End If
                        End If
                        ' Every continued form is added before it is trimmed. For example, "x = 1
                        ' _" adds "x = 1 _", then "x = 1", and counts 2 in LinesAdded; "a _ _"
                        ' adds three entries.
                        Do While System.Text.RegularExpressions.Regex.IsMatch(Fileline, sLineBreakPattern)
                            LinesAdded += iLineStepA
                            SourceFileContentarg.Add(Fileline)
                            mystr.Append(Fileline & Chr(iLineBreakChar))
                            Fileline = System.Text.RegularExpressions.Regex.Replace(Fileline, sLineBreakRemove, sLineBreakReplacement)
                        Loop
                        ' Empty results are never stored. This covers blank source lines, skipped
                        ' header or footer lines, and emptied comment lines.
                        If Fileline <> sEmptyLine Then
                            LinesAdded += iLineStepB
                            SourceFileContentarg.Add(Fileline)
                            mystr.Append(Fileline & Chr(iLineEndChar))
                        End If
                    End If
                Loop
                fileReader.Close()
            End If
            ' Only the list is handed to Sort; mystr keeps the lines in reading order.
            If PreserveSapienFunctions Then
                SourceFileContentarg.Sort()
            End If
            Call WriteDebug(sLinesAddedText & LinesAdded.ToString)
            ' With no prefix, the text block built in mystr is discarded. A missing file still
            ' appends a block here, consisting only of the prefix line.
            If CommentPrefix <> sNoPrefix Then
                ' For prefix "A" and kept lines "x" and "y", this appends "A:" LF "x" LF "y" LF,
                ' and the next step adds the final LF.
                Module1.sCommentString.Append(CommentPrefix & Chr(iPrefixChar1) & Chr(iPrefixChar2) & mystr.ToString)
                ' When no lines were kept, the block is just "A:" plus LF, with no closing empty
                ' line.
                If mystr.Length > iMinimumTextLength Then
                    Module1.sCommentString.Append(Chr(iTextEndChar))
                End If
            End If
        Catch ex As Exception
            ' On a read failure, the lines added so far stay in SourceFileContentarg, and no block
            ' is appended to sCommentString.
            If fileReader IsNot Nothing Then fileReader.Close()
            Call LogError(sFileErrorText & SourceFileAddressin)
        End Try
        ' The closing log line is written whether or not an error was caught.
        Call WriteLog(sListDoneText)
    End Sub

End Module

Partial Module Module1
    ''' <summary>The text blocks that CreateCommentedSourceFileList collects, one after another.</summary>
    Public sCommentString As New System.Text.StringBuilder
End Module
