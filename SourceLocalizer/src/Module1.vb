' Turns text containing escape sequences into the characters they stand for, using regex patterns,
' group indexes and code tables kept in module-level fields that this module reads but does not
' assign. DecodeEscapeSequences loops while the unconsumed text still matches
' PendingEscapePattern. On each pass it tries ByteEscapePattern, then ShortEscapePattern, then
' PlainEscapePattern, appends the decoded piece and continues on the text after the match. Each
' failure is passed to LogError and added to the shared DecodeFailureNotes field, and any failure
' makes the function return its input unchanged.
Option Explicit On
Imports System.Text.RegularExpressions

Partial Module Module1
    ''' <summary>
    ''' Collects the reasons the latest DecodeEscapeSequences call failed. Each failure adds a note
    ''' prefix and the offending code or text, with no separator added here. An exception thrown
    ''' outside the inner handlers replaces the whole value with DecodeExceptionNote instead of
    ''' appending to it.
    ''' </summary>
    Private DecodeFailureNotes As String
    Public FifthSpecialLeadingText As String
    ''' <summary>
    ''' Becomes the unconsumed text after a pass where PendingEscapePattern matched but none of the
    ''' three escape patterns did, so the loop goes on with this value.
    ''' </summary>
    Public UnmatchedEscapeRemainder As String
    Public UnknownByteCodeNote As String
    Public InitialDecodedText As String
    Public InvalidShortCodeNote As String
    Public InvalidShortCodeLogPrefix As String
    Public InitialEscapeCode As String
    ''' <summary>
    ''' Tried only when ByteEscapePattern fails on the current remaining text. The
    ''' ShortEscape*GroupIndex fields select its groups.
    ''' </summary>
    Public ShortEscapePattern As String
    Public UnmatchedEscapeLogPrefix As String
    Public InvalidByteCodeNote As String
    Public InvalidShortCodeLogSuffix As String
    ''' <summary>
    ''' Tried last, after both numeric forms fail. The group at PlainEscapeGroupIndex is appended
    ''' verbatim, and the whole match length is what gets consumed.
    ''' </summary>
    Public PlainEscapePattern As String
    Public UnmatchedEscapeNotePrefix As String
    Public InitialDecodeFailureNotes As String
    Public UnknownByteCodeLogSuffix As String
    Public DecodeExceptionLogSuffix As String
    Public InvalidByteCodeLogPrefix As String
    Public DecodeExceptionNote As String
    ''' <summary>
    ''' Tried first on every pass, so text that both numeric patterns could match is read as a byte
    ''' code.
    ''' </summary>
    Public ByteEscapePattern As String
    Public DecodeExceptionLogPrefix As String
    Public UnknownByteCodeLogPrefix As String
    Public UnmatchedEscapeLogSuffix As String
    Public InvalidByteCodeLogSuffix As String
    Public UnmatchedEscapeNoteSuffix As String
    Public InitialShortEscapeCharacter As String
    ''' <summary>
    ''' Loop condition only. The loop runs as long as the unconsumed text matches this pattern,
    ''' whether or not any escape pattern can then handle it.
    ''' </summary>
    Public PendingEscapePattern As String
    ''' <summary>
    ''' Default for rest. Every branch that runs overwrites it, including the unmatched case.
    ''' </summary>
    Public InitialRemainderText As String
    Public IllIIIIlIllIlIIlIlIIIIll As Integer
    Public FirstSpecialCharacterCode As Integer
    ''' <summary>
    ''' The Index of this group plus the Length of ByteEscapeLengthGroupIndex's group give the count
    ''' of leading characters dropped from remaining.
    ''' </summary>
    Public ByteEscapeStartGroupIndex As Integer
    Public IllIIIIlIllIIIllIlllIIlI As Integer
    Public IllIIIIllIIIIllIIlllIllI As Boolean
    Public IllIIIIlIllIlIIIlIlIlIlI As Integer
    Public SecondSpecialByteCode As Integer
    Public IllIIIIlIlIIlIIIIlllIllI As String
    Public IllIIIIlIllIlIIIIIlIIIIl As Integer
    Public IllIIIIlIllIIIlIlIlIIlll As Boolean
    Public ByteEscapeLengthGroupIndex As Integer
    Public IllIIIIlIllIlIIllIlIlIlI As Integer
    Public IllIIIIlIllIIIlIlIIIlIII As Boolean
    Public IllIIIIlIllIlIIIIlIlIlII As Integer
    Public IllIIIIllIIIIllIIIllIIll As Boolean
    Public IllIIIIlIllIIlIIIIlIlIlI As Integer
    Public IllIIIIllIIIIllIlIlIIIIl As Boolean
    Public IllIIIIlIllIIIIllIIIIlll As Integer
    Public SecondSpecialCharacterCode As Integer
    Public FifthSpecialCharacterCode As Integer
    Public IllIIIIlIlIIIIlIIIlIIlll As Integer
    Public IllIIIIlIllIlIIlIllIIllI As Integer
    Public IllIIIIlIllIIIIllIIlIIIl As Integer
    Public IllIIIIlIllIlIlIIllIIlll As Integer
    Public IllIIIIlIlIIIIlIIIllIIlI As String
    Public IllIIIIlIllIIIllIlIllIII As Integer
    Public IllIIIIlIllIIllIIllIIllI As Integer
    Public IllIIIIlIllIlIIIlIIlIlIl As Boolean
    Public IllIIIIlIlIIIIlIlIlIIlIl As Integer
    ''' <summary>
    ''' Together with MappedRangeOrigin, shifts a byte inside MappedRangeStart..MappedRangeEnd to a
    ''' character code: charCode = MappedRangeBaseCode + byte - MappedRangeOrigin.
    ''' </summary>
    Public MappedRangeBaseCode As Integer
    Public IllIIIIlIllIlIlIIllllIlI As Integer
    Public ShortEscapeStartGroupIndex As Integer
    Public IllIIIIlIllIlIIlIIlIlIIl As Integer
    Public IllIIIIllIIIIllIlIIIIlll As Boolean
    Public IllIIIIlIlIIIlllIIIlIlll As String
    Public IllIIIIllIIIIllIIIIlIlII As Boolean
    Public IllIIIIlIllIIIlIIllllIIl As Boolean
    Public IllIIIIlIllIlIIIIlIIIIll As Integer
    Public IllIIIIlIlIIIlIlIlIlIIlI As String
    Public IllIIIIlIllIIlllIIllIIll As Integer
    Public IllIIIIlIllIIllllIIIIllI As Integer
    Public IllIIIIlIllIIIlIIlIIlIIl As Boolean
    Public IllIIIIlIllIIlIIIlllIIIl As Integer
    Public IllIIIIlIllIlIIllIIIIlll As Integer
    Public IllIIIIlIllIlIIIIIIllIlI As Integer
    Public IllIIIIlIIlllIIlIllIlIlI As Boolean
    Public IllIIIIlIllIlIlIlIlIIllI As Integer
    Public IllIIIIlIllIlIIIIIlIIIlI As Integer
    Public IllIIIIllIIIIllIIlIllIlI As Boolean
    Public IllIIIIlIllIIllIIIlIIlII As Integer
    Public IllIIIIlIllIlIIlIIlIIIIl As Integer
    Public IllIIIIlIllIlIIIlIIllIIl As Integer
    ''' <summary>
    ''' Starting character code for each byte escape. It is left unchanged only when the byte
    ''' matches neither the range nor a special code, and that case is already flagged as an error.
    ''' </summary>
    Public InitialCharacterCode As Integer
    Public IllIIIIlIllIlIIIIllIIllI As Integer
    Public FourthSpecialCharacterCode As Integer
    Public IllIIIIlIIlllIIlIIIlIlll As Boolean
    Public IllIIIIlIlIIIIIllIIIIIlI As String
    Public IllIIIIlIlIIlIIIIIIlIllI As String
    Public IllIIIIlIIlllIIlIlIlIIIl As Boolean
    Public IllIIIIllIIIIllIIIlllIIl As Boolean
    Public IllIIIIllIIIIllIlIlIIlII As Boolean
    Public ShortEscapeCodeGroupIndex As Integer
    Public IllIIIIlIllIlIIIIlIIlIlI As Boolean
    Public IllIIIIlIlIIlIIIIlIllIIl As String
    Public IllIIIIlIllIlIlIIlIIlIlI As Integer
    Public IllIIIIlIllIIIllIIIlIlII As Boolean
    Public SeventhSpecialByteCode As Integer
    ''' <summary>
    ''' Inclusive upper bound of the byte range mapped by formula. The range test runs before the
    ''' special-code tests, so a special code inside this range is mapped by the formula.
    ''' </summary>
    Public MappedRangeEnd As Integer
    Public MappedRangeStart As Integer
    Public IllIIIIlIllIIIlIIIIllIIl As Boolean
    Public IllIIIIlIllIIllllIIlIIll As Integer
    Public SixthSpecialCharacterCode As Integer
    Public IllIIIIlIllIlIlIlIIIIIlI As Integer
    Public IllIIIIlIllIIIlllIIllIIl As Integer
    Public IllIIIIlIlIIIlllIlIIIIlI As String
    Public FifthSpecialByteCode As Integer
    Public IllIIIIlIlIIlIIIlIIIIlII As String
    Public IllIIIIlIllIlIlIlIIllIlI As Integer
    Public IllIIIIlIIlllIIlIIIlIIIl As Boolean
    Public IllIIIIllIIIIllIIIIlIlIl As Boolean
    Public IllIIIIlIlIIlIIIlIIllIII As String
    Public IllIIIIlIllIlIIlIlIlIlIl As Boolean
    Public IllIIIIlIllIlIIlIlllIIIl As Integer
    Public IllIIIIlIllIIIlIIllIlIII As Boolean
    Public IllIIIIllIIIIllIIlllIlll As Boolean
    Public IllIIIIlIllIIIllIIlIIIIl As Integer
    Public IllIIIIlIlIIlIlIlIlIlIIl As String
    Public SeventhSpecialCharacterCode As Integer
    Public IllIIIIlIllIIllIIllIIlII As Integer
    Public ShortEscapeLengthGroupIndex As Integer
    Public IllIIIIllIIIIllIlIlIlIII As Boolean
    Public IllIIIIlIllIlIlIIlIlIIlI As Integer
    Public IllIIIIlIlIIIlIlIIllIIIl As String
    Public IllIIIIlIllIlIIlIIllIIlI As Integer
    Public IllIIIIlIllIIlIIIIIllIlI As Integer
    Public IllIIIIlIllIIIIlIlIlIIIl As Integer
    ''' <summary>
    ''' A computed code equal to this adds nothing to the output, which lets a byte code decode to
    ''' no character.
    ''' </summary>
    Public OmittedCharacterCode As Integer
    Public ThirdSpecialByteCode As Integer
    Public FirstSpecialByteCode As Integer
    Public IllIIIIlIllIIllIlIIlIlll As Integer
    Public IllIIIIlIllIIlIIlIIIIlII As Integer
    Public ThirdSpecialCharacterCode As Integer
    Public FourthSpecialByteCode As Integer
    Public IllIIIIlIlIIIllllIIIIlIl As String
    Public IllIIIIlIllIIlIIIlIIIIll As Integer
    Public PlainEscapeGroupIndex As Integer
    Public IllIIIIllIIIIllIIlIlIllI As Boolean
    Public IllIIIIlIlIIIllllIlIIlIl As String
    Public IllIIIIlIllIIlllIlIIIllI As Integer
    Public IllIIIIlIllIIIIlIllIIlll As Integer
    Public IllIIIIlIllIIIlIIIlllIlI As Boolean
    Public ByteEscapeCodeGroupIndex As Integer
    Public IllIIIIlIllIIlIllIIlIlIl As Boolean
    Public IllIIIIlIllIlIlIIIlIIIlI As Boolean
    Public IllIIIIlIllIIlllIllllIlI As Boolean
    Public IllIIIIlIllIIllIIIIlIlIl As Integer
    Public IllIIIIlIllIlIIlIllIIlII As Boolean
    Public IllIIIIlIllIIllllIlIIllI As Integer
    Public IllIIIIlIllIIllIIlIlIIll As Integer
    Public IllIIIIlIllIIIlIIlIIlIII As Boolean
    Public IllIIIIlIllIIIlIIIIlIlIl As Boolean
    Public IllIIIIlIlIIIllllIlIIllI As String
    Public IllIIIIlIllIIIlllIIlIIll As Integer
    Public MappedRangeOrigin As Integer
    Public IllIIIIlIllIIlIlIllIlIIl As Boolean
    Public IllIIIIlIllIIllIIIIllIlI As Integer
    Public IllIIIIlIllIIllIIIllIIlI As Integer
    Public IllIIIIlIllIlIlIlIIIlIIl As Integer
    Public IllIIIIlIlIIIIIllIlIIlll As String
    Public SixthSpecialByteCode As Integer
    Public IllIIIIlIllIIllIIlllIIll As Boolean
    Public IllIIIIlIllIlIIlIllllIII As Integer
    Public IllIIIIlIllIIlIIIlIlIlll As Integer
    Public IllIIIIlIlIIlIIIIlIIlIIl As String
    Public IllIIIIlIlIIIlIlIllIlIII As String

    ''' <summary>
    ''' Decodes every escape sequence in source and returns the decoded text, but only when all
    ''' of them decoded. If any one fails, source comes back unchanged and the reasons are
    ''' collected in DecodeFailureNotes.
    ''' </summary>
    Public Function DecodeEscapeSequences(ByVal source As String) As String
        ' Reset first, so notes from an earlier call never leak into this one. The field is
        ' module-level, so read it after this call returns and before the next call.
        DecodeFailureNotes = InitialDecodeFailureNotes
        Dim output As String
        ' Defaults to the input, so every failure path returns source untouched. Only the no-error
        ' branch after the loop replaces it.
        Dim result As String = source
        ' Set by any per-escape failure. It does not stop the loop, so all later escapes are still
        ' checked and all their failures are noted.
        Dim hadError As Boolean = False

        Try
            Dim remaining As String = source
            ' If source never matches PendingEscapePattern, the loop does not run and, with no
            ' error, the function returns this initial value rather than source.
            Dim decoded As String = InitialDecodedText
            IllIIIIllIIIIllIIIlllIIl = True
            ' Re-tested after every pass on the shortened text. Whatever is left in remaining when
            ' the test fails is not appended to decoded.
            While Regex.IsMatch(remaining, PendingEscapePattern)
                Dim found As Match = Regex.Match(remaining, ByteEscapePattern)
                Dim handled As Boolean = False
                Dim code As String = InitialEscapeCode
                Dim rest As String = InitialRemainderText

                If (IllIIIIlIllIIIlIIllIlIII) Then
                    IllIIIIlIllIIlIIlIIIIlII = IllIIIIlIllIIllIIIllIIlI
                End If

                If (IllIIIIlIllIlIIlIllIIlII) Then
                    IllIIIIlIIlllIIlIlIlIIIl = IllIIIIlIllIlIIlIllIIlII
                End If

                IllIIIIlIllIIlIIIlIlIlll = IllIIIIlIllIIllllIlIIllI

                If (found.Success) Then

                    If (IllIIIIlIlIIlIIIIlIllIIl = IllIIIIlIlIIIIlIIIllIIlI) Then
                        IllIIIIlIlIIlIIIIlIllIIl = IllIIIIlIlIIIIlIIIllIIlI
                    End If

                    ' The captured code text is parsed as a decimal byte below. The same variable
                    ' feeds the failure notes.
                    code = found.Groups(ByteEscapeCodeGroupIndex).Value
                    ' Right keeps the last remaining.Length minus (start group Index + length
                    ' group Length) characters. For a 20-character remaining with Index 0 and
                    ' Length 6, the last 14 are kept. Characters before the match are dropped, not
                    ' copied into decoded.
                    rest = Right(remaining, remaining.Length - (found.Groups(ByteEscapeStartGroupIndex).Index + found.Groups(ByteEscapeLengthGroupIndex).Length))
                    handled = True

                    Try
                        ' Convert.ToByte only accepts 0..255. "256" throws OverflowException, and
                        ' "" or "a1" throws FormatException. The Catch below reports both as an
                        ' invalid byte code.
                        Dim number As Byte = Convert.ToByte(code)
                        Dim charCode As Integer = InitialCharacterCode
                        IllIIIIlIllIIlllIlIIIllI += IllIIIIlIllIlIIlIllIIllI
                        IllIIIIlIllIlIlIlIIIIIlI = IllIIIIlIllIlIIlIIlIIIIl
                        IllIIIIllIIIIllIIIllIIll = True

                        ' Worked case: if the range is 10..20, MappedRangeOrigin is 10 and
                        ' MappedRangeBaseCode is 100, then byte 12 gives 100 + 12 - 10 = 102. VB
                        ' widens the Byte to Integer here, so the sum cannot overflow Byte.
                        If (number >= MappedRangeStart And number <= MappedRangeEnd) Then
                            If (IllIIIIlIlIIIllllIlIIlIl = IllIIIIlIlIIlIIIIlIIlIIl) Then
                                IllIIIIlIlIIIllllIlIIlIl = IllIIIIlIlIIlIIIIlIIlIIl
                            End If
                            charCode = MappedRangeBaseCode + number - MappedRangeOrigin
                        ElseIf (number = FirstSpecialByteCode) Then
                            charCode = FirstSpecialCharacterCode
                            IllIIIIlIllIIIllIlllIIlI += IllIIIIlIllIIIllIlllIIlI
                            IllIIIIlIllIlIIllIlIlIlI = IllIIIIlIllIIIllIIlIIIIl
                            IllIIIIllIIIIllIIIIlIlII = True
                        ElseIf (number = SecondSpecialByteCode) Then
                            charCode = SecondSpecialCharacterCode
                        ElseIf (number = ThirdSpecialByteCode) Then
                            charCode = ThirdSpecialCharacterCode
                            IllIIIIlIllIIIIlIlIlIIIl += IllIIIIlIllIIllIIIIllIlI
                        ElseIf (number = FourthSpecialByteCode) Then
                            IllIIIIlIllIlIIlIIlIlIIl = IllIIIIlIllIIlIIIIIllIlI
                            charCode = FourthSpecialCharacterCode
                        ElseIf (number = FifthSpecialByteCode) Then
                            ' Unlike the other special codes, this one adds
                            ' FifthSpecialLeadingText to the output before its own character.
                            charCode = FifthSpecialCharacterCode
                            decoded &= FifthSpecialLeadingText
                        ElseIf (number = SixthSpecialByteCode) Then
                            charCode = SixthSpecialCharacterCode
                            IllIIIIlIllIlIlIIllllIlI += IllIIIIlIllIIllllIlIIllI
                            IllIIIIlIllIIllIlIIlIlll = IllIIIIlIllIlIlIIllllIlI
                            IllIIIIllIIIIllIIIIlIlIl = True
                        ElseIf (number = SeventhSpecialByteCode) Then
                            If (IllIIIIlIlIIIIIllIIIIIlI = IllIIIIlIlIIlIIIlIIIIlII) Then
                                IllIIIIlIlIIIIIllIIIIIlI = IllIIIIlIlIIlIIIlIIIIlII
                            End If
                            charCode = SeventhSpecialCharacterCode
                            IllIIIIlIllIIllllIIIIllI = IllIIIIlIllIlIIIIllIIllI
                        Else
                            IllIIIIlIllIlIIIIlIlIlII = IllIIIIlIllIlIIIlIIllIIl
                            IllIIIIlIllIIllIIIIlIlIl += IllIIIIlIllIIIllIlllIIlI
                            LogError(UnknownByteCodeLogPrefix & number.ToString() & UnknownByteCodeLogSuffix)
                            hadError = True
                            DecodeFailureNotes = DecodeFailureNotes & UnknownByteCodeNote & number.ToString()
                        End If

                        If (IllIIIIlIlIIIlIlIlIlIIlI = IllIIIIlIlIIIllllIlIIllI) Then
                            IllIIIIlIlIIIlIlIlIlIIlI = IllIIIIlIlIIIllllIlIIllI
                        End If
                        IllIIIIllIIIIllIIlllIllI = True
                        ' ChrW throws ArgumentException for codes outside -32768..65535. A mapped
                        ' or special code outside that range is therefore caught below and
                        ' reported as an invalid byte code.
                        If (charCode <> OmittedCharacterCode) Then
                            decoded &= ChrW(charCode)
                        End If
                    Catch ex As Exception
                        ' Reached on a parse failure or a ChrW failure. Because rest was already
                        ' computed, the bad escape is still consumed and the loop moves on.
                        LogError(InvalidByteCodeLogPrefix & code & InvalidByteCodeLogSuffix)
                        hadError = True
                        DecodeFailureNotes = DecodeFailureNotes & InvalidByteCodeNote & code
                    End Try

                    IllIIIIlIllIlIIIIIIllIlI = IllIIIIlIllIIlIIIIIllIlI
                    If (IllIIIIlIllIIIlIIIlllIlI) Then
                        IllIIIIlIlIIIIlIlIlIIlIl = IllIIIIlIllIIlIIIlIIIIll
                    End If
                    IllIIIIlIllIIllIIIllIIlI += IllIIIIlIllIIlIIIlIIIIll
                End If

                IllIIIIlIllIlIlIlIIIIIlI += IllIIIIlIllIIllIIllIIlII
                IllIIIIllIIIIllIIlllIlll = True

                If (Not handled) Then
                    If (IllIIIIlIlIIlIIIIlllIllI = IllIIIIlIlIIlIIIIIIlIllI) Then
                        IllIIIIlIlIIlIIIIlllIllI = IllIIIIlIlIIlIIIIIIlIllI
                    End If

                    ' Only reached when the byte form did not match on this pass, so this form
                    ' never handles text the byte form accepts.
                    found = Regex.Match(remaining, ShortEscapePattern)

                    If (IllIIIIlIllIIIlIIIIllIIl) Then
                        IllIIIIlIllIIIllIlIllIII = IllIIIIlIllIIIlllIIlIIll
                    End If

                    If (IllIIIIlIllIIlllIllllIlI) Then
                        IllIIIIlIllIIlIlIllIlIIl = IllIIIIlIllIIlllIllllIlI
                    End If

                    IllIIIIlIllIlIIllIIIIlll = IllIIIIlIllIlIlIIlIlIIlI

                    If (found.Success) Then
                        IllIIIIlIllIIllIIllIIllI += IllIIIIlIllIlIIlIllIIllI
                        handled = True
                        code = found.Groups(ShortEscapeCodeGroupIndex).Value
                        ' Same consumption rule as the byte branch, using the short pattern's
                        ' start and length groups. Text before the match is skipped.
                        rest = Right(remaining, remaining.Length - (found.Groups(ShortEscapeStartGroupIndex).Index + found.Groups(ShortEscapeLengthGroupIndex).Length))

                        Try
                            ' Int16 accepts -32768..32767, so codes from 32768 up fail parsing and
                            ' are reported as invalid short codes. ChrW maps a negative Short to
                            ' the character with the same 16 bits, so -1 gives U+FFFF.
                            Dim value16 As Short = Convert.ToInt16(code)
                            Dim character As String = InitialShortEscapeCharacter
                            character = ChrW(value16)
                            decoded &= character
                        Catch ex As Exception
                            LogError(InvalidShortCodeLogPrefix & code & InvalidShortCodeLogSuffix)
                            hadError = True
                            ' The notes record the raw captured text, which is what failed to
                            ' parse.
                            DecodeFailureNotes = DecodeFailureNotes & InvalidShortCodeNote & code
                        End Try

                        IllIIIIlIllIlIIlIIllIIlI = IllIIIIlIllIIlllIIllIIll
                        IllIIIIlIlIIIIlIIIlIIlll += IllIIIIlIlIIIIlIIIlIIlll

                        If (IllIIIIlIlIIIlIlIllIlIII = IllIIIIlIlIIIllllIIIIlIl) Then
                            IllIIIIlIlIIIlIlIllIlIII = IllIIIIlIlIIIllllIIIIlIl
                        End If

                        IllIIIIlIllIIllIIlIlIIll += IllIIIIlIllIIllIIllIIllI
                        IllIIIIllIIIIllIlIlIIlII = True
                    End If

                    IllIIIIlIllIIllIIIllIIlI += IllIIIIlIllIlIlIIlIlIIlI

                    If (IllIIIIlIllIIIlIIIIlIlIl) Then
                        IllIIIIlIllIIIIlIllIIlll = IllIIIIlIllIIlllIlIIIllI
                    End If

                    If (IllIIIIlIllIIIlIIlIIlIII) Then
                        IllIIIIlIIlllIIlIllIlIlI = IllIIIIlIllIIIlIIlIIlIII
                    End If

                    If (IllIIIIlIllIIIlIlIlIIlll) Then
                        IllIIIIlIllIlIlIIIlIIIlI = IllIIIIlIllIIIlIlIlIIlll
                    End If

                    IllIIIIlIllIlIlIIllIIlll = IllIIIIlIllIlIlIlIIIlIIl
                End If

                IllIIIIlIllIlIIIIIlIIIIl += IllIIIIlIllIIlllIIllIIll
                IllIIIIlIllIlIlIIlIIlIlI = IllIIIIlIllIIIIllIIIIlll
                IllIIIIllIIIIllIlIlIIIIl = True

                If (Not handled) Then
                    IllIIIIlIllIIlIIIIlIlIlI = IllIIIIlIllIlIIlIllllIII
                    IllIIIIlIllIlIIIlIlIlIlI += IllIIIIlIllIlIIIIIlIIIlI
                    ' Last fallback. It is only tried when neither numeric pattern matched on this
                    ' pass.
                    found = Regex.Match(remaining, PlainEscapePattern)

                    If (IllIIIIlIllIIIllIIIlIlII) Then
                        IllIIIIlIIlllIIlIIIlIIIl = IllIIIIlIllIIIllIIIlIlII
                    End If

                    IllIIIIlIllIIlIIIIlIlIlI = IllIIIIlIllIlIlIlIIIlIIl
                    IllIIIIllIIIIllIlIlIlIII = True

                    If (found.Success) Then

                        If (IllIIIIlIlIIIlIlIIllIIIl = IllIIIIlIlIIlIlIlIlIlIIl) Then
                            IllIIIIlIlIIIlIlIIllIIIl = IllIIIIlIlIIlIlIlIlIlIIl
                        End If

                        handled = True
                        code = found.Groups(PlainEscapeGroupIndex).Value
                        ' Drops the first found.Value.Length characters of remaining. That is
                        ' exactly the text after the match when the match starts at position 0.
                        rest = Right(remaining, remaining.Length - found.Value.Length)
                        ' The captured group is copied as-is, with no numeric decoding, so this
                        ' branch cannot fail.
                        decoded &= code

                        If (IllIIIIlIlIIIIIllIlIIlll = IllIIIIlIlIIIlllIIIlIlll) Then
                            IllIIIIlIlIIIIIllIlIIlll = IllIIIIlIlIIIlllIIIlIlll
                        End If

                        If (IllIIIIlIllIlIIlIlIlIlIl) Then
                            IllIIIIlIllIIlIllIIlIlIl = IllIIIIlIllIlIIlIlIlIlIl
                        End If

                        IllIIIIlIllIlIIIIIlIIIlI += IllIIIIlIllIIlIIlIIIIlII
                        IllIIIIllIIIIllIlIIIIlll = True
                    End If

                    IllIIIIlIllIIllIIlIlIIll += IllIIIIlIllIIIlllIIllIIl

                    If (IllIIIIlIllIIIlIlIIIlIII) Then
                        IllIIIIlIIlllIIlIIIlIlll = IllIIIIlIllIIIlIlIIIlIII
                    End If
                End If

                IllIIIIlIllIlIIlIlllIIIl += IllIIIIlIllIlIIlIlIIIIll

                If (IllIIIIlIIlllIIlIlIlIIIl) Then
                    IllIIIIlIllIlIIIIlIIlIlI = IllIIIIlIIlllIIlIlIlIIIl
                End If

                IllIIIIllIIIIllIIlIlIllI = True

                ' PendingEscapePattern said an escape is present, but none of the three forms
                ' matched it. The whole unconsumed text is logged and noted.
                If (Not handled) Then
                    LogError(UnmatchedEscapeLogPrefix & remaining & UnmatchedEscapeLogSuffix)
                    ' Whether the loop ends after this depends on UnmatchedEscapeRemainder not
                    ' matching PendingEscapePattern.
                    rest = UnmatchedEscapeRemainder
                    hadError = True
                    DecodeFailureNotes = DecodeFailureNotes & UnmatchedEscapeNotePrefix & remaining & UnmatchedEscapeNoteSuffix
                    If (IllIIIIlIllIIIlIIllllIIl) Then
                        IllIIIIlIllIIIIllIIlIIIl = IllIIIIlIllIIllllIIlIIll
                    End If
                    If (IllIIIIlIllIlIIIlIIlIlIl) Then
                        IllIIIIlIllIIllIIlllIIll = IllIIIIlIllIlIIIlIIlIlIl
                    End If
                End If
                ' Every pass replaces remaining with the text chosen by the branch that ran, so
                ' each handled escape is consumed exactly once.
                remaining = rest
                IllIIIIlIllIIIIlIllIIlll = IllIIIIlIllIIlIIIlIlIlll
                IllIIIIllIIIIllIIlIllIlI = True
            End While

            If (IllIIIIlIlIIlIIIlIIllIII = IllIIIIlIlIIIlllIlIIIIlI) Then
                IllIIIIlIlIIlIIIlIIllIII = IllIIIIlIlIIIlllIlIIIIlI
            End If

            IllIIIIlIllIlIIIIlIIIIll = IllIIIIlIllIIllIIIlIIlII
            ' All-or-nothing: decoded text is returned only if every escape in the input decoded.
            ' A single failure leaves result equal to source.
            If (Not hadError) Then
                IllIIIIlIllIlIIlIllIIllI += IllIIIIlIllIIIllIlIllIII
                result = decoded
            End If
        Catch ex As Exception
            result = source
            LogError(DecodeExceptionLogPrefix & result & DecodeExceptionLogSuffix)
            ' Overwrites rather than appends, so notes gathered earlier in this call are discarded
            ' and only the exception note remains.
            DecodeFailureNotes = DecodeExceptionNote
        End Try

        output = result
        If (IllIIIIlIIlllIIlIlIlIIIl) Then
            IllIIIIlIllIIIlIIlIIlIIl = IllIIIIlIIlllIIlIlIlIIIl
        End If

        Return output
    End Function
End Module
