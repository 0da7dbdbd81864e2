Imports System.IO
Imports System.Text.RegularExpressions

Partial Module modIO

    ' Write out the text data file
    Public Sub SaveBaseFile(ByVal fn As String)

        Dim exported As Integer = 0

        Try
            Dim lines As Integer

            SetCurrentFile(FMT_STRING_PATH_CHANGE_TASK_BAR + fn)

            ' Passing False overwrites any existing file. Encoding.UTF8 makes StreamWriter write a
            ' byte order mark.
            Dim TextFile As New StreamWriter(fn, False, System.Text.Encoding.UTF8)

            ' write Visual Studio file header

            TextFile.WriteLine(TEXT_DATABASE_DISCLAIMER_HEADER)
            TextFile.WriteLine(TEXT_DATABASE_DISCLAIMER_1)
            TextFile.WriteLine(TEXT_DATABASE_DISCLAIMER_FORMAT_2)
            TextFile.WriteLine(TEXT_DATABASE_DISCLAIMER_3)
            ' Day, month and year are written without zero padding, in day-month-year order.
            TextFile.WriteLine(TEXT_DATABASE_GENERATION_DATE_PREFIX & DateTime.Now.Day.ToString() & "-" & DateTime.Now.Month.ToString() & "-" & DateTime.Now.Year.ToString() & TEXT_DATABASE_DISCLAIMER_GENERATION_DATE_SUFFIX)
            TextFile.WriteLine(TEXT_DATABASE_DISCLAIMER_FOOTER)
            TextFile.WriteLine(TEXT_DATABASE_GENERATOR_BY)
            TextFile.WriteLine(TEXT_DATABASE_GENERATOR_URL_LABEL)
            TextFile.WriteLine(TEXT_DATABASE_GENERATOR_ARTICLE_URL)
            TextFile.WriteLine(TEXT_DATABASE_GENERATOR_FOOTER)
            TextFile.WriteLine(TEXT_DATABASE_VS_START_HEADER)

            lines = _LB.GetLineCount()

            If lines >= 1 Then

                For j As Integer = 0 To lines - 1

                    Dim strType As String = RES_TEXT_TYPE_FIGHT
                    Dim strVariable As String = RES_TEXT_VAR_SAY
                    Dim strDescription As String = ""
                    Dim strText As String = ""
                    Dim bLocalizable As Boolean = True

                    ' ----------------------- Read and set the resources ------------------------
                    _LB.GetResourceDetailsFull(j, strType, strVariable, strDescription, strText, bLocalizable)

                    ' Only entries with a description or a variable other than the SAY default are
                    ' written and counted. Entries with neither are skipped.
                    If strDescription <> RES_TEXT_DESCRIPTION_NONE Or strVariable <> RES_TEXT_VAR_SAY Then

                        exported += 1

                        ' Only the type and text are escaped. The description and variable go out
                        ' unchanged.
                        strType = Regex.Replace(strType, RES_TEXT_ESCAPE_FIND_1, RES_TEXT_ESCAPE_REPLACE_1)
                        strType = Regex.Replace(strType, RES_TEXT_ESCAPE_FIND_2, RES_TEXT_ESCAPE_REPLACE_2)
                        strText = Regex.Replace(strText, RES_TEXT_ESCAPE_FIND_3, RES_TEXT_ESCAPE_REPLACE_3)
                        strText = Regex.Replace(strText, RES_TEXT_ESCAPE_FIND_4, RES_TEXT_ESCAPE_REPLACE_4)

                        ' ----------------------- Output the resources ------------------------

                        Dim bBlock As Boolean = False

                        If Not bLocalizable Then
                            bBlock = True
                            TextFile.WriteLine(RES_TEXT_FLAG_LOCKED)
                        End If

                        ' An entry with a variable but no description is flagged as unnamed. It
                        ' still gets an empty name after the variable prefix.
                        If strDescription = RES_TEXT_DESCRIPTION_NONE And strVariable <> RES_TEXT_VAR_SAY Then
                            bBlock = True
                            TextFile.WriteLine(RES_TEXT_FLAG_UNNAMED)
                        End If

                        ' Empty text writes neither the comment line nor the resource line, so the
                        ' block is shorter.
                        If strText <> "" Then
                            TextFile.WriteLine(RES_TEXT_COMMENT_PREFIX + strText + RES_TEXT_COMMENT_SUFFIX)
                        End If

                        TextFile.WriteLine(RES_TEXT_VARIABLE_PREFIX + strDescription)

                        ' A locked entry and an unnamed entry share one end marker. It is written
                        ' only when at least one flag line opened the block.
                        If bBlock Then
                            TextFile.WriteLine(RES_TEXT_FLAG_END)
                        End If

                        If strText <> "" Then
                            TextFile.WriteLine(RES_TEXT_RES_PREFIX + strText + RES_TEXT_RES_SUFFIX)
                        End If

                        TextFile.WriteLine(RES_TEXT_BLOCK_PREFIX + strType + RES_TEXT_BLOCK_SUFFIX)
                        TextFile.WriteLine(RES_TEXT_VARIABLE_DESCRIPTION_PREFIX + strVariable + RES_TEXT_DESCRIPTION_SUFFIX)
                        TextFile.WriteLine("")

                    End If

                Next

            End If

            TextFile.Close()

            ' Reports how many entries were exported, not how many lines were written.
            SetCurrentFile(FMT_STRING_PATH_CHANGE_CLOSE + exported.ToString())

        Catch ex As Exception
            ' Any failure is reported only with the file name. The exception details are
            ' discarded.
            LogError(CANT_GENERATE_FILE + fn)
        End Try

    End Sub


    ' Write out the game language data file
    Public Sub SaveGameResFile(ByVal fn As String)

        Dim J As Integer
        Dim ResEntry As GameResEntry = Nothing

        Try
            SetCurrentFile(FMT_STRING_PATH_CHANGE_TASK_BAR + fn)

            Call AllocateResGameData(ResEntry)

            Dim TextFile As New StreamWriter(fn, False, System.Text.Encoding.UTF8)

            TextFile.WriteLine(RES_GAME_FILE_HEADER)
            TextFile.WriteLine(RES_TEXT_START)

            If _BGameLanguageDataFile.Count >= 1 Then

                For J = 0 To _BGameLanguageDataFile.Count - 1

                    ResEntry = CType(_BGameLanguageDataFile(J), GameResEntry)

                    Dim strValue As String = ""
                    Dim strName As String = ""
                    Dim strComment As String = ""
                    Dim strAttributes As String = ""

                    strValue = ResEntry.value
                    strName = ResEntry.ResName
                    strComment = ResEntry.ResComment
                    strAttributes = RES_GAME_ATTRIBUTES

                    ' The quest attribute is appended before escaping, so it is escaped along with
                    ' the base attributes.
                    If ResEntry.ResType = RES_TEXT_TYPE_QUEST Then
                        strAttributes &= RES_GAME_QUEST_ATTRIBUTE
                    End If

                    EscapeText(strValue)
                    EscapeText(strName)
                    EscapeText(strComment)
                    EscapeText(strAttributes)

                    TextFile.WriteLine(RES_GAME_LINE_FORMAT, strValue, strName, strComment, strAttributes)

                Next

            End If

            TextFile.Close()

            ' Every entry is written, so the whole list count is reported.
            SetCurrentFile(FMT_STRING_PATH_CHANGE_CLOSE + _BGameLanguageDataFile.Count.ToString())

        Catch ex As Exception
            LogError(CANT_GENERATE_FILE + fn)
        End Try

    End Sub

End Module
