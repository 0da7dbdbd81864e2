Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ''' <summary>
    ''' Converts a byte array into a raw hex string.
    ''' </summary>
    ''' <param name="bytes">The byte array.</param>
    ''' <returns></returns>
    Public Function strtohex(ByVal bytes() As Byte) As String
        ' Hex() gives uppercase digits with no leading zero, so single-digit results are padded to
        ' keep two characters per byte. For example, {10, 255} gives "0AFF", and an empty array
        ' gives "".
        Dim strreturn As String = ""
        Dim i As Integer = 0

        If bytes.Length >= 1 Then

            For i = 0 To bytes.Length - 1

                If Hex(bytes(i)).Length = 1 Then

                    strreturn += "0"

                End If

                strreturn += Hex(bytes(i))

            Next
        End If
        Return strreturn
    End Function

#Region "Game File Actions"
    Private Sub MakeBackups(ByVal filestosearch() As String,
                            ByVal discmode As String,
                            ByVal papermode As String,
                            ByVal backup_regexsearch As String,
                            ByVal filename As String,
                            ByVal bup As Boolean,
                            ByVal encoding As Encoding)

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

        modIO.FileSet(BackupLogPrefix + discmode.ToString + BackupLogSuffix)

        Try

            If filestosearch.Length >= 1 Then
                For i = 0 To filestosearch.Length - 1

                    element = filestosearch(i)

                    ' Only paths matching the papermode pattern (ignoring case) are copied,
                    ' rewritten and counted.
                    If System.Text.RegularExpressions.Regex.IsMatch(element,
                                                                   papermode,
                                                                     RegexOptions.IgnoreCase) Then

                        modIO.FileSet(BackupFileLogText)

                        ' Any earlier backup is overwritten. The reader below opens this copy, so
                        ' the copy must happen first.
                        System.IO.File.Copy(element, element + FileExtra.backup_extension, True)
                        countfiles = countfiles + 1

                        Dim sref As New StreamReader(element + FileExtra.backup_extension, encoding)
                        Dim swrite As New StreamWriter(element + Slocextension.extension_string, False, encoding)

                        addtext = 0
                        lineadd = 0
                        Dim line As String = ""
                        ' testreplacement starts empty for each file. Within a file it keeps the
                        ' last line that BackupLinePattern changed, because unchanged lines leave
                        ' it alone.
                        Dim testreplacement As String = ""
                        sloccount = 0

                        While sref.EndOfStream = False
                            sloccount = sloccount + 1

                            line = sref.ReadLine()

                            Dim detectmodematch As MatchCollection
                            If discmode = "Backup" Then
                                Dim replacedline As String = System.Text.RegularExpressions.Regex.Replace(line,
                                                                                                          BackupLinePattern,
                                                                                                          BackupLineReplacement,
                                                                                                          RegexOptions.IgnoreCase)

                                If replacedline <> line Then
                                    testreplacement = replacedline
                                End If

                            End If

                            ' BackupMatchPattern is matched case-sensitively, unlike the other
                            ' patterns here.
                            detectmodematch = System.Text.RegularExpressions.Regex.Matches(line, BackupMatchPattern)

                            modText.readuntil(line, detectmodematch, discmode, backup_regexsearch, backup_regexsearch, element, sloccount, filename, bup, testreplacement.ToLower, 0)
                            addtext = addtext + modText.countaddsuffix
                            lineadd = lineadd + modText.countaddstr
                            swrite.WriteLine(line)

                        End While

                        ' A file counts as big once its added-string total reaches 4096 or more.
                        If lineadd >= 4096 Then
                            countbig = countbig + 1

                            FileExtra.slocstringpos = FileExtra.slocstringpos + 1
                        End If

                        countadd = countadd + addtext
                        countlines = countlines + lineadd

                        sref.Close()
                        swrite.Close()

                    End If
                Next
            End If

        Catch ex As Exception
            ' One exception stops the whole loop. element and sloccount name the file and the
            ' 1-based line where it stopped.
            LogError(BackupErrorText + discmode + BackupErrorFileText + element + BackupErrorLineText + sloccount.ToString)
        End Try

        ' These run after the Try, so files finished before an error are still counted and logged.
        totalbakfiles = countfiles
        totalbigbakfiles = countbig
        totalbaklines = countlines
        totaladdbaklines = countadd

        modIO.WriteLog(BackupDoneText)
        modIO.WriteLog(BackupFilesText + totalbigbakfiles.ToString + BackupFilesMiddleText + totalbakfiles.ToString + BackupFilesEndText)
        modIO.WriteLog(BackupLinesText + totalbaklines.ToString + BackupLinesMiddleText + totaladdbaklines.ToString + BackupLinesEndText)

    End Sub

    Private Sub ReplaceIfSame(ByRef line As String, ByVal search As String, ByVal newtext As String)

        ' The whole line must equal search, ignoring case. For example, "end" matches "END", but
        ' "end if" does not.
        If line.ToUpper = search.ToUpper Then

            line = newtext

        End If

    End Sub

    Private Sub ComputeBlocks(ByVal line As String, ByVal colormode As Boolean)

        Try
            Dim block As String = ""
            Dim blockcount As Integer = 0

            line = System.Text.RegularExpressions.Regex.Replace(line, BlockOpenPattern, Chr(BlockOpenCode))
            line = System.Text.RegularExpressions.Regex.Replace(line, BlockClosePattern, Chr(BlockCloseCode))

            ' After each successful FindBlock call, the block is read from currentblock.
            While FindBlock(line)

                block = currentblock
                block = BlockPrefix + block + BlockSuffix
                blockcount = blockcount + 1

                Dim blockmatches As MatchCollection
                Dim blockpattern As String = BlockItemPattern

                ' Leftover text that matches BlockErrorPattern is only reported. The block is
                ' still processed, and blockcount in the report is 1-based.
                If System.Text.RegularExpressions.Regex.IsMatch(System.Text.RegularExpressions.Regex.Replace(block, blockpattern, BlockItemReplacement), BlockErrorPattern) Then

                    LogError(BlockErrorText + blockcount.ToString)

                End If

                blockmatches = System.Text.RegularExpressions.Regex.Matches(block, blockpattern)

                Dim j As Integer = 0

                If blockmatches.Count >= 1 Then

                    For j = 0 To blockmatches.Count - 1

                        block = blockmatches(j).Value
                        ComputeBlock(block, False, BlockKind, colormode)

                    Next

                End If

            End While

        Catch ex As Exception

            ' Any exception drops the remaining blocks of this line.
            LogError(BlockExceptionText)

        End Try

    End Sub

#End Region

End Module
