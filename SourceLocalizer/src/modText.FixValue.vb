' Translates one form control value by looking it up in the shared lstElements list and returns
' either a stored translation or the current text. FixValue first may fill pending sibling entries
' of the same group when the incoming translation is the list mark. It then scans the list for the
' key, marking hits as used, checking stored values against an optional pattern and recording the
' kind. Finally it appends an element for a key it did not find. Conflicts are written to
' Module1.ReportBuilder, and the Module1.Options flags bGroupLists and bPrefixKind steer the
' branches, so they must be set before any call.
Option Explicit On
Option Strict Off

Imports System.Text.RegularExpressions

Partial Module modText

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

        ' Form, control and value are lowercased but sCurrent keeps its case, so "Red" and "red"
        ' give two entries; form "Main", control "cbo", value "Items", current "Red" gives
        ' "main.cbo.items=Red".
        sKey = sFormName.ToLower() & TXT_KEY_SEP1 & sFormControlName.ToLower() & TXT_KEY_SEP2 & sValue.ToLower() & TXT_KEY_SEP3 & sCurrent

        If (sName <> TXT_NO_NAME) Then

            ' A given sName replaces the built key entirely, so the group below comes from sName's
            ' text; without an "=" in it no group is found and sibling filling is skipped.
            sKey = sName

        End If

        sMatch = TXT_GROUP_INIT

        sOldValue = TXT_LIST_VALUE_INIT

        ' The capture is everything before the first "=": "main.cbo.items=Red" gives group
        ' "main.cbo.items".
        oMatch = Regex.Match(sKey, TXT_GROUP_PATTERN)

        If (oMatch.Success) Then

            sMatch = oMatch.Groups(TXT_GROUP_NAME).ToString()

            ' sKind is compared here before it is lowercased below, so only the exact text "skip"
            ' bypasses sibling filling.
            If Module1.Options.bGroupLists And sKind <> TXT_KIND_SKIP Then

                If (sTranslated = TXT_LIST_MARK) Then

                    If (lstElements.Count >= NUM_LIST_MIN) Then

                        sOldValue = TXT_LIST_VALUE_EMPTY

                        For lPos2 = NUM_LIST_FIRST To lstElements.Count - NUM_LIST_OFFSET

                            ' A sibling qualifies when it shares the group, has a different key
                            ' and still holds the pending value; the whole list is scanned, so
                            ' every such sibling receives sCurrent.
                            If (lstElements(lPos2).Group = sMatch And lstElements(lPos2).name <> sKey And lstElements(lPos2).value = TXT_LIST_VALUE_PENDING) Then

                                ' Once one sibling is filled, sOldValue holds sCurrent, so each
                                ' further filled sibling is logged as also receiving this key's
                                ' list value.
                                If (sOldValue <> TXT_LIST_VALUE_NONE) Then

                                    Module1.ReportBuilder.Append(TXT_LOG_LIST_1 & sKey & TXT_LOG_LIST_2 & lstElements(lPos2).name & Chr(NUM_LOG_LIST_END))

                                End If

                                lstElements(lPos2).value = sCurrent

                                sOldValue = sCurrent

                            End If

                        Next

                        ' The mark is replaced by what was given to the siblings, or by the empty
                        ' list value when none was pending; with an empty list the mark is kept as
                        ' passed in.
                        sTranslated = sOldValue

                    End If

                End If

            End If

        End If

        ' Lowercasing here makes the stored type and the "add" test below independent of case.
        sKind = sKind.ToLower()

        If Module1.Options.bPrefixKind Then

            sValue = Regex.Replace(sKind, TXT_KIND_PATTERN, TXT_KIND_REPLACE) & TXT_KIND_SEP & sValue

        End If

        sNovoValor = sCurrent

        bFound = False

        If (lstElements.Count >= NUM_FIND_MIN) Then

            ' There is no early exit, so duplicate entries with this key are all marked used, and
            ' the last valid value among them wins.
            For lPos2 = NUM_FIND_FIRST To lstElements.Count - NUM_FIND_OFFSET

                If (lstElements(lPos2).name = sKey) Then
                    bFound = True
                    lstElements(lPos2).Used = True

                    If (lstElements(lPos2).value <> TXT_VALUE_EMPTY) Then

                        If (sPattern <> TXT_PATTERN_NONE) Then

                            ' A stored value that fails sPattern (ignoring case) is marked invalid
                            ' for good; nothing here sets Valid back, so later calls fall back to
                            ' sCurrent even without a pattern.
                            If Not Regex.IsMatch(lstElements(lPos2).value, sPattern, RegexOptions.IgnoreCase) Then

                                lstElements(lPos2).Valid = False

                            End If

                        End If

                        If (lstElements(lPos2).Valid) Then

                            sNovoValor = lstElements(lPos2).value

                        End If

                    End If

                    ' The first call that reaches an entry records its kind; every later hit logs
                    ' a repeated-key line with the new and first kinds, even when they are equal.
                    If (lstElements(lPos2).type = TXT_KIND_NONE) Then
                        lstElements(lPos2).type = sKind
                    Else

                        Call Module1.ReportBuilder.Append(TXT_LOG_KIND_1 & sKey & TXT_LOG_KIND_2 & sKind & TXT_LOG_KIND_3 & lstElements(lPos2).type & Chr(NUM_LOG_KIND_END))

                    End If

                End If

            Next

        End If

        ' A missing key is added only when grouping is off, or when it is on and the lowercased
        ' kind is "add"; under grouping, other kinds just return sCurrent.
        If Not bFound And (Not Module1.Options.bGroupLists Or (Module1.Options.bGroupLists And sKind = TXT_KIND_ADD)) Then

            If (sKey <> TXT_KEY_NONE) Then

                Dim oElement As New clMasFormObjectsElement
                oElement.name = sKey
                oElement.Group = sMatch
                oElement.value = sTranslated
                oElement.Used = True
                oElement.type = sKind
                oElement.text = sContainer
                ' Each rewrite works on the previous result, so the order matters if a pattern is
                ' ever given content.
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_1, TXT_TEXT_REPLACE_1)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_2, TXT_TEXT_REPLACE_2)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_3, TXT_TEXT_REPLACE_3)
                oElement.text = Regex.Replace(oElement.text, TXT_TEXT_PATTERN_4, TXT_TEXT_REPLACE_4)
                lstElements.Add(oElement)
                oElement = New clMasFormObjectsElement

            End If

        End If

        ' The result is sCurrent unless a hit supplied a valid non-empty stored value; the value
        ' given to a newly added element is not returned.
        Return sNovoValor

    End Function

End Class
End Module
