Imports System.Text.RegularExpressions

Partial Module Module1
    ' Hidden routines whose code this program does not hold: they do nothing, and a function returns Nothing.
    Public Function IlIIlIlIIllIlIlIIllllIII(ByVal source As String) As String
        Return Nothing
    End Function
    Public Function IlIIlIlIlIIlIIlIlIIIIlII(ByVal name As String) As System.Text.Encoding
        Return Nothing
    End Function
    Public Sub IlIIlIlIIlIIIIllIllIlIIl(ByVal message As String)
    End Sub

    Public Class clHiddenReport
        Public IlIIlIlIIllIlIlIIIllIlIl As String
        Public IlIIlIlIIllIIllllIIlIIIl As String
        Public IlIIlIlIIllIIllllIIlIIll As String
        Public IlIIlIlIIllIIIIlIIlIIlll As String
        Public IlIIlIlIIllIIIIlIIlIlIlI As String
    End Class
    Private Class clHiddenSettings
        Public IlIIlIlIIlIIIlllIIlIlIlI As Boolean
        Public IlIIlIlIlIIlIlIlIIlIlIII As String
        Public IlIIlIlIlIIlIlIlIIlIIlIl As String
    End Class
    Public IlIIlIlIIlIIIIlllIIlIIll As New clHiddenReport
    Private IlIIlIlIIlIIIIlllIIlIlIl As New clHiddenSettings
    Public IlIIlIlIIllIIlllIIlIIlll As New System.Text.StringBuilder
    Public IlIIlIlIIllIIlllIIlIIIll As New System.Text.StringBuilder
    Public IlIIlIlIIllIIlllIIlIlIII As New System.Text.StringBuilder
    Public IlIIlIlIIllIIllIlIIIIIll As Integer
    Public IlIIlIlIIllIIllIlIIIIIIl As Integer
    Public IllIIlIIIIllIlIlIIlIIIIl As Integer
    Public IllIIlIIIIllIIlIIIllIIll As Integer
    Public IllIIlIIIIllIIlIIIllIlIl As Integer
    Public IllIIlIIIIllIIlIIlllIllI As Integer
    Public IllIIlIIIIllIIlIlIlIlIIl As Integer
    Public IllIIlIIIIllIIlIlIlIIIll As Integer
    Public IllIIlIIIIllIIlIlIlIlIlI As Integer
    Public IllIIlIIIIllIIlIIlIllIII As Integer
    Public IllIIlIIIIllIIlIIIlIIllI As Integer
    Public IllIIlIIIIIllIIllIIlIlII As Integer
    Public IllIIlIIIIIllIIlIlllIlII As Integer
    Public IllIIlIIIIIllIIlIlllIlIl As Integer
    Public IllIIlIIIIIllIIllIlIlIII As Integer
    Public IllIIlIIIIIllIIllIIIIIlI As Integer
    Public IllIIlIIIIIllIIlIIlIIlll As Integer
    Public IllIIlIIIIIlIlIIIlIIIIlI As Integer
    Public IllIIlIIIIIlIlIIIllIlIlI As Integer
    Public IllIIlIIIIIlIIllIIllIIll As Integer
    Public IllIIlIIIIIlIIllIIllIIIl As Integer
    Public IllIIlIIIIIlIIllIIllIIlI As Integer
    Public IllIIlIIIIIlIIllIlllIIlI As Integer
    Public IllIIlIIIIIlIIIlIIlIIIll As Integer
    Public IllIIlIIIIIlIllllIIllIII As Integer
    Public IllIIlIIIIIlIlllIlIIIIIl As Integer
    Public IllIIlIIIIIlIlllIlllIIIl As Integer
    Public IllIIlIIIIIlIllllIIIIIll As Integer
    Public IllIIlIIIIIllIlIlIlIIIll As Integer
    Public IllIIlIIIIIllIlIlIlIIlll As Integer
    Public IllIIlIIIIIllIlIlIlIlIII As Integer
    Public IllIIlIIIIIllIlIlIIIIlll As Integer
    Public IllIIlIIIIllIlIlIIlIIlIl As String
    Public IllIIlIIIIllIIlIlIIllIIl As String
    Public IllIIlIIIIllIIlIlIIlIIll As String
    Public IllIIlIIIIllIIlIIlIIIlII As String
    Public IllIIlIIIIllIIlIIlIIIIlI As String
    Public IllIIlIIIIllIIlIIllIIIlI As String
    Public IllIIlIIIIllIIlIIIlllIIl As String
    Public IllIIlIIIIllIIlIIIIlIlIl As String
    Public IllIIlIIIIllIIlIlIIIlIIl As String
    Public IllIIlIIIIllIIlIlIIIlIlI As String
    Public IllIIlIIIIllIIlIlIIIIIlI As String
    Public IllIIlIIIIIllIIllIIllIlI As String
    Public IllIIlIIIIIllIIllIIlIIlI As String
    Public IllIIlIIIIIllIIlIlIIIlIl As String
    Public IllIIlIIIIIllIIlIllIlIII As String
    Public IllIIlIIIIIllIIlIIlllIlI As String
    Public IllIIlIIIIIllIIllIIIlIIl As String
    Public IllIIlIIIIIllIIllIIIIlII As String
    Public IllIIlIIIIIllIIllIIIIllI As String
    Public IllIIlIIIIIllIIlIlIlIIlI As String
    Public IllIIlIIIIIlIlIIlIIlIlII As String
    Public IllIIlIIIIIlIlIIIIllIllI As String
    Public IllIIlIIIIIlIlIIIIllIIIl As String
    Public IllIIlIIIIIlIlIIIIlllIlI As String
    Public IllIIlIIIIIlIlIIIIIlIllI As String
    Public IllIIlIIIIIlIlIIlIlIIlll As String
    Public IllIIlIIIIIlIlIIlIIIlIIl As String
    Public IllIIlIIIIIlIlIIlIIIIIIl As String
    Public IllIIlIIIIIlIlIIIlIlIIIl As String
    Public IllIIlIIIIIlIlIIIIlIIIIl As String
    Public IllIIlIIIIIlIlIIIIlIIlIl As String
    Public IllIIlIIIIIlIllIlIIllIII As String
    Public IllIIlIIIIIlIllIIlIIIIIl As String
    Public IllIIlIIIIIlIllIIllIIllI As String
    Public IllIIlIIIIIlIllIIIlllIIl As String
    Public IllIIlIIIIIlIllIIIllIIll As String
    Public IllIIlIIIIIlIllIIIllIIIl As String
    Public IllIIlIIIIIlIllIIIIlIIIl As String
    Public IllIIlIIIIIlIllIIlllIllI As String
    Public IllIIlIIIIIlIllIlIlIIllI As String
    Public IllIIlIIIIIlIllIlIlIIIll As String
    Public IllIIlIIIIIlIllIlIlIIIIl As String
    Public IllIIlIIIIIlIllIlIIIIIIl As String
    Public IllIIlIIIIIlIllIIlIlIllI As String
    Public IllIIlIIIIIlIllIIlIlIIlI As String
    Public IllIIlIIIIIlIllIIIlIlIII As String
    Public IllIIlIIIIIlIllIIIlIIIlI As String
    Public IllIIlIIIIIlIIlllIIlIIll As String
    Public IllIIlIIIIIlIIllIlIIlIIl As String
    Public IllIIlIIIIIlIIllIlIIIlII As String
    Public IllIIlIIIIIlIIllIlIIIlll As String
    Public IllIIlIIIIIlIIllIllIIIll As String
    Public IllIIlIIIIIlIIllIllIIlll As String
    Public IllIIlIIIIIlIIllIIllIlII As String
    Public IllIIlIIIIIlIIllIIIlIlll As String
    Public IllIIlIIIIIlIIllIlllIllI As String
    Public IllIIlIIIIIlIIlllIlIIIll As String
    Public IllIIlIIIIIlIIlllIIIIIll As String
    Public IllIIlIIIIIlIIlllIIIIIIl As String
    Public IllIIlIIIIIlIIlllIIIlIlI As String
    Public IllIIlIIIIIlIIlllIIIIIlI As String
    Public IllIIlIIIIIlIIllIlIllIIl As String
    Public IllIIlIIIIIlIIllIlIlIIlI As String
    Public IllIIlIIIIIlIIllIIlIIlIl As String
    Public IllIIlIIIIIlIIIllIIlIllI As String
    Public IllIIlIIIIIlIIIlIlIIIllI As String
    Public IllIIlIIIIIlIIIlIlIIlIlI As String
    Public IllIIlIIIIIlIIIlIllIIlll As String
    Public IllIIlIIIIIlIIIlIllIIIlI As String
    Public IllIIlIIIIIlIIIlIIlllIII As String
    Public IllIIlIIIIIlIIIlIIIlIIll As String
    Public IllIIlIIIIIlIIIlIIIlIIIl As String
    Public IllIIlIIIIIlIIIlIIIllIII As String
    Public IllIIlIIIIIlIIIlIlllIlll As String
    Public IllIIlIIIIIlIIIlIlllIIlI As String
    Public IllIIlIIIIIlIIIllIlIIlll As String
    Public IllIIlIIIIIlIIIllIIIIIIl As String
    Public IllIIlIIIIIlIIIllIIIlIlI As String
    Public IllIIlIIIIIlIIIlIlIlIIll As String
    Public IllIIlIIIIIlIllllIIllIIl As String
    Public IllIIlIIIIIlIlllIlIIlIlI As String
    Public IllIIlIIIIIlIlllIllIIllI As String
    Public IllIIlIIIIIlIlllIllIIIlI As String
    Public IllIIlIIIIIlIlllIIlllIII As String
    Public IllIIlIIIIIlIlllIIIlIllI As String
    Public IllIIlIIIIIlIlllIIIllIlI As String
    Public IllIIlIIIIIlIlllIIIlIlIl As String
    Public IllIIlIIIIIlIlllIlllIlll As String
    Public IllIIlIIIIIlIllllIlIIlll As String
    Public IllIIlIIIIIlIllllIIIIlIl As String
    Public IllIIlIIIIIlIlllIlIlIIIl As String
    Public IllIIlIIIIIlIlllIIlIIIll As String
    Public IllIIlIIIIIlIlllIIlIlIlI As String
    Public IllIIlIIIIIllIlIlIIllIlI As String
    Public IllIIlIIIIIllIlIIlIIIIll As String
    Public IllIIlIIIIIllIlIIllIIlII As String
    Public IllIIlIIIIIllIlIIllIlIlI As String
    Public IllIIlIIIIIllIlIIIllIlII As String
    Public IllIIlIIIIIllIlIIIlllIlI As String
    Public IllIIlIIIIIllIlIIIIllIlI As String
    Public IllIIlIIIIIllIlIIIIllIII As String
    Public IllIIlIIIIIllIlIIllllIlI As String
    Public IllIIlIIIIIllIlIlIIIlIII As String
    Public IllIIlIIIIIllIlIIlIllIIl As String

    Private Sub IlIIlIlIIllIIllIlIIIIllI(sFilePath As String, sText As String, sExcludeText As String, sFile As String, iStart As Integer, arrTypes As String(), arrPatterns As String())

        ' Headers go to all three report buffers before any checks, so a file with too few rules
        ' still gets a header.
        Dim sHeader As String = Chr(IllIIlIIIIllIlIlIIlIIIIl) & IllIIlIIIIllIlIlIIlIIlIl & IlIIlIlIIllIlIlIIllllIII(sFilePath) & IllIIlIIIIllIIlIlIIllIIl
        IlIIlIlIIllIIlllIIlIIlll.Append(sHeader)
        IlIIlIlIIllIIlllIIlIIIll.Append(sHeader)
        IlIIlIlIIllIIlllIIlIlIII.Append(sHeader)

        Dim sHints As String = IllIIlIIIIllIIlIlIIlIIll
        Dim sTextList As String = IllIIlIIIIllIIlIIlIIIlII
        Dim sTranslation As String = IllIIlIIIIllIIlIIlIIIIlI
        Dim sContext As String = IllIIlIIIIllIIlIIllIIIlI
        Dim sNotes As String = IllIIlIIIIllIIlIIIlllIIl
        ' Module totals are reset up front and set at the end even after a failure, so callers see
        ' the partial counts reached before the error.
        IlIIlIlIIllIIllIlIIIIIll = IllIIlIIIIllIIlIIIllIIll
        IlIIlIlIIllIIllIlIIIIIIl = IllIIlIIIIllIIlIIIllIlIl
        Dim bPending As Boolean = False
        Dim sBlockPattern As String = IllIIlIIIIllIIlIIIIlIlIl
        Dim i As Integer = IllIIlIIIIllIIlIIlllIllI
        Dim iReplaceTotal As Integer = IllIIlIIIIllIIlIlIlIlIIl
        Dim iFoundTotal As Integer = IllIIlIIIIllIIlIlIlIIIll
        Dim iLine As Integer = IllIIlIIIIllIIlIlIlIlIlI
        Dim sPath As String = IllIIlIIIIllIIlIlIIIlIIl
        ' Used for both reading and writing, so the copy keeps the source encoding. Falls back to
        ' the system default code page when no encoding rule exists.
        Dim oEncoding As System.Text.Encoding = System.Text.Encoding.Default
        Dim sRemovePattern As String = IllIIlIIIIllIIlIlIIIlIlI
        Dim sExcludePattern As String = IllIIlIIIIllIIlIlIIIIIlI

        Try
            If iStart >= IllIIlIIIIllIIlIIlIllIII Then

                Dim sLine As String
                Dim objReader As System.IO.StreamReader
                Dim lstLines As ArrayList
                Dim lstNewLines As ArrayList
                Dim sLanguage As String

                ' Read the settings for this file
                For i = IllIIlIIIIllIIlIIIlIIllI To iStart - IllIIlIIIIIllIIllIIlIlII
                    ' This constant is compared without ToUpper, so it must already be upper case
                    ' or no rule of this type will ever match. The same applies at 93 and 145.
                    If arrTypes(i).ToUpper = IllIIlIIIIIllIIllIIllIlI Then
                        oEncoding = IlIIlIlIlIIlIIlIlIIIIlII(arrPatterns(i))      ' Determine encoding of the file
                    End If
                    If arrTypes(i).ToUpper = IllIIlIIIIIllIIllIIlIIlI.ToUpper Then
                        sRemovePattern = arrPatterns(i)
                    End If
                    If arrTypes(i).ToUpper = IllIIlIIIIIllIIlIlIIIlIl.ToUpper Then
                        sExcludePattern = arrPatterns(i)
                    End If
                Next

                sPath = sFilePath
                sLine = IllIIlIIIIIllIIlIllIlIII
                ' The whole file is read and the reader closed before any writer is opened, so
                ' output may target the same path as the input.
                objReader = New System.IO.StreamReader(sPath, oEncoding)
                lstLines = New ArrayList()
                lstLines.Clear()

                While Not objReader.EndOfStream
                    sLine = objReader.ReadLine
                    lstLines.Add(sLine)
                End While
                objReader.Close()

                lstNewLines = New ArrayList()
                lstNewLines.Clear()

                sLanguage = IllIIlIIIIIllIIlIIlllIlI

                If lstLines.Count >= IllIIlIIIIIllIIlIlllIlII Then

                    For iLine = IllIIlIIIIIllIIlIlllIlIl To lstLines.Count
                        sLine = CStr(lstLines(iLine - IllIIlIIIIIllIIllIlIlIII))

                        Dim sCheckLine As String = sLine

                        ' The remove pattern only cleans the copy used for the exclude test; the
                        ' report and output still use the untouched line.
                        If sRemovePattern <> IllIIlIIIIIllIIllIIIlIIl Then
                            sCheckLine = Regex.Replace(sLine, sRemovePattern, IllIIlIIIIIllIIllIIIIlII)
                        End If

                        If sExcludePattern <> IllIIlIIIIIllIIllIIIIllI Then
                            ' Excluded text found in this line
                            If Regex.IsMatch(sCheckLine, sExcludePattern) Then
                                IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIlIlIIIllIlIl = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIlIlIIIllIlIl & Chr(IllIIlIIIIIllIIllIIIIIlI) & sLine & IllIIlIIIIIllIIlIlIlIIlI & Chr(IllIIlIIIIIllIIlIIlIIlll) & sPath & IllIIlIIIIIlIlIIlIIlIlII & iLine
                            End If
                        End If

                        For i = IllIIlIIIIIlIlIIIlIIIIlI To iStart - IllIIlIIIIIlIlIIIllIlIlI

                            If arrTypes(i).ToUpper = IllIIlIIIIIlIlIIIIllIllI Then
                                ' The language persists across lines until another line sets it,
                                ' so each replacement uses the most recent language declaration
                                ' above it.
                                Dim regexLanguage As Match = Regex.Match(sLine, arrPatterns(i), RegexOptions.IgnoreCase)
                                If regexLanguage.Groups.Item(IllIIlIIIIIlIlIIIIllIIIl).Success Then
                                    sLanguage = regexLanguage.Groups.Item(IllIIlIIIIIlIlIIIIlllIlI).ToString
                                End If
                            End If

                            If arrTypes(i).ToUpper = IllIIlIIIIIlIlIIIIIlIllI.ToUpper Then
                                Dim regexMatch As Match = Regex.Match(sLine, arrPatterns(i), RegexOptions.IgnoreCase)
                                Dim sBlockText As String = sLine

                                If regexMatch.Success Then
                                    bPending = True
                                    sBlockPattern = arrPatterns(i)
                                    Dim bFound As Boolean = False

                                    ' The block marker is stripped before the hint, context, note
                                    ' and translation patterns are tried, so they see only the
                                    ' payload.
                                    sBlockText = Regex.Replace(sBlockText, arrPatterns(i), IllIIlIIIIIlIlIIlIlIIlll, RegexOptions.IgnoreCase)

                                    regexMatch = Regex.Match(sBlockText & IllIIlIIIIIlIlIIlIIIlIIl, IllIIlIIIIIlIlIIlIIIIIIl, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        ' Hints and notes accumulate across the lines of a block,
                                        ' while context and translation keep only the last match.
                                        sHints = sHints & IllIIlIIIIIlIlIIIlIlIIIl & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIlIIIIlIIIIl).ToString.Trim) & IllIIlIIIIIlIlIIIIlIIlIl & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIllIlIIllIII).ToString.Trim) & IllIIlIIIIIlIllIIlIIIIIl
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & IllIIlIIIIIlIllIIllIIllI, IllIIlIIIIIlIllIIIlllIIl, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sContext = IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIllIIIllIIll).ToString.Trim)
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & IllIIlIIIIIlIllIIIllIIIl, IllIIlIIIIIlIllIIIIlIIIl, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sNotes = sNotes & IllIIlIIIIIlIllIIlllIllI & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIllIlIlIIllI).ToString.Trim) & IllIIlIIIIIlIllIlIlIIIll & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIllIlIlIIIIl).ToString.Trim) & IllIIlIIIIIlIllIlIIIIIIl
                                        bFound = True
                                    End If

                                    regexMatch = Regex.Match(sBlockText & IllIIlIIIIIlIllIIlIlIllI, IllIIlIIIIIlIllIIlIlIIlI, RegexOptions.IgnoreCase)
                                    If regexMatch.Success Then
                                        sTranslation = IllIIlIIIIIlIllIIIlIlIII & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIllIIIlIIIlI).ToString.Trim) & IllIIlIIIIIlIIlllIIlIIll & IlIIlIlIIllIlIlIIllllIII(regexMatch.Groups.Item(IllIIlIIIIIlIIllIlIIlIIl).ToString.Trim) & IllIIlIIIIIlIIllIlIIIlII
                                        bFound = True
                                    End If

                                    If Not bFound Then
                                        ' Block text that carries none of the known entries is
                                        ' either reported as a problem or collected as plain text
                                        ' for the translation entry.
                                        If Regex.IsMatch(sBlockText, IllIIlIIIIIlIIllIlIIIlll) Then
                                            IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIIl = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIIl & IllIIlIIIIIlIIllIllIIIll & sFilePath & IllIIlIIIIIlIIllIllIIlll & iLine.ToString & IllIIlIIIIIlIIllIIllIlII & Chr(IllIIlIIIIIlIIllIIllIIll) & sLine & Chr(IllIIlIIIIIlIIllIIllIIIl) & Chr(IllIIlIIIIIlIIllIIllIIlI)
                                        Else
                                            sTextList = sTextList & IlIIlIlIIllIlIlIIllllIII(sBlockText.Trim) & IllIIlIIIIIlIIllIIIlIlll
                                        End If
                                    End If
                                End If
                            End If

                            If arrTypes(i).ToUpper = IllIIlIIIIIlIIllIlllIllI Then
                                ' Unlike the other rules, replace patterns match case-sensitively.
                                Dim colMatches As MatchCollection = Regex.Matches(sLine, arrPatterns(i))
                                If colMatches.Count >= IllIIlIIIIIlIIllIlllIIlI Then
                                    modText.ApplyReplaceMatches(sLine, colMatches, IllIIlIIIIIlIIlllIlIIIll, sExcludeText, sFile, sPath, iLine, sText, True, sLanguage.ToLower, IllIIlIIIIIlIIlllIIIIIll)
                                    ' The helper exposes counts for one call only, so they are
                                    ' added to the running totals right after each call.
                                    iReplaceTotal = iReplaceTotal + modText.LastReplaceCount
                                    iFoundTotal = iFoundTotal + modText.LastFoundCount
                                End If
                            End If
                        Next

                        ' A block stays open while consecutive lines match the last block pattern
                        ' seen. It is flushed on the first line that no longer matches, so a block
                        ' running to the end of the file is never flushed.
                        If bPending Then
                            If Not Regex.IsMatch(sLine, sBlockPattern, RegexOptions.IgnoreCase) Then
                                If sTranslation <> IllIIlIIIIIlIIlllIIIIIIl Then
                                    IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIlllIIIlIlI & sTranslation
                                    If sTextList <> IllIIlIIIIIlIIlllIIIIIlI Then
                                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIllIlIllIIl & sTextList & IllIIlIIIIIlIIllIlIlIIlI
                                    End If
                                    If sHints <> IllIIlIIIIIlIIllIIlIIlIl Then
                                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIIllIIlIllI & IllIIlIIIIIlIIIlIlIIIllI & sHints & IllIIlIIIIIlIIIlIlIIlIlI
                                    End If
                                    If sContext <> IllIIlIIIIIlIIIlIllIIlll Then
                                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIIlIllIIIlI & IllIIlIIIIIlIIIlIIlllIII & sContext & IllIIlIIIIIlIIIlIIIlIIll
                                    End If
                                    If sNotes <> IllIIlIIIIIlIIIlIIIlIIIl Then
                                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIIlIIIllIII & IllIIlIIIIIlIIIlIlllIlll & sNotes & IllIIlIIIIIlIIIlIlllIIlI
                                    End If
                                    IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIll & IllIIlIIIIIlIIIllIlIIlll
                                Else
                                    ' A block closed without any translation entry is reported to
                                    ' the same list as unrecognised block lines, with file and
                                    ' line number.
                                    IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIIl = IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIllllIIlIIIl & IllIIlIIIIIlIIIllIIIIIIl & sFilePath & IllIIlIIIIIlIIIllIIIlIlI & iLine.ToString & IllIIlIIIIIlIIIlIlIlIIll & Chr(IllIIlIIIIIlIIIlIIlIIIll) & IllIIlIIIIIlIllllIIllIIl & Chr(IllIIlIIIIIlIllllIIllIII) & Chr(IllIIlIIIIIlIlllIlIIIIIl)
                                End If

                                ' Translation, hints, notes, context and text list are cleared so
                                ' the next block starts empty.
                                bPending = False
                                sTranslation = IllIIlIIIIIlIIlllIIIIIIl
                                sTextList = IllIIlIIIIIlIlllIlIIlIlI
                                sHints = IllIIlIIIIIlIlllIllIIllI
                                sContext = IllIIlIIIIIlIlllIllIIIlI
                                sNotes = IllIIlIIIIIlIlllIIlllIII
                            End If
                        End If

                        ' Exactly one output line is added per input line, which the count check
                        ' before writing relies on.
                        lstNewLines.Add(sLine)
                    Next

                    If IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIIlIIIlllIIlIlIlI Then

                        ' A mismatch means lines were lost or added, so it is reported, but the
                        ' file is still written.
                        If lstLines.Count <> lstNewLines.Count Then
                            IlIIlIlIIlIIIIllIllIlIIl(IllIIlIIIIIlIlllIIIlIllI & sFilePath & IllIIlIIIIIlIlllIIIllIlI)
                        End If

                        ' Write out the new file
                        Dim objWriter As New System.IO.StreamWriter(sPath & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl, False, oEncoding)
                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIIIlIIlIIlll &= IllIIlIIIIIlIlllIIIlIlIl & sPath & Chr(IllIIlIIIIIlIlllIlllIIIl)

                        If IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl <> IllIIlIIIIIlIlllIlllIlll Then
                            IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIIIlIIlIIlll &= IllIIlIIIIIlIllllIlIIlll & sPath & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl & Chr(IllIIlIIIIIlIllllIIIIIll)
                        End If

                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIIIlIIlIlIlI &= IllIIlIIIIIlIllllIIIIlIl & IllIIlIIIIIlIlllIlIlIIIl & Regex.Replace(sPath, IllIIlIIIIIlIlllIIlIIIll, IllIIlIIIIIlIlllIIlIlIlI) & IllIIlIIIIIllIlIlIIllIlI & IlIIlIlIIllIlIlIIllllIII(sPath) & IllIIlIIIIIllIlIIlIIIIll

                        If IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl <> IllIIlIIIIIllIlIIllIIlII Then
                            IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIIIlIIlIlIlI &= IllIIlIIIIIllIlIIllIlIlI & Regex.Replace(sPath & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl, IllIIlIIIIIllIlIIIllIlII, IllIIlIIIIIllIlIIIlllIlI) & IllIIlIIIIIllIlIIIIllIlI & IlIIlIlIIllIlIlIIllllIII(sPath & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIlIII & IlIIlIlIIlIIIIlllIIlIlIl.IlIIlIlIlIIlIlIlIIlIIlIl) & IllIIlIIIIIllIlIIIIllIII
                        End If

                        IlIIlIlIIlIIIIlllIIlIIll.IlIIlIlIIllIIIIlIIlIlIlI &= IllIIlIIIIIllIlIIllllIlI & Chr(IllIIlIIIIIllIlIlIlIIIll)

                        If lstNewLines.Count >= IllIIlIIIIIllIlIlIlIIlll Then
                            For iLine = IllIIlIIIIIllIlIlIlIlIII To lstNewLines.Count
                                sLine = CStr(lstNewLines(iLine - IllIIlIIIIIllIlIlIIIIlll))
                                If iLine = lstNewLines.Count Then
                                    ' The last line is written without a line break, so no extra
                                    ' empty line is appended.
                                    objWriter.Write(sLine)
                                Else
                                    objWriter.WriteLine(sLine)
                                End If
                            Next
                        End If

                        objWriter.Close()
                    End If

                End If

            End If

        Catch ex As Exception
            ' Any failure, including unreadable files or invalid patterns, is logged with the path
            ' and the line being processed. The rest of the file is not processed.
            IlIIlIlIIlIIIIllIllIlIIl(IllIIlIIIIIllIlIlIIIlIII & sPath & IllIIlIIIIIllIlIIlIllIIl & iLine.ToString)
        End Try

        IlIIlIlIIllIIllIlIIIIIll = iReplaceTotal
        IlIIlIlIIllIIllIlIIIIIIl = iFoundTotal

    End Sub

End Module
