' Reads a catalog text file as UTF-8, one line at a time, and appends its lines to a list the
' caller passes in. In the encoded format each line is cleaned, checked against a pattern and
' Base64-decoded; in the plain format lines are added unchanged. The list can be sorted
' afterwards, and progress goes to the debug, log and status outputs. The module-level fields
' supply the messages, patterns, format names and counter start and step values, so they must be
' assigned before LoadCatalogLines is called.
Imports System.IO
Imports System.Text.RegularExpressions

Partial Module modIO

    Public gstrFormatPlain As String
    Public gstrLoadSectionTitle As String
    Public gstrEmptyValue As String
    Public gstrLanguageSuffix As String
    Public gstrLanguagePrefix As String
    Public gstrDefaultLanguage As String
    Public gstrInitialLine As String
    Public gstrCleanupPattern As String
    Public gstrEncodedLinePattern As String
    Public gstrLinesLoadedText As String
    Public gstrCleanupReplacement As String
    Public gstrReadErrorText As String
    Public gstrFormatEncoded As String
    Public gstrTraceText As String
    Public gstrReadingFileText As String
    Public gintLoopTotal As Integer
    Public gintLastLineState As Integer
    Public gintEncodedIncrement As Integer
    Public gblnLanguageOptionAApplied As Boolean
    Public gintLinesRead As Integer
    Public gintStateIncrement As Integer
    Public gblnLoadInProgress As Boolean
    Public gintPlainIncrement As Integer
    Public gintLoopMarker As Integer
    Public gintLoopStep As Integer
    Public gstrKeySource As String
    Public gstrContextSource As String
    Public gblnDecodedFlag As Boolean
    Public gblnLanguageOptionB As Boolean
    Public gintLineStateReset As Integer
    Public gintCountIncrement As Integer
    Public gblnPlainFlag As Boolean
    Public gstrContextCopy As String
    Public gintTailStep As Integer
    Public gintLineIncrement As Integer
    Public gintMatchReset As Integer
    Public gintOptionValue As Integer
    Public gblnEncodedOption As Boolean
    Public gintEncodedMarker As Integer
    Public gintMatchCounter As Integer
    Public gintLoopStepCopy As Integer
    Public gblnEncodedOptionApplied As Boolean
    Public gintPlainMarkerValue As Integer
    Public gblnMatchFlag As Boolean
    Public gintReservedValue As Integer
    Public gintMatchStep As Integer
    Public gintLineNumberStep As Integer
    Public gblnFinishApplied As Boolean
    Public gblnReadFlag As Boolean
    Public gblnReadFlagSource As Boolean
    Public gintLineNumberStart As Integer
    Public gintEncodedStep As Integer
    Public gintPlainMarker As Integer
    Public gintBufferLength As Integer
    Public gstrSortKeySource As String
    Public gintTailSnapshot As Integer
    Public gstrMatchKey As String
    Public gblnLanguageOptionBApplied As Boolean
    Public gintLineMarker As Integer
    Public gintOptionValueApplied As Integer
    Public gblnCleanupFlag As Boolean
    Public gintLineMarkerValue As Integer
    Public gblnCloseFlagSource As Boolean
    Public gintLoopMarkerValue As Integer
    Public gblnOptionValueEnabled As Boolean
    Public gintPlainStep As Integer
    Public gblnFinishFlag As Boolean
    Public gintStateSnapshot As Integer
    Public gblnCloseFlag As Boolean
    Public gstrKeyCopy As String
    Public gintLineCountStart As Integer
    Public gblnPlainFlagSource As Boolean
    Public gstrMatchKeySource As String
    Public gintPlainTotal As Integer
    Public gintTailTotal As Integer
    Public gstrSortKey As String
    Public gintEncodedTotal As Integer
    Public gblnLanguageOptionA As Boolean
    Public gintMatchTotal As Integer
    Public gblnMatchFlagSource As Boolean
    Public gblnDecodedFlagSource As Boolean
    Public gblnCleanupFlagSource As Boolean
    Public gintEncodedMarkerValue As Integer

    ''' <summary>
    ''' Lines are appended to clLines, so any entries already in it are kept. If strFormat matches
    ''' neither format name, the file is still read but nothing is added.
    ''' </summary>
    Public Sub LoadCatalogLines(ByVal strFileName As String, ByRef clLines As modText.clMasString, ByVal blnSort As Boolean, ByVal strSectionName As String,
                                ByVal strLanguage As String, ByVal strFormat As String)
        'Read the catalog file and fill the given list
        Dim sbBuffer As New System.Text.StringBuilder
        Dim intLineNumber As Integer
        Dim strLine As String
        Dim srReader As StreamReader
        Dim intLineCount As Integer

        Call WriteDebug(gstrTraceText)

        ' Setting a negative length throws ArgumentOutOfRangeException; this runs outside the Try,
        ' so that error goes back to the caller.
        sbBuffer.Length = gintBufferLength

        strLine = gstrInitialLine
        intLineCount = gintLineCountStart

        Call WriteLog(gstrLoadSectionTitle)

        Call WriteLog(strSectionName)

        ' The language is logged only when it differs from the configured default.
        If strLanguage <> gstrDefaultLanguage Then
            Call WriteLog(gstrLanguagePrefix & strLanguage & gstrLanguageSuffix)
        End If

        Call WriteStatus(gstrReadingFileText & strFileName)

        Try

            ' If the file is missing, nothing is added, but the sort and the status message still
            ' run; the status reports the starting count.
            If File.Exists(strFileName) Then

                srReader = New StreamReader(strFileName, System.Text.Encoding.UTF8)

                intLineNumber = gintLineNumberStart
                Do Until srReader.EndOfStream
                    intLineNumber = intLineNumber + gintLineNumberStep

                    strLine = srReader.ReadLine

                    ' The encoded format is tested first, so if both format names hold the same
                    ' text, the encoded branch wins.
                    If strFormat = gstrFormatEncoded Then

                        ' Cleanup runs before the pattern test, so the pattern sees the cleaned
                        ' line, not the raw text.
                        strLine = Regex.Replace(strLine, gstrCleanupPattern, gstrCleanupReplacement)

                        ' Lines that fail the pattern are skipped and not counted.
                        If Regex.IsMatch(strLine, gstrEncodedLinePattern) Then

                            ' Text that is not valid Base64 throws FormatException. Control then
                            ' goes to the Catch, which skips the sort and the count message; lines
                            ' added before that point stay in clLines.
                            strLine = System.Text.Encoding.UTF8.GetString(Convert.FromBase64String(strLine))
                            clLines.Add(strLine)
                            intLineCount = intLineCount + gintEncodedIncrement

                        End If

                    ElseIf strFormat = gstrFormatPlain Then

                        clLines.Add(strLine)
                        ' Count example: with a start of 0, an increment of 1 and three plain
                        ' lines, the status shows 3.
                        intLineCount = intLineCount + gintPlainIncrement

                    End If

                Loop

                srReader.Close()

            End If

            If blnSort Then
                ' Sorting covers the whole list, including entries that were there before this
                ' call.
                clLines.Sort()
            End If

            Call WriteStatus(gstrLinesLoadedText & intLineCount.ToString)

        Catch ex As Exception
            ' srReader stays Nothing if the failure happens before the file is opened, so it is
            ' closed only when it exists.
            If srReader IsNot Nothing Then srReader.Close()
            Call LogError(gstrReadErrorText & strFileName)
        End Try

    End Sub
End Module
