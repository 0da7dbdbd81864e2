' Converts one Delphi or Lazarus text form for localization and collects its layout. ParseFiles
' reads the whole file into memory, then walks it line by line while a stack of ControlInfo
' entries, indexed by nesting depth, tracks the open object and item blocks. Property lines update
' the innermost entry, and each end line sends that control's values to modText.AddResourceValue
' and the report. Text values are normalized, keyed by control path and passed to
' modText.ProcessCodeLine. Afterwards the rewritten copy, an optional include file, the File*
' counters and the modSummary totals are written. Callers set ResourcePrefix before a call and
' read the counters after it.
Imports System.IO
Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ' One control of a form while its block is open; Left/Top/Width/Height stay text.
    Public Structure ControlInfo
        ''' <summary>
        ''' Name and Type come from the block's opener line. Left, Top, Height and Width hold the
        ''' digits of the matching property line, or "" if the block has none. Text gathers the
        ''' block's texts, each followed by "; ". Properties gathers its Font lines as "Name=value;"
        ''' pairs.
        ''' </summary>
        Public Name, [Type], Left, Top, Height, Width, Text, Properties As String
        ''' <summary>
        ''' ChildCount numbers the collection items opened under this control, which names them
        ''' Item1, Item2 and so on. Style starts at 0 for each block and changes only in the style
        ''' step at the block's end.
        ''' </summary>
        Public Style, ChildCount As Integer
    End Structure

    ' The counts of the form last read; ResourcePrefix "" writes no string table line.
    Public FileStringCount, FileDuplicateCount, FileReplacedCount, FileCharCount, FileCodeCharCount, FileLineCount, FileSkippedCount, FileIgnoredCount As Integer
    ''' <summary>
    ''' When this is not "", every text line adds "&lt;prefix&gt; = '&lt;text&gt;'" on a new line of
    ''' StringTableBuilder.
    ''' </summary>
    Public ResourcePrefix As String = ""

    ' A text form (Delphi .dfm, Lazarus .lfm): "object|inherited|inline Name: TType [n]" ... "end" blocks,
    ' collection "item" ... "end"/"end>" blocks, and "Name = value" property lines. The root form is
    ' depth 0 and its own opener is seen at depth -1, so a balanced file ends at -1.
    Private Const CountStartStrings As Integer = 0, CountStartDuplicates As Integer = 0, CountStartReplaced As Integer = 0, CountStartChars As Integer = 0, CountStartCodeChars As Integer = 0, CountStartLines As Integer = 0, CountStartSkipped As Integer = 0, CountStartIgnored As Integer = 0
    Private Const LineNumberStart As Integer = 0, StringCountStart As Integer = 0, DuplicateCountStart As Integer = 0, ReadBufferStart As String = "", BufferReset As String = "", PrevLineStart As String = ""
    Private Const LineCountStep As Integer = 1, StringStep As Integer = 1, DuplicateStep As Integer = 1, ReplacedStep As Integer = 1, SkippedStep As Integer = 1, IgnoredStep As Integer = 1, FileCountStep As Integer = 1, ChildCountStep As Integer = 1
    Private Const PatWhitespace As String = "\s", ReplWhitespace As String = ""
    Private Const FirstLineNumber As Integer = 1, ContinuedLineOffset As Integer = 1, MinStringsPerFile As Integer = 1
    Private Const MinOutputLines As Integer = 1, OutputLineStart As Integer = 1, OutputLineOffset As Integer = 1, MinControlLines As Integer = 1, ControlLineStart As Integer = 1, ControlLineOffset As Integer = 1, MinResourceLines As Integer = 1, ResourceLineStart As Integer = 1, ResourceLineOffset As Integer = 1
    ''' <summary>
    ''' The walk starts at depth -DepthStart, which is -1, so the root form's opener raises it to 0.
    ''' An end line that takes the depth below -DepthMinimum is logged there and then, while
    ''' FinalDepth is checked once the whole file has been read.
    ''' </summary>
    Private Const DepthStart As Integer = 1, FinalDepth As Integer = DepthStart, DepthMinimum As Integer = DepthStart, DepthStep As Integer = 1, DepthStepDown As Integer = 1, StackCountOffset As Integer = 0
    ''' <summary>
    ''' Slot 0 of the stack is always the outermost form. Rules gated at depth 0 apply as soon as
    ''' the root form is open, and do not apply to lines that come before its opener.
    ''' </summary>
    Private Const RootIndex As Integer = 0, RootIndexKey As Integer = 0, RootIndexRes As Integer = 0, RootDepth As Integer = 0, DeclDepthMin As Integer = 0, PropertyDepthMin As Integer = 0, OutputDepthMin As Integer = 0, RootDepthMin As Integer = 0, TextDepthMin As Integer = 0
    ' A child's own name goes into its keys; the root's is added once, for every level.
    Private Const KeyDepthMin As Integer = 1, ResKeyDepthMin As Integer = 1, ChildDepthMin As Integer = 1, CaptionLevelStart As Integer = 0, ResLevelStart As Integer = 0
    Private Const ParentOffsetA As Integer = 1, ParentOffsetB As Integer = 1, ParentOffsetC As Integer = 1, ParentOffsetD As Integer = 1
    ''' <summary>
    ''' Only real objects match, not "item" lines. Group 2 holds "Name: Type", for example "Button1:
    ''' TButton", which is copied as it stands into the control's declaration line.
    ''' </summary>
    Private Const PatBegin As String = "^\s*(object|inherited|inline)\s+(\w+\s*:\s*[\w.]+)", GroupControlType As Integer = 2
    ''' <summary>
    ''' Item lines also open a block, so collection items get their own stack slot. Both "end" and
    ''' "end&gt;" close one level.
    ''' </summary>
    Private Const PatBlockStart As String = "^\s*(?:(?:object|inherited|inline)\s+|item\s*$)", PatEnd As String = "^\s*end>?\s*$", EmptyDefinition As String = ""
    ''' <summary>
    ''' The opener's remainder is split at the first colon, and both halves are then trimmed. For
    ''' example, "Button1 : TButton [2]" gives the name "Button1" and the type "TButton", because
    ''' PatTypeB drops a bracketed index.
    ''' </summary>
    Private Const PatControlType As String = "^[^:]*", PatNameA As String = "^\s+", ReplNameA As String = "", PatNameB As String = "\s+$", ReplNameB As String = ""
    Private Const PatTypeA As String = "^\s*:\s*", ReplTypeA As String = "", PatTypeB As String = "\s*(\[\d+\])?\s*$", ReplTypeB As String = ""
    ' Collection items ("item" lines) are named only under these types: status bar panels, list view columns.
    Private Const ContainerTypeA As String = "TStatusBar", ContainerTypeB As String = "TListView", PatChildControl As String = "^\s*item\s*$", ChildNamePrefix As String = "Item"
    ''' <summary>
    ''' This is only a filler for growing the stack. The new slot is overwritten at once with the
    ''' block's own values.
    ''' </summary>
    Private ReadOnly EmptyControl As New ControlInfo
    Private Const DefaultName As String = "", DefaultType As String = "", DefaultLeft As String = "", DefaultTop As String = "", DefaultHeight As String = "", DefaultWidth As String = "", DefaultText As String = "", DefaultProperties As String = "", DefaultStyle As Integer = 0, DefaultChildCount As Integer = 0

    ' String lists ("Lines.Strings = (") number their items from 0 in the resource file; each
    ' bare string line is a section line.
    Private Const PatSectionLine As String = "^\s*['#]", PatSectionA As String = "=\s*\(\s*$", PatSectionB As String = "=\s*<\s*$", SectionNameA As String = "Strings", SectionNameB As String = "Items", SectionNameStart As String = ""
    ''' <summary>
    ''' sectionLine counts fresh lines that start with a quote or "#". lastSectionLine and
    ''' sectionStart start at -1, so a bare string before any list header is never taken as the next
    ''' list item.
    ''' </summary>
    Private Const SectionLineStart As Integer = 0, LastSectionLineStart As Integer = 1, SectionOriginStart As Integer = 1, SectionLineStep As Integer = 1, SectionLineDelta As Integer = 1, SectionLineDelta2 As Integer = 1

    ' Properties: "Caption = 'OK'" (groups indent, name, value; a value still continued is not taken).
    Private Const PatCaption As String = "^(\s*)(Caption)\s*=\s*(.*[^\s+])\s*$", GroupCaptionIndent As Integer = 1, GroupCaptionName As Integer = 2, GroupCaptionValue As Integer = 3
    ''' <summary>
    ''' The Caption key is every open name plus "." followed by the property name, for example
    ''' "Form1." &amp; "Button1." &amp; "Caption". The source position passed to FixValue is
    ''' "file:line".
    ''' </summary>
    Private Const CaptionAssign As String = "Caption = ", CaptionNameStart As String = "", CaptionNameSep As String = ".", CaptionStartA As String = "", CaptionStartB As String = "", LineNumberSep As String = ":"
    Private Const CaptionArg1 As String = "", CaptionArg2 As String = "", CaptionArg3 As String = "", CaptionArg4 As String = ""
    ''' <summary>
    ''' Only plain integer values are taken, negatives allowed. For example, "Left = -8" stores
    ''' "-8", while an expression or any other value leaves the stored text as it was.
    ''' </summary>
    Private Const PatLeft As String = "^\s*Left\s*=\s*(-?\d+)\s*$", ReplLeft As String = "$1", PatTop As String = "^\s*Top\s*=\s*(-?\d+)\s*$", ReplTop As String = "$1", TopStart As String = ""
    Private Const PatWidth As String = "^\s*Width\s*=\s*(-?\d+)\s*$", ReplWidth As String = "$1", WidthStart As String = "", PatHeight As String = "^\s*Height\s*=\s*(-?\d+)\s*$", ReplHeight As String = "$1", HeightStart As String = ""
    ''' <summary>
    ''' The whole property name after "Font." and the value with its trailing blanks removed are
    ''' kept. For example, "Font.Style = [fsBold]" adds "Style=[fsBold];" to Properties.
    ''' </summary>
    Private Const PatFontProperty As String = "^\s*Font\.(\w+)\s*=\s*(.*?)\s*$", ReplFontName As String = "$1", ReplFontValue As String = "$2", FontStart As String = "", FontNameStart As String = "", FontNameEnd As String = "=", FontValueEnd As String = ";"
    ' The style value is not written anywhere: no style rule is applied.
    Private Const PatStyleA As String = "(?!)", PatStyleB As String = "(?!)", PatStyleC As String = "(?!)", ReplStyleB As String = "", ReplStyleC As String = "", StyleValueA As String = "", StyleValueB As String = "", StyleValueC As String = ""
    Private Const PatNoStyleA As String = "(?!)", PatNoStyleB As String = "(?!)"

    ' The layout values of each control (modText.AddResourceValue), and its line in the report:
    ' "file: Form1.Button1 (TButton) left 8, top 8, width 75, height 25, text: OK".
    Private Const ResNameStart As String = "", ResNameSep As String = "."
    ''' <summary>
    ''' Every control closed at depth 0 or deeper gets these three fixed pairs, besides its Name and
    ''' FullName.
    ''' </summary>
    Private Const KeyControlName As String = "Name", KeyFullName As String = "FullName", KeyA As String = "Source", ValueA As String = "Form", KeyB As String = "Localizable", ValueB As String = "True", KeyC As String = "Layout", ValueC As String = "Pixels"
    Private Const KeyLeft As String = "Left", KeyTop As String = "Top", KeyWidth As String = "Width", KeyHeight As String = "Height", KeyType As String = "Type", KeyText As String = "Text"
    ' A control with no Font line of its own uses its parent's font.
    Private Const PatTypeNeedsKey As String = "\w", PatPropertiesHasKey As String = "\S", KeyExtra As String = "ParentFont", ValueExtra As String = "True"
    ''' <summary>
    ''' The kind rules are tried in this order, and the first match wins. For example,
    ''' "TRadioButton" is a button, and "TLabeledEdit" is an input because it ends in "Edit", not
    ''' "Label". "TForm1" is a container, since the container pattern allows trailing digits.
    ''' </summary>
    Private Const PatKind1 As String = "Button$", KeyKind1 As String = "Kind", ValueKind1 As String = "button", PatKind2 As String = "Label$", KeyKind2 As String = "Kind", ValueKind2 As String = "label"
    Private Const PatKind3 As String = "(Edit|Memo|ComboBox|ListBox)$", KeyKind3 As String = "Kind", ValueKind3 As String = "input", PatKind4 As String = "(Form|Frame|Panel|GroupBox|TabSheet|PageControl)\d*$", KeyKind4 As String = "Kind", ValueKind4 As String = "container"
    Private Const KeyKind5 As String = "Kind", ValueKind5 As String = "control"
    ' A control's texts are joined by "; " and shown on one line.
    Private Const TextLineSep As String = "; ", PatText1 As String = ";\s*$", ReplText1 As String = "", PatText2 As String = "[\r\n]+", ReplText2 As String = " ", PatText3 As String = "\t", ReplText3 As String = " ", PatText4 As String = "^\s+|\s+$", ReplText4 As String = ""
    ''' <summary>
    ''' Code 10 is a line feed. Each report and warning entry is started or ended with one.
    ''' </summary>
    Private Const ReportNewLineA As Integer = 10, ReportNewLineB As Integer = 10, ReportNewLineC As Integer = 10, ReportNewLineD As Integer = 10
    Public Const ReportLineEnd As Integer = 10
    Private Const ReportFormText As String = "Form: ", ReportFormText2 As String = "Controls", ReportFormText3 As String = ":" & vbLf
    ''' <summary>
    ''' The parts join into "file: Form1.Button1 (TButton) left 8, top 8, width 75, height 25, text:
    ''' OK". An empty layout value leaves its label with nothing after it.
    ''' </summary>
    Private Const ReportSep1 As String = ": ", ReportSep2 As String = " (", ReportSep3 As String = ")", ReportSep4 As String = " left ", ReportSep5 As String = ", top ", ReportSep6 As String = ", width ", ReportSep7 As String = ", height ", ReportSep8 As String = ", text: "
    Private Const ReportDupText As String = "A resource name may repeat in ", ReportDupKey As String = "Name: "

    ' The include file (-CREATEFILEDFMPASINCLUDE): the texts as Pascal constants,
    ' "  TForm1_Button1_Caption = 'OK';", then the controls as fields, "  { TForm1, parent Form1 } Button1: TButton;".
    Private Const ResourceFileSuffix As String = "-PASINCLUDE", ResKeyPrefix As String = "  ", ResKeyTypeSep As String = "_", ResKeySep As String = "_", PatResKeyClean As String = "\W+", ReplResKeyClean As String = ""
    Private Const PatResourceLine As String = "^", PatFormProperty As String = "^\s*[\w.]+\s*=", PatResKeyExcluded As String = "(?!)"
    Private Const ResLineA As String = "", ResLineB As String = " = '", ResLineC As String = "';", ResLineD As String = "", ResLineE As String = " = '", ResLineF As String = "';"
    Private Const ResSectionA As String = "_", ResSectionB As String = " = ", ResSectionC As String = "'", ResSectionD As String = "';"
    ''' <summary>
    ''' A child's declaration line is DeclPrefix, the root type, DeclTypeSep, the parent's name,
    ''' DeclNameSep, a space, "Name: Type" and ";". The root opener adds FormDeclLine instead.
    ''' </summary>
    Private Const FormDeclLine As String = "{ Controls }", DeclPrefix As String = "  { ", DeclTypeSep As String = ", parent ", DeclNameSep As String = " }", DeclPart1 As String = " ", DeclPart2 As String = "", DeclPart3 As String = "", DeclEnd As String = ";"

    ' String lines: a property whose value is a text ("Hint = 'a'#1050"; a font's name is none), or a bare item of a
    ' list. A line ending in "+" (or a bare "=") goes on in the next one; a ")" that closes a
    ' list after its last item is put back after the text.
    Private Const PatContinuation As String = "(\+|=)\s*$", PatContinuationMark As String = "\s*\+\s*$", ReplContinuationMark As String = " ", PatContinuationOnly As String = "(?!)", ContinuationEmpty As String = ""
    Private Const PatLeadingSpace As String = "^\s+", ReplLeadingSpace As String = ""
    ''' <summary>
    ''' The match stops just before the first quote or "#", so m.Value is the prefix to keep, for
    ''' example "  Hint = " or the indent of a bare list item. The lookahead after "^" leaves
    ''' "Font.Name = 'Arial'" unmatched, so font names are never treated as texts.
    ''' </summary>
    Private Const PatAttribute As String = "^\s*(?!Font\.Name\b)[\w.]+\s*=\s*(?=['#])|^\s*(?=['#])", PatNoStrings As String = "^[^'#]*$"
    Private Const PatAttrA As String = "(?!)", PatAttrB As String = "(?!)", PatAttrC As String = "(?!)", PatAttrJoined As String = "(?!)", AttrPrefix As String = ""
    Private Const PatPrevContinues As String = "(?!)", PatJoinEnd As String = "(?!)", PatJoined As String = "(?!)", JoinPrefix As String = ""
    ''' <summary>
    ''' Only a ")" at the very end is removed, together with the blanks before it, and it is written
    ''' back after the rewritten text.
    ''' </summary>
    Private Const PatTrailingComment As String = "\)\s*$", PatTrailingCommentFull As String = "\s*\)\s*$", ReplTrailingComment As String = "", SuffixDefault As String = "", SuffixComment As String = ")"
    Private Const WrapStart As String = "'", WrapEnd As String = "'"
    ''' <summary>
    ''' A value counts as a string expression only if it is made entirely of quoted parts and
    ''' #digits separated by blanks. The second pattern then picks out each part in turn.
    ''' </summary>
    Private Const PatStringExpression As String = "^\s*(?:(?:'(?:[^']|'')*'|#\d+)\s*)+$", PatStringPart As String = "'((?:[^']|'')*)'|#(\d+)"
    ''' <summary>
    ''' Code 39 is the apostrophe, so each string table value is wrapped in single quotes.
    ''' </summary>
    Private Const NoResourcePrefix As String = "", TableStart As String = vbLf, TableMiddle As String = " = ", TableQuoteA As Integer = 39, TableQuoteB As Integer = 39
    ' A text's key: "Form1.Button1.Caption"; with -CONTEXT=FILENAME.OBJECT, "Unit1.Form1.Button1.Caption".
    Private Const PatKeyClean As String = "^\s*([\w.]*)\s*=?\s*$", ReplKeyClean As String = "$1", KeyNameSep As String = ".", RootKeySep As String = "."
    Private Const CommentStart As String = "", CommentTypeSep As String = ".", CommentRootA As String = "form", CommentRootB As String = "."
    ''' <summary>
    ''' Options.Context must equal LanguageKey exactly for the control path to be added to the key
    ''' prefix.
    ''' </summary>
    Private Const LanguageKey As String = "FILENAME.OBJECT", EmptyKeyName As String = "", EmptyKeyPrefix As String = "", KeyPrefixSep As String = "."
    Private Const ReplaceArg1 As String = "", ReplaceArg2 As String = "", ReplaceArg3 As String = ""
    Private Const PatWarning As String = "(?!)", WarnNewLineA As Integer = 10, WarnNewLineB As Integer = 10, WarnFileText As String = "Check the text in ", WarnLineText As String = ", line ", WarnLineEnd As String = ":", WarnCodeText As String = "  "

    ' The converted copy, listed as changed and as a project item.
    Private Const NoOutputSuffix As String = "", NoOutputSuffix2 As String = "", ChangedFileText As String = "Changed file: ", ChangedFileEnd As Integer = 10, NewFileText As String = "New file: ", NewFileEnd As Integer = 10
    ''' <summary>
    ''' Each written form adds a Content item with a Link set to its short name. When there is an
    ''' output suffix, the item also holds an Output element for the new file.
    ''' </summary>
    Private Const ItemStart As String = "    <Content ", ItemInclude As String = "Include=""", PatItemPath As String = "(?!)", ReplItemPath As String = "", ItemMiddle As String = """>" & vbLf & "      <Link>", ItemEnd As String = "</Link>" & vbLf
    Private Const ItemStart2 As String = "      <Output Include=""", PatItemPath2 As String = "(?!)", ReplItemPath2 As String = "", ItemMiddle2 As String = """>", ItemEnd2 As String = "</Output>" & vbLf, ItemClose As String = "    </Content>", ItemCloseEnd As Integer = 10

    Private Const StyleErrorText As String = "A font style value is not a number.", UnbalancedEndText As String = "An end line has no object line to close."
    Private Const UnbalancedFileText As String = "The object and end lines do not pair up in ", WriteErrorStart As String = "The converted form could not be written: ", WriteErrorEnd As String = ""
    Private Const ParseErrorStart As String = "The form could not be read: ", ParseErrorLine As String = ", line "

    ''' <summary>
    ''' Processes one form end to end. Parse errors are caught here and logged with the line number
    ''' being read. Caption rewriting, text extraction and the block-end output all depend on
    ''' controlStack and depth having been updated, in order, by the opener lines before them.
    ''' </summary>
    Private Sub ParseFiles(fileName As String, fileIndex As Integer, fileList As String(), outputList As String(), namePrefix As String, enc As Encoding, targetName As String, relativePath As String)

        ' The per-form counters are reset on every call, so after a call they describe only the
        ' form just read.
        FileStringCount = CountStartStrings
        FileDuplicateCount = CountStartDuplicates
        FileReplacedCount = CountStartReplaced
        FileCharCount = CountStartChars
        FileCodeCharCount = CountStartCodeChars
        FileLineCount = CountStartLines
        FileSkippedCount = CountStartSkipped
        FileIgnoredCount = CountStartIgnored

        ' o is declared outside the Try so that the outer Catch can report the line being read
        ' when a parse error occurs.
        Dim o As Integer = LineNumberStart

        Try

            WriteStatus(fileName)

            ' The encoding returned here is used both to read the form and to write the converted
            ' copy and the include file.
            Dim tmp As Encoding = KeepByteOrderMark(fileName, enc)

            Dim sr As StreamReader
            Dim lines As ArrayList
            Dim s As String
            Dim newLines As ArrayList
            Dim resLines As ArrayList
            Dim controlLines As ArrayList
            Dim prevlines As String
            Dim joinNext As Boolean
            Dim joinEnd As Boolean
            Dim stringCount As Integer
            Dim duplicateCount As Integer
            Dim inAttribute As Boolean
            Dim attributeEnd As Boolean
            Dim lineContinues As Boolean
            Dim controlStack As ArrayList
            Dim depth As Integer
            Dim sectionLine As Integer
            Dim lastSectionLine As Integer
            Dim sectionStart As Integer
            Dim sectionName As String

            sr = New StreamReader(fileName, tmp)
            lines = New ArrayList
            lines.Clear()
            s = ReadBufferStart

            ' The whole file is loaded first. FileCharCount counts every character, and
            ' FileCodeCharCount counts only non-whitespace characters.
            While sr.EndOfStream = False
                s = sr.ReadLine()
                lines.Add(s)
                FileCharCount += s.Length
                FileCodeCharCount += Regex.Replace(s, PatWhitespace, ReplWhitespace).Length
                FileLineCount += LineCountStep
            End While

            sr.Close()

            newLines = New ArrayList
            newLines.Clear()

            resLines = New ArrayList
            resLines.Clear()

            controlLines = New ArrayList
            controlLines.Clear()

            prevlines = PrevLineStart

            joinNext = False
            joinEnd = False

            stringCount = StringCountStart
            duplicateCount = DuplicateCountStart

            inAttribute = False
            attributeEnd = False
            lineContinues = False

            s = BufferReset 'Remove the old buffer contents, they may hurt us later.

            controlStack = New ArrayList
            ' The root form's own opener will raise the depth to 0, so a file whose openers and
            ' end lines pair up finishes back at -1.
            depth = -DepthStart
            controlStack.Clear()

            ' The list counters are shared across the whole file. A new "= (" or "= <" header
            ' moves sectionStart and lastSectionLine to the current count.
            sectionLine = SectionLineStart
            lastSectionLine = -LastSectionLineStart
            sectionStart = -SectionOriginStart
            sectionName = SectionNameStart

            Dim m As Match
            Dim info As ControlInfo
            Dim declLine As String
            Dim rest As String
            Dim parentInfo As ControlInfo
            Dim value As String
            Dim pattern As String
            Dim captionMatch As Match
            Dim resName As String
            Dim props As String
            Dim propPattern As String
            Dim propValue As String
            Dim prefixText As String
            Dim lineSuffix As String
            Dim keyName As String
            Dim comment As String
            Dim keyPrefix As String
            Dim textInfo As ControlInfo
            Dim resKey As String
            Dim outFile As StreamWriter
            Dim resFile As StreamWriter

            If lines.Count >= MinLineCount Then
                ' o is the 1-based line number used in the ProcessCodeLine call, in warnings and
                ' in error messages.
                For o = FirstLineNumber To lines.Count

                    ' Only a fresh line can advance the section count. Under continuation, s keeps
                    ' the pending text, and the current line is appended to it with its
                    ' indentation removed.
                    If Not lineContinues Then
                        s = CStr(lines(o - LineIndexOffset))
                        If Regex.IsMatch(s, PatSectionLine) Then
                            sectionLine += SectionLineStep
                        End If
                    Else
                        s += Regex.Replace(CStr(lines(o - ContinuedLineOffset)), PatLeadingSpace, ReplLeadingSpace)
                    End If

                    ' A list header marks where item numbering starts. The items that follow will
                    ' be numbered from 0 relative to sectionStart.
                    If Regex.IsMatch(s, PatSectionA) Then
                        sectionName = SectionNameA
                        sectionStart = sectionLine
                        lastSectionLine = sectionLine
                    ElseIf Regex.IsMatch(s, PatSectionB) Then
                        sectionName = SectionNameB
                        sectionStart = sectionLine
                        lastSectionLine = sectionLine
                    End If

                    m = Regex.Match(s, PatBegin)

                    ' This runs before the depth is raised for the same line, so
                    ' controlStack(depth) is still the parent. For example, under Form1 of type
                    ' TForm1 the line "  { TForm1, parent Form1 } Button1: TButton;" is added.
                    If m.Success Then
                        If depth >= DeclDepthMin Then
                            declLine = DeclPrefix & controlStack(RootIndex).TYPE & DeclTypeSep & controlStack(depth).name & DeclNameSep & DeclPart1 & DeclPart2 & DeclPart3 & m.Groups(GroupControlType).ToString() & DeclEnd
                            controlLines.Add(declLine)
                        Else
                            ' Reached only for the root opener at depth -1. It starts the form's
                            ' list of declarations and its "Form:"/"Controls:" header in the
                            ' report.
                            controlLines.Add(FormDeclLine)
                            ReportBuilder.Append(Chr(ReportNewLineA) & ReportFormText & fileName)
                            ReportBuilder.Append(Chr(ReportNewLineB) & ReportFormText2 & ReportFormText3)
                        End If
                    End If

                    m = Regex.Match(s, PatBlockStart)

                    ' The stack only grows. A slot is reused when a sibling or a later block opens
                    ' at the same depth, and higher slots left from deeper blocks are never read,
                    ' because every loop stops at depth.
                    If m.Success Then
                        depth += DepthStep
                        If depth >= controlStack.Count - StackCountOffset Then
                            controlStack.Add(EmptyControl)
                        End If
                        info.Name = DefaultName
                        info.Type = DefaultType
                        info.Left = DefaultLeft
                        info.Top = DefaultTop
                        info.Height = DefaultHeight
                        info.Width = DefaultWidth
                        info.Text = DefaultText
                        info.Properties = DefaultProperties
                        info.Style = DefaultStyle
                        info.ChildCount = DefaultChildCount
                        ' rest is whatever follows "object ", "inherited " or "inline ". For an
                        ' "item" line the pattern takes the whole line, so rest is empty.
                        rest = Right(s, s.Length - m.Value.Length)
                        If rest <> EmptyDefinition Then
                            m = Regex.Match(rest, PatControlType)
                            info.Name = m.Value
                            info.Type = Right(rest, rest.Length - m.Value.Length)
                            info.Name = Regex.Replace(info.Name, PatNameA, ReplNameA)
                            info.Name = Regex.Replace(info.Name, PatNameB, ReplNameB)
                            info.Type = Regex.Replace(info.Type, PatTypeA, ReplTypeA)
                            info.Type = Regex.Replace(info.Type, PatTypeB, ReplTypeB)
                        Else
                            If depth >= ChildDepthMin Then
                                ' An item is named only when its direct parent has one of the
                                ' container types. Other items keep the name "", which leaves an
                                ' empty part in their keys, for example "Form1.Grid1.".
                                If (controlStack(depth - ParentOffsetA).TYPE.toupper = ContainerTypeA.ToUpper() Or controlStack(depth - ParentOffsetB).TYPE.toupper = ContainerTypeB.ToUpper()) And Regex.IsMatch(s, PatChildControl, RegexOptions.IgnoreCase) Then
                                    parentInfo = CType(controlStack(depth - ParentOffsetC), ControlInfo)
                                    parentInfo.ChildCount += ChildCountStep
                                    controlStack(depth - ParentOffsetD) = parentInfo
                                    info.Name = ChildNamePrefix + parentInfo.ChildCount.ToString()
                                End If
                            End If
                        End If
                        ' The new values replace whatever an earlier block left in this slot.
                        controlStack(depth) = info
                    End If

                    ' Every property rule below writes to controlStack(depth), the innermost open
                    ' block. A property therefore belongs to the block whose opener came last and
                    ' has not yet been closed.
                    If depth >= PropertyDepthMin Then
                        value = CaptionStartA
                        pattern = PatCaption
                        value = CaptionStartB
                        captionMatch = Regex.Match(s, pattern, RegexOptions.IgnoreCase)
                        ' The Caption line is rebuilt with its original indent. The value returned
                        ' by FixValue replaces the old value, and the string step below then looks
                        ' at this rebuilt line.
                        If captionMatch.Success Then
                            value = CaptionNameStart
                            ' For example, with Form1 and Button1 open the loop builds
                            ' "Form1.Button1.", and the property name is appended in the call
                            ' below.
                            For j As Integer = CaptionLevelStart To depth
                                value = value & controlStack(j).name & CaptionNameSep
                            Next
                            s = captionMatch.Groups(GroupCaptionIndent).Value + CaptionAssign + modText.Localizer.FixValue(CaptionArg1, relativePath, targetName, value + captionMatch.Groups(GroupCaptionName).Value, captionMatch.Groups(GroupCaptionValue).Value, CaptionArg2, fileName + LineNumberSep + o.ToString(), CaptionArg3, CaptionArg4)
                        End If

                        pattern = PatLeft
                        ' Each layout rule reads the slot, changes one field and stores it back.
                        ' ControlInfo is a structure, so a change to the copy alone would be lost.
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplLeft, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Left = value
                            controlStack(depth) = info
                        End If

                        pattern = PatTop
                        value = TopStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplTop, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Top = value
                            controlStack(depth) = info
                        End If

                        pattern = PatWidth
                        value = WidthStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplWidth, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Width = value
                            controlStack(depth) = info
                        End If

                        pattern = PatHeight
                        value = HeightStart
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplHeight, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Height = value
                            controlStack(depth) = info
                        End If

                        pattern = PatFontProperty
                        value = FontStart
                        ' The pattern is applied twice: once for the font property's name, then
                        ' once for its value. Both are appended to Properties, so a block with
                        ' several Font lines collects them in file order.
                        If Regex.IsMatch(s, pattern, RegexOptions.IgnoreCase) Then
                            value = Regex.Replace(s, pattern, ReplFontName, RegexOptions.IgnoreCase)
                            info = CType(controlStack(depth), ControlInfo)
                            info.Properties = info.Properties + FontNameStart + value + FontNameEnd
                            value = Regex.Replace(s, pattern, ReplFontValue, RegexOptions.IgnoreCase)
                            info.Properties = info.Properties + value + FontValueEnd
                            controlStack(depth) = info
                        End If
                    End If

                    m = Regex.Match(s, PatEnd)

                    ' On close, the control's full path is built from every open name, for example
                    ' "Form1.Panel1.Button1". Its collected text is also tidied: the last "; " is
                    ' removed, line breaks and tabs become spaces, and the ends are trimmed.
                    If m.Success Then
                        If depth >= OutputDepthMin Then
                            resName = ResNameStart
                            For k As Integer = ResLevelStart To depth
                                resName = resName & controlStack(k).name
                                If k < depth Then
                                    resName += ResNameSep
                                End If
                            Next
                            info = CType(controlStack(depth), ControlInfo)
                            info.Text = Regex.Replace(info.Text, PatText1, ReplText1)
                            info.Text = Regex.Replace(info.Text, PatText2, ReplText2)
                            info.Text = Regex.Replace(info.Text, PatText3, ReplText3)
                            info.Text = Regex.Replace(info.Text, PatText4, ReplText4)
                            controlStack(depth) = info
                            modText.AddResourceValue(fileName, resName, KeyControlName, info.Name)
                            modText.AddResourceValue(fileName, resName, KeyFullName, resName)
                            modText.AddResourceValue(fileName, resName, KeyA, ValueA)
                            modText.AddResourceValue(fileName, resName, KeyB, ValueB)
                            modText.AddResourceValue(fileName, resName, KeyC, ValueC)
                            ' A failure while converting a style value to a number is logged, and
                            ' the control's other values are still added.
                            Try
                                props = info.Properties
                                propPattern = PatStyleA
                                propValue = StyleValueA
                                propPattern = PatStyleB
                                propValue = StyleValueB
                                If Regex.IsMatch(props, propPattern, RegexOptions.IgnoreCase) Then
                                    propValue = Regex.Replace(props, propPattern, ReplStyleB, RegexOptions.IgnoreCase)
                                    info = CType(controlStack(depth), ControlInfo)
                                    If Not Regex.IsMatch(info.Properties, PatNoStyleA, RegexOptions.IgnoreCase) Then
                                        info.Style += Convert.ToInt32(propValue)
                                    End If
                                    If Not Regex.IsMatch(info.Properties, PatNoStyleB, RegexOptions.IgnoreCase) Then
                                        info.Style += Convert.ToInt32(propValue)
                                    End If
                                    controlStack(depth) = info
                                End If
                                propPattern = PatStyleC
                                propValue = StyleValueC
                                If Regex.IsMatch(props, propPattern, RegexOptions.IgnoreCase) Then
                                    propValue = Regex.Replace(props, propPattern, ReplStyleC, RegexOptions.IgnoreCase)
                                    info = CType(controlStack(depth), ControlInfo)
                                    info.Style += Convert.ToInt32(propValue)
                                    controlStack(depth) = info
                                End If
                            Catch styleEx As Exception
                                LogError(StyleErrorText)
                            End Try
                            ' A control gets ParentFont only if it has a non-empty type and no
                            ' Font line of its own. Item blocks never get it, because their type
                            ' stays "".
                            If Regex.IsMatch(info.Type, PatTypeNeedsKey, RegexOptions.IgnoreCase) And Not Regex.IsMatch(info.Properties, PatPropertiesHasKey, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyExtra, ValueExtra)
                            End If
                            modText.AddResourceValue(fileName, resName, KeyLeft, info.Left)
                            modText.AddResourceValue(fileName, resName, KeyTop, info.Top)
                            modText.AddResourceValue(fileName, resName, KeyWidth, info.Width)
                            modText.AddResourceValue(fileName, resName, KeyHeight, info.Height)
                            modText.AddResourceValue(fileName, resName, KeyType, info.Type)
                            If Regex.IsMatch(info.Type, PatKind1, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind1, ValueKind1)
                            ElseIf Regex.IsMatch(info.Type, PatKind2, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind2, ValueKind2)
                            ElseIf Regex.IsMatch(info.Type, PatKind3, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind3, ValueKind3)
                            ElseIf Regex.IsMatch(info.Type, PatKind4, RegexOptions.IgnoreCase) Then
                                modText.AddResourceValue(fileName, resName, KeyKind4, ValueKind4)
                            Else
                                modText.AddResourceValue(fileName, resName, KeyKind5, ValueKind5)
                            End If
                            modText.AddResourceValue(fileName, resName, KeyText, info.Text)
                            ' Controls are reported at their end lines, so children appear before
                            ' their parents and the root form appears last.
                            resName = fileName + ReportSep1 + resName + ReportSep2 + info.Type + ReportSep3 + ReportSep4 + info.Left + ReportSep5 + info.Top + ReportSep6 + info.Width + ReportSep7 + info.Height + ReportSep8 + info.Text
                            ReportBuilder.Append(resName & Chr(ReportLineEnd))
                        End If
                        ' The depth is lowered even when the block produced no output. A stray end
                        ' line at depth -1 therefore goes to -2 and is logged.
                        depth -= DepthStepDown
                        If depth < -DepthMinimum Then
                            modIO.WriteLog(UnbalancedEndText)
                        End If
                    End If

                    ' This test runs on every line. While lineContinues is set, the line is
                    ' neither processed for strings nor written, so a continued value becomes one
                    ' output line. For example, "'abc' +" followed by "'def'" becomes "'abc'
                    ' 'def'".
                    If Regex.IsMatch(s, PatContinuation) Then
                        s = Regex.Replace(s, PatContinuationMark, ReplContinuationMark)
                        lineContinues = True
                    ElseIf Regex.IsMatch(s, PatContinuationOnly) Then
                        s = ContinuationEmpty
                        lineContinues = True
                    Else
                        lineContinues = False
                    End If

                    ' From here on, s is a complete logical line. inAttribute is set by a
                    ' PatAttribute match, and it stays set only if one of PatAttrA, PatAttrB or
                    ' PatAttrC also matches. Otherwise attributeEnd clears it once the line is
                    ' written.
                    If Not lineContinues Then
                        m = Regex.Match(s, PatAttribute)
                        If m.Success Then
                            inAttribute = True
                        End If
                        If inAttribute Then
                            If Regex.IsMatch(s, PatAttrA) Or Regex.IsMatch(s, PatAttrB) Or Regex.IsMatch(s, PatAttrC) Then
                                inAttribute = True
                            Else
                                attributeEnd = True
                            End If
                        End If
                        If Not inAttribute And Regex.IsMatch(prevlines, PatPrevContinues) Then
                            joinNext = True
                        End If
                        If joinNext Then
                            If Regex.IsMatch(s, PatJoinEnd) Then
                                joinEnd = True
                            End If
                            If Not m.Success Then
                                s = JoinPrefix + s
                                m = Regex.Match(s, PatJoined)
                            End If
                        End If
                        If Not m.Success Then
                            If inAttribute Then
                                s = AttrPrefix + s
                                m = Regex.Match(s, PatAttrJoined)
                            End If
                        End If
                        ' prefixText keeps the property part or the indent, and s becomes only the
                        ' value. A line with no quote or "#" in its value is passed on unchanged
                        ' below.
                        If m.Success Then
                            prefixText = m.Value
                            s = Right(s, s.Length - m.Value.Length)
                            If Not Regex.IsMatch(s, PatNoStrings) Then
                                lineSuffix = SuffixDefault
                                ' For the last item of a list, such as "'last')", the ")" is set
                                ' aside here and restored after the rewritten text.
                                If Regex.IsMatch(s, PatTrailingComment) Then
                                    s = Regex.Replace(s, PatTrailingCommentFull, ReplTrailingComment)
                                    lineSuffix = SuffixComment
                                End If
                                ' The quoted parts and character codes are merged into plain text.
                                ' For example, "'abc' 'def'" becomes "abcdef", and that plain text
                                ' is what gets keyed, counted and written out.
                                s = NormalizeText(s)
                                If ResourcePrefix <> NoResourcePrefix Then
                                    StringTableBuilder.Append(TableStart & ResourcePrefix & TableMiddle & Chr(TableQuoteA) & s & Chr(TableQuoteB))
                                End If
                                keyName = prefixText
                                keyName = Regex.Replace(keyName, PatKeyClean, ReplKeyClean)
                                comment = CommentStart
                                ' Inside a child control, the comment is "Type.Property", for
                                ' example "TButton.Caption", and the key gains the control's name.
                                ' On the root form itself, the comment becomes "form.Property".
                                If depth >= KeyDepthMin Then
                                    comment = controlStack(depth).TYPE & CommentTypeSep & keyName
                                    keyName = controlStack(depth).name & KeyNameSep & keyName
                                End If
                                If depth >= RootDepthMin Then
                                    If depth = RootDepth Then
                                        comment = CommentRootA + CommentRootB + keyName
                                    End If
                                    ' The root name is always put in front. A Caption on Button1
                                    ' therefore gets the key "Form1.Button1.Caption", and a
                                    ' Caption on the form itself gets "Form1.Caption".
                                    keyName = controlStack(RootIndexKey).name & RootKeySep & keyName
                                    If depth >= TextDepthMin Then
                                        textInfo = CType(controlStack(depth), ControlInfo)
                                        ' Each text is also added to the control's Text, followed
                                        ' by "; ", for the layout values written when the block
                                        ' ends.
                                        textInfo.Text = textInfo.Text + s + TextLineSep
                                        controlStack(depth) = textInfo
                                    End If
                                End If
                                ' Without UseKeyPrefix, or with another context, namePrefix is
                                ' passed as it is. The key path is added only when keyName is not
                                ' empty.
                                keyPrefix = namePrefix
                                If Options.UseKeyPrefix Then
                                    If Options.Context = LanguageKey Then
                                        If keyName <> EmptyKeyName Then
                                            If keyPrefix <> EmptyKeyPrefix Then
                                                keyPrefix += KeyPrefixSep
                                            End If
                                            keyPrefix += keyName
                                        End If
                                    End If
                                End If
                                ' The Last* flags read below describe this call only, so each text
                                ' line adds at most one to each counter.
                                modText.ProcessCodeLine(s, ReplaceArg1, ReplaceArg2, ReplaceArg3, fileName, o, Options.ReplaceMode, keyName, comment, False, keyPrefix)
                                If modText.LastReplaced Then
                                    FileReplacedCount += ReplacedStep
                                End If
                                If modText.LastSkipped Then
                                    FileSkippedCount += SkippedStep
                                End If
                                If modText.LastIgnored Then
                                    FileIgnoredCount += IgnoredStep
                                End If
                                ' Every text line counts as one string, whether it was replaced,
                                ' skipped or ignored.
                                stringCount += StringStep
                                If modText.LastDuplicate Then
                                    duplicateCount += DuplicateStep
                                End If
                                ' The pattern "^" matches any string, so every text line also adds
                                ' a line for the include file.
                                If HasMatch(s, PatResourceLine) Then
                                    resKey = prefixText
                                    ' For example, "  Caption = " becomes "Caption", which gives "
                                    ' TForm1_Button1_Caption" inside Button1, or "
                                    ' TForm1_Caption" on the root form.
                                    resKey = Regex.Replace(resKey, PatResKeyClean, ReplResKeyClean)
                                    If depth >= ResKeyDepthMin Then
                                        resKey = controlStack(depth).name & ResKeySep & resKey
                                    End If
                                    resKey = ResKeyPrefix & controlStack(RootIndexRes).TYPE & ResKeyTypeSep & resKey
                                    ' A property text becomes one constant line, for example "
                                    ' TForm1_Button1_Caption = 'OK';". Bare list items take the
                                    ' branch below.
                                    If Regex.IsMatch(prefixText, PatFormProperty) And Not Regex.IsMatch(resKey, PatResKeyExcluded) Then
                                        resLines.Add(ResLineA + resKey + ResLineB + s + ResLineC)
                                    Else
                                        ' An item is numbered only if it directly follows the
                                        ' header or the item before it. For example, with a header
                                        ' at count 3, the items at counts 4 and 5 get the indexes
                                        ' 0 and 1, as in "  TForm1_Memo1_Strings_0 = 'a';".
                                        If sectionLine - SectionLineDelta = lastSectionLine Then
                                            resLines.Add(resKey & sectionName & ResSectionA & (sectionLine - sectionStart - SectionLineDelta2).ToString() & ResSectionB & ResSectionC & s & ResSectionD)
                                            lastSectionLine = sectionLine
                                        Else
                                            ' This branch is taken, for example, when no list
                                            ' header has come before the item: lastSectionLine is
                                            ' still -1 while sectionLine is at least 1. The key
                                            ' then carries no index, so the report notes that it
                                            ' may repeat.
                                            resLines.Add(ResLineD + resKey + ResLineE + s + ResLineF)
                                            ReportBuilder.Append(Chr(ReportNewLineC) & ReportDupText & fileName)
                                            ReportBuilder.Append(Chr(ReportNewLineD) & ReportDupKey & resKey)
                                        End If
                                    End If
                                End If
                                ' The text is written back as one quoted literal, followed by any
                                ' ")" that was set aside. The original prefix is then put back in
                                ' front.
                                s = WrapStart + s + WrapEnd + lineSuffix
                            End If
                            s = prefixText + s
                        End If
                        If Regex.IsMatch(s, PatWarning) Then
                            modSummary.Warnings = modSummary.Warnings & Chr(WarnNewLineA) & WarnFileText & fileName & WarnLineText & o.ToString() & WarnLineEnd
                            modSummary.Warnings = modSummary.Warnings & Chr(WarnNewLineB) & WarnCodeText & s
                        End If
                        ' Exactly one output line is added per logical line, so a value that was
                        ' continued over several source lines comes out on one line.
                        newLines.Add(s)
                        prevlines = s
                        If joinEnd Then
                            joinNext = False
                        End If
                        joinEnd = False
                        If attributeEnd Then
                            inAttribute = False
                        End If
                        attributeEnd = False
                    End If

                Next
            End If

            ' The per-form string and duplicate counts become visible to callers only here, after
            ' the whole file has been walked.
            FileStringCount = stringCount
            FileDuplicateCount = duplicateCount
            modSummary.TotalStrings += stringCount
            modSummary.PendingStrings += stringCount

            ' A form counts as having strings if at least one text line was found in it.
            If stringCount >= MinStringsPerFile Then
                modSummary.FilesWithStrings += FileCountStep
            End If

            Try
                If Options.WriteOutput Then
                    ' The copy is overwritten, not appended to, and it is named from the source
                    ' name plus the output suffix and extension. When both of those are empty, the
                    ' source form itself is replaced.
                    outFile = New StreamWriter(fileName + Options.OutputSuffix + Options.OutputExtension, False, tmp)
                    modSummary.ChangedFiles &= ChangedFileText & fileName & Chr(ChangedFileEnd)
                    If Options.OutputSuffix + Options.OutputExtension <> NoOutputSuffix Then
                        modSummary.ChangedFiles &= NewFileText & fileName & Options.OutputSuffix & Options.OutputExtension & Chr(NewFileEnd)
                    End If
                    modSummary.ProjectItems &= ItemStart & ItemInclude & Regex.Replace(fileName, PatItemPath, ReplItemPath) & ItemMiddle & GetShortName(fileName) & ItemEnd
                    If Options.OutputSuffix + Options.OutputExtension <> NoOutputSuffix2 Then
                        modSummary.ProjectItems &= ItemStart2 & Regex.Replace(fileName + Options.OutputSuffix + Options.OutputExtension, PatItemPath2, ReplItemPath2) & ItemMiddle2 & GetShortName(fileName + Options.OutputSuffix + Options.OutputExtension) & ItemEnd2
                    End If
                    modSummary.ProjectItems &= ItemClose & Chr(ItemCloseEnd)

                    ' The rewritten lines are written in source order, each with a line
                    ' terminator.
                    If newLines.Count >= MinOutputLines Then
                        For o = OutputLineStart To newLines.Count
                            s = CStr(newLines(o - OutputLineOffset))
                            outFile.WriteLine(s)
                        Next
                    End If

                    outFile.Close()

                    ' The include file is written only when output is also being written.
                    If Options.WriteResourceFile Then
                        resFile = New StreamWriter(fileName + ResourceFileSuffix, False, tmp)
                        If controlLines.Count >= MinControlLines Then
                            For o = ControlLineStart To controlLines.Count
                                s = CStr(controlLines(o - ControlLineOffset))
                                ' The control declarations are added after all the text constants,
                                ' so the include file lists texts first and fields second.
                                resLines.Add(s)
                            Next
                        End If
                        If resLines.Count >= MinResourceLines Then
                            For o = ResourceLineStart To resLines.Count
                                s = CStr(resLines(o - ResourceLineOffset))
                                ' The last line is written without a terminator, so the file does
                                ' not end with an empty line.
                                If o = resLines.Count Then
                                    resFile.Write(s)
                                Else
                                    resFile.WriteLine(s)
                                End If
                            Next
                        End If
                        resFile.Close()
                    End If
                End If
            Catch writeEx As Exception
                ' A write failure is logged, but the balance check and the helper text below still
                ' run. The string totals were already added before writing began.
                LogError(WriteErrorStart + fileName + WriteErrorEnd)
            End Try

            ' This check runs after writing, so a form whose openers and end lines do not pair up
            ' is still converted, and the problem is logged.
            If depth <> -FinalDepth Then
                LogError(UnbalancedFileText + fileName)
            End If

            ' Whatever modText returns for the code case (False) and the designer case (True) is
            ' appended once per form, after all of its lines were processed.
            HelperCodeBuilder.Append(modText.ReturnNewTextHelperText(False))
            HelperDesignerBuilder.Append(modText.ReturnNewTextHelperText(True))

        Catch ex As Exception
            ' The output loops reuse o, but their errors are caught inside. A parse error
            ' therefore reports the line being read when it happened.
            LogError(ParseErrorStart + fileName + ParseErrorLine + o.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' The text of a string expression such as 'Press '#1050#1085'it': its quoted parts (a doubled
    ''' quote inside is one quote) and #NNN character codes, blanks between them ignored. Anything
    ''' else is returned as it is.
    ''' </summary>
    Friend Function NormalizeText(s As String) As String
        ' An input such as "'a' + Foo" fails the whole-expression test and is returned unchanged.
        If Not Regex.IsMatch(s, PatStringExpression) Then
            Return s
        End If
        Dim text As New StringBuilder
        ' For example, "'It''s' 'ok'" gives "It's" followed by "ok", joined as "It'sok"; the
        ' blanks between the parts are dropped.
        For Each part As Match In Regex.Matches(s, PatStringPart)
            If part.Groups(1).Success Then
                text.Append(part.Groups(1).Value.Replace("''", "'"))
            Else
                ' CInt throws if the digits overflow an Integer, and ChrW throws for codes above
                ' 65535. In ParseFiles, that exception ends the form's parse in its outer handler.
                text.Append(ChrW(CInt(part.Groups(2).Value)))
            End If
        Next
        Return text.ToString()
    End Function

    ''' <summary>The file name of path without its folder ("\" or "/").</summary>
    Private Function GetShortName(path As String) As String
        ' With no separator, LastIndexOfAny returns -1, so the whole path is returned. For
        ' example, "dir\Form1.dfm" gives "Form1.dfm".
        Return path.Substring(path.LastIndexOfAny({"\"c, "/"c}) + 1)
    End Function

    Private Function HasMatch(s As String, pattern As String) As Boolean
        ' Returns whether the pattern matches anywhere in s. The "^" pattern that ParseFiles
        ' passes matches every string, including "".
        Return Regex.IsMatch(s, pattern)
    End Function

End Module

''' <summary>The totals of all forms read, and the lists of changed files, project items and warnings.</summary>
Module modSummary
    ''' <summary>
    ''' These strings start as Nothing, and each form appends to them. VB's &amp; treats Nothing as
    ''' "", so the first append works.
    ''' </summary>
    Public Warnings, ChangedFiles, ProjectItems As String
    ''' <summary>
    ''' These totals build up over every ParseFiles call. PendingStrings receives the same count as
    ''' TotalStrings each time.
    ''' </summary>
    Public TotalStrings, PendingStrings, FilesWithStrings As Integer
End Module
