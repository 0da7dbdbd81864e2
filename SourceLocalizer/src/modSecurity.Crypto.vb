' Demonstrates RSA, AES (Rijndael) and SHA-512 and writes the results through WriteDebug.
' CreateRSAKey reports the settings of a fresh RSA key pair and an AES setup, encrypts and
' decrypts a length-prefixed test string with AES-CBC, and encrypts and decrypts a SHA-512 hash
' with RSA. It then deletes the file at the given path, puts a path header in front of the
' caller's text, and prints digit codes from GetStringHashedSHA512Digits. AddDataToArchive
' replaces the caller's text with system and runtime details. DecryptData takes the text between a
' regex-matched prefix and suffix and adds the whole value to a "|"-separated list through
' Simplify. Sizes, labels and patterns are module-level fields that these methods share, and most
' failures go to LogError rather than being thrown.
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions

Partial Module modSecurity
    Private StateCounter01, StateCounter02, StateCounter03, StateCounter04, StateCounter05, StateCounter06, StateCounter07, StateCounter08 As Integer
    Private StateStep01, StateStep02, StateStep03, StateStep04, StateStep05, StateStep06, StateStep07 As Integer
    Private StateValue01, StateValue02, StateValue03, StateValue04, StateValue05, StateValue06, StateValue07, StateValue08, StateValue09 As Integer
    Private StateValue11, StateValue12, StateValue13, StateValue14, StateValue15, StateValue16, StateValue17 As Integer
    Private StateFlag01, StateFlag02, StateFlag03, StateFlag04, StateFlag05, StateFlag06, StateFlag07, StateFlag08, StateFlag09 As Boolean
    Private StateFlag10, StateFlag11, StateFlag12, StateFlag13, StateFlag14, StateFlag15, StateFlag16, StateFlag17 As Boolean
    Private StateText01, StateText02, StateText03, StateText04, StateText05, StateText06, StateText07, StateText08, StateText09, StateText10 As String
    Private KeyByte01, KeyByte02, KeyByte03, KeyByte04, KeyByte05, KeyByte06, KeyByte07, KeyByte08, KeyByte09, KeyByte10, KeyByte11, KeyByte12, KeyByte13, KeyByte14 As Byte
    Private IvByte01, IvByte02, IvByte03 As Byte

    ' CreateRSAKey's self-test: key sizes (PKCS#1 v1.5 needs 1024 bits or more for the 64-byte
    ' hash; Rijndael's block and feedback sizes are its defaults, and its key size its default).
    Private TestRsaKeySize As Integer = 1024
    Private RsaKeySize As Integer = 1024
    Private RijndaelBlockSize As Integer = 128
    Private RijndaelFeedbackSize As Integer = 128
    Private RijndaelKeySize As Integer = 256
    ' LegalKeySizes and LegalBlockSizes hold a single KeySizes element.
    Private RsaLegalKeySizeIndex1 As Integer = 0
    Private RsaLegalKeySizeIndex2 As Integer = 0
    Private RijndaelLegalKeySizeIndex1 As Integer = 0
    Private RijndaelLegalKeySizeIndex2 As Integer = 0
    Private RijndaelLegalBlockSizeIndex1 As Integer = 0
    Private RijndaelLegalBlockSizeIndex2 As Integer = 0
    ' Write and Read are given the whole length, so both start at 0.
    Private EncryptWriteOffset As Integer = 0
    Private DecryptReadOffset As Integer = 0
    ''' <summary>
    ''' Byte counts are multiplied by these 8s so that each debug line reports sizes in bits; for
    ''' example, a 128-byte modulus is shown as 1024bit.
    ''' </summary>
    Private ModulusBitsPerByte As Integer = 8
    Private InverseQBitsPerByte As Integer = 8
    Private ExponentBitsPerByte As Integer = 8
    Private PlainTextBitsPerByte As Integer = 8
    Private EncryptedBitsPerByte As Integer = 8
    Private DecryptedBitsPerByte As Integer = 8
    Private HashedBitsPerByte As Integer = 8
    Private EncryptedHashBitsPerByte As Integer = 8
    Private DecryptedHashBitsPerByte As Integer = 8
    ''' <summary>
    ''' Left cuts each hex preview to its first 32 characters, and the matching Suffix fields mark
    ''' the cut with an ellipsis.
    ''' </summary>
    Private ModulusPreviewLength As Integer = 32
    Private InverseQPreviewLength As Integer = 32
    Private ExponentPreviewLength As Integer = 32
    Private HashedPreviewLength As Integer = 32
    Private EncryptedHashPreviewLength As Integer = 32
    Private DecryptedHashPreviewLength As Integer = 32

    Private RsaHeaderText As String = "Example RSA:"
    Private RsaKeySizeLabel As String = "KeySize  : "
    Private RsaKeySizeSeparator1 As String = " ("
    Private RsaKeySizeSeparator2 As String = "-"
    Private RsaKeySizeSuffix As String = ")"
    Private ModulusLabel As String = "Generated public key ("
    Private ModulusSeparator As String = "bit): "
    Private ModulusSuffix As String = "..."
    Private InverseQLabel As String = "Generated private key [InverseQ] ("
    Private InverseQSeparator As String = "bit): "
    Private InverseQSuffix As String = "..."
    Private ExponentLabel As String = "Generated private key [Exponent] ("
    Private ExponentSeparator As String = "bit): "
    Private ExponentSuffix As String = "..."
    Private RijndaelHeaderText As String = "AES:"
    Private RijndaelKeySizeLabel As String = "KeySize  : "
    Private RijndaelKeySizeSeparator1 As String = " ("
    Private RijndaelKeySizeSeparator2 As String = "-"
    Private RijndaelKeySizeSuffix As String = ")"
    Private RijndaelBlockSizeLabel As String = "BlockSize: "
    Private RijndaelBlockSizeSeparator1 As String = " ("
    Private RijndaelBlockSizeSeparator2 As String = "-"
    Private RijndaelBlockSizeSuffix As String = ")"
    Private RijndaelKeyLabel As String = "Key: "
    Private RijndaelIVLabel As String = "IV: "
    ' 17 characters: with the "17:" header they are the 20 bytes of the padding comment.
    Private TestPlainText As String = "Test text example"
    Private LengthHeaderSeparator As String = ":"
    ''' <summary>
    ''' The pattern is anchored at the start, so the decrypted text must begin with one or more
    ''' digits and a colon, which is how CreateRSAKey builds it before encryption.
    ''' </summary>
    Private LengthHeaderPattern As String = "^\d+:"
    ''' <summary>
    ''' Every non-digit is removed from the matched header, so "17:" becomes "17", the count that
    ''' Left then keeps.
    ''' </summary>
    Private LengthPrefixPattern As String = "\D"
    Private LengthPrefixReplacement As String = ""
    ''' <summary>
    ''' Both the cleanup of the decrypted text and Simplify use this pattern; \s also matches CR and
    ''' LF, so text over several lines becomes one line.
    ''' </summary>
    Private WhitespacePattern As String = "\s+"
    Private WhitespaceReplacement As String = " "
    Private PlainTextLengthLabel As String = "Text ("
    Private PlainTextLengthSeparator As String = " chars, "
    Private PlainTextLabel As String = "bit): "
    Private EncryptedDataLabel As String = "encrypt ("
    Private EncryptedDataSeparator As String = "bit): "
    Private DecryptedDataLabel As String = "decrypt ("
    Private DecryptedDataSeparator As String = "bit): "
    Private ReducedTextLabel As String = "decrypt text clean: "
    Private MissingLengthHeaderError As String = "Length header missing"
    Private HashHeaderText As String = "SHA512:"
    Private HashTestText As String = "123456"
    Private HashInputLabel As String = "text: "
    Private HashedDataLabel As String = "Hash SHA512 ("
    Private HashedDataSeparator As String = "bit): "
    Private HashedDataSuffix As String = "..."
    Private EncryptedHashLabel As String = "Hash encrypt ("
    Private EncryptedHashSeparator As String = "bit): "
    Private EncryptedHashSuffix As String = "..."
    Private DecryptedHashLabel As String = "Hash decrypt ("
    Private DecryptedHashSeparator As String = "bit): "
    Private DecryptedHashSuffix As String = "..."
    ''' <summary>
    ''' Because this prefix is empty, DeleteFile gets the path exactly as it was passed in.
    ''' </summary>
    Private DeleteFilePrefix As String = ""
    Private PathLabel As String = "Path: "
    ' "[path: ...]" and a blank line in front of the earlier text.
    Private OutputCharCode1 As Integer = 91
    Private PathPrefixText As String = "path: "
    Private OutputCharCode2 As Integer = 93
    Private OutputCharCode3 As Integer = 13
    Private OutputCharCode4 As Integer = 10
    Private OutputCharCode5 As Integer = 13
    Private OutputCharCode6 As Integer = 10
    Private HashCheckLabel1 As String = "Digits 1: "
    Private HashCheckLabel2 As String = "Digits 2: "
    Private HashCheckLabel3 As String = "Digits 3: "
    Private HashCheckLabel4 As String = "Digits 4: "
    Private HashCheckLabel5 As String = "Digits 5: "
    Private HashCheckLabel6 As String = "Digits 6: "
    Private HashCheckText2 As String = "test 2"
    Private HashCheckText3 As String = "test 3"
    Private HashCheckText4 As String = "test 4"
    Private HashCheckText5 As String = "test 5"
    Private HashCheckText6 As String = "test 6"
    Private HashCheckKey1 As String = "key 1"
    Private HashCheckKey2 As String = "key 2"
    Private HashCheckKey3 As String = "key 3"
    Private HashCheckKey4 As String = "key 4"
    Private HashCheckKey5 As String = "key 5"
    Private HashCheckKey6 As String = "key 6"
    Private HashLoopStart As Integer = 1
    Private HashLoopEnd As Integer = 3
    Private HashLoopKey As String = "key"
    Private HashLoopLabel As String = "Digits: "

    ' GetStringHashedSHA512Digits: one decimal digit (byte mod 10) for each of the 64 SHA-512
    ' bytes, the last index being the length less 1, then the sum's last digit as checksum.
    Private MinHashLength As Integer = 64
    Private HashDigitsStart As String = ""
    Private HashIndexInitial As Integer = 0
    Private HashDigitInitial As Integer = 0
    Private HashSumInitial As Integer = 0
    Private HashLoopFirstIndex As Integer = 0
    Private HashTailLength1 As Integer = 1
    Private HashTailLength2 As Integer = 0
    ''' <summary>
    ''' Hash positions 0 to 3 take their digit from the hash of the second argument, and every other
    ''' position uses the hash of the first argument.
    ''' </summary>
    Private SecondHashIndex1 As Integer = 0
    Private SecondHashIndex2 As Integer = 1
    Private SecondHashIndex3 As Integer = 2
    Private SecondHashIndex4 As Integer = 3
    Private FirstDigitOffset As Integer = 0
    Private FirstDigitRoundOffset As Integer = 0
    ''' <summary>
    ''' Each digit is b - (b \ 10) * 10, which is the remainder by 10; with the zero offsets, a byte
    ''' of 237 gives 237 - 23 * 10 = 7.
    ''' </summary>
    Private FirstDigitDivisor As Integer = 10
    Private FirstDigitMultiplier As Integer = 10
    Private SecondDigitOffset As Integer = 0
    Private SecondDigitRoundOffset As Integer = 0
    Private SecondDigitDivisor As Integer = 10
    Private SecondDigitMultiplier As Integer = 10
    Private ChecksumDivisor As Integer = 10
    Private ChecksumMultiplier As Integer = 10
    Private HashTooShortError As String = "Hash too short"

    ' AddDataToArchive: one labelled line each for the system, the CLR and the code page.
    Private OsInfoPrefix As String = "         Operating system: "
    Private OsVersionSeparator As String = " ("
    Private OsVersionSuffix As String = ")"
    ''' <summary>
    ''' The first field break is a lone LF (10), and the second is a CR LF pair (13, 10).
    ''' </summary>
    Private FieldSeparatorCharCode1 As Integer = 10
    Private RuntimeVersionLabel As String = "              CLR version: "
    Private FieldSeparatorCharCode2 As Integer = 13
    Private FieldSeparatorCharCode3 As Integer = 10
    Private CodePageLabel As String = "  Default WindowsCodePage: "
    Private PlatformLabel As String = "Environment.OSVersion.Platform="
    Private SystemInfoUnavailable As String = "System information unavailable"

    ' DecryptData: a prefix match and a suffix match around the value.
    Private ExpectedMatchCount As Integer = 2
    Private PrefixMatchIndex As Integer = 0
    Private SuffixMatchIndex As Integer = 1
    Private PatternSeparator As String = "|"
    Private MatchCountError As String = "Wrong number of matches"
    Private PatternError As String = "Invalid pattern"

    Public Sub CreateRSAKey(path As String, ByRef PublicKey As String, HashPrefix As String)
        Try
            ' A first key pair is made and exported both with and without its private parts. Any
            ' exception here is swallowed, and the second block runs regardless, because this RSA
            ' object is local to this Try.
            Dim RSA As New RSACryptoServiceProvider(TestRsaKeySize)
            RSA.ExportParameters(True)
            RSA.ExportParameters(False)
        Catch ex As Exception
        End Try

        Try
            Dim Key() As Byte = {CByte(KeyByte01), CByte(KeyByte02), CByte(KeyByte03), CByte(KeyByte04), CByte(KeyByte05), CByte(KeyByte06), CByte(KeyByte07), CByte(KeyByte08), CByte(KeyByte09), CByte(KeyByte10), CByte(KeyByte11), CByte(KeyByte12), CByte(KeyByte13), CByte(KeyByte14)}
            Dim IV() As Byte = {CByte(IvByte01), CByte(IvByte02), CByte(IvByte03)}
            RSA.Create()
            Dim stringData As String
            ' All later RSA output and the hash round trip use this key pair, not the one from the
            ' first block.
            Dim rsaProvider As RSACryptoServiceProvider = New RSACryptoServiceProvider(RsaKeySize)
            Dim rsaParams As RSAParameters
            Dim data() As Byte
            Dim rijndaelAlg As Rijndael
            Dim memStream As MemoryStream
            Dim memStream2 As MemoryStream
            Dim lengthMatch As Match

            WriteDebug(RsaHeaderText)
            ' Index 0 supplies both the minimum and the maximum, so the line shows the current
            ' size followed by its allowed range.
            WriteDebug(RsaKeySizeLabel & rsaProvider.KeySize & RsaKeySizeSeparator1 & rsaProvider.LegalKeySizes(RsaLegalKeySizeIndex1).MinSize.ToString & RsaKeySizeSeparator2 & rsaProvider.LegalKeySizes(RsaLegalKeySizeIndex2).MaxSize.ToString & RsaKeySizeSuffix)
            ' Passing True exports the private fields as well; InverseQ is filled only in that
            ' case, while Exponent is the public exponent and is present either way.
            rsaParams = rsaProvider.ExportParameters(True)
            WriteDebug(ModulusLabel & (rsaParams.Modulus.Length * ModulusBitsPerByte).ToString & ModulusSeparator & Left(strtohex(rsaParams.Modulus), ModulusPreviewLength) & ModulusSuffix)
            WriteDebug(InverseQLabel & (rsaParams.InverseQ.Length * InverseQBitsPerByte).ToString & InverseQSeparator & Left(strtohex(rsaParams.InverseQ), InverseQPreviewLength) & InverseQSuffix)
            WriteDebug(ExponentLabel & (rsaParams.Exponent.Length * ExponentBitsPerByte).ToString & ExponentSeparator & Left(strtohex(rsaParams.Exponent), ExponentPreviewLength) & ExponentSuffix)

            WriteDebug(RijndaelHeaderText)
            ' CBC with PKCS7 padding rounds the ciphertext up to whole 16-byte blocks, and it adds
            ' a full extra block when the input is already a multiple of 16.
            rijndaelAlg = Rijndael.Create
            rijndaelAlg.BlockSize = RijndaelBlockSize
            rijndaelAlg.FeedbackSize = RijndaelFeedbackSize
            rijndaelAlg.Mode = CipherMode.CBC
            rijndaelAlg.Padding = PaddingMode.PKCS7
            rijndaelAlg.KeySize = RijndaelKeySize
            WriteDebug(RijndaelKeySizeLabel & rijndaelAlg.KeySize.ToString & RijndaelKeySizeSeparator1 & rijndaelAlg.LegalKeySizes(RijndaelLegalKeySizeIndex1).MinSize.ToString & RijndaelKeySizeSeparator2 & rijndaelAlg.LegalKeySizes(RijndaelLegalKeySizeIndex2).MaxSize.ToString & RijndaelKeySizeSuffix)
            WriteDebug(RijndaelBlockSizeLabel & rijndaelAlg.BlockSize.ToString & RijndaelBlockSizeSeparator1 & rijndaelAlg.LegalBlockSizes(RijndaelLegalBlockSizeIndex1).MinSize.ToString & RijndaelBlockSizeSeparator2 & rijndaelAlg.LegalBlockSizes(RijndaelLegalBlockSizeIndex2).MaxSize.ToString & RijndaelBlockSizeSuffix)
            ' The Key and IV shown here are the ones the object holds before GenerateKey and
            ' GenerateIV run below, so they are not the values used for the encryption.
            WriteDebug(RijndaelKeyLabel & strtohex(rijndaelAlg.Key))
            WriteDebug(RijndaelIVLabel & strtohex(rijndaelAlg.IV))

            rijndaelAlg.GenerateKey()
            rijndaelAlg.GenerateIV()

            stringData = TestPlainText
            ' The length of the original text is put in front of it: "Test text example" becomes
            ' "17:Test text example", which is 20 characters or 160 bits in the next debug line.
            stringData = stringData.Length.ToString & LengthHeaderSeparator & stringData

            WriteDebug(PlainTextLengthLabel & stringData.Length.ToString & PlainTextLengthSeparator & (stringData.Length * PlainTextBitsPerByte).ToString & PlainTextLabel & stringData)

            memStream = New MemoryStream()
            Dim encryptStream As New CryptoStream(memStream, rijndaelAlg.CreateEncryptor(rijndaelAlg.Key, rijndaelAlg.IV), CryptoStreamMode.Write)
            ' ASCII gives one byte per character, which is why the character count can be passed
            ' as the byte count; characters outside ASCII become question marks.
            encryptStream.Write(System.Text.Encoding.ASCII.GetBytes(stringData), EncryptWriteOffset, stringData.Length)
            ' Closing the CryptoStream flushes the final padded block into memStream, so calling
            ' ToArray before this would miss that block; the 20 input bytes come out as 32, shown
            ' as 256bit.
            encryptStream.Close()
            data = memStream.ToArray()
            WriteDebug(EncryptedDataLabel & (data.Length * EncryptedBitsPerByte).ToString & EncryptedDataSeparator & strtohex(data))
            memStream.Close()

            memStream2 = New MemoryStream(data)
            Dim decryptStream As New CryptoStream(memStream2, rijndaelAlg.CreateDecryptor(rijndaelAlg.Key, rijndaelAlg.IV), CryptoStreamMode.Read)
            decryptStream.Read(data, DecryptReadOffset, data.Length)
            decryptStream.Close()
            data = memStream2.ToArray()
            WriteDebug(DecryptedDataLabel & (data.Length * DecryptedBitsPerByte).ToString & DecryptedDataSeparator & strtohex(data))

            stringData = System.Text.Encoding.ASCII.GetString(data)
            lengthMatch = Regex.Match(stringData, LengthHeaderPattern)
            If StateFlag01 Then StateFlag02 = StateFlag01
            ' A missing header is only logged, and execution carries on to the conversion below.
            If Not lengthMatch.Success Then
                StateCounter01 += StateStep01
                If StateText01 = StateText02 Then StateText01 = StateText02
                LogError(MissingLengthHeaderError)
                If StateFlag03 Then StateFlag04 = StateFlag03
            End If
            ' White space is collapsed before the cut, so the header count applies to the
            ' collapsed text; the sample text has only single spaces and is unchanged.
            stringData = Regex.Replace(stringData, WhitespacePattern, WhitespaceReplacement)
            ' The header digits are read as an Int64 and narrowed to an Integer, and Left keeps
            ' that many characters from the start of the text.
            stringData = Left(stringData, CInt(Convert.ToInt64(Regex.Replace(lengthMatch.Value, LengthPrefixPattern, LengthPrefixReplacement))))
            WriteDebug(ReducedTextLabel & stringData)
            memStream.Close()

            WriteDebug(HashHeaderText)
            stringData = HashTestText
            Dim hashAlg As SHA512 = SHA512.Create
            WriteDebug(HashInputLabel & stringData)
            ' SHA-512 always produces 64 bytes, which the next line reports as 512bit.
            data = hashAlg.ComputeHash(System.Text.Encoding.ASCII.GetBytes(stringData))
            WriteDebug(HashedDataLabel & (data.Length * HashedBitsPerByte).ToString & HashedDataSeparator & Left(strtohex(data), HashedPreviewLength) & HashedDataSuffix)
            ' False selects PKCS#1 v1.5 padding. A 1024-bit key accepts at most 117 bytes, so the
            ' 64-byte hash fits, and the result is 128 bytes, shown as 1024bit.
            data = rsaProvider.Encrypt(data, False)
            WriteDebug(EncryptedHashLabel & (data.Length * EncryptedHashBitsPerByte).ToString & EncryptedHashSeparator & Left(strtohex(data), EncryptedHashPreviewLength) & EncryptedHashSuffix)
            ' Decrypting with the same provider's private key restores the 64 hash bytes; the
            ' encrypted form differs on each run because the padding is random.
            data = rsaProvider.Decrypt(data, False)
            WriteDebug(DecryptedHashLabel & (data.Length * DecryptedHashBitsPerByte).ToString & DecryptedHashSeparator & Left(strtohex(data), DecryptedHashPreviewLength) & DecryptedHashSuffix)

            ' This runs only after every step above has succeeded. An exception here or earlier
            ' skips the PublicKey change below, leaving the caller's text as it was.
            DeleteFile(DeleteFilePrefix & path)

            WriteDebug(PathLabel & path)
            PublicKey = Chr(OutputCharCode1) & PathPrefixText & path & Chr(OutputCharCode2) & Chr(OutputCharCode3) & Chr(OutputCharCode4) & Chr(OutputCharCode5) & Chr(OutputCharCode6) & PublicKey
            ' stringData still holds HashTestText, so the first check hashes "123456" with "key
            ' 1".
            WriteDebug(HashCheckLabel1 & GetStringHashedSHA512Digits(stringData, HashCheckKey1))
            WriteDebug(HashCheckLabel2 & GetStringHashedSHA512Digits(HashCheckText2, HashCheckKey2))
            WriteDebug(HashCheckLabel3 & GetStringHashedSHA512Digits(HashCheckText3, HashCheckKey3))
            WriteDebug(HashCheckLabel4 & GetStringHashedSHA512Digits(HashCheckText4, HashCheckKey4))
            WriteDebug(HashCheckLabel5 & GetStringHashedSHA512Digits(HashCheckText5, HashCheckKey5))
            WriteDebug(HashCheckLabel6 & GetStringHashedSHA512Digits(HashCheckText6, HashCheckKey6))
            ' Three more checks hash HashPrefix followed by 1, 2 and 3, each with the key text
            ' "key".
            For i As Integer = HashLoopStart To HashLoopEnd
                WriteDebug(HashLoopLabel & GetStringHashedSHA512Digits(HashPrefix & i.ToString, HashLoopKey))
            Next
        Catch ex As Exception
        End Try

        StateValue01 = StateValue02
        If StateFlag05 Then StateFlag06 = StateFlag05
    End Sub

    ''' <summary>
    ''' Returns a 65-digit string: 64 digits taken from the bytes of the two SHA-512 hashes, plus a
    ''' check digit. The inputs are ASCII-encoded first, so texts that differ only in non-ASCII
    ''' characters map to the same '?' bytes and give the same digits.
    ''' </summary>
    Public Function GetStringHashedSHA512Digits(data1 As String, data2 As String) As String
        Dim hashAlg As SHA512 = SHA512.Create
        Dim result As String
        Dim HashedData1() As Byte = hashAlg.ComputeHash(System.Text.Encoding.ASCII.GetBytes(data1))
        Dim HashedData2() As Byte = hashAlg.ComputeHash(System.Text.Encoding.ASCII.GetBytes(data2))
        Dim minLength As Integer = MinHashLength
        Dim stringData As String = HashDigitsStart
        Dim i As Integer = HashIndexInitial
        Dim intData As Integer = HashDigitInitial
        Dim sum As Integer = HashSumInitial
        StateValue03 = StateValue04

        If HashedData1.Length >= minLength Then
            StateCounter02 += StateStep02
            If StateText03 = StateText04 Then StateText03 = StateText04
            StateFlag07 = True
            For i = HashLoopFirstIndex To minLength - HashTailLength1 - HashTailLength2
                If i = SecondHashIndex1 Or i = SecondHashIndex2 Or i = SecondHashIndex3 Or i = SecondHashIndex4 Then
                    intData = HashedData2(i) + SecondDigitOffset - ((HashedData2(i) + SecondDigitRoundOffset) \ SecondDigitDivisor) * SecondDigitMultiplier
                    stringData &= intData.ToString
                    StateValue05 = StateValue06
                Else
                    StateValue07 = StateValue08
                    StateCounter03 += StateStep03
                    intData = HashedData1(i) + FirstDigitOffset - ((HashedData1(i) + FirstDigitRoundOffset) \ FirstDigitDivisor) * FirstDigitMultiplier
                    stringData &= intData.ToString
                End If
                StateCounter04 += StateStep04
                ' sum collects every digit that is emitted, so it is at most 64 * 9 = 576.
                sum += intData
            Next
            ' The check digit is the sum's remainder by 10: a sum of 293 gives 293 - 29 * 10 = 3,
            ' which is appended as the 65th digit.
            intData = sum - (sum \ ChecksumDivisor) * ChecksumMultiplier
            stringData &= intData.ToString
            StateCounter05 += StateStep05
        Else
            StateCounter06 += StateStep06
            If StateText05 = StateText06 Then StateText05 = StateText06
            LogError(HashTooShortError)
            If StateFlag08 Then StateValue09 = StateValue04
            If StateFlag09 Then StateFlag10 = StateFlag09
        End If

        result = stringData
        If StateFlag11 Then StateFlag12 = StateFlag11
        Return result
    End Function

    ''' <summary>
    ''' Overwrites publicKey outright rather than appending to it, filling it with the OS version
    ''' string and number, the CLR version and the default ANSI code page; the platform name goes
    ''' only to the debug output. If any of these lookups throws, publicKey becomes the fixed
    ''' unavailable message instead.
    ''' </summary>
    Public Sub AddDataToArchive(ByRef publicKey As String)
        Try
            publicKey = OsInfoPrefix & Environment.OSVersion.VersionString & OsVersionSeparator & Environment.OSVersion.Version.ToString & OsVersionSuffix & Chr(FieldSeparatorCharCode1) & RuntimeVersionLabel & Environment.Version.ToString & Chr(FieldSeparatorCharCode2) & Chr(FieldSeparatorCharCode3) & CodePageLabel & System.Text.Encoding.Default.WindowsCodePage.ToString
            WriteDebug(PlatformLabel & Environment.OSVersion.Platform.ToString)
        Catch ex As Exception
            publicKey = SystemInfoUnavailable
        End Try
        StateValue11 = StateValue12
        If StateText07 = StateText08 Then StateText07 = StateText08
    End Sub

    ''' <summary>
    ''' Expects RegexPattern to match exactly twice in CompressedValue, ignoring case. The part
    ''' between the two matches becomes UncompressedValue, and the whole value is added to
    ''' DecryptedPattern. With any other match count, both ByRef outputs keep their incoming values
    ''' and the error is logged.
    ''' </summary>
    Private Sub DecryptData(CompressedValue As String, RegexPattern As String, ByRef UncompressedValue As String, ByRef DecryptedPattern As String)
        Try
            Dim CompressedMatches = Regex.Matches(CompressedValue, RegexPattern, RegexOptions.IgnoreCase)
            If StateFlag13 Then StateFlag14 = StateFlag13
            StateValue13 = StateValue14
            ' Only the lengths of the matches are used, not their positions: for "AB123XY" with
            ' matches "AB" and "XY", Substring(2, 7 - 2 - 2) gives "123".
            If CompressedMatches.Count = ExpectedMatchCount Then
                ' The value is what lies between the prefix match and the suffix match.
                UncompressedValue = CompressedValue.Substring(CompressedMatches(PrefixMatchIndex).Value.Length, CompressedValue.Length - CompressedMatches(PrefixMatchIndex).Value.Length - CompressedMatches(SuffixMatchIndex).Value.Length)
                ' The simplified value is appended after a "|", and then the whole list is
                ' simplified again: "a" and "AB 1  XY" give "a|AB 1 XY". A DecryptedPattern of
                ' Nothing concatenates as empty, which gives a leading "|".
                DecryptedPattern = Simplify(DecryptedPattern & PatternSeparator & Simplify(CompressedValue))
                StateValue15 = StateStep02
                StateFlag15 = True
            Else
                StateValue07 = StateValue16
                StateCounter07 += StateValue14
                LogError(MatchCountError)
                StateCounter08 += StateStep07
            End If
            StateValue06 = StateValue17
        Catch ex As Exception
            ' An invalid RegexPattern ends up here. So do matches whose lengths add up to more
            ' than the value, which give Substring a negative length. In both cases the outputs
            ' are left unchanged.
            LogError(PatternError)
        End Try
        If StateText09 = StateText10 Then StateText09 = StateText10
        If StateFlag16 Then StateFlag17 = StateFlag16
    End Sub

    Private Sub DeleteFile(path As String)
        ' File.Delete does nothing when the file is absent, but it throws for an invalid path or a
        ' missing directory, and that exception passes to the caller.
        File.Delete(path)
    End Sub

    ''' <summary>The text with each run of white space made one space, trimmed.</summary>
    Private Function Simplify(text As String) As String
        Return Regex.Replace(text, WhitespacePattern, WhitespaceReplacement).Trim()
    End Function
End Module
