' Translates a piece of text by building a request URL from the text and a language code, fetching
' the reply over HTTP and pulling the translation out of it with regular expressions. The text is
' turned into UTF-8 bytes, encoded by Module1.EncodeBytesForQuery and cleaned up by a regex. It is
' then joined with the module's URL fragments and the two modText fields. The reply is logged and
' checked against a pattern, then goes through an extract replacement and a cleanup replacement.
' All patterns, URL pieces and result strings are module fields with no initial value, so they
' must be assigned before TranslateText runs.
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Module modIO

#Region "Declarations"
    ''' <summary>
    ''' These string fields hold the URL fragments, regex patterns, replacements, log prefixes and
    ''' fallback results that TranslateText uses.
    ''' </summary>
    Public IlIIlIlIlIIIlIlIlIIIlIlI As String
    Public FinalTranslationPattern As String
    Public TranslationInputLogPrefix As String
    Public InitialTranslationResult As String
    Public IlIIlIlIlIIIlIlIIllIIllI As String
    Public FinalTranslationReplacement As String
    Public TranslationUrlAfterLanguage As String
    Public TranslationUrlStart As String
    Public FailedTranslationResult As String
    Public IlIIlIlIlIIIlIlIIlIIIIll As String
    Public TranslationResponsePattern As String
    Public IlIIlIlIlIIIlIlIIIllIllI As String
    Public InitialTranslationResponse As String
    Public TranslationResponseLogPrefix As String
    Public TranslationUrlAfterQuery As String
    Public TranslationExtractReplacement As String
    Public QueryCleanupPattern As String
    Public RejectedResponseResult As String

    Public TranslationUrlEnd As String
    Public TranslationExtractPattern As String
    Public TranslationCleanupPattern As String
    Public QueryCleanupReplacement As String
    Public TranslationCleanupReplacement As String
    Public IlIIlIlIlIIIlIlIlIlIIlll As String
    Public IlIIlIlIlIIIlIlIIIllIlII As String
    Public IlIIlIlIlIIIlIlIIIllIIIl As String
    Public IlIIlIlIlIIIlIlIIIlllIII As String
    Public InitialTranslationQuery As String

    Public IlIIlIlIIlIllIIIIIllIIIl As Integer
    Public IlIIlIlIIIlIlIIllIlIIIIl As Integer
    ''' <summary>
    ''' These three levels go to LogMessageAtLevel with the input text, the request string and the
    ''' raw reply.
    ''' </summary>
    Public TranslationRequestLogLevel As Integer
    Public IlIIlIlIIlIlIllIIIIlIlII As String
    Public IlIIlIIIlIIlIlIIIlIlIIIl As Boolean
    Public TranslationInputLogLevel As Integer
    Public TranslationResponseLogLevel As Integer
    Public IlIIlIlIIlIllIIIlIlIIIIl As Integer
    Public IlIIlIlIIlIlIIIlIllIIlll As Integer
    Public IlIIlIlIIlIlIlllIIlIIllI As Boolean
    Public IlIIlIlIIlIllIIIIlIlIlIl As Integer
    Public IlIIlIlIIlIllIIIIlllIIll As Integer
    Public IlIIlIlIIlIllIIIlIIllIII As Boolean

    Public IlIIlIlIIlIlIIIlIIlIlIII As Integer
    Public IlIIlIlIIlIlIlIIIlllIIIl As String
    Public IlIIlIlIIlIlIlIlIIlIIIIl As Integer

    Public IlIIlIlIIlIllIlIIIllIlll As Integer
    Public IlIIlIlIIlIlIIllIlIIIIIl As Integer
#End Region

    ''' <summary>
    ''' Returns FailedTranslationResult if any step throws, and RejectedResponseResult if the
    ''' reply fails the match at the check below. Every path, fallbacks included, then passes
    ''' through the replacement before the return.
    ''' </summary>
    Public Function TranslateText(text As String, language As String) As String
        Dim result As String = InitialTranslationResult
        Try
            Dim query As String = InitialTranslationQuery
            ' Each character becomes its UTF-8 bytes before encoding, so "é" becomes the two bytes
            ' 0xC3 0xA9.
            query = Regex.Replace(Module1.EncodeBytesForQuery(Encoding.UTF8.GetBytes(text)), QueryCleanupPattern, QueryCleanupReplacement)
            Module1.LogMessageAtLevel(TranslationInputLogPrefix & text, TranslationInputLogLevel)
            ' This logged string is built separately from the URL on the next line, so changing
            ' one does not change the other.
            Module1.LogMessageAtLevel(IlIIlIlIlIIIlIlIIlIIIIll & IlIIlIlIlIIIlIlIIllIIllI & IlIIlIlIlIIIlIlIIIllIlII & query & IlIIlIlIlIIIlIlIIIllIllI & modText.IlIIlIlIIlIIIIIlIlIIIllI & IlIIlIlIlIIIlIlIIIllIIIl & modText.IlIIlIlIIlIIIIIlIllIIlII & IlIIlIlIlIIIlIlIIIlllIII, TranslationRequestLogLevel)
            ' The language is placed into the URL as given; only the text goes through the encoder
            ' and the cleanup regex.
            query = TranslationUrlStart & language & TranslationUrlAfterLanguage & query & TranslationUrlAfterQuery & modText.IlIIlIlIIlIIIIIlIlIIIllI & IlIIlIlIlIIIlIlIlIlIIlll & modText.IlIIlIlIIlIIIIIlIllIIlII & TranslationUrlEnd
            ' An HTTP error status makes GetResponse throw, which ends in FailedTranslationResult.
            Dim stream As Stream = WebRequest.Create(query).GetResponse().GetResponseStream()
            Dim response As String = InitialTranslationResponse
            Using reader As New StreamReader(stream)
                response = reader.ReadToEnd()
            End Using
            ' The raw reply is logged before it is checked, so rejected replies are logged too.
            Module1.LogMessageAtLevel(TranslationResponseLogPrefix & response, TranslationResponseLogLevel)
            ' A reply that fails this case-insensitive match is replaced by
            ' RejectedResponseResult and is not returned.
            If Regex.IsMatch(response, TranslationResponsePattern, RegexOptions.IgnoreCase) Then
                ' The cleanup pattern runs on the output of the extract replacement, so it has to
                ' match the extracted form, not the raw reply.
                result = Regex.Replace(Regex.Replace(response, TranslationExtractPattern, TranslationExtractReplacement), TranslationCleanupPattern, TranslationCleanupReplacement)
            Else
                result = RejectedResponseResult
            End If
        Catch ex As Exception
            ' Any exception, including one from logging or from a regex, discards whatever was
            ' built so far.
            result = FailedTranslationResult
        End Try
        ' This replacement is outside the Try, so an exception here reaches the caller.
        result = Regex.Replace(result, FinalTranslationPattern, FinalTranslationReplacement)
        Return result
    End Function

End Module

Partial Module Module1
    ' Hidden routines whose code this program does not hold: they do nothing, and a function returns Nothing.
    Public Function EncodeBytesForQuery(ByVal bytes() As Byte) As String
        ' TranslateText passes this return value straight to Regex.Replace, so Nothing makes that
        ' call throw and TranslateText returns FailedTranslationResult.
        Return Nothing
    End Function
    Public Sub LogMessageAtLevel(ByVal message As String, ByVal level As Integer)
    End Sub
End Module

Partial Module modText
    ''' <summary>
    ''' Both fields go into the logged request string and into the URL, in the same positions.
    ''' </summary>
    Public IlIIlIlIIlIIIIIlIlIIIllI As String
    Public IlIIlIlIIlIIIIIlIllIIlII As String
End Module
