Option Explicit On
Option Strict Off

Imports System.Text.RegularExpressions

Partial Module modText
    Public gnCount01, gnCount02, gnCount03, gnCount04, gnCount05, gnCount06, gnCount07, gnCount08, gnCount09, gnCount10, gnCount11, gnCount12 As Integer
    Public gnCount13, gnCount14, gnCount15, gnCount16, gnCount17, gnCount18, gnCount19, gnCount20, gnCount21, gnCount22, gnCount23, gnCount24 As Integer
    Public gnCount25, gnCount26, gnCount27, gnCount28, gnCount29, gnCount30, gnCount31, gnCount32, gnCount33, gnCount34, gnCount35, gnCount36 As Integer
    Public gnCount37, gnCount38, gnCount39, gnCount40, gnCount41, gnCount42, gnCount43, gnCount44, gnCount45, gnCount46, gnCount47, gnCount48 As Integer
    Public gnCount49, gnCount50, gnCount51, gnCount52, gnCount53, gnCount54, gnCount55, gnCount56, gnCount57, gnCount58, gnCount59, gnCount60 As Integer
    Public gnCount61, gnCount62, gnCount63, gnCount64, gnCount65, gnCount66, gnCount67 As Integer
    Public gbFlag01, gbFlag02, gbFlag03, gbFlag04, gbFlag05, gbFlag06, gbFlag07, gbFlag08, gbFlag09, gbFlag10, gbFlag11, gbFlag12, gbFlag13 As Boolean
    Public gbFlag14, gbFlag15, gbFlag16, gbFlag17, gbFlag18, gbFlag19, gbFlag20, gbFlag21, gbFlag22, gbFlag23, gbFlag24, gbFlag25, gbFlag26 As Boolean
    Public gbFlag27, gbFlag28, gbFlag29, gbFlag30, gbFlag31, gbFlag32, gbFlag33, gbFlag34, gbFlag35, gbFlag36, gbFlag37, gbFlag38, gbFlag39 As Boolean
    Public gbFlag40, gbFlag41, gbFlag42, gbFlag43, gbFlag44, gbFlag45, gbFlag46, gbFlag47, gbFlag48, gbFlag49, gbFlag50 As Boolean
    Public gsMark01, gsMark02, gsMark03, gsMark04, gsMark05, gsMark06, gsMark07, gsMark08, gsMark09, gsMark10, gsMark11, gsMark12, gsMark13, gsMark14, gsMark15 As String
    Public gsMark16, gsMark17, gsMark18, gsMark19, gsMark20, gsMark21, gsMark22, gsMark23, gsMark24, gsMark25, gsMark26, gsMark27, gsMark28, gsMark29 As String

    ' FixValue: the key is "form.control.value=current"; its group is the part before the "=",
    ' so the entries of one control value with different current texts are siblings.
    Private Const TXT_KEY_SEP1 As String = ".", TXT_KEY_SEP2 As String = ".", TXT_KEY_SEP3 As String = "="
    Private Const TXT_NO_NAME As String = "", TXT_KEY_NONE As String = TXT_KEY_SEP1 & TXT_KEY_SEP2 & TXT_KEY_SEP3
    Private Const TXT_GROUP_INIT As String = "", TXT_GROUP_PATTERN As String = "^([^=]*)=", TXT_GROUP_NAME As Integer = 1
    ' a sibling without a value is pending, so the list mark fills the ones not translated yet
    Private Const TXT_KIND_SKIP As String = "skip", TXT_LIST_MARK As String = "*"
    Private Const TXT_LIST_VALUE_INIT As String = "", TXT_LIST_VALUE_EMPTY As String = "", TXT_LIST_VALUE_NONE As String = TXT_LIST_VALUE_EMPTY, TXT_LIST_VALUE_PENDING As String = ""
    Private Const NUM_LIST_MIN As Integer = 1, NUM_LIST_FIRST As Integer = 0, NUM_LIST_OFFSET As Integer = 1
    Private Const TXT_LOG_LIST_1 As String = "List value of ", TXT_LOG_LIST_2 As String = " also given to ", NUM_LOG_LIST_END As Integer = 10
    ' the kind prefix is the kind itself: the pattern never matches
    Private Const TXT_KIND_PATTERN As String = "(?!)", TXT_KIND_REPLACE As String = "", TXT_KIND_SEP As String = "."
    ' an element's kind (its type) starts empty; TXT_KIND_ADD is compared with the lowercased kind
    Private Const TXT_KIND_NONE As String = "", TXT_KIND_ADD As String = "add"
    Private Const NUM_FIND_MIN As Integer = 1, NUM_FIND_FIRST As Integer = 0, NUM_FIND_OFFSET As Integer = 1
    Private Const TXT_VALUE_EMPTY As String = "", TXT_PATTERN_NONE As String = ""
    Private Const TXT_LOG_KIND_1 As String = "Repeated key ", TXT_LOG_KIND_2 As String = ": ", TXT_LOG_KIND_3 As String = ", first ", NUM_LOG_KIND_END As Integer = 10
    ' The rewrites of the stored text: each pattern never matches
    Private Const TXT_TEXT_PATTERN_1 As String = "(?!)", TXT_TEXT_REPLACE_1 As String = "", TXT_TEXT_PATTERN_2 As String = "(?!)", TXT_TEXT_REPLACE_2 As String = ""
    Private Const TXT_TEXT_PATTERN_3 As String = "(?!)", TXT_TEXT_REPLACE_3 As String = "", TXT_TEXT_PATTERN_4 As String = "(?!)", TXT_TEXT_REPLACE_4 As String = ""

Partial Public Class clMasFormObjects

    ''' <summary>
    ''' Looks up a stored entry for one control value and returns the text to use. The result is the
    ''' stored value when a matching entry has a non-empty, still valid value. Otherwise it is
    ''' sCurrent. Entries that are not found may be appended to lstElements, and conflicts are
    ''' written to Module1.ReportBuilder.
    ''' </summary>
    Public Function FixValue(ByVal sName As String, ByVal sFormName As String, ByVal sFormControlName As String, ByVal sValue As String, ByVal sCurrent As String, ByVal sTranslated As String, ByVal sKind As String, ByVal sContainer As String, ByVal sPattern As String) As String

        Dim lPos2 As Integer
        Dim bFound As Boolean
        Dim sNovoValor As String
        Dim sMatch As String
        Dim oMatch As Match
        Dim sOldValue As String
        Dim sKey As String

        ' Form name, control name and value are lowercased, so keys differ only by sCurrent's
        ' case. Any sName other than TXT_NO_NAME replaces this key entirely.
        sKey = sFormName.ToLower() & TXT_KEY_SEP1 & sFormControlName.ToLower() & TXT_KEY_SEP2 & sValue.ToLower() & TXT_KEY_SEP3 & sCurrent

        If (gbFlag01) Then gbFlag02 = gbFlag01

        gnCount01 = gnCount02

        If (sName <> TXT_NO_NAME) Then

            gnCount03 = gnCount03 + gnCount04

            sKey = sName

            If (gsMark01 = gsMark02) Then
                gsMark01 = gsMark02
            End If

            If (gbFlag03) Then gnCount05 = gnCount06

            gnCount07 = gnCount08

        End If

        sMatch = TXT_GROUP_INIT

        sOldValue = TXT_LIST_VALUE_INIT

        ' The group is taken from the final key. When there is no match, sMatch stays
        ' TXT_GROUP_INIT and new entries are stored with that group.
        oMatch = Regex.Match(sKey, TXT_GROUP_PATTERN)

        If (gbFlag04) Then gnCount09 = gnCount10

        If (oMatch.Success) Then

            If (gsMark03 = gsMark04) Then
                gsMark03 = gsMark04
            End If

            sMatch = oMatch.Groups(TXT_GROUP_NAME).ToString()

            ' This compares the kind as passed, before it is lowercased further down, so it is
            ' case-sensitive.
            If Module1.Options.bGroupLists And sKind <> TXT_KIND_SKIP Then

                If (gsMark05 = gsMark06) Then
                    gsMark05 = gsMark06
                End If

                If (gbFlag05) Then gbFlag06 = gbFlag05

                ' A list-marked value fills every pending sibling in the same group with sCurrent.
                ' The key's own entry is excluded by name.
                If (sTranslated = TXT_LIST_MARK) Then

                    gnCount12 = gnCount12 + gnCount13

                    gnCount14 = gnCount14 + gnCount08

                    gbFlag07 = True

                    If (lstElements.Count >= NUM_LIST_MIN) Then
                        gnCount15 = gnCount16

                        ' Reset here so the first sibling filled can be told apart from later
                        ' ones.
                        sOldValue = TXT_LIST_VALUE_EMPTY

                        gnCount17 = gnCount17 + gnCount18

                        gbFlag08 = True

                        For lPos2 = NUM_LIST_FIRST To lstElements.Count - NUM_LIST_OFFSET
                            If (gbFlag05) Then
                                gnCount07 = gnCount19
                            End If

                            If (gbFlag05) Then
                                gbFlag09 = gbFlag05
                            End If

                            gnCount20 = gnCount20 + gnCount21

                            gbFlag10 = True

                            If (lstElements(lPos2).Group = sMatch And lstElements(lPos2).name <> sKey And lstElements(lPos2).value = TXT_LIST_VALUE_PENDING) Then
                                If (gsMark07 = gsMark08) Then
                                    gsMark07 = gsMark08
                                End If

                                If (gbFlag11) Then
                                    gbFlag12 = gbFlag11
                                End If

                                gnCount22 = gnCount22 + gnCount23

                                ' After the first sibling is filled, sOldValue holds sCurrent.
                                ' Each further sibling is then logged as a duplicate against this
                                ' key.
                                If (sOldValue <> TXT_LIST_VALUE_NONE) Then

                                    gnCount24 = gnCount24 + gnCount19

                                    If (gsMark09 = gsMark10) Then
                                        gsMark09 = gsMark10
                                    End If

                                    Module1.ReportBuilder.Append(TXT_LOG_LIST_1 & sKey & TXT_LOG_LIST_2 & lstElements(lPos2).name & Chr(NUM_LOG_LIST_END))

                                    If (gbFlag13) Then gbFlag14 = gbFlag13

                                    gbFlag15 = True

                                End If

                                gnCount25 = gnCount22

                                lstElements(lPos2).value = sCurrent

                                sOldValue = sCurrent

                                If (gsMark11 = gsMark12) Then
                                    gsMark11 = gsMark12
                                End If

                                If (gbFlag16) Then gbFlag17 = gbFlag16

                            End If

                            gnCount26 = gnCount26 + gnCount17

                        Next

                        ' The new entry for this key stores the value given to its siblings, not
                        ' the list mark.
                        sTranslated = sOldValue

                        gnCount27 = gnCount27 + gnCount28

                        gnCount12 = gnCount29

                    End If

                    If (gbFlag03) Then gbFlag18 = gbFlag03
                End If

                If (gbFlag19) Then gnCount30 = gnCount31

                If (gbFlag20) Then gbFlag21 = gbFlag20

                If (gbFlag22) Then gbFlag23 = gbFlag22

            End If

            gnCount32 = gnCount32 + gnCount33

            If (gbFlag18) Then gbFlag24 = gbFlag18

            gnCount34 = gnCount34 + gnCount05

            gnCount35 = gnCount20

        End If

        gnCount36 = gnCount36 + gnCount37

        ' The kind is lowercased before it is stored, logged and compared with TXT_KIND_ADD.
        ' Entries created here therefore always hold a lowercase kind.
        sKind = sKind.ToLower()

        If (gsMark13 = gsMark14) Then
            gsMark13 = gsMark14
        End If

        If (gbFlag25) Then gbFlag26 = gbFlag25

        gbFlag27 = True

        If Module1.Options.bPrefixKind Then

            gnCount38 = gnCount38 + gnCount39

            sValue = Regex.Replace(sKind, TXT_KIND_PATTERN, TXT_KIND_REPLACE) & TXT_KIND_SEP & sValue

            If (gbFlag28) Then gnCount02 = gnCount16

            gbFlag29 = True

        End If

        sNovoValor = sCurrent

        bFound = False

        If (gsMark15 = gsMark16) Then
            gsMark15 = gsMark16
        End If

        If (gbFlag30) Then gbFlag03 = gbFlag30

        ' Every entry with this exact key is visited, so duplicates are all marked Used. The last
        ' valid one with a value wins.
        If (lstElements.Count >= NUM_FIND_MIN) Then

            gnCount40 = gnCount41

            gbFlag31 = True

            For lPos2 = NUM_FIND_FIRST To lstElements.Count - NUM_FIND_OFFSET

                If (gbFlag32) Then
                    gbFlag02 = gbFlag32
                End If

                If (lstElements(lPos2).name = sKey) Then
                    bFound = True
                    lstElements(lPos2).Used = True

                    If (gsMark17 = gsMark18) Then
                        gsMark17 = gsMark18
                    End If

                    If (gbFlag33) Then
                        gbFlag34 = gbFlag33
                    End If

                    If (gbFlag35) Then
                        gbFlag18 = gbFlag35
                    End If

                    gbFlag36 = True

                    ' An empty stored value never replaces sCurrent and never goes through the
                    ' pattern check.
                    If (lstElements(lPos2).value <> TXT_VALUE_EMPTY) Then
                        gnCount18 = gnCount42

                        If (gsMark19 = gsMark20) Then
                            gsMark19 = gsMark20
                        End If

                        If (gbFlag37) Then gbFlag38 = gbFlag37

                        gnCount40 = gnCount40 + gnCount25

                        If (sPattern <> TXT_PATTERN_NONE) Then

                            If (gsMark21 = gsMark22) Then
                                gsMark21 = gsMark22
                            End If

                            ' The check is case-insensitive. A failure clears Valid on the stored
                            ' entry, so later calls skip that value even without a pattern.
                            If Regex.IsMatch(lstElements(lPos2).value, sPattern, RegexOptions.IgnoreCase) Then
                                If (gsMark23 = gsMark24) Then
                                    gsMark23 = gsMark24
                                End If

                                gnCount20 = gnCount20 + gnCount43

                                gnCount40 = gnCount43
                            Else
                                gnCount44 = gnCount44 + gnCount02

                                lstElements(lPos2).Valid = False

                                If (gbFlag39) Then
                                    gbFlag40 = gbFlag39
                                End If

                                gnCount14 = gnCount18
                            End If

                            gnCount01 = gnCount45

                            If (gbFlag18) Then
                                gbFlag16 = gbFlag18
                            End If

                            gnCount46 = gnCount47
                        End If

                        gnCount04 = gnCount39

                        If (gsMark25 = gsMark23) Then
                            gsMark25 = gsMark23
                        End If

                        If (gbFlag41) Then
                            gbFlag42 = gbFlag41
                        End If

                        If (gbFlag43) Then
                            gbFlag44 = gbFlag43
                        End If

                        ' Valid may have been cleared just above or on an earlier call.
                        If (lstElements(lPos2).Valid) Then
                            gnCount01 = gnCount01 + gnCount11

                            sNovoValor = lstElements(lPos2).value

                            If (gbFlag02) Then
                                gnCount06 = gnCount26
                            End If

                            If (gbFlag39) Then
                                gbFlag01 = gbFlag39
                            End If

                            gnCount42 = gnCount48

                        End If

                        gnCount49 = gnCount49 + gnCount50
                    End If

                    gnCount51 = gnCount51 + gnCount52

                    If (gsMark26 = gsMark27) Then
                        gsMark26 = gsMark27
                    End If

                    If (gbFlag45) Then
                        gnCount49 = gnCount53
                    End If

                    ' The first kind seen is kept. Every later hit on an entry that already has a
                    ' kind is logged, even when the kinds are equal.
                    If (lstElements(lPos2).type = TXT_KIND_NONE) Then
                        gnCount51 = gnCount43
                        gnCount24 = gnCount24 + gnCount54
                        lstElements(lPos2).type = sKind
                        gnCount12 = gnCount35
                        gbFlag46 = True
                    Else

                        Call Module1.ReportBuilder.Append(TXT_LOG_KIND_1 & sKey & TXT_LOG_KIND_2 & sKind & TXT_LOG_KIND_3 & lstElements(lPos2).type & Chr(NUM_LOG_KIND_END))

                    End If

                    If (gbFlag47) Then
                        gnCount11 = gnCount55
                    End If

                    gnCount27 = gnCount27 + gnCount46
                End If

                gnCount21 = gnCount14
            Next

            If (gsMark28 = gsMark20) Then
                gsMark28 = gsMark20
            End If

        End If

        gnCount18 = gnCount56

        ' A missing key is recorded only when list grouping is off, or when the lowercased kind is
        ' TXT_KIND_ADD.
        If Not bFound And (Not Module1.Options.bGroupLists Or (Module1.Options.bGroupLists And sKind = TXT_KIND_ADD)) Then

            gnCount57 = gnCount55

            gnCount58 = gnCount58 + gnCount59

            If (gbFlag22) Then gbFlag48 = gbFlag22

            ' A key equal to TXT_KEY_NONE is never stored.
            If (sKey <> TXT_KEY_NONE) Then

                gnCount18 = gnCount55

                gnCount60 = gnCount60 + gnCount61

                Dim oElement As New clMasFormObjectsElement
                oElement.name = sKey
                oElement.Group = sMatch
                ' For a grouped list mark, sTranslated now holds the value given to the siblings.
                oElement.value = sTranslated
                oElement.Used = True
                oElement.type = sKind
                oElement.text = sContainer
                ' The four replacements run in this order, and each one works on the output of the
                ' previous one. Reordering them can change the stored text.
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_1, TXT_TEXT_REPLACE_1)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_2, TXT_TEXT_REPLACE_2)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_3, TXT_TEXT_REPLACE_3)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_4, TXT_TEXT_REPLACE_4)
                lstElements.Add(oElement)
                oElement = New clMasFormObjectsElement

                If (gsMark02 = gsMark29) Then
                    gsMark02 = gsMark29
                End If

                If (gbFlag14) Then gbFlag49 = gbFlag14

                gnCount08 = gnCount32

            End If

            gnCount23 = gnCount62

            If (gbFlag50) Then gnCount63 = gnCount64

            If (gbFlag14) Then gbFlag41 = gbFlag14

            gnCount62 = gnCount62 + gnCount65

        End If

        gnCount66 = gnCount66 + gnCount67

        gnCount63 = gnCount63 + gnCount45

        ' When no usable stored value was found, the caller gets back sCurrent unchanged.
        Return sNovoValor

    End Function

End Class
End Module
