Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Security.Cryptography
Imports System.Text
Imports System.Text.RegularExpressions
Imports Microsoft.Win32

Partial Module modIO

#Region "Declarations"
    Public IlIIlIlIlIIIlIlIlIIIlIlI As String
    Public IlIIlIlIlIIIlIIIIIlllIIl As String
    Public IlIIlIlIlIIIIlllIIlIlIII As String
    Public IlIIlIlIlIIIIllllIIIIlII As String
    Public IlIIlIlIlIIIlIlIIllIIllI As String
    Public IlIIlIlIlIIIlIIIIIllIIIl As String
    Public IlIIlIlIlIIIlIlIIlllIlII As String
    Public IlIIlIlIlIIIlIlIIIIlIIlI As String
    Public IlIIlIlIlIIIlIIIIllIIlll As String
    Public IlIIlIlIlIIIlIlIIlIIIIll As String
    Public IlIIlIlIlIIIlIlIIlIlIlIl As String
    Public IlIIlIlIlIIIlIlIIIllIllI As String
    Public IlIIlIlIlIIIlIlIlIIIIlll As String
    Public IlIIlIlIlIIIlIlIlIIIIlIl As String
    Public IlIIlIlIlIIIlIlIIlllIlIl As String
    Public IlIIlIlIlIIIlIlIIIlIlIII As String
    Public IlIIlIlIlIIIIlllIIlIIlII As String
    Public IlIIlIlIlIIIlIIIIlIIIIlI As String

    Public IlIIlIlIlIIIlIlIlIIIlIIl As String
    Public IlIIlIlIlIIIlIlIIIlIIIll As String
    Public IlIIlIlIlIIIlIIIlIIllIlI As String
    Public IlIIlIlIlIIIIlllIIlIIIIl As String
    Public IlIIlIlIlIIIlIIIIlIIIllI As String
    Public IlIIlIlIlIIIlIlIlIlIIlll As String
    Public IlIIlIlIlIIIlIlIIIllIlII As String
    Public IlIIlIlIlIIIlIlIIIllIIIl As String
    Public IlIIlIlIlIIIlIlIIIlllIII As String
    Public IlIIlIlIlIIIIlllIlIlIlII As String

    Public IlIIlIlIIlIllIIIIIllIIIl As Integer
    Public IlIIlIlIIIlIlIIllIlIIIIl As Integer
    Public IlIIlIlIlIIIlIlIIIIlIlII As Integer
    Public IlIIlIlIIlIlIllIIIIlIlII As String
    Public IlIIlIIIlIIlIlIIIlIlIIIl As Boolean
    Public IlIIlIlIlIIIlIlIlIIllIlI As Integer
    Public IlIIlIlIlIIIlIlIIlIlIlII As Integer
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
    ''' Returns IlIIlIlIlIIIlIIIIllIIlll if any step throws, and IlIIlIlIlIIIlIIIIlIIIIlI if the
    ''' reply fails the match at the check below. Every path, fallbacks included, then passes
    ''' through the replacement before the return.
    ''' </summary>
    Public Function TranslateText(text As String, language As String) As String
        Dim result As String = IlIIlIlIlIIIIllllIIIIlII
        Try
            Dim query As String = IlIIlIlIlIIIIlllIlIlIlII
            ' The text is turned into UTF-8 bytes before going to Module1, so non-ASCII characters
            ' arrive as bytes rather than as UTF-16 chars.
            query = Regex.Replace(Module1.IlIIlIlIlIIlIIlIIllIlIII(Encoding.UTF8.GetBytes(text)), IlIIlIlIlIIIIlllIIlIIlII, IlIIlIlIlIIIIlllIIlIIIIl)
            Module1.IlIIlIlIIlIIIIllIlIIlIII(IlIIlIlIlIIIIlllIIlIlIII & text, IlIIlIlIlIIIlIlIlIIllIlI)
            Module1.IlIIlIlIIlIIIIllIlIIlIII(IlIIlIlIlIIIlIlIIlIIIIll & IlIIlIlIlIIIlIlIIllIIllI & IlIIlIlIlIIIlIlIIIllIlII & query & IlIIlIlIlIIIlIlIIIllIllI & modText.IlIIlIlIIlIIIIIlIlIIIllI & IlIIlIlIlIIIlIlIIIllIIIl & modText.IlIIlIlIIlIIIIIlIllIIlII & IlIIlIlIlIIIlIlIIIlllIII, IlIIlIlIlIIIlIlIIIIlIlII)
            ' The request address is built around the same encoded text that went to Module1
            ' above. The language value is inserted as given.
            query = IlIIlIlIlIIIlIlIIIIlIIlI & language & IlIIlIlIlIIIlIlIIlllIlII & query & IlIIlIlIlIIIlIlIIlllIlIl & modText.IlIIlIlIIlIIIIIlIlIIIllI & IlIIlIlIlIIIlIlIlIlIIlll & modText.IlIIlIlIIlIIIIIlIllIIlII & IlIIlIlIlIIIlIlIlIIIlIIl
            Dim stream As Stream = WebRequest.Create(query).GetResponse().GetResponseStream()
            Dim response As String = IlIIlIlIlIIIlIlIlIIIIlll
            Using reader As New StreamReader(stream)
                response = reader.ReadToEnd()
            End Using
            Module1.IlIIlIlIIlIIIIllIlIIlIII(IlIIlIlIlIIIlIlIlIIIIlIl & response, IlIIlIlIlIIIlIlIIlIlIlII)
            ' A reply that fails this case-insensitive match is replaced by
            ' IlIIlIlIlIIIlIIIIlIIIIlI and is not returned.
            If Regex.IsMatch(response, IlIIlIlIlIIIlIlIIlIlIlIl, RegexOptions.IgnoreCase) Then
                ' The inner replacement runs first, so the outer pattern sees its output.
                result = Regex.Replace(Regex.Replace(response, IlIIlIlIlIIIlIlIIIlIIIll, IlIIlIlIlIIIlIlIIIlIlIII), IlIIlIlIlIIIlIIIlIIllIlI, IlIIlIlIlIIIlIIIIlIIIllI)
            Else
                result = IlIIlIlIlIIIlIIIIlIIIIlI
            End If
        Catch ex As Exception
            result = IlIIlIlIlIIIlIIIIllIIlll
        End Try
        result = Regex.Replace(result, IlIIlIlIlIIIlIIIIIlllIIl, IlIIlIlIlIIIlIIIIIllIIIl)
        Return result
    End Function

End Module

Partial Module Module1
    ' Hidden routines whose code this program does not hold: they do nothing, and a function returns Nothing.
    Public Function IlIIlIlIlIIlIIlIIllIlIII(ByVal bytes() As Byte) As String
        Return Nothing
    End Function
    Public Sub IlIIlIlIIlIIIIllIlIIlIII(ByVal message As String, ByVal level As Integer)
    End Sub
End Module

Partial Module modText
    Public IlIIlIlIIlIIIIIlIlIIIllI As String
    Public IlIIlIlIIlIIIIIlIllIIlII As String
End Module
