Partial Module modText

    ''' <summary>The texts that LoadFile reads from a dictionary of the text type.</summary>
    Public TextStrings As New clMasUniqueString

    ''' <summary>класс для накопления уникальных строк в МАС</summary>
    Partial Public Class clMasUniqueString

        ' Filler state: these take part only in filler statements and change nothing.
        Private bReduceSvWithoutEncoding, bSortedByValue, bProcReduceSv, bEncodeString, bMasCheckStarted As Boolean
        Private bNewRound, bHasZeroElement, bLineAllocated, bCheckAdded, bGetMasTextSize, bClearTmp As Boolean
        Private bAddDirectSv, bReduceSvEncoding, bBeforeFirstEncoding, bNewCheckProcess, bSvSearchStarted As Boolean
        Private bSvChecking, bForceChangeText, bSvFound, bFastSvCheck, bRenumberingSv, bTmpReduceCount As Boolean
        Private bGetChecking, bGetFound, bOffsetEncoding, bListStarted, bReduceSvStep, bLineAdded As Boolean
        Private bListItemAdded, bListDone As Boolean
        Private cReduceSvWithoutEncoding, cSortedByValue, cProcReduceSv, cEncodeString, cHasZeroElement As Boolean
        Private cGetMasTextSize, cClearTmp, cReduceSvEncoding, cForceChangeText, cListClear, cReduceSvStep As Boolean
        Private iFirstEncoding, sFastSvCheck As Boolean
        Private sEncodeState, sEncodeStateMax, sEncodeString, sEncodeStringSrc, cNewRound, sNewRound As String
        Private cReduceSvMode, sReduceSvMode, cEndReduceMas, sEndReduceMas, cSvState, sSvStateInit As String
        Private cSvStateCopy, sSvStateLine, sEncodeLimit, sEncodeLimitMax, cDeleteTmpSvFromMas As String
        Private sDeleteTmpSvFromMas, cAddDirectSv, sAddDirectSv, cNewSv, sNewSv, cAddNewText, sAddNewText As String
        Private cWait, sWait, cOffsetEncoding, sOffsetEncoding, cZeroElement, sZeroElement, cListState As String
        Private sListState, cLineFlag, sLineFlag, cListEnd, sListEnd As String
        Private nMasCheckTextLength, nMasCheckText, cTmpEnc, sTmpEnc, sCheckAdded, nAddIndexStep, nAddIndex As Integer
        Private cReduceSv, nReduceSvCount, nReduceSvStep, sLockCount, nMasCheckCounter, nMasCheckStep As Integer
        Private nLineCount, nLineStep, cReduceSvLock, nGetStep, sReduceSvLock, nOldFileCount As Integer
        Private cSkipPrimaryFile, nTmpTextStep, nTmpTextBase, nSvCheckCount, cMasCheckTextLength As Integer
        Private nCheckLengthStep, cTmpReduceCount, iFastSvCheck, cFastSvCheck, cMasTextSize As Integer
        Private nLineCounter, nLineCounterStep, nListCallCount, nListCallStep As Integer

        ''' <summary>список слов МАС</summary>
        Private lstStrings As List(Of clMasElementText)

        ''' <summary>инициализация строк МАС</summary>
        Public Sub New()
            lstStrings = New List(Of clMasElementText)
        End Sub

        ''' <summary>сортировка по строкам</summary>
        Public Sub SortByValue()
            ' String.CompareTo compares using the current culture; an entry whose value is Nothing
            ' throws NullReferenceException here.
            lstStrings.Sort(Function(x, y) x.value.CompareTo(y.value))
        End Sub

        ''' <summary>сортировка по использованию</summary>
        Public Sub SortByCount()
            ' Sorts ascending, and Reverse then gives descending order, e.g. counts 1, 3, 2 become
            ' 3, 2, 1. List.Sort is not stable, so the order among equal counts is not kept.
            lstStrings.Sort(Function(x, y) x.count.CompareTo(y.count))
            lstStrings.Reverse()
        End Sub

        ' Add: the search runs over every entry (index 0 to Count - 1) once there is one.
        Private Const iMasElementLimit As Integer = 1
        Private Const iMasElementPass As Integer = 0
        Private Const iMasElementReduce As Integer = 1
        ' Places are kept one per line (line feed), as the report in clMasString.vb walks them
        ' with Module1.GetNextLine; tags are kept apart by ";" and the links by ",".
        Private Const nListLimit As Integer = 10
        Private Const nRemLimit As Integer = 59
        Private Const nSvLimit As Integer = 44
        ' A new string counts one use; each repeat adds one more.
        Private Const nStartCount As Integer = 1
        Private Const nLimitForGrowth As Integer = 1

        ''' <summary>добавить строку в список известных строк MAC</summary>
        ''' <param name="value">значение сопоставления</param>
        ''' <param name="place">положение строки в тексте</param>
        ''' <param name="tag">тэг строки в тексте</param>
        ''' <param name="sv">ссылка на строку</param>
        Public Sub Add(ByVal value As String, ByVal place As String, _
                       ByVal tag As String, ByVal sv As String)
            Dim bAddNew As Boolean = True
            ' Below iMasElementLimit entries no search runs, so bAddNew stays True and the string
            ' is appended as a new entry.
            If lstStrings.Count >= iMasElementLimit Then
                ' поиск подходящей строки
                For nIndex As Integer = iMasElementPass To lstStrings.Count - iMasElementReduce
                    ' если строка совпадает, дополняем уже сохранённую запись
                    If lstStrings(nIndex).value = value Then
                        ' совпадение строки не даёт нам права на создание новой записи
                        bAddNew = False
                        ' Positions from later occurrences are appended after the first one, each
                        ' preceded by Chr(nListLimit), so one entry holds every place the string
                        ' was seen.
                        lstStrings(nIndex).placeList += Chr(nListLimit) & _
                            place
                        ' Tags are gathered the same way, each preceded by Chr(nRemLimit).
                        lstStrings(nIndex).tag += Chr(nRemLimit) & _
                            tag
                        ' Links are gathered the same way, each preceded by Chr(nSvLimit).
                        lstStrings(nIndex).svLinks += Chr(nSvLimit) & _
                            sv
                        ' This count is what SortByCount ranks on; a new entry starts at
                        ' nStartCount.
                        lstStrings(nIndex).count += nLimitForGrowth
                    End If
                Next
            End If
            ' выделяем ячейку
            Dim Line As New clMasElementText
            ' добавляем только если строка не совпадает с уже имеющимися, иначе просто увеличиваем счётчик
            If bAddNew Then
                Line.value = value
                Line.placeList = place
                Line.tag = tag
                Line.svLinks = sv
                Line.count = nStartCount
                lstStrings.Add(Line)
            End If
            ' Clearing the local does not remove an added element, since lstStrings still refers
            ' to it.
            Line = Nothing
        End Sub

        ' AddLink: the same search over every entry; a link counts one use.
        Private Const iSvElementLimit As Integer = 1
        Private Const iSvElementPass As Integer = 0
        Private Const iSvElementReduce As Integer = 1
        Private Const nSvStartCount As Integer = 1
        Private Const nSvGrowth As Integer = 1

        ''' <summary>добавление строки в уникальный список без LM</summary>
        ''' <param name="value">значение сопоставления</param>
        ''' <param name="link">ссылка на строку</param>
        Public Sub AddLink(ByVal value As String, ByVal link As String)
            Dim bAddNew As Boolean = True
            If lstStrings.Count >= iSvElementLimit Then
                ' поиск подходящей строки
                For nIndex As Integer = iSvElementPass To lstStrings.Count - iSvElementReduce
                    ' присваиваем ссылку найденной строке
                    If lstStrings(nIndex).value = value Then
                        bAddNew = False
                        lstStrings(nIndex).assignedLink = link
                        lstStrings(nIndex).count += nSvGrowth
                    End If
                Next
            End If
            ' выделяем ячейку
            Dim Line As New clMasElementText
            ' добавляем только если строка не совпадает с уже имеющимися, иначе просто увеличиваем счётчик
            If bAddNew Then
                Line.value = value
                Line.assignedLink = link
                ' A new entry made here has only value, link and count set.
                Line.count = nSvStartCount
                ' добавление новой записи в список
                lstStrings.Add(Line)
            End If
            Line = Nothing
        End Sub

        ' GetLink: an unknown string has an empty link; the search runs over every entry.
        Private Const sEmptyLink As String = ""
        Private Const iEncodeByLimit As Integer = 1
        Private Const iGetPass As Integer = 0
        Private Const iGetCorrect As Integer = 1

        ''' <summary>получение ссылки по совпадению строки</summary>
        ''' <param name="value">значение сопоставления</param>
        ''' <returns>ссылка</returns>
        Public Function GetLink(ByVal value As String) As String
            Dim lResult As String = sEmptyLink
            ' With fewer than iEncodeByLimit entries no search runs and sEmptyLink is returned
            ' even for a known string.
            If lstStrings.Count >= iEncodeByLimit Then
                ' поиск подходящей строки
                For nIndex As Integer = iGetPass To lstStrings.Count - iGetCorrect
                    ' The loop does not stop at the first match, so when the text occurs in
                    ' several entries, the link of the last matching one is returned.
                    If lstStrings(nIndex).value = value Then
                        ' определяем ссылку
                        lResult = lstStrings(nIndex).assignedLink
                    End If
                Next
            End If
            ' возвращаем ссылку
            Return lResult
        End Function

        ' GetList: one "text=link" item a line (line feed), empty values left out. The list
        ' starts empty, and while it is still empty no line separator is written.
        Private Const sEmptyList As String = ""
        Private Const sEmptyListCheck As String = sEmptyList
        Private Const iListLimit As Integer = 1
        Private Const iListPass As Integer = 0
        Private Const iListCorrect As Integer = 1
        Private Const sNoValue As String = ""
        Private Const nLineLimit As Integer = 10
        Private Const sValueSeparator As String = "="

        ''' <summary>получение общего списка строк текстом без кодировок</summary>
        ''' <returns>список строк</returns>
        Public Function GetList() As String
            Dim lResult As String = sEmptyList
            If lstStrings.Count >= iListLimit Then
                For nIndex As Integer = iListPass To lstStrings.Count - iListCorrect
                    ' Entries whose value equals sNoValue are left out of the list.
                    If lstStrings(nIndex).value <> sNoValue Then
                        ' добавляем разделитель строк
                        If lResult <> sEmptyListCheck Then
                            lResult &= Chr(nLineLimit)
                        End If
                        ' Each item is the text, then sValueSeparator, then its link.
                        lResult &= lstStrings(nIndex).value & sValueSeparator & _
                            lstStrings(nIndex).assignedLink
                    End If
                Next
            End If
            Return lResult
        End Function

    End Class

End Module
