' Backs up source files and rewrites each one line by line from its backup. Every double-quoted
' string on a line goes to modText.ApplyReplaceMatches, and the found and replaced counts are
' added into module totals. It also splits the bracketed blocks of a line into items for the debug
' log. MakeBackups runs the backup pass and carries a file's latest language setting to its later
' lines. ComputeBlocks turns brackets into control characters, then calls FindBlock until it
' returns False; FindBlock shortens the line and leaves each block in the shared currentblock
' field, which holds only the latest block.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ' MakeBackups' totals of its last run.
    Public totalbakfiles, totalbigbakfiles, totalbaklines, totaladdbaklines As Integer

    ' MakeBackups copies each file to its backup and reads it back from there.
    Private NotInheritable Class FileExtra
        ''' <summary>
        ''' Appended to the full file name, so "a.txt" backs up to "a.txt.bak".
        ''' </summary>
        Public Const backup_extension As String = ".bak"
        ' The big files of all runs.
        Public Shared slocstringpos As Integer
    End Class

    ' In "Backup" mode a line that sets the language ("Language = de") hands its value on.
    Private Const BackupLinePattern As String = "^\s*language\s*=\s*""?([\w-]*)""?\s*$", BackupLineReplacement As String = "$1"
    ' The texts of a line: its double-quoted strings.
    Private Const BackupMatchPattern As String = """[^""]*"""
    Private Const BackupLogPrefix As String = "Backups (mode ", BackupLogSuffix As String = ")", BackupFileLogText As String = "Backing up a file."
    Private Const BackupErrorText As String = "The backups stopped (mode ", BackupErrorFileText As String = ") in ", BackupErrorLineText As String = ", line "
    Private Const BackupDoneText As String = "Backups done."
    ''' <summary>
    ''' Joined with the totals to read, for example, "Big files: 2 of 10 files backed up."
    ''' </summary>
    Private Const BackupFilesText As String = "Big files: ", BackupFilesMiddleText As String = " of ", BackupFilesEndText As String = " files backed up."
    Private Const BackupLinesText As String = "Texts found: ", BackupLinesMiddleText As String = ", replaced: ", BackupLinesEndText As String = "."

    ' ComputeBlocks: "[" and "]" become control characters that no source text holds, so that a
    ' bracket left inside a block (nested or unbalanced) is reported.
    Private Const BlockOpenPattern As String = "\[", BlockClosePattern As String = "\]", BlockOpenCode As Integer = 1, BlockCloseCode As Integer = 2
    Private Const BlockPrefix As String = "[", BlockSuffix As String = "]", BlockKind As String = "BLOCK"
    ''' <summary>
    ''' Deleting every run of plain text from a wrapped block leaves only its outer brackets and any
    ''' leftover control character, which BlockErrorPattern then detects.
    ''' </summary>
    Private Const BlockItemPattern As String = "[^\[\]\x01\x02]+", BlockItemReplacement As String = "", BlockErrorPattern As String = "[\x01\x02]"
    Private Const BlockErrorText As String = "A bracket is left inside block ", BlockExceptionText As String = "The blocks of a line could not be processed."

    ''' <summary>The block that FindBlock took last, without its brackets.</summary>
    Private currentblock As String

    ''' <summary>
    ''' Walks a line's blocks: takes the text between the first opening character and the closing
    ''' character after it into currentblock and leaves the text after the block in line. Returns
    ''' False, and takes nothing, once no whole block is left.
    ''' </summary>
    Private Function FindBlock(ByRef line As String) As Boolean
        ' Text before the first opening character is dropped with the block.
        Dim blockStart As Integer = line.IndexOf(Chr(BlockOpenCode))
        If blockStart < 0 Then Return False
        ' The search starts after the opening character, so a closing character before it is
        ' skipped.
        Dim blockEnd As Integer = line.IndexOf(Chr(BlockCloseCode), blockStart + 1)
        If blockEnd < 0 Then Return False
        currentblock = line.Substring(blockStart + 1, blockEnd - blockStart - 1)
        ' For "x\x02y\x01ab\x02z" the block is "ab" and line becomes "z".
        line = line.Substring(blockEnd + 1)
        Return True
    End Function

#Region "Game File Actions"
    ''' <summary>
    ''' Selects files whose path matches the papermode regex and copies each one to its backup. It
    ''' reads the backup and writes each line to a new output file, after handing the line's quoted
    ''' strings to modText.ApplyReplaceMatches.
    ''' </summary>
    Private Sub MakeBackups(ByVal filestosearch() As String,
                            ByVal discmode As String,
                            ByVal papermode As String,
                            ByVal backup_regexsearch As String,
                            ByVal filename As String,
                            ByVal bup As Boolean,
                            ByVal encoding As Encoding)

        ' Published totals read zero while a run is in progress and are set only at the end.
        totalbakfiles = 0
        totalbigbakfiles = 0
        totalbaklines = 0
        totaladdbaklines = 0

        Dim i As Integer = 0
        Dim countfiles As Integer = 0
        Dim countbig As Integer = 0
        Dim countlines As Integer = 0
        Dim countadd As Integer = 0
        Dim lineadd As Integer = 0
        Dim addtext As Integer = 0
        Dim sloccount As Integer = 0
        Dim element As String = ""
        Dim sref As StreamReader = Nothing
        Dim swrite As StreamWriter = Nothing

        modIO.WriteDebug(BackupLogPrefix + discmode.ToString + BackupLogSuffix)

        Try

            If filestosearch.Length >= 1 Then
                For i = 0 To filestosearch.Length - 1

                    element = filestosearch(i)

                    ' A case-insensitive match anywhere in the path is enough.
                    If System.Text.RegularExpressions.Regex.IsMatch(element,
                                                                   papermode,
                                                                     RegexOptions.IgnoreCase) Then

                        modIO.WriteDebug(BackupFileLogText)

                        ' Overwriting keeps the backup a fresh copy of the current file on every
                        ' run.
                        System.IO.File.Copy(element, element + FileExtra.backup_extension, True)
                        countfiles = countfiles + 1

                        ' The output name is the full file name plus Options.OutputSuffix and
                        ' Options.OutputExtension, and it is truncated on each run.
                        sref = New StreamReader(element + FileExtra.backup_extension, encoding)
                        swrite = New StreamWriter(element + Options.OutputSuffix + Options.OutputExtension, False, encoding)

                        addtext = 0
                        lineadd = 0
                        Dim line As String = ""
                        Dim testreplacement As String = ""
                        ' sloccount is the 1-based number of the line being read and appears in
                        ' the error message.
                        sloccount = 0

                        While sref.EndOfStream = False
                            sloccount = sloccount + 1

                            line = sref.ReadLine()

                            Dim detectmodematch As MatchCollection
                            If discmode = "Backup" Then
                                ' A line the pattern fits is replaced whole by its captured value,
                                ' so any difference means a language line: "  Language =
                                ' \"de-AT\"" yields "de-AT", passed on lowercased as "de-at".
                                Dim replacedline As String = System.Text.RegularExpressions.Regex.Replace(line,
                                                                                                          BackupLinePattern,
                                                                                                          BackupLineReplacement,
                                                                                                          RegexOptions.IgnoreCase)

                                If replacedline <> line Then
                                    ' The value stays in effect for every later line of the same
                                    ' file until another language line appears.
                                    testreplacement = replacedline
                                End If

                            End If

                            ' Matching is pairwise: "a""b" yields the two strings "a" and "b".
                            detectmodematch = System.Text.RegularExpressions.Regex.Matches(line, BackupMatchPattern)

                            modText.ApplyReplaceMatches(line, detectmodematch, discmode, backup_regexsearch, filename, element, sloccount, filename, bup, testreplacement.ToLower, 0)
                            ' Both counts are read right after each call and summed for the file.
                            addtext = addtext + modText.LastReplaceCount
                            lineadd = lineadd + modText.LastFoundCount
                            ' Every line is written, including lines without strings, so the
                            ' output keeps the line count of the input.
                            swrite.WriteLine(line)

                        End While

                        ' A file is "big" when its found texts, not its lines, reach 4096.
                        If lineadd >= 4096 Then
                            countbig = countbig + 1

                            ' This counter is never reset here, so it keeps growing across runs.
                            FileExtra.slocstringpos = FileExtra.slocstringpos + 1
                        End If

                        ' A file's counts join the totals only after all of its lines are read.
                        countadd = countadd + addtext
                        countlines = countlines + lineadd

                        sref.Close()
                        swrite.Close()

                    End If
                Next
            End If

        Catch ex As Exception
            ' The Try wraps the whole loop, so the first error skips every remaining file. The
            ' counts of the failing file are lost, and its output stays partly written.
            If sref IsNot Nothing Then sref.Close()
            If swrite IsNot Nothing Then swrite.Close()
            LogError(BackupErrorText + discmode + BackupErrorFileText + element + BackupErrorLineText + sloccount.ToString)
        End Try

        ' The totals are published even after an error and cover only the files that completed.
        totalbakfiles = countfiles
        totalbigbakfiles = countbig
        totalbaklines = countlines
        totaladdbaklines = countadd

        modIO.WriteLog(BackupDoneText)
        modIO.WriteLog(BackupFilesText + totalbigbakfiles.ToString + BackupFilesMiddleText + totalbakfiles.ToString + BackupFilesEndText)
        modIO.WriteLog(BackupLinesText + totalbaklines.ToString + BackupLinesMiddleText + totaladdbaklines.ToString + BackupLinesEndText)

    End Sub

    ''' <summary>
    ''' Replaces the whole line only when it equals search ignoring case; a partial match changes
    ''' nothing.
    ''' </summary>
    Private Sub ReplaceIfSame(ByRef line As String, ByVal search As String, ByVal newtext As String)

        If line.ToUpper = search.ToUpper Then

            line = newtext

        End If

    End Sub

    ''' <summary>
    ''' One item of a bracket block, as ComputeBlocks hands it on. Nothing in the program says what
    ''' an item is for (nothing calls ComputeBlocks), so it is only written to the debug log.
    ''' </summary>
    Private Sub ComputeBlock(ByVal item As String, ByVal flag As Boolean, ByVal kind As String, ByVal colormode As Boolean)
        modIO.WriteDebug(kind & ": " & item)
    End Sub

    ''' <summary>
    ''' Logs each text item inside the line's bracket blocks and reports nested brackets.
    ''' </summary>
    Private Sub ComputeBlocks(ByVal line As String, ByVal colormode As Boolean)

        Try
            Dim block As String = ""
            Dim blockcount As Integer = 0

            ' The brackets are escaped in the patterns because they are regex metacharacters.
            line = System.Text.RegularExpressions.Regex.Replace(line, BlockOpenPattern, Chr(BlockOpenCode))
            line = System.Text.RegularExpressions.Regex.Replace(line, BlockClosePattern, Chr(BlockCloseCode))

            While FindBlock(line)

                block = currentblock
                ' The wrapper brackets are not control characters, so the error check below
                ' ignores them.
                block = BlockPrefix + block + BlockSuffix
                blockcount = blockcount + 1

                Dim blockmatches As MatchCollection
                Dim blockpattern As String = BlockItemPattern

                ' For "[a[b]c]" the first block is "a\x01b", and the leftover \x01 reports block
                ' 1. The rest, "c\x02", has no opening character, so the loop ends.
                If System.Text.RegularExpressions.Regex.IsMatch(System.Text.RegularExpressions.Regex.Replace(block, blockpattern, BlockItemReplacement), BlockErrorPattern) Then

                    LogError(BlockErrorText + blockcount.ToString)

                End If

                ' Items are split at any bracket or control character, so the block "a\x01b" logs
                ' "a" and "b".
                blockmatches = System.Text.RegularExpressions.Regex.Matches(block, blockpattern)

                Dim j As Integer = 0

                ' An empty block "[]" has no items and logs nothing.
                If blockmatches.Count >= 1 Then

                    For j = 0 To blockmatches.Count - 1

                        block = blockmatches(j).Value
                        ComputeBlock(block, False, BlockKind, colormode)

                    Next

                End If

            End While

        Catch ex As Exception

            ' Any exception ends the processing of the line's remaining blocks.
            LogError(BlockExceptionText)

        End Try

    End Sub

#End Region

End Module
