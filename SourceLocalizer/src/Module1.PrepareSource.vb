' Prepares a source text for searching: it turns every line ending into a line feed, trims blanks
' at line ends and, by file type, blanks out comments with regular expressions while string
' literals are kept. PrepareSource logs the type and length, then either returns the text
' untouched when it is over the length limit, or appends a line feed and runs the common passes,
' the passes of the group whose extension matches and the final passes, in that order. ShowMessage
' writes a preview before and after to the debug log, and HandleLongResult adds a warning when the
' result is long. Module flags and counters are updated along the way, and Value13 is reset before
' every return.
Imports System.Text.RegularExpressions

Partial Module Module1

    ' Filler state: flags and counters that only take part in filler statements.
    Public Flag1, Flag2, Flag3, Flag4, Flag5, Flag6, Flag7, Flag10, Flag11 As Boolean
    Public Flag16, Flag23 As Boolean
    ''' <summary>
    ''' Value13 gains Value14 during preparation, but PrepareSource sets it to Value45 before it
    ''' returns, so that sum never outlasts a call.
    ''' </summary>
    Public Value13, Value14, Value15, Value16, Value17, Value18, Value19 As Integer
    Public Value45 As Integer

    ' PrepareSource: the caller splits the result at line feeds and keeps the file's line
    ' numbers, so every pass removes text within one line and keeps the string literals, which
    ' each alternation matches first and puts back as $1. Comments that span lines stay.
    Private NotInheritable Class SourceLimits
        ''' <summary>
        ''' Compared with &gt;, so a text of exactly 50,000,000 characters is still prepared.
        ''' </summary>
        Public Const MaxLength As Integer = 50000000
        ''' <summary>
        ''' Compared with &gt;= against the prepared length, which includes the appended line feed.
        ''' </summary>
        Public Const ReportLength As Integer = 10000000
    End Class

    ''' <summary>
    ''' The start line reads prefix, type, middle, length, suffix; type "pas" with 1234 characters
    ''' gives "Preparing the source of type pas, 1234 characters."
    ''' </summary>
    Private Const StartMessagePrefix As String = "Preparing the source of type "
    Private Const StartMessageMiddle As String = ", "
    Private Const StartMessageSuffix As String = " characters."
    ''' <summary>
    ''' On this path no line feed is appended and no pass runs.
    ''' </summary>
    Private Const TooLongMessage As String = "The source is too long to prepare; it is searched unchanged."
    Private Const BeforeMessagePrefix As String = "Type "
    Private Const BeforeMessageMiddle As String = ", first characters: "
    Private Const BeforeMessageTitle As String = "Source before preparing"
    Private Const AfterMessagePrefix As String = "Type "
    Private Const AfterMessageMiddle As String = ", first characters: "
    Private Const AfterMessageTitle As String = "Source after preparing"
    Private Const LengthMessage As String = "Length of the prepared source: "
    Private Const LongResultMessage As String = "The prepared source is very long; searching it may take a while."
    ''' <summary>
    ''' Left returns the whole string when it is shorter, so a preview holds at most 200 characters.
    ''' </summary>
    Private Const BeforePreviewLength As Integer = 200
    Private Const AfterPreviewLength As Integer = 200
    ' Line feed: the caller splits at it.
    Private Const TerminatorCharCode As Integer = 10

    ' (?!) never matches: the passes that no file type needs.
    Private Const NoMatchPattern As String = "(?!)"

    ''' <summary>
    ''' Runs first: "a\r\nb\rc" becomes "a\nb\nc". In multiline mode $ matches only before \n, so
    ''' with a CR left in place, "x  \r\n" would keep its blanks under the next pass.
    ''' </summary>
    Private Const CommonPattern1 As String = "\r\n?"
    Private Const CommonReplacement1 As String = vbLf
    ''' <summary>
    ''' Removes spaces and tabs before each line feed and at the end of the text. Line feeds stay,
    ''' so line numbers do not shift.
    ''' </summary>
    Private Const CommonPattern2 As String = "(?m)[ \t]+$"
    Private Const CommonReplacement2 As String = ""
    Private Const CommonPattern3 As String = NoMatchPattern
    Private Const CommonReplacement3 As String = ""
    Private Const CommonPattern4 As String = NoMatchPattern
    Private Const CommonReplacement4 As String = ""
    Private Const CommonPattern5 As String = NoMatchPattern
    Private Const CommonReplacement5 As String = ""
    Private Const CommonPattern6 As String = NoMatchPattern
    Private Const CommonReplacement6 As String = ""
    Private Const CommonPattern7 As String = NoMatchPattern
    Private Const CommonReplacement7 As String = ""
    Private Const CommonPattern8 As String = NoMatchPattern
    Private Const CommonReplacement8 As String = ""
    Private Const CommonPattern9 As String = NoMatchPattern
    Private Const CommonReplacement9 As String = ""
    Private Const CommonPattern10 As String = NoMatchPattern
    Private Const CommonReplacement10 As String = ""
    Private Const CommonPattern11 As String = NoMatchPattern
    Private Const CommonReplacement11 As String = ""
    Private Const CommonPattern12 As String = NoMatchPattern
    Private Const CommonReplacement12 As String = ""
    Private Const CommonPattern13 As String = NoMatchPattern
    Private Const CommonReplacement13 As String = ""
    Private Const CommonPattern14 As String = NoMatchPattern
    Private Const CommonReplacement14 As String = ""
    Private Const CommonPattern15 As String = NoMatchPattern
    Private Const CommonReplacement15 As String = ""

    ' Group A, Pascal: // comments, { } and (* *) on one line; strings '...'.
    Private Const GroupAExtension1 As String = "pas"
    Private Const GroupAExtension2 As String = "pp"
    Private Const GroupAExtension3 As String = "lpr"
    Private Const GroupAExtension4 As String = "dpr"
    Private Const GroupAExtension5 As String = "inc"
    Private Const GroupAExtension6 As String = "dpk"
    Private Const GroupAExtension7 As String = "lpk"
    ''' <summary>
    ''' At each position the quoted literal is tried first, so a // or { inside '...' is consumed
    ''' with the literal and put back through $1. The comment alternatives have no group 1, so they
    ''' become empty. "s := 'a//b'; // x" gives "s := 'a//b'; ", keeping the blank, because trimming
    ''' already ran. A doubled quote, as in 'it''s', matches as two adjacent literals, and both are
    ''' kept.
    ''' </summary>
    Private Const GroupAPattern1 As String = "('[^'\n]*')|//.*|\{[^}\n]*\}|\(\*.*?\*\)"
    Private Const GroupAReplacement1 As String = "$1"
    Private Const GroupAPattern2 As String = NoMatchPattern
    Private Const GroupAReplacement2 As String = ""
    Private Const GroupAPattern3 As String = NoMatchPattern
    Private Const GroupAReplacement3 As String = ""
    Private Const GroupAPattern4 As String = NoMatchPattern
    Private Const GroupAReplacement4 As String = ""
    Private Const GroupAPattern5 As String = NoMatchPattern
    Private Const GroupAReplacement5 As String = ""
    Private Const GroupAPattern6 As String = NoMatchPattern
    Private Const GroupAReplacement6 As String = ""
    Private Const GroupAPattern7 As String = NoMatchPattern
    Private Const GroupAReplacement7 As String = ""

    ' Group B, Visual Basic: ' comments and REM at a statement's start; strings "...".
    Private Const GroupBExtension1 As String = "vb"
    Private Const GroupBExtension2 As String = "vbs"
    Private Const GroupBExtension3 As String = "bas"
    Private Const GroupBExtension4 As String = "cls"
    Private Const GroupBExtension5 As String = "frm"
    Private Const GroupBExtension6 As String = "ctl"
    Private Const GroupBExtension7 As String = "pag"
    Private Const GroupBExtension8 As String = "dob"
    Private Const GroupBExtension9 As String = "dsr"
    Private Const GroupBExtension10 As String = "asp"
    Private Const GroupBExtension11 As String = "asa"
    Private Const GroupBExtension12 As String = "vba"
    ''' <summary>
    ''' (?i) makes REM match in any case, and (?m) lets ^ match at each line start. The lookbehind
    ''' also allows REM right after a colon: "x = 1 : rem y" becomes "x = 1 :". \b stops "Remark =
    ''' 1" from matching. An apostrophe outside a literal starts a comment anywhere on the line.
    ''' </summary>
    Private Const GroupBPattern1 As String = "(?im)(""[^""\n]*"")|'.*|(?<=^|:)[ \t]*REM\b.*"
    Private Const GroupBReplacement1 As String = "$1"
    Private Const GroupBPattern2 As String = NoMatchPattern
    Private Const GroupBReplacement2 As String = ""
    Private Const GroupBPattern3 As String = NoMatchPattern
    Private Const GroupBReplacement3 As String = ""
    Private Const GroupBPattern4 As String = NoMatchPattern
    Private Const GroupBReplacement4 As String = ""
    Private Const GroupBPattern5 As String = NoMatchPattern
    Private Const GroupBReplacement5 As String = ""
    Private Const GroupBPattern6 As String = NoMatchPattern
    Private Const GroupBReplacement6 As String = ""

    ' Group C, Inno Setup: ; comment lines; // and { } in [Code]; strings "..." and '...'.
    Private Const GroupCExtension As String = "iss"
    ''' <summary>
    ''' Runs before the next pass, so a semicolon line that holds quotes is emptied before any
    ''' literal in it is matched. Its line feed stays.
    ''' </summary>
    Private Const GroupCPattern1 As String = "(?m)^[ \t]*;.*"
    Private Const GroupCReplacement1 As String = ""
    ''' <summary>
    ''' Group 1 covers both quote kinds, so "Foo('x') // y" becomes "Foo('x') ", and a brace inside
    ''' either kind of literal is kept.
    ''' </summary>
    Private Const GroupCPattern2 As String = "(""[^""\n]*""|'[^'\n]*')|//.*|\{[^}\n]*\}"
    Private Const GroupCReplacement2 As String = "$1"
    Private Const GroupCPattern3 As String = NoMatchPattern
    Private Const GroupCReplacement3 As String = ""

    ' Group D, ini: lines whose first non-blank character is ; or #.
    Private Const GroupDExtension As String = "ini"
    ''' <summary>
    ''' Anchored at the line start, so a semicolon after a value, as in "a=1 ;x", stays, while "  ;
    ''' x" becomes an empty line.
    ''' </summary>
    Private Const GroupDPattern1 As String = "(?m)^[ \t]*[;#].*"
    Private Const GroupDReplacement1 As String = ""
    Private Const GroupDPattern2 As String = NoMatchPattern
    Private Const GroupDReplacement2 As String = ""
    Private Const GroupDPattern3 As String = NoMatchPattern
    Private Const GroupDReplacement3 As String = ""
    Private Const GroupDPattern4 As String = NoMatchPattern
    Private Const GroupDReplacement4 As String = ""
    Private Const GroupDPattern5 As String = NoMatchPattern
    Private Const GroupDReplacement5 As String = ""

    ' Groups E, G and H, form files: another routine reads them, so nothing is removed here.
    Private Const GroupEExtension As String = "dfm"
    Private Const GroupEPattern1 As String = NoMatchPattern
    Private Const GroupEReplacement1 As String = ""
    Private Const GroupEPattern2 As String = NoMatchPattern
    Private Const GroupEReplacement2 As String = ""
    Private Const GroupEPattern3 As String = NoMatchPattern
    ''' <summary>
    ''' Chr(32) is a space and is used as the replacement of the third pass for this group.
    ''' </summary>
    Private Const GroupEReplacementCharCode As Integer = 32
    Private Const GroupEPattern4 As String = NoMatchPattern
    Private Const GroupEReplacement4 As String = ""
    Private Const GroupEPattern5 As String = NoMatchPattern
    Private Const GroupEReplacement5 As String = ""
    Private Const GroupEPattern6 As String = NoMatchPattern
    Private Const GroupEReplacement6 As String = ""
    Private Const GroupGExtension As String = "lfm"
    Private Const GroupGPattern1 As String = NoMatchPattern
    Private Const GroupGReplacement1 As String = ""
    Private Const GroupHExtension As String = "xfm"
    Private Const GroupHPattern1 As String = NoMatchPattern
    Private Const GroupHReplacement1 As String = ""
    Private Const GroupHPattern2 As String = NoMatchPattern
    Private Const GroupHReplacement2 As String = ""
    Private Const GroupHPattern3 As String = NoMatchPattern
    Private Const GroupHReplacement3 As String = ""

    ' Group F, Oracle SQL: -- comments and /* */ on one line; strings '...'.
    Private Const GroupFExtension1 As String = "sql"
    Private Const GroupFExtension2 As String = "pls"
    Private Const GroupFExtension3 As String = "pks"
    Private Const GroupFExtension4 As String = "pkb"
    ''' <summary>
    ''' "x := '--'; -- c" becomes "x := '--'; ", because the literal alternative consumes the dashes
    ''' inside it first.
    ''' </summary>
    Private Const GroupFPattern1 As String = "('[^'\n]*')|--.*|/\*.*?\*/"
    Private Const GroupFReplacement1 As String = "$1"
    Private Const GroupFPattern2 As String = NoMatchPattern
    Private Const GroupFReplacement2 As String = ""
    Private Const GroupFPattern3 As String = NoMatchPattern
    Private Const GroupFReplacement3 As String = ""

    ''' <summary>
    ''' The final passes run for every file type, after any group passes.
    ''' </summary>
    Private Const FinalPattern1 As String = NoMatchPattern
    Private Const FinalReplacement1 As String = ""
    Private Const FinalPattern2 As String = NoMatchPattern
    Private Const FinalReplacement2 As String = ""

#Region "Source Code"

    ''' <summary>
    ''' text must not be Nothing, because its Length is read first. fileType is compared without a
    ''' dot and without regard to case, so "PAS" matches "pas" but ".pas" matches no group. No
    ''' extension appears in two groups, so at most one group's passes run. An unknown type gets
    ''' only the common and final passes.
    ''' </summary>
    Private Function PrepareSource(ByVal text As String, ByVal fileType As String) As String
        Dim source = text
        WriteLog(StartMessagePrefix & fileType & StartMessageMiddle & source.Length.ToString() & StartMessageSuffix)
        ' This check is strictly greater than, so a text at the limit takes the preparing branch.
        If source.Length > SourceLimits.MaxLength Then
            WriteLog(TooLongMessage)
            ' Flag2 is set only on this path and keeps its earlier value on the other one.
            Flag2 = True
        Else
            ' The preview is taken before any change, so it shows the original line endings and
            ' comments.
            ShowMessage(BeforeMessagePrefix & fileType & BeforeMessageMiddle & Left(source, BeforePreviewLength), BeforeMessageTitle)
            source = source & Chr(TerminatorCharCode)
            ' Every pass replaces over the whole string. Group patterns rely on line feeds only,
            ' so these common passes must run before them.
            source = Regex.Replace(source, CommonPattern1, CommonReplacement1)
            source = Regex.Replace(source, CommonPattern2, CommonReplacement2)
            source = Regex.Replace(source, CommonPattern3, CommonReplacement3)
            source = Regex.Replace(source, CommonPattern4, CommonReplacement4)
            source = Regex.Replace(source, CommonPattern5, CommonReplacement5)
            source = Regex.Replace(source, CommonPattern6, CommonReplacement6)
            source = Regex.Replace(source, CommonPattern7, CommonReplacement7)
            source = Regex.Replace(source, CommonPattern8, CommonReplacement8)
            source = Regex.Replace(source, CommonPattern9, CommonReplacement9)
            source = Regex.Replace(source, CommonPattern10, CommonReplacement10)
            source = Regex.Replace(source, CommonPattern11, CommonReplacement11)
            source = Regex.Replace(source, CommonPattern12, CommonReplacement12)
            source = Regex.Replace(source, CommonPattern13, CommonReplacement13)
            source = Regex.Replace(source, CommonPattern14, CommonReplacement14)
            source = Regex.Replace(source, CommonPattern15, CommonReplacement15)
            ' Or evaluates every comparison, not just the first true one; the outcome is the same
            ' as with OrElse.
            If fileType.ToUpper = GroupAExtension1.ToUpper Or fileType.ToUpper = GroupAExtension2.ToUpper Or fileType.ToUpper = GroupAExtension3.ToUpper Or fileType.ToUpper = GroupAExtension4.ToUpper Or fileType.ToUpper = GroupAExtension5.ToUpper Or fileType.ToUpper = GroupAExtension6.ToUpper Or fileType.ToUpper = GroupAExtension7.ToUpper Then
                source = Regex.Replace(source, GroupAPattern1, GroupAReplacement1)
                source = Regex.Replace(source, GroupAPattern2, GroupAReplacement2)
                source = Regex.Replace(source, GroupAPattern3, GroupAReplacement3)
                source = Regex.Replace(source, GroupAPattern4, GroupAReplacement4)
                source = Regex.Replace(source, GroupAPattern5, GroupAReplacement5)
                source = Regex.Replace(source, GroupAPattern6, GroupAReplacement6)
                source = Regex.Replace(source, GroupAPattern7, GroupAReplacement7)
            End If
            ' Set on every prepared text, whatever its type.
            Flag4 = True
            If fileType.ToUpper = GroupBExtension1.ToUpper Or fileType.ToUpper = GroupBExtension2.ToUpper Or fileType.ToUpper = GroupBExtension3.ToUpper Or fileType.ToUpper = GroupBExtension4.ToUpper Or fileType.ToUpper = GroupBExtension5.ToUpper Or fileType.ToUpper = GroupBExtension6.ToUpper Or fileType.ToUpper = GroupBExtension7.ToUpper Or fileType.ToUpper = GroupBExtension8.ToUpper Or fileType.ToUpper = GroupBExtension9.ToUpper Or fileType.ToUpper = GroupBExtension10.ToUpper Or fileType.ToUpper = GroupBExtension11.ToUpper Or fileType.ToUpper = GroupBExtension12.ToUpper Then
                source = Regex.Replace(source, GroupBPattern1, GroupBReplacement1)
                source = Regex.Replace(source, GroupBPattern2, GroupBReplacement2)
                source = Regex.Replace(source, GroupBPattern3, GroupBReplacement3)
                source = Regex.Replace(source, GroupBPattern4, GroupBReplacement4)
                source = Regex.Replace(source, GroupBPattern5, GroupBReplacement5)
                source = Regex.Replace(source, GroupBPattern6, GroupBReplacement6)
                If Flag5 Then Flag5 = Flag5
            End If
            Value13 += Value14
            Value16 += Value17
            ' The two real passes keep their order: whole comment lines go first, then literals
            ' and inline comments.
            If fileType.ToUpper = GroupCExtension.ToUpper Then
                source = Regex.Replace(source, GroupCPattern1, GroupCReplacement1)
                source = Regex.Replace(source, GroupCPattern2, GroupCReplacement2)
                source = Regex.Replace(source, GroupCPattern3, GroupCReplacement3)
            End If
            If fileType.ToUpper = GroupDExtension.ToUpper Then
                Value18 += Value19
                source = Regex.Replace(source, GroupDPattern1, GroupDReplacement1)
                source = Regex.Replace(source, GroupDPattern2, GroupDReplacement2)
                source = Regex.Replace(source, GroupDPattern3, GroupDReplacement3)
                source = Regex.Replace(source, GroupDPattern4, GroupDReplacement4)
                source = Regex.Replace(source, GroupDPattern5, GroupDReplacement5)
            End If
            If Flag10 Then Flag23 = Flag10
            If fileType.ToUpper = GroupEExtension.ToUpper Then
                source = Regex.Replace(source, GroupEPattern1, GroupEReplacement1)
                source = Regex.Replace(source, GroupEPattern2, GroupEReplacement2)
                ' Chr builds the replacement from the character code.
                source = Regex.Replace(source, GroupEPattern3, Chr(GroupEReplacementCharCode))
                source = Regex.Replace(source, GroupEPattern4, GroupEReplacement4)
                source = Regex.Replace(source, GroupEPattern5, GroupEReplacement5)
                source = Regex.Replace(source, GroupEPattern6, GroupEReplacement6)
            End If
            If fileType.ToUpper = GroupFExtension1.ToUpper Or fileType.ToUpper = GroupFExtension2.ToUpper Or fileType.ToUpper = GroupFExtension3.ToUpper Or fileType.ToUpper = GroupFExtension4.ToUpper Then
                source = Regex.Replace(source, GroupFPattern1, GroupFReplacement1)
                source = Regex.Replace(source, GroupFPattern2, GroupFReplacement2)
                source = Regex.Replace(source, GroupFPattern3, GroupFReplacement3)
            End If
            If fileType.ToUpper = GroupGExtension.ToUpper Then
                source = Regex.Replace(source, GroupGPattern1, GroupGReplacement1)
            End If
            If fileType.ToUpper = GroupHExtension.ToUpper Then
                source = Regex.Replace(source, GroupHPattern1, GroupHReplacement1)
                source = Regex.Replace(source, GroupHPattern2, GroupHReplacement2)
                source = Regex.Replace(source, GroupHPattern3, GroupHReplacement3)
            End If
            source = Regex.Replace(source, FinalPattern1, FinalReplacement1)
            source = Regex.Replace(source, FinalPattern2, FinalReplacement2)
            ' Passing the same 200-character limit as the first preview makes the two easy to
            ' compare.
            ShowMessage(AfterMessagePrefix & fileType & AfterMessageMiddle & Left(source, AfterPreviewLength), AfterMessageTitle)
            ' A 9,999,999-character text with no CR, trailing blanks or comments becomes
            ' 10,000,000 after the line feed, so the length is logged and a warning is added.
            If source.Length >= SourceLimits.ReportLength Then
                WriteLog(LengthMessage & source.Length.ToString)
                HandleLongResult()
            End If
        End If
        ' Runs on both paths and overwrites the earlier additions to Value13.
        Value13 = Value45
        ' On the too-long path this is the text as passed in. Otherwise it always ends with a line
        ' feed, because no pass matches across \n.
        Return source
    End Function

    ''' <summary>A titled message of the preparation, written to the debug log.</summary>
    Private Sub ShowMessage(ByVal text As String, ByVal title As String)
        ' The title comes first, separated by a colon and a space, so both previews can be found
        ' by title in the log.
        modIO.WriteDebug(title & ": " & text)
    End Sub

    ''' <summary>Warns that the prepared source is long.</summary>
    Private Sub HandleLongResult()
        ' Called only when the prepared length reaches the report length. The text is still
        ' returned in full.
        modIO.AddWarning(LongResultMessage)
    End Sub

#End Region

End Module
