' Holds module-wide default values and tokenizer settings, a routine that resets a
' LocalizationEntry from those defaults, and three regex-driven tokenizers. Each Take*Token
' function splits the leading token off a ByRef string and writes the token to its tokenNHead
' field and the remainder to its tokenNTail field. It then replaces the caller's string with that
' remainder and returns whether anything was taken, so a caller can loop until it returns False.
' The head and tail fields are shared and overwritten on every call, so read them before calling
' the same function again.
Imports System.Security.Permissions
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Win32
Imports Microsoft.VisualBasic
Imports System.Reflection
Imports System.Drawing.Text
Imports System.CodeDom.Compiler

Partial Module Module1


    ''' <summary>
    ''' Results of the latest TakeFirstToken call; both are reassigned on every call, including
    ''' calls that return False.
    ''' </summary>
    Public token1Head As String
    Public token1Tail As String
    Public token2Head As String
    Public token2Tail As String
    Public token3Head As String
    Public token3Tail As String


    Public recordDefaultText15 As String


    Public token3MatchPattern2 As String


    Public token2EmptyValue As String


    ''' <summary>
    ''' With no comma left, the whole text becomes the head and the tail becomes this empty string,
    ''' which makes the next call see empty input and return False.
    ''' </summary>
    Public token1NoMatchTail As String = ""


    Public token1EmptyValue As String = ""


    Public recordDefaultText16 As String


    Public token3MatchPattern1 As String


    ' TakeFirstToken's tokens are separated by commas ("fuzzy, c-format").
    Public token1MatchPattern As String = "^[^,]*,"


    Public token3ReplacePattern As String


    Public token3NoMatchTail As String


    Public token2TailDefault As String


    Public recordDefaultText14 As String


    Public recordDefaultText19 As String


    Public recordDefaultText2 As String


    Public recordDefaultValue As String


    Public recordDefaultText5 As String


    Public recordDefaultText17 As String


    Public token3EmptyValue As String


    Public recordDefaultText1 As String


    Public recordDefaultText10 As String


    Public token3Replacement As String


    Public token1TailDefault As String = ""


    ''' <summary>
    ''' Removes the first token, its comma and any whitespace after it, so "fuzzy, c-format" leaves
    ''' "c-format" as the tail.
    ''' </summary>
    Public token1ReplacePattern As String = "^[^,]*,\s*"


    Public token2Replacement As String


    Public recordDefaultText11 As String


    Public token2MatchPattern As String


    Public recordDefaultText4 As String


    Public recordDefaultText8 As String


    Public recordDefaultText7 As String


    Public token1Replacement As String = ""


    Public token3MatchPattern3 As String


    Public recordDefaultText6 As String


    Public recordDefaultText9 As String


    Public recordDefaultText12 As String


    Public token2ReplacePattern As String


    Public token2NoMatchTail As String


    Public recordDefaultText13 As String


    Public token3TailDefault As String


    Public recordDefaultText18 As String


    Public junkNumber1 As Integer


    Public junkNumber2 As Integer


    Public junkFlag1 As Boolean


    Public junkNumber3 As Integer


    Public junkNumber4 As Integer


    Public junkFlag2 As Boolean


    Public junkFlag3 As Boolean


    Public junkNumber5 As Integer


    Public junkNumber6 As Integer


    Public junkFlag4 As Boolean


    Public junkNumber7 As Integer


    Public junkFlag5 As Boolean


    Public junkText1 As String


    Public junkFlag6 As Boolean


    Public junkFlag7 As Boolean


    Public junkText2 As String


    Public junkNumber8 As Integer


    Public junkFlag8 As Boolean


    Public junkNumber9 As Integer


    Public junkFlag9 As Boolean


    Public junkFlag10 As Boolean


    Public junkText3 As String


    Public junkFlag11 As Boolean


    Public recordDefaultIndex As Integer


    Public junkNumber10 As Integer


    Public junkText4 As String


    Public junkNumber11 As Integer


    Public junkNumber12 As Integer


    Public junkNumber13 As Integer


    Public junkNumber14 As Integer


    Public junkNumber15 As Integer


    ''' <summary>
    ''' New String(9) {} creates ten elements, indices 0 through 9, because VB array bounds are
    ''' inclusive.
    ''' </summary>
    Public recordDefaultItemsUpperBound As Integer = 9


    Public junkText5 As String


    Public junkText6 As String


    Public junkFlag12 As Boolean


    Public junkFlag13 As Boolean


    Public junkNumber16 As Integer


    Public junkText7 As String


    Public junkFlag14 As Boolean


    Public recordDefaultNumber1 As Integer


    Public junkFlag15 As Boolean


    Public junkFlag16 As Boolean


    ''' <summary>
    ''' The match pattern includes the trailing comma, so one character is cut: the match "fuzzy,"
    ''' gives the head "fuzzy".
    ''' </summary>
    Public token1TrimLength As Integer = 1


    Public junkNumber17 As Integer


    Public token2TrimLength As Integer


    Public recordDefaultCount As Integer


    Public junkNumber18 As Integer


    Public junkNumber19 As Integer


    Public junkNumber20 As Integer


    Public junkText8 As String


    Public recordDefaultNumber2 As Integer


    Public recordDefaultItemCount As Integer


    Public junkNumber21 As Integer


    Public junkNumber22 As Integer


    Public junkNumber23 As Integer


    Public junkFlag17 As Boolean


    Public junkNumber24 As Integer


    Public junkFlag18 As Boolean


    Public junkFlag19 As Boolean


    Public junkNumber25 As Integer


    Public junkNumber26 As Integer


    Public junkNumber27 As Integer


    Public junkFlag20 As Boolean


    Public junkNumber28 As Integer


    ''' <summary>
    ''' ByRef lets every assignment reach the caller's variable, even if LocalizationEntry is a structure.
    ''' Flags 1 to 7 always reset to False; every other member comes from a module-level default.
    ''' </summary>
    Public Sub ResetRecord(ByRef record As LocalizationEntry)
        record.value = recordDefaultValue
        record.Text1 = recordDefaultText1
        record.Text2 = recordDefaultText2
        record.Flag1 = False
        record.Flag2 = False
        record.Flag3 = False
        record.Flag4 = False
        record.count = recordDefaultCount
        ' The integer default is stored as text, so 0 becomes "0".
        record.Text3 = CStr(recordDefaultIndex)
        record.Text4 = recordDefaultText4
        record.Text5 = recordDefaultText5
        record.Text6 = recordDefaultText6
        record.Text7 = recordDefaultText7
        record.Text8 = recordDefaultText8
        record.Text9 = recordDefaultText9
        record.Text10 = recordDefaultText10
        record.Text11 = recordDefaultText11
        record.Number1 = recordDefaultNumber1
        record.Flag5 = False
        record.Flag6 = False
        record.Flag7 = False
        record.Text12 = recordDefaultText12
        record.Text13 = recordDefaultText13
        record.Text14 = recordDefaultText14
        record.Number2 = recordDefaultNumber2
        record.Text15 = recordDefaultText15
        record.Text16 = recordDefaultText16
        record.Text17 = recordDefaultText17
        record.Text18 = recordDefaultText18
        record.Text19 = recordDefaultText19
        ' A new array is allocated on each reset so that reset records never share one Parts
        ' array.
        record.Parts = New String(recordDefaultItemsUpperBound) {}
        record.Number3 = recordDefaultItemCount
        ' The named fields of the source scan and the dictionaries start empty.
        record.CodeLine = "" : record.CodeLines = "" : record.Context = "" : record.Details = "" : record.FileName = "" : record.LineNumber = ""
        record.ModuleName = "" : record.Neighbors = "" : record.ProcedureNames = "" : record.Locations = "" : record.LocationCount = 0
        record.Plural = "" : record.Translation = "" : record.NewTranslation = "" : record.Flags = "" : record.NewFlags = "" : record.Previous = ""
        record.References = "" : record.Comment = "" : record.ReferenceCount = 0
        record.Ignore = False : record.IsNew = False : record.Marked = False : record.NewMarked = False : record.IsListed = False : record.IsSkipped = False
    End Sub


    ''' <summary>
    ''' Trace for "fuzzy, c-format": the first call sets head "fuzzy", leaves "c-format" and returns
    ''' True. The second call finds no comma, so head "c-format", text "" and True. The third call
    ''' gets "", fails the match, equals token1EmptyValue and returns False with head "" and tail
    ''' "".
    ''' </summary>
    Public Function TakeFirstToken(ByRef text As String) As Boolean
        token1Head = text
        token1Tail = token1TailDefault
        Dim o As Boolean
        Dim s As Boolean = False
        Dim t As Match = Regex.Match(text, token1MatchPattern)
        If t.Success Then
            ' Left keeps the match minus token1TrimLength characters; a match shorter than that
            ' length would give Left a negative length, which throws.
            token1Head = Left(t.Value, t.Value.Length - token1TrimLength)
            token1Tail = Regex.Replace(text, token1ReplacePattern, token1Replacement)
            s = True
        ElseIf text <> token1EmptyValue Then
            s = True
            token1Head = text
            token1Tail = token1NoMatchTail
        End If
        ' The caller's text is overwritten on every path; on the False path it becomes
        ' token1TailDefault.
        text = token1Tail
        o = s
        Return o
    End Function


    ''' <summary>
    ''' Works like TakeFirstToken but with the token2 settings. Those fields have no initializer
    ''' here, so they must be assigned before the first call, because Regex.Match throws
    ''' ArgumentNullException for a Nothing pattern or input.
    ''' </summary>
    Public Function TakeSecondToken(ByRef text As String) As Boolean
        token2Head = text
        token2Tail = token2TailDefault
        Dim o As Boolean
        Dim s As Boolean = False
        Dim t As Match = Regex.Match(text, token2MatchPattern)
        If t.Success Then
            ' token2TrimLength defaults to 0, which keeps the whole match as the head unless it is
            ' set.
            token2Head = Left(t.Value, t.Value.Length - token2TrimLength)
            token2Tail = Regex.Replace(text, token2ReplacePattern, token2Replacement)
            s = True
        ElseIf text <> token2EmptyValue Then
            s = True
            token2Head = text
            token2Tail = token2NoMatchTail
        End If
        text = token2Tail
        o = s
        Return o
    End Function


    ''' <summary>
    ''' Tries three patterns in order and uses the first that succeeds. Unlike the other two
    ''' functions, it runs the matched text through a second regex replacement to form the head,
    ''' rather than trimming a fixed number of characters.
    ''' </summary>
    Public Function TakeThirdToken(ByRef text As String) As Boolean
        token3Head = text
        token3Tail = token3TailDefault
        Dim o As Boolean
        Dim s As Boolean = False
        Dim t As Match = Regex.Match(text, token3MatchPattern1)
        If Not t.Success Then
            t = Regex.Match(text, token3MatchPattern2)
        End If
        If Not t.Success Then
            t = Regex.Match(text, token3MatchPattern3)
        End If
        If t.Success Then
            token3Head = t.Value
            ' The replacement works only on the head; the tail is cut from the original text by
            ' length.
            token3Head = Regex.Replace(token3Head, token3ReplacePattern, token3Replacement)
            ' Right drops as many leading characters as the match is long, which removes exactly
            ' the match only when the match starts at index 0. For example, text "abc def" with
            ' match "abc " gives Right(text, 3), which is "def".
            token3Tail = Right(text, text.Length - t.Value.Length)
            s = True
        ElseIf text <> token3EmptyValue Then
            s = True
            token3Head = text
            token3Tail = token3NoMatchTail
        End If
        text = token3Tail
        o = s
        Return o
    End Function

End Module
