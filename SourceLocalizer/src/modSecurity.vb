Partial Module modSecurity
    ''' <summary>
    ''' All members of this module are Public fields rather than Const, so any code can reassign
    ''' them at run time. Fields with the same text, such as the PatternAnyLine, TextSpace and
    ''' LabelHardwareIdTempValue series, are separate fields: editing or reassigning one leaves the
    ''' others unchanged.
    ''' </summary>
    Public EditionSpellCheckerDocument As String = " SPELLCHECKERDOCUMENT "
    ''' <summary>
    ''' The indented labels are padded to 28 characters with the colon at the end, so values line up
    ''' in one column of the hardware log. A new label needs the same width to keep the column.
    ''' </summary>
    Public LabelArchitecture As String = "              architecture: "
    ''' <summary>
    ''' Two period characters as plain text. TextTwoDots02 and TextTwoDots03 hold the same text in
    ''' separate fields. As a regular expression it would not mean two dots: each "." matches any
    ''' one character except a newline, so "ab" would match it.
    ''' </summary>
    Public TextTwoDots01 As String = ".."
    ''' <summary>
    ''' An empty string, not Nothing. CurrentText07 copies this field once, at module
    ''' initialization, so reassigning EmptyText001 afterwards leaves CurrentText07 as it was.
    ''' </summary>
    Public EmptyText001 As String = ""
    Public EmptyText002 As String = ""
    ''' <summary>
    ''' One space character. The TextSpace series runs from 01 to 23, each a separate field.
    ''' Changing this one changes no other space field.
    ''' </summary>
    Public TextSpace01 As String = " "
    Public TextSpace02 As String = " "
    ''' <summary>
    ''' Padded with one space on each side, like the other edition names. Trimmed, it becomes
    ''' "SPELLCHECKERSERVER", which contains "SPELLCHECKER" as a substring. With the padding kept, "
    ''' SPELLCHECKER " does not occur inside it, because here the name is followed by "S" rather
    ''' than a space.
    ''' </summary>
    Public EditionSpellCheckerServer As String = " SPELLCHECKERSERVER "
    Public EmptyText003 As String = ""
    Public EmptyText004 As String = ""
    ''' <summary>
    ''' An unpadded label: "text", a colon and a space, six characters in all. It sits outside both
    ''' the 28-wide and the 27-wide label columns.
    ''' </summary>
    Public LabelText As String = "text: "
    ''' <summary>
    ''' With default options "." excludes "\n" and "$" matches only at the end or before a final
    ''' newline. So this matches any single line, empty included, and fails on text with a line
    ''' break inside it.
    ''' </summary>
    Public PatternAnyLine01 As String = "^.*$"
    ''' <summary>
    ''' Nine spaces, the 17 letters of "maximumclockspeed" and ": " give 9 + 17 + 2 = 28 characters.
    ''' That is the shared width of the indented hardware labels.
    ''' </summary>
    Public LabelMaxClockSpeed As String = "         maximumclockspeed: "
    ''' <summary>
    ''' CurrentText12 copies this field once, at initialization. A later reassignment here does not
    ''' reach it.
    ''' </summary>
    Public EmptyText005 As String = ""
    ''' <summary>
    ''' Same pattern text as PatternAnyLine01, kept in a separate field. Editing PatternAnyLine01
    ''' does not change this one. Each of the PatternAnyLine fields, 01 through 21, has to be edited
    ''' on its own.
    ''' </summary>
    Public PatternAnyLine02 As String = "^.*$"
    Public TextSpace03 As String = " "
    ''' <summary>
    ''' A space followed by an opening parenthesis. "a" &amp; " (" &amp; "b" &amp; TextCloseParen01
    ''' gives "a (b)". The leading space is what separates the bracket from the word before it.
    ''' </summary>
    Public TextOpenParen01 As String = " ("
    Public PatternAnyLine03 As String = "^.*$"
    ''' <summary>
    ''' CurrentText18 copies this field at initialization. CurrentText17 reads EmptyText070, not
    ''' this field.
    ''' </summary>
    Public EmptyText006 As String = ""
    ''' <summary>
    ''' Step results use the form "n:Ok" or "n:Fail" for steps 1 to 4. Each step has one field for
    ''' each outcome.
    ''' </summary>
    Public StepTwoFail As String = "2:Fail"
    ''' <summary>
    ''' Shares the prefix "CheckSecurity " with LogCheckSecurityBegin, so a StartsWith test on that
    ''' prefix matches both. The Begin text ends in "..." and this one does not.
    ''' </summary>
    Public LogCheckSecurityEnd As String = "CheckSecurity End"
    ''' <summary>
    ''' The digit three as a one-character string, not a number. StepThreeOk and StepThreeFail both
    ''' begin with this character. Comparing it with the Integer 3 needs a conversion first.
    ''' </summary>
    Public TextDigitThree As String = "3"
    ''' <summary>
    ''' Ends in "=" with no trailing space, so an appended value follows the equals sign directly.
    ''' Environment.OSVersion.Platform is a PlatformID enumeration, and its ToString gives a member
    ''' name such as "Win32NT".
    ''' </summary>
    Public LabelOsPlatform As String = "Environment.OSVersion.Platform="
    Public EmptyText007 As String = ""
    ''' <summary>
    ''' Only the exact line "FileVersion=1" matches. "FileVersion=2", "FileVersion= 1" or a trailing
    ''' space all fail.
    ''' </summary>
    Public PatternFileVersion As String = "^FileVersion\=1$"
    Public EmptyText008 As String = ""
    Public PatternAnyLine04 As String = "^.*$"
    ''' <summary>
    ''' Closes a prefix that ends in "(". "Hash encrypt (" &amp; "64" &amp; "): " gives "Hash
    ''' encrypt (64): ". TextCloseParenColon01 through 08 hold this text as eight separate fields.
    ''' </summary>
    Public TextCloseParenColon01 As String = "): "
    ''' <summary>
    ''' Ends in an open parenthesis with no space after it, so appended text sits against the
    ''' bracket. The matching close comes from a separate field such as TextCloseParen01 or
    ''' TextCloseParenColon01.
    ''' </summary>
    Public LogHashEncrypt As String = "Hash encrypt ("
    Public EditionObfuscatorProfessional As String = " OBFUSCATORPROFESSIONAL "
    ''' <summary>
    ''' Same text as LogAnalyse02, 03 and 04, trailing space included. The four are separate fields.
    ''' </summary>
    Public LogAnalyse01 As String = "analyse... "
    ''' <summary>
    ''' Copied into CurrentBuildArchitecture once, at initialization. The text after its single "="
    ''' is the three characters "x64". The part before contains a colon, so splitting on ":" and
    ''' splitting on "=" give different pieces.
    ''' </summary>
    Public BuildArchitectureTag As String = "ant:mysecurity_app_architecturebuild=x64"
    ''' <summary>
    ''' Starts with "Type" but not with LogType's full text "Type...". The fifth character is "V"
    ''' here and "." there.
    ''' </summary>
    Public LogTypeView As String = "TypeView..."
    ''' <summary>
    ''' Fourteen spaces, the 12 letters of "manufacturer" and ": " make 28. LabelManufacturer02
    ''' holds the same text in its own field.
    ''' </summary>
    Public LabelManufacturer01 As String = "              manufacturer: "
    Public EditionTranslatorServer As String = " TRANSLATORSERVER "
    Public PatternAnyLine05 As String = "^.*$"
    Public TextSpace04 As String = " "
    Public PatternAnyLine06 As String = "^.*$"
    ''' <summary>
    ''' Section headers must match the whole line exactly. Leading or trailing spaces or a different
    ''' letter case fail unless the caller trims or ignores case.
    ''' </summary>
    Public PatternSectionUser As String = "^\[User\]$"
    ''' <summary>
    ''' Everything after "=" sits in a lookahead, so the match covers only "DateExpiresWork=". The
    ''' value can then be taken from the text after Match.Length. The value must be a "yyyy-MM-dd
    ''' HH:mm UTC" stamp or consist only of non-word characters, so an empty value also matches.
    ''' </summary>
    Public PatternDateExpiresWork As String = "^DateExpiresWork\=(?=(\d\d\d\d\-\d\d\-\d\d\s\d\d\:\d\d\sUTC|\W*)$)"
    ''' <summary>
    ''' Has no trailing space, unlike LabelIv ("IV: ") and LabelKey02 ("Key: "), so a value appended
    ''' here touches the colon. The label text alone selects no algorithm.
    ''' </summary>
    Public LabelAes As String = "AES:"
    ''' <summary>
    ''' Six ASCII digits, six bytes under ASCII or UTF-8. TestText02 through TestText07 hold the
    ''' same text in separate fields, so changing this one leaves them unchanged.
    ''' </summary>
    Public TestText01 As String = "123456"
    ''' <summary>
    ''' Eighth in the PublicKeyModulus concatenation, so its 100 digits fill positions 701 to 800 of
    ''' the 1,024-digit modulus. For n up to 10, part n starts at digit (n − 1) × 100 + 1.
    ''' </summary>
    Public PublicKeyPart08 As String = "28411BF20E6441F7AE59886779BDC427F1CA38C7C7F4BA3ABF1725B37D53429C59E01CF5C3FAAAA99A530336ADCB76D4C581"
    ''' <summary>
    ''' Lower-case and without "Hash", which keeps it distinct from LogHashDecrypt. Like that field,
    ''' it ends in an open parenthesis that a separate field has to close.
    ''' </summary>
    Public LogDecrypt As String = "decrypt ("
    ''' <summary>
    ''' First in the concatenation, so its digits fill positions 1 to 100. When the modulus text is
    ''' read as a big-endian number, the byte order RSAParameters.Modulus uses, these are the most
    ''' significant digits.
    ''' </summary>
    Public PublicKeyPart01 As String = "E9762A5B4A3F0830D59DD140EF6BF6ACC86ED6DA4574EC6E9016D2A31631A0E02F74D1F299AE0093D93BD6592909F4E5F0A2"
    ''' <summary>
    ''' Sixteen spaces, the 10 letters of "partnumber" and ": " make 28.
    ''' </summary>
    Public LabelPartNumber As String = "                partnumber: "
    ''' <summary>
    ''' A single closing parenthesis with no trailing space, unlike the TextCloseParenColon fields.
    ''' TextCloseParen01 through 04 hold it separately.
    ''' </summary>
    Public TextCloseParen01 As String = ")"
    ''' <summary>
    ''' Any value, including empty. Only "Allow=" is consumed.
    ''' </summary>
    Public PatternAllow As String = "^Allow\=(?=.*$)"
    ''' <summary>
    ''' 28 hex digits, which is 14 bytes. CheckValue5 appends this after CheckValue5Head, so it
    ''' forms digits 101 to 128. Joining the two in the other order gives a different string.
    ''' </summary>
    Public CheckValue5Tail As String = "df688cd1a849ad0a392de104472f"
    ''' <summary>
    ''' "Key:" without the trailing space that LabelKey02 has. The two compare unequal under any
    ''' exact comparison.
    ''' </summary>
    Public LabelKey01 As String = "Key:"
    ''' <summary>
    ''' Sixteen spaces, "HardwareID" (10 characters) and ": " give 28. It is mixed case, while the
    ''' other 28-wide labels are lower case.
    ''' </summary>
    Public LabelHardwareIdIndented As String = "                HardwareID: "
    ''' <summary>
    ''' Unpadded, nine characters. It is distinct from the 28-wide LabelCaptionIndented01 and 02,
    ''' which hold "caption" in lower case.
    ''' </summary>
    Public LabelCaption As String = "Caption: "
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue4, joined after the 100-digit CheckValue4Head.
    ''' </summary>
    Public CheckValue4Tail As String = "04fe89e1f9e5886b17e48a794c7b"
    ''' <summary>
    ''' Nineteen spaces, "version" and ": " make 19 + 7 + 2 = 28. LabelVersionIndented02 repeats it.
    ''' </summary>
    Public LabelVersionIndented01 As String = "                   version: "
    Public PatternAnyLine07 As String = "^.*$"
    ''' <summary>
    ''' The shortest of the unindented labels that begin with "HardwareID". A StartsWith test on
    ''' "HardwareID" matches all of them. Its full text "HardwareID: " matches none of the "(id)",
    ''' "(id-temp)", "(s)" or "temp" variants.
    ''' </summary>
    Public LabelHardwareId As String = "HardwareID: "
    Public PatternAnyLine08 As String = "^.*$"
    Public TextSpace05 As String = " "
    ''' <summary>
    ''' Shares the prefix "HardwareID (id" with LabelHardwareIdTemp. This one continues with ")" and
    ''' the other with "-temp".
    ''' </summary>
    Public LabelHardwareIdId As String = "HardwareID (id): "
    ''' <summary>
    ''' Empty or whitespace-only lines. A line of spaces or tabs counts as blank.
    ''' </summary>
    Public PatternBlankLine01 As String = "^\s*$"
    Public EmptyText009 As String = ""
    ''' <summary>
    ''' Differs from TestComputerText2 only in its last character, "1" against "2".
    ''' </summary>
    Public TestComputerText1 As String = "Computer any text test 1"
    Public EmptyText010 As String = ""
    ''' <summary>
    ''' Keeps a trailing space after "Ok", so appended text is separated from it.
    ''' </summary>
    Public LogHardwareIdOk As String = "HardwareID is Ok "
    Public TextSpace06 As String = " "
    Public EditionUltimate As String = " ULTIMATE "
    ''' <summary>
    ''' Three leading spaces, as in LogReadingOs, LogReadingCsp and LogReadingBaseBoard. Each of
    ''' these ends in "reading... " with a trailing space.
    ''' </summary>
    Public LogReadingProcessor As String = "   processor: reading... "
    ''' <summary>
    ''' Twenty-one spaces, "depth" and ": " make 28.
    ''' </summary>
    Public LabelDepth As String = "                     depth: "
    Public TextSpace07 As String = " "
    ''' <summary>
    ''' CurrentText15 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText011 As String = ""
    ''' <summary>
    ''' A one-letter upper-case string. TextLetterA through TextLetterF are six separate fields.
    ''' Under an ordinal comparison, a lower-case "c" does not equal this one.
    ''' </summary>
    Public TextLetterC As String = "C"
    Public EmptyText012 As String = ""
    Public EmptyText013 As String = ""
    ''' <summary>
    ''' Begins with "Error: " like most Error fields. ErrorHardwareIdNotFound does not, so a prefix
    ''' test for "Error:" finds this one but not that one.
    ''' </summary>
    Public ErrorHardwareId As String = "Error: HardwareID"
    Public TextSpace08 As String = " "
    ''' <summary>
    ''' One or more digits at the start, followed by whitespace. "12 x" matches "12 ", while "12x"
    ''' and " 12 x" do not.
    ''' </summary>
    Public PatternLeadingNumber01 As String = "^\d{1,}\s"
    Public EmptyText014 As String = ""
    ''' <summary>
    ''' "Ok" alone. The step texts such as StepOneOk put the step digit and a colon in front of the
    ''' same two letters. TextOk02 repeats this text.
    ''' </summary>
    Public TextOk01 As String = "Ok"
    Public TextSpace09 As String = " "
    ''' <summary>
    ''' CurrentText04 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText015 As String = ""
    Public EmptyText016 As String = ""
    ''' <summary>
    ''' Begins with "Error: " like the other conversion errors, ErrorBytesToString among them.
    ''' </summary>
    Public ErrorHexToInt As String = "Error: Hex to Int"
    ''' <summary>
    ''' "." in the moniker is the local machine.
    ''' </summary>
    Public WmiNamespace01 As String = "winmgmts:\\.\root\cimv2"
    ''' <summary>
    ''' Tenth part, digits 901 to 1000, the last full 100-digit part before the 24-digit
    ''' PublicKeyPart11.
    ''' </summary>
    Public PublicKeyPart10 As String = "A91D3DE5148A6F0BB1FE5ABEFD25E2AB974658ACE226511050DD2F16AC06A1F2AF720C29B7DC791D9E8028517E4435B02D40"
    Public EditionLocalizerServer As String = " LOCALIZERSERVER "
    ''' <summary>
    ''' Three periods. TextThreeDots01 through 06 are separate fields with this same text.
    ''' </summary>
    Public TextThreeDots01 As String = "..."
    Public PatternAnyLine09 As String = "^.*$"
    ''' <summary>
    ''' Twenty-two characters: "HardwareID", a space, "(id-temp)" and ": ". It differs from
    ''' LabelHardwareIdTempValue01, which reads "HardwareID temp: " without brackets.
    ''' </summary>
    Public LabelHardwareIdTemp As String = "HardwareID (id-temp): "
    ''' <summary>
    ''' Splitting "3:Ok" at the colon yields "3" and "Ok", which equal TextDigitThree and TextOk01.
    ''' StepThreeFail splits into "3" and "Fail", which equal TextDigitThree and TextFail01.
    ''' </summary>
    Public StepThreeOk As String = "3:Ok"
    ''' <summary>
    ''' The value may be empty or contain word characters and hyphens. In .NET, \w also admits
    ''' underscore and Unicode letters, so this pattern does not by itself restrict the value to
    ''' hex.
    ''' </summary>
    Public PatternPublicKey As String = "^PublicKey\=(?=[\w\-]{0,}$)"
    ''' <summary>
    ''' Same as PatternAllow, for "Disallow=".
    ''' </summary>
    Public PatternDisallow As String = "^Disallow\=(?=.*$)"
    Public TextThreeDots02 As String = "..."
    ''' <summary>
    ''' The label text matches the UUID property of Win32_ComputerSystemProduct, the class named by
    ''' QueryComputerSystemProduct.
    ''' </summary>
    Public LabelUuid As String = "UUID: "
    Public TextSpace10 As String = " "
    ''' <summary>
    ''' Same six digits as TestText01, in a separate field.
    ''' </summary>
    Public TestText02 As String = "123456"
    ''' <summary>
    ''' LabelHardwareIdTempValue01 through 05 hold this exact text. Each is a separate field and has
    ''' to be edited on its own.
    ''' </summary>
    Public LabelHardwareIdTempValue01 As String = "HardwareID temp: "
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue8, joined after CheckValue8Head.
    ''' </summary>
    Public CheckValue8Tail As String = "9524a3c2ef0559bd100ae2f36317"
    ''' <summary>
    ''' IV is the usual short form of initialization vector, the per-message input of a block cipher
    ''' mode. The label keeps a trailing space, unlike LabelAes.
    ''' </summary>
    Public LabelIv As String = "IV: "
    Public EmptyText017 As String = ""
    Public EmptyText018 As String = ""
    Public TextTwoDots02 As String = ".."
    ''' <summary>
    ''' An object path that names the single Win32_Processor instance keyed 'cpu0', so only that one
    ''' processor is read on multi-processor machines.
    ''' </summary>
    Public WmiProcessorPath As String = "winmgmts:root\cimv2:Win32_Processor='cpu0'"
    Public EmptyText019 As String = ""
    Public LabelHardwareIdTempValue02 As String = "HardwareID temp: "
    ''' <summary>
    ''' "12" &amp; "s, " gives "12s, ". The comma and trailing space make it a separator between
    ''' items rather than an ending.
    ''' </summary>
    Public TextSecondsSeparator As String = "s, "
    ''' <summary>
    ''' Any value, including empty. Only the "Info=" prefix is consumed.
    ''' </summary>
    Public PatternInfo01 As String = "^Info\=(?=.{0,}$)"
    Public TextSpace11 As String = " "
    ''' <summary>
    ''' Unlike the expiry patterns, the value is mandatory here. An empty DateCreated fails, as does
    ''' a stamp without " UTC" or with seconds.
    ''' </summary>
    Public PatternDateCreated As String = "^DateCreated\=(?=\d\d\d\d\-\d\d\-\d\d\s\d\d\:\d\d\sUTC$)"
    Public EditionBeta As String = " BETA "
    ''' <summary>
    ''' Nineteen spaces, "caption" and ": " make 28.
    ''' </summary>
    Public LabelCaptionIndented01 As String = "                   caption: "
    Public EditionUltimateServer As String = " ULTIMATESERVER "
    ''' <summary>
    ''' The text is "RSACryptoServiceProv" followed by "...", the .NET class name
    ''' RSACryptoServiceProvider cut short. A search for the full class name does not find it.
    ''' </summary>
    Public LogRsaProvider As String = "RSACryptoServiceProv..."
    ''' <summary>
    ''' Eighteen spaces, "revision" and ": " make 18 + 8 + 2 = 28.
    ''' </summary>
    Public LabelRevision As String = "                  revision: "
    ''' <summary>
    ''' Four spaces, the 22 letters of "otherfamilydescription" and ": " make 28.
    ''' </summary>
    Public LabelOtherFamilyDescription As String = "    otherfamilydescription: "
    ''' <summary>
    ''' Lower case with a trailing space. It begins with "decrypt " but not with LogDecrypt's
    ''' "decrypt (".
    ''' </summary>
    Public LogDecryptTextClean As String = "decrypt text clean: "
    ''' <summary>
    ''' Anchored at both ends, so only the whole value "DOCUMENT" or "TRANSLATE" matches. Without
    ''' RegexOptions.IgnoreCase, "Document" fails.
    ''' </summary>
    Public PatternTypeDocumentTranslate As String = "^(DOCUMENT|TRANSLATE)$"
    ''' <summary>
    ''' Same text as LabelCaptionIndented01, in a separate field.
    ''' </summary>
    Public LabelCaptionIndented02 As String = "                   caption: "
    ''' <summary>
    ''' This is the only key pattern without a lookahead, so Match.Value is the whole line, key
    ''' included. Stripping Match.Length characters from the line would leave nothing.
    ''' </summary>
    Public PatternHash As String = "^Hash\=\w+$"
    ''' <summary>
    ''' Stricter than PatternTypeDocumentTranslate: only "DOCUMENT".
    ''' </summary>
    Public PatternTypeDocument As String = "^(DOCUMENT)$"
    Public EmptyText020 As String = ""
    ''' <summary>
    ''' Same as PatternBlankLine01. Because \s includes line breaks, "\n\n" matches this pattern but
    ''' fails PatternAnyLine01, which admits no break inside the text.
    ''' </summary>
    Public PatternBlankLine02 As String = "^\s*$"
    Public StepFourFail As String = "4:Fail"
    ''' <summary>
    ''' Any value of at least one character. An empty TypeView fails.
    ''' </summary>
    Public PatternTypeView As String = "^TypeView\=(?=(.{1,})$)"
    ''' <summary>
    ''' Has a space before the colon, so it is 17 characters and ends in " : " rather than "): ".
    ''' </summary>
    Public LabelHardwareIdS As String = "HardwareID (s) : "
    ''' <summary>
    ''' " (" &amp; "32" &amp; "bit): " gives " (32bit): " with no hyphen, whereas TextThirtyTwoBit
    ''' spells "32-bit".
    ''' </summary>
    Public TextBitCloseParen As String = "bit): "
    Public TextSpace12 As String = " "
    Public TextSpace13 As String = " "
    Public EmptyText021 As String = ""
    Public EditionObfuscatorStandard As String = " OBFUSCATORSTANDARD "
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue1, joined after CheckValue1Head.
    ''' </summary>
    Public CheckValue1Tail As String = "c41efbc2e1fc0accf31c9d19ab44"
    Public TestComputerText2 As String = "Computer any text test 2"
    Public EditionSpellCheckerCodeServer As String = " SPELLCHECKERCODESERVER "
    Public EmptyText022 As String = ""
    ''' <summary>
    ''' Third of the five identical LabelHardwareIdTempValue fields.
    ''' </summary>
    Public LabelHardwareIdTempValue03 As String = "HardwareID temp: "
    Public TextCloseParenColon02 As String = "): "
    Public LogSecure As String = "Secure..."
    Public EditionSpellCheckerDocumentServer As String = " SPELLCHECKERDOCUMENTSERVER "
    Public PatternAnyLine10 As String = "^.*$"
    Public LogInfo As String = "Info..."
    Public TextLetterF As String = "F"
    Public PatternAnyLine11 As String = "^.*$"
    Public TextOk02 As String = "Ok"
    ''' <summary>
    ''' Written in the same "yyyy-MM-dd HH:mm UTC" shape that PatternDateCreated requires, so it
    ''' passes that pattern.
    ''' </summary>
    Public BuildDateText As String = "2017-06-07 11:32 UTC"
    Public EmptyText023 As String = ""
    ''' <summary>
    ''' Twenty spaces, "weight" and ": " make 28.
    ''' </summary>
    Public LabelWeight As String = "                    weight: "
    ''' <summary>
    ''' Any value, including empty.
    ''' </summary>
    Public PatternHardwareIdInfo As String = "^HardwareIDinfo\=(?=.{0,}$)"
    ''' <summary>
    ''' Fifteen spaces, "installdate" and ": " make 28. LabelInstallDate02 repeats it.
    ''' </summary>
    Public LabelInstallDate01 As String = "               installdate: "
    Public TextLetterB As String = "B"
    ''' <summary>
    ''' Same exact-line rule as PatternSectionUser.
    ''' </summary>
    Public PatternSectionComputers As String = "^\[Computers\]$"
    ''' <summary>
    ''' First of the "n:Fail" texts. The digit before the colon runs from 1 to 4 across StepOneFail
    ''' through StepFourFail.
    ''' </summary>
    Public StepOneFail As String = "1:Fail"
    Public TextSpace14 As String = " "
    ''' <summary>
    ''' Eighteen spaces, "uniqueid" and ": " make 28.
    ''' </summary>
    Public LabelUniqueId As String = "                  uniqueid: "
    ''' <summary>
    ''' A wildcard file mask. If it is passed to Directory.GetFiles, a three-letter extension in the
    ''' mask also matches longer extensions that start with it, such as ".key1".
    ''' </summary>
    Public KeyFilePattern As String = "sourcelocalizer-*.key"
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue2, which is 50 of its 64 bytes. CheckValue2Tail supplies the
    ''' remaining 28 digits.
    ''' </summary>
    Public CheckValue2Head As String = "7ec4ee8cb07030e6037643db038e423350ae428550f43500c675c58a870734566e1c06dfc0fc030be9b2bbeaaeb10f2410c0"
    Public TextDigitTwo As String = "2"
    Public LabelInstallDate02 As String = "               installdate: "
    ''' <summary>
    ''' The "cpu0" in brackets is the same key that WmiProcessorPath names.
    ''' </summary>
    Public LogProcessorInfo As String = "Processor info (cpu0): "
    ''' <summary>
    ''' First 100 digits of CheckValue6. CheckValue6Tail supplies the last 28.
    ''' </summary>
    Public CheckValue6Head As String = "60b32aa903ef54ab15d85e78d7e40ad9ada636bdb0a89f4ee3264eecf2dcc2e36fc77f849799d5bc85610e6eb32c3d3380a7"
    ''' <summary>
    ''' WQL "select *" returns every property of each instance. A machine can return more than one
    ''' instance.
    ''' </summary>
    Public QueryComputerSystemProduct As String = "select * from Win32_ComputerSystemProduct"
    ''' <summary>
    ''' Same rule as PatternLeadingNumber01.
    ''' </summary>
    Public PatternLeadingNumber02 As String = "^\d{1,}\s"
    Public EmptyText024 As String = ""
    ''' <summary>
    ''' Differs from LogGetBytesFromHexStr. Neither is a prefix of the other, because after "Str"
    ''' one continues with "ing" and the other with "...".
    ''' </summary>
    Public LogGetBytesFromHexString As String = "GetBytesFromHexString..."
    Public LabelManufacturer02 As String = "              manufacturer: "
    Public EditionMaximumServer As String = " MAXIMUMSERVER "
    ''' <summary>
    ''' Eleven spaces, "hostingboard(b)" (15 characters) and ": " make 28. The "(b)" is part of the
    ''' label text.
    ''' </summary>
    Public LabelHostingBoard As String = "           hostingboard(b): "
    Public LogDate As String = "Date..."
    ''' <summary>
    ''' The text matches the Vendor property of Win32_ComputerSystemProduct. This label is unpadded,
    ''' unlike the 28-wide hardware labels.
    ''' </summary>
    Public LabelVendor As String = "Vendor: "
    ''' <summary>
    ''' Nineteen characters, unpadded. IdentifyingNumber is a property of
    ''' Win32_ComputerSystemProduct.
    ''' </summary>
    Public LabelIdentifyingNumber As String = "identifyingnumber: "
    Public LogEncrypt As String = "encrypt ("
    ''' <summary>
    ''' Three spaces, the 23 letters of "requirementsdescription" and ": " make 28.
    ''' </summary>
    Public LabelRequirementsDescription As String = "   requirementsdescription: "
    Public PatternAnyLine12 As String = "^.*$"
    ''' <summary>
    ''' Matches up to and including the fifth word character, skipping non-word characters before
    ''' each one. For "a-b-c-d-e-f" the match is "a-b-c-d-e". Fewer than five word characters means
    ''' no match.
    ''' </summary>
    Public PatternFirstFiveChars01 As String = "^(\W*\w){5}"
    Public PatternAnyLine13 As String = "^.*$"
    ''' <summary>
    ''' Third part, digits 201 to 300 of the modulus.
    ''' </summary>
    Public PublicKeyPart03 As String = "5053A689083BC04A959110DB453F4B091C0A3ABA7423545C1B20348E8C19FAC542BF1D9D00E9C2D9753BE72A482E28ED0C08"
    Public TestText03 As String = "123456"
    Public LabelHardwareIdTempValue04 As String = "HardwareID temp: "
    ''' <summary>
    ''' CurrentText14 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText025 As String = ""
    Public TextSpace15 As String = " "
    Public TextDigitOne As String = "1"
    ''' <summary>
    ''' Plain ASCII, so its byte length under ASCII or UTF-8 equals its character count.
    ''' </summary>
    Public TestKeyText As String = "test11111111111111111234"
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue4.
    ''' </summary>
    Public CheckValue4Head As String = "664d35b6252207e08de95948ce15445d645bee147061daa043687b6530a495c6057f986d280725d18a79521e50e03dcc9359"
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue7.
    ''' </summary>
    Public CheckValue7Tail As String = "39201fe04f4cdaa2d50ae5488175"
    Public EmptyText026 As String = ""
    Public EmptyText027 As String = ""
    ''' <summary>
    ''' Each number is surrounded by spaces, with spaces at both ends of the list. Searching for " 7
    ''' " cannot hit inside " 17 ", and the first and last entries are found the same way as the
    ''' middle ones.
    ''' </summary>
    Public ValidNumberList As String = " 7 8 9 10 12 13 14 15 17 18 19 20 21 22 23 24 25 "
    ''' <summary>
    ''' A line whose first non-blank character is ";". Indented comments also count.
    ''' </summary>
    Public PatternCommentLine01 As String = "^\s*\;.*$"
    Public EmptyText028 As String = ""
    Public TextLetterD As String = "D"
    Public EmptyText029 As String = ""
    ''' <summary>
    ''' Twenty spaces, "family" and ": " make 28.
    ''' </summary>
    Public LabelFamily As String = "                    family: "
    ''' <summary>
    ''' "Fail" with a capital F. TextFail01 through 04 hold it, and the step texts such as
    ''' StepOneFail end with the same four letters.
    ''' </summary>
    Public TextFail01 As String = "Fail"
    ''' <summary>
    ''' Second part, digits 101 to 200 of the modulus.
    ''' </summary>
    Public PublicKeyPart02 As String = "9EA636EF702F353C18C1FDB65E15C5CDA00CEDD654B78A136DC3E018C5DD5E989E5A0FE76516FFC163C731D254378D6652F4"
    ''' <summary>
    ''' Twenty spaces, "status" and ": " make 28.
    ''' </summary>
    Public LabelStatus As String = "                    status: "
    Public PatternAnyLine14 As String = "^.*$"
    ''' <summary>
    ''' Twenty-one spaces, "model" and ": " make 28.
    ''' </summary>
    Public LabelModel As String = "                     model: "
    ''' <summary>
    ''' CurrentText09 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText030 As String = ""
    ''' <summary>
    ''' CurrentText13 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText031 As String = ""
    Public TextSpace16 As String = " "
    ''' <summary>
    ''' Fourth part, digits 301 to 400 of the modulus.
    ''' </summary>
    Public PublicKeyPart04 As String = "8DC2DBF87CAD6D960647F468D495195814829B973680351D5ED3BAEB6F196A5693F6B5D058FDAD71A16F1D331BB9DE8214C9"
    ''' <summary>
    ''' Eleven characters, the same length as LabelKeySize, so values placed after either label
    ''' start in the same column.
    ''' </summary>
    Public LabelBlockSize As String = "BlockSize: "
    ''' <summary>
    ''' Twenty-three spaces, "tag" and ": " make 28. Tag is also the key property that
    ''' WmiBaseBoardPath uses to pick its instance.
    ''' </summary>
    Public LabelTag As String = "                       tag: "
    ''' <summary>
    ''' Sixth part, digits 501 to 600 of the modulus.
    ''' </summary>
    Public PublicKeyPart06 As String = "89143BCBE976FA5C9D61D98B17678E9A3E95FC72B9660BB0DC3DA5AF30DE7FC7AF095972AF064BD8A5AA9DD8B0A3147F3870"
    Public LabelName01 As String = "name: "
    ''' <summary>
    ''' Same three-space indent and "reading... " ending as LogReadingProcessor.
    ''' </summary>
    Public LogReadingOs As String = "   os: reading... "
    Public EmptyText032 As String = ""
    Public TextCommaSpace As String = ", "
    Public LogVerifySignature As String = "VerifySignature..."
    Public TextSpace17 As String = " "
    Public TextLetterE As String = "E"
    ''' <summary>
    ''' Eleventh and last part: 24 hex digits, 12 bytes, filling positions 1001 to 1024. It is the
    ''' only part shorter than 100 digits, so its end position is what sets the modulus length.
    ''' </summary>
    Public PublicKeyPart11 As String = "EBADEA0A4BF10C536DFB6301"
    ''' <summary>
    ''' WQL query for the operating system class, with all properties.
    ''' </summary>
    Public QueryOperatingSystem As String = "select * from Win32_OperatingSystem"
    Public TextFail02 As String = "Fail"
    Public TextSpace18 As String = " "
    ''' <summary>
    ''' "Key: " with a trailing space. LabelKey01 lacks the space, so the two are not equal.
    ''' </summary>
    Public LabelKey02 As String = "Key: "
    Public EmptyText033 As String = ""
    ''' <summary>
    ''' Fifteen spaces, "description" and ": " make 28. LabelDescriptionIndented02 repeats it.
    ''' </summary>
    Public LabelDescriptionIndented01 As String = "               description: "
    ''' <summary>
    ''' The class names RSAPKCS1SignatureFormatter and RSAPKCS1SignatureDeformatter cut short. A
    ''' search for "RSAPKCS1Signature" does not find this text, because the final "e" is missing.
    ''' </summary>
    Public LogRsaPkcs1Signature As String = "RSAPKCS1Signatur..."
    Public LogBaseBoardInfo As String = "Base Board info: "
    Public EmptyText034 As String = ""
    ''' <summary>
    ''' "eof" in brackets separates this text from ErrorReadKeyLine and ErrorReadFileKey. All three
    ''' begin with "Error: ".
    ''' </summary>
    Public ErrorReadKeyFileEof As String = "Error: Read key file (eof)"
    Public TextTwoDots03 As String = ".."
    Public ErrorDecryption As String = "Error: decryption"
    ''' <summary>
    ''' Eighteen spaces, "deviceid" and ": " make 28.
    ''' </summary>
    Public LabelDeviceId As String = "                  deviceid: "
    Public EmptyText035 As String = ""
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue6.
    ''' </summary>
    Public CheckValue6Tail As String = "3f77751c6ef39119ade95a9d4741"
    ''' <summary>
    ''' CurrentText03 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText036 As String = ""
    Public EmptyText037 As String = ""
    ''' <summary>
    ''' Same rule as PatternCommentLine01.
    ''' </summary>
    Public PatternCommentLine02 As String = "^\s*\;.*$"
    ''' <summary>
    ''' CurrentText01 copies this field, not EmptyText001. The CurrentText numbers do not follow the
    ''' EmptyText numbers.
    ''' </summary>
    Public EmptyText038 As String = ""
    ''' <summary>
    ''' CurrentText06 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText039 As String = ""
    ''' <summary>
    ''' Ends in an open parenthesis, like the other "Generated" texts. A closing field has to follow
    ''' it.
    ''' </summary>
    Public LogGeneratedPublicKey As String = "Generated public key ("
    ''' <summary>
    ''' This group of labels is padded to 27 characters, one less than the indented hardware labels.
    ''' </summary>
    Public LabelDefaultCodePage As String = "  Default WindowsCodePage: "
    Public TextOpenParen02 As String = " ("
    ''' <summary>
    ''' Splits at the colon into "1" and "Ok", which equal TextDigitOne and TextOk01.
    ''' </summary>
    Public StepOneOk As String = "1:Ok"
    ''' <summary>
    ''' Exactly 32 word characters. Hyphens or braces anywhere fail the match.
    ''' </summary>
    Public PatternThirtyTwoChars As String = "^\w{32}$"
    ''' <summary>
    ''' True when the text ends in any whitespace character, tab and newline included.
    ''' </summary>
    Public PatternTrailingSpace As String = "\s$"
    Public PatternAnyLine15 As String = "^.*$"
    Public TextLetterA As String = "A"
    Public EditionObfuscatorUltimateServer As String = " OBFUSCATORULTIMATESERVER "
    ''' <summary>
    ''' Seventh part, digits 601 to 700 of the modulus.
    ''' </summary>
    Public PublicKeyPart07 As String = "B1D5BBC6DF2A33B210B0A644DBE9AB65D92B8BCB503F948926B26DA547B3D26A0CD9557C4B4C349B860A847FDAD8AE7F302C"
    ''' <summary>
    ''' Big-endian hex for 65537, the usual RSA public exponent. A leading zero byte is kept, so the
    ''' text has an even number of digits and converts to whole bytes.
    ''' </summary>
    Public PublicKeyExponent As String = "010001"
    ''' <summary>
    ''' Splits at the colon into "2" and "Ok", which equal TextDigitTwo and TextOk01.
    ''' </summary>
    Public StepTwoOk As String = "2:Ok"
    Public ErrorBytesToString As String = "Error: bytes to string"
    ''' <summary>
    ''' CurrentText10 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText040 As String = ""
    ''' <summary>
    ''' CurrentText02 copies this field, not EmptyText002.
    ''' </summary>
    Public EmptyText041 As String = ""
    ''' <summary>
    ''' Same character rule as PatternPublicKey: empty, or word characters and hyphens.
    ''' </summary>
    Public PatternBlacklistId As String = "^BlacklistID\=(?=[\w\-]{0,}$)"
    Public EmptyText042 As String = ""
    Public EmptyText043 As String = ""
    ''' <summary>
    ''' Same exact-line rule as PatternSectionUser.
    ''' </summary>
    Public PatternSectionKey As String = "^\[Key\]$"
    ''' <summary>
    ''' Any value, including empty.
    ''' </summary>
    Public PatternHardwareIdBlacklistId As String = "^HardwareIDblacklistid\=(?=.{0,}$)"
    Public EmptyText044 As String = ""
    Public EmptyText045 As String = ""
    Public TextCloseParenColon03 As String = "): "
    Public EmptyText046 As String = ""
    Public EmptyText047 As String = ""
    ''' <summary>
    ''' Same exact-line rule as PatternSectionUser.
    ''' </summary>
    Public PatternSectionSecure As String = "^\[Secure\]$"
    ''' <summary>
    ''' Starts with "Error: " like the other read errors. It does not contain "key file" in the
    ''' order that ErrorReadKeyFileEof uses.
    ''' </summary>
    Public ErrorKeyFileSignature As String = "Error: error signature in file key"
    ''' <summary>
    ''' Nineteen spaces, "product" and ": " make 28.
    ''' </summary>
    Public LabelProduct As String = "                   product: "
    ''' <summary>
    ''' Same rule as PatternFirstFiveChars01.
    ''' </summary>
    Public PatternFirstFiveChars02 As String = "^(\W*\w){5}"
    Public TextSpace19 As String = " "
    ''' <summary>
    ''' The character "0", a one-character string rather than the number zero. CurrentText16 copies
    ''' it once, at initialization.
    ''' </summary>
    Public TextDigitZero As String = "0"
    ''' <summary>
    ''' Sixteen spaces, "slotlayout" and ": " make 28.
    ''' </summary>
    Public LabelSlotLayout As String = "                slotlayout: "
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue3.
    ''' </summary>
    Public CheckValue3Head As String = "d9a20e24d23d9ad766997044941cd7cb43f30cffcad468c1e1844faeecba56d0a81b3d9c2fd0d93bdb0b019d614ed3fdc268"
    Public TextThreeDots03 As String = "..."
    ''' <summary>
    ''' Same rule as PatternTypeView: the value must not be empty.
    ''' </summary>
    Public PatternProduct As String = "^Product\=(?=(.{1,})$)"
    Public LabelDescription As String = "description: "
    ''' <summary>
    ''' Shares "CheckSecurity " with LogCheckSecurityEnd. Only this one ends in "...".
    ''' </summary>
    Public LogCheckSecurityBegin As String = "CheckSecurity Begin..."
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue5. CheckValue5Tail supplies digits 101 to 128.
    ''' </summary>
    Public CheckValue5Head As String = "dd8c0e7317cd8d22c33771b569ceffafb0b627d0b6d75b829967e680bf35385e06fd77dfb981a4d31fe78dafa1136c4ede99"
    Public EmptyText048 As String = ""
    ''' <summary>
    ''' Six spaces, the 20 letters of "otheridentifyinginfo" and ": " make 28.
    ''' </summary>
    Public LabelOtherIdentifyingInfo As String = "      otheridentifyinginfo: "
    Public EmptyText049 As String = ""
    Public EmptyText050 As String = ""
    Public TestText04 As String = "123456"
    Public LogReadingCsp As String = "   csp: reading... "
    ''' <summary>
    ''' "InverseQ" in brackets matches the name of an RSAParameters field. Like
    ''' LogGeneratedExponent, it ends in an open parenthesis.
    ''' </summary>
    Public LogGeneratedInverseQ As String = "Generated private key [InverseQ] ("
    ''' <summary>
    ''' " MAXIMUM " is not a substring of " MAXIMUMSERVER ", because "S" follows the name there.
    ''' </summary>
    Public EditionMaximum As String = " MAXIMUM "
    ''' <summary>
    ''' Nine spaces, "Operating system" (16 characters) and ": " give 9 + 16 + 2 = 27, the narrower
    ''' width of this label group.
    ''' </summary>
    Public LabelOperatingSystem As String = "         Operating system: "
    Public EmptyText051 As String = ""
    Public TextFail03 As String = "Fail"
    ''' <summary>
    ''' CurrentText05 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText052 As String = ""
    ''' <summary>
    ''' Has no "Error: " prefix, so a prefix test for that text misses it.
    ''' </summary>
    Public ErrorHardwareIdNotFound As String = "No found HardwareID"
    Public EditionSpellCheckerCode As String = " SPELLCHECKERCODE "
    ''' <summary>
    ''' Unpadded, and all caps, unlike EditionDemo. The two differ under an ordinal comparison.
    ''' </summary>
    Public EditionDemoUpper As String = "DEMO"
    ''' <summary>
    ''' The text is kept as written. Searching for the spelling "Analyse HashKey" does not find it.
    ''' </summary>
    Public LogAnalyseHashKey As String = "Ananlyse HashKey..."
    ''' <summary>
    ''' " LOCALIZER " is not a substring of " LOCALIZERSERVER ", because "S" follows the name there.
    ''' </summary>
    Public EditionLocalizer As String = " LOCALIZER "
    Public EmptyText053 As String = ""
    ''' <summary>
    ''' Starts with "Hash " like LogHashEncrypt and LogHashSha512, and ends in an open parenthesis.
    ''' </summary>
    Public LogHashDecrypt As String = "Hash decrypt ("
    Public PatternAnyLine16 As String = "^.*$"
    Public EditionObfuscatorUltimate As String = " OBFUSCATORULTIMATE "
    Public TextCloseParen02 As String = ")"
    Public TextSpace20 As String = " "
    ''' <summary>
    ''' LogTypeView's text does not start with this one, since "Type." and "TypeV" differ at the
    ''' fifth character.
    ''' </summary>
    Public LogType As String = "Type..."
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue3.
    ''' </summary>
    Public CheckValue3Tail As String = "0960f90fce993cbd3d6392694d6f"
    Public PatternBlankLine03 As String = "^\s*$"
    ''' <summary>
    ''' " SPELLCHECKER " does not occur inside " SPELLCHECKERSERVER ", " SPELLCHECKERCODE " or "
    ''' SPELLCHECKERDOCUMENT ". In each of them the name is followed by a letter, not a space.
    ''' </summary>
    Public EditionSpellChecker As String = " SPELLCHECKER "
    Public LogUseTestSerialKey As String = "Use FILETESTSERIALKEY"
    Public EmptyText054 As String = ""
    ''' <summary>
    ''' CurrentText08 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText055 As String = ""
    Public EmptyText056 As String = ""
    Public TextOpenParen03 As String = " ("
    Public TextFail04 As String = "Fail"
    ''' <summary>
    ''' Fourteen spaces, "serialnumber" and ": " make 28.
    ''' </summary>
    Public LabelSerialNumber As String = "              serialnumber: "
    Public LogEmpty As String = "Empty..."
    ''' <summary>
    ''' Twenty-two spaces, "name" and ": " make 28. LabelNameIndented02 repeats it.
    ''' </summary>
    Public LabelNameIndented01 As String = "                      name: "
    Public TextThreeDots04 As String = "..."
    ''' <summary>
    ''' Any value, including empty.
    ''' </summary>
    Public PatternOptions As String = "^Options\=(?=.{0,}$)"
    ''' <summary>
    ''' Same rule as PatternFirstFiveChars01.
    ''' </summary>
    Public PatternFirstFiveChars03 As String = "^(\W*\w){5}"
    Public EmptyText057 As String = ""
    ''' <summary>
    ''' At least one word character. Unlike PatternPublicKey, a hyphen anywhere in the value fails
    ''' the match.
    ''' </summary>
    Public PatternSignature As String = "^Signature\=(?=\w+$)"
    ''' <summary>
    ''' " TRANSLATOR " is not a substring of " TRANSLATORSERVER ", because "S" follows the name
    ''' there.
    ''' </summary>
    Public EditionTranslator As String = " TRANSLATOR "
    ''' <summary>
    ''' Unlike the PatternBlankLine fields, this matches only a truly empty string. A single space
    ''' fails.
    ''' </summary>
    Public PatternEmptyLine As String = "^$"
    Public LogAnalyse02 As String = "analyse... "
    ''' <summary>
    ''' Copied once into CurrentBitness at initialization. The hyphen makes it differ from "32bit",
    ''' as produced by joining "32" and TextBitCloseParen.
    ''' </summary>
    Public TextThirtyTwoBit As String = "32-bit"
    Public PatternBlankLine04 As String = "^\s*$"
    ''' <summary>
    ''' Unanchored, so it finds any single non-word character anywhere. Regex.IsMatch gives True for
    ''' "ab-c" and False for "abc" and for an empty string. Regex.Replace with it and "" turns "a-b
    ''' c" into "abc", but keeps "_" because underscore counts as a word character.
    ''' </summary>
    Public PatternNonWordChar As String = "\W"
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue1.
    ''' </summary>
    Public CheckValue1Head As String = "245e96cbd720bb2df4c650fb79bfa1c2925f1282a62497d4bbd19fb282e889a6e5b482b9c329284e0e5738180d44b4aec4bb"
    Public EmptyText058 As String = ""
    ''' <summary>
    ''' Unpadded, nine characters. It is distinct from the 28-wide lower-case version labels.
    ''' </summary>
    Public LabelVersion As String = "version: "
    Public EmptyText059 As String = ""
    ''' <summary>
    ''' Word characters only, at least one. The allowed set of names is checked separately by the
    ''' Type patterns that follow.
    ''' </summary>
    Public PatternType As String = "^Type\=(?=(\w{1,})$)"
    Public TextThreeDots05 As String = "..."
    Public EmptyText060 As String = ""
    ''' <summary>
    ''' Same exact-line rule as PatternSectionUser.
    ''' </summary>
    Public PatternSectionFile As String = "^\[File\]$"
    Public EmptyText061 As String = ""
    Public EmptyText062 As String = ""
    ''' <summary>
    ''' The doubled quote is VB's escape for one double-quote character, so the class admits both "
    ''' and '. Other punctuation such as "/" or "(" fails the match. An empty value matches.
    ''' </summary>
    Public PatternInfo02 As String = "^Info\=(?=[\w\s\.\,\!\-\:\;\""\']*$)"
    Public TestText05 As String = "123456"
    ''' <summary>
    ''' CryptoConfig recognizes "SHA512" as a hash name. Changing it also changes the digest length,
    ''' which must stay consistent with the 128-hex-digit check values.
    ''' </summary>
    Public HashAlgorithmName As String = "SHA512"
    ''' <summary>
    ''' Splits at the colon into "3" and "Fail", which equal TextDigitThree and TextFail01.
    ''' </summary>
    Public StepThreeFail As String = "3:Fail"
    Public LogFile As String = "File..."
    Public LabelSkuNumber As String = "SKUNumber: "
    Public EmptyText063 As String = ""
    Public LogKey As String = "Key..."
    ''' <summary>
    ''' Unanchored single-digit test, so "abc1" matches. In .NET, \d accepts any Unicode decimal
    ''' digit, not just 0 to 9, unless RegexOptions.ECMAScript is set.
    ''' </summary>
    Public PatternDigit As String = "\d"
    ''' <summary>
    ''' The value must be exactly eight groups of four digits joined by hyphens: 32 digits plus 7
    ''' hyphens, 39 characters in all. Spaces or a missing group fail the match.
    ''' </summary>
    Public PatternSerialKey As String = "^SerialKey\=(?=\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d$)"
    Public EmptyText064 As String = ""
    ''' <summary>
    ''' After optional non-word characters, this needs "199" or "20" plus one word character each to
    ''' fill four, then ten word characters, a dot and one more word character. "20ab0123456789.c"
    ''' matches, because \w also accepts letters in the digit positions.
    ''' </summary>
    Public PatternDateStamp As String = "^\W*(199\w|20\w\w)\w\w\w\w\w\w\w\w\w\w\.\w"
    ''' <summary>
    ''' Shorter than LogGetBytesFromHexString's text, but not a prefix of it.
    ''' </summary>
    Public LogGetBytesFromHexStr As String = "GetBytesFromHexStr..."
    ''' <summary>
    ''' Capitalized "Text (", ending in an open parenthesis like the log texts that a TextCloseParen
    ''' field completes.
    ''' </summary>
    Public LogTextOpen As String = "Text ("
    Public LogProduct As String = "Product..."
    Public LogFindFile As String = "Find File..."
    Public TestComputerName As String = "Computer 1"
    ''' <summary>
    ''' Thirteen spaces, "processortype" and ": " make 28.
    ''' </summary>
    Public LabelProcessorType As String = "             processortype: "
    Public TextCloseParenColon04 As String = "): "
    Public TextCloseParen03 As String = ")"
    Public EmptyText065 As String = ""
    Public LogIgnoreFile As String = "Ignore File..."
    Public EmptyText066 As String = ""
    Public TextThreeDots06 As String = "..."
    ''' <summary>
    ''' Twenty spaces, "height" and ": " make 28.
    ''' </summary>
    Public LabelHeight As String = "                    height: "
    Public TextCloseParenColon05 As String = "): "
    ''' <summary>
    ''' Same text as LabelDescriptionIndented01, in a separate field.
    ''' </summary>
    Public LabelDescriptionIndented02 As String = "               description: "
    Public TestText06 As String = "123456"
    Public EmptyText067 As String = ""
    ''' <summary>
    ''' One to nine digits, so the largest accepted value, 999,999,999, fits in an Integer. A tenth
    ''' digit fails the match instead of overflowing later. Zero and leading zeros are accepted.
    ''' </summary>
    Public PatternComputers As String = "^Computers\=(?=\d{1,9}$)"
    ''' <summary>
    ''' "Exponent" in brackets matches the name of an RSAParameters field. The text after "private
    ''' key " differs from LogGeneratedInverseQ only inside the brackets.
    ''' </summary>
    Public LogGeneratedExponent As String = "Generated private key [Exponent] ("
    ''' <summary>
    ''' Splits at the colon into "4" and "Ok". No TextDigitFour field exists among these members.
    ''' </summary>
    Public StepFourOk As String = "4:Ok"
    ''' <summary>
    ''' Inside a character class "." is a literal period, so the lookahead admits only an empty
    ''' value or a run of periods. "User=" and "User=..." match, while "User=bob" fails. Only
    ''' "User=" is consumed.
    ''' </summary>
    Public PatternUser As String = "^User\=(?=[.]{0,}$)"
    Public EmptyText068 As String = ""
    ''' <summary>
    ''' An object path to the Win32_BaseBoard instance whose key Tag is 'Base Board'.
    ''' </summary>
    Public WmiBaseBoardPath As String = "winmgmts:root\cimv2:Win32_BaseBoard='Base Board'"
    Public EmptyText069 As String = ""
    ''' <summary>
    ''' Fourteen spaces, "CLR version" (11 characters) and ": " give 27, the same width as
    ''' LabelOperatingSystem.
    ''' </summary>
    Public LabelClrVersion As String = "              CLR version: "
    ''' <summary>
    ''' Fifteen spaces, "processorid" and ": " make 28.
    ''' </summary>
    Public LabelProcessorId As String = "               processorid: "
    Public ErrorReadKeyLineReg As String = "Error: read key line (reg)"
    Public LogAnalyse03 As String = "analyse... "
    Public PatternAnyLine17 As String = "^.*$"
    Public TextCloseParenColon06 As String = "): "
    ''' <summary>
    ''' CurrentText17 copies this field once, at initialization.
    ''' </summary>
    Public EmptyText070 As String = ""
    Public EditionObfuscatorStandardServer As String = " OBFUSCATORSTANDARDSERVER "
    ''' <summary>
    ''' Mixed case and unpadded. It differs from EditionDemoUpper and from EditionDemoPadded.
    ''' </summary>
    Public EditionDemo As String = "Demo"
    Public TextCloseParenColon07 As String = "): "
    ''' <summary>
    ''' Ninth part, digits 801 to 900 of the modulus.
    ''' </summary>
    Public PublicKeyPart09 As String = "11FE643274C16B4A8BC84C1B4BEC7F1EFFE9D4996721EA41D509F4E362F32A46AADF2DD5C558FDE3665AF1572A260E538117"
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue7.
    ''' </summary>
    Public CheckValue7Head As String = "455fcae35b674d1a50ec657b50b1c09497fad57ce6e61dc3c0e38ab27b0535f9cf21faeea6737e131a8f9ddf042c6dd219d2"
    Public PatternAnyLine18 As String = "^.*$"
    Public PatternAnyLine19 As String = "^.*$"
    Public EmptyText071 As String = ""
    ''' <summary>
    ''' The "SHA512" in this text is a separate literal. Changing HashAlgorithmName does not update
    ''' it.
    ''' </summary>
    Public LogHashSha512 As String = "Hash SHA512 ("
    Public LogReadingBaseBoard As String = "   baseboard: reading... "
    ''' <summary>
    ''' Twenty-one spaces, "width" and ": " make 28.
    ''' </summary>
    Public LabelWidth As String = "                     width: "
    ''' <summary>
    ''' Twenty-three spaces, "sku" and ": " make 28.
    ''' </summary>
    Public LabelSku As String = "                       sku: "
    Public EmptyText072 As String = ""
    Public LogAnalyse04 As String = "analyse... "
    Public PatternAnyLine20 As String = "^.*$"
    ''' <summary>
    ''' Digits 101 to 128 of CheckValue2.
    ''' </summary>
    Public CheckValue2Tail As String = "966499d9b8181226bc796939afa2"
    ''' <summary>
    ''' Same text as LogExampleRsa02, in a separate field. It ends in a colon with no space.
    ''' </summary>
    Public LogExampleRsa01 As String = "Example RSA:"
    Public LogReadFile As String = "Read File..."
    Public EmptyText073 As String = ""
    Public EmptyText074 As String = ""
    Public TextCloseParen04 As String = ")"
    ''' <summary>
    ''' A prefix of ErrorReadKeyLineReg's text, so a StartsWith test with this value matches both.
    ''' An exact comparison tells them apart.
    ''' </summary>
    Public ErrorReadKeyLine As String = "Error: read key line"
    Public TestText07 As String = "123456"
    Public LogImportParameter As String = "ImportParameter..."
    Public EditionObfuscatorProfessionalServer As String = " OBFUSCATORPROFESSIONALSERVER "
    ''' <summary>
    ''' Fifth part, digits 401 to 500 of the modulus.
    ''' </summary>
    Public PublicKeyPart05 As String = "0E73156F8C46D1BF8D96FB6AA818F288B003630996B193FADCF3E8D1F1F9106FD807722663749C46BB0DF601D1AA70C74903"
    Public LogBeginRead As String = "Begin read..."
    ''' <summary>
    ''' Exactly one digit. "10" fails.
    ''' </summary>
    Public PatternSingleDigit As String = "^\d$"
    ''' <summary>
    ''' Ends in a colon with no trailing space, unlike LogBaseBoardInfo and LogProcessorInfo, which
    ''' end in ": ".
    ''' </summary>
    Public LogGetHardwareInfo As String = "Get hardware info:"
    Public TextCloseParenColon08 As String = "): "
    ''' <summary>
    ''' Digits 1 to 100 of CheckValue8.
    ''' </summary>
    Public CheckValue8Head As String = "176f810ad58108595a73242eb824d2246a0436e6134497e60b8338a4192237e9904dfb1348dfd5533a3062d8c272675195a3"
    ''' <summary>
    ''' Same shape as PatternDateExpiresWork. The value is a UTC stamp, empty, or made only of
    ''' non-word characters, and only the key prefix is consumed.
    ''' </summary>
    Public PatternDateExpiresUpdate As String = "^DateExpiresUpdate\=(?=(\d\d\d\d\-\d\d\-\d\d\s\d\d\:\d\d\sUTC|\W*)$)"
    Public EmptyText075 As String = ""
    Public EmptyText076 As String = ""
    ''' <summary>
    ''' Uses "File Key" in that order, while ErrorReadKeyFileEof uses "key file". A search for
    ''' either phrase finds only one of them.
    ''' </summary>
    Public ErrorReadFileKey As String = "Error: Read File Key"
    Public EmptyText077 As String = ""
    Public LogComputers As String = "Computers..."
    Public PatternAnyLine21 As String = "^.*$"
    ''' <summary>
    ''' Nine spaces, the 17 letters of "creationclassname" and ": " make 28.
    ''' </summary>
    Public LabelCreationClassName As String = "         creationclassname: "
    ''' <summary>
    ''' Widest of the three type sets: it adds "CODE" to DOCUMENT and TRANSLATE. The same case rule
    ''' applies.
    ''' </summary>
    Public PatternTypeDocumentTranslateCode As String = "^(DOCUMENT|TRANSLATE|CODE)$"
    Public TextSpace21 As String = " "
    Public EmptyText078 As String = ""
    Public TextOpenParen04 As String = " ("
    Public LogExampleRsa02 As String = "Example RSA:"
    Public LabelHardwareIdTempValue05 As String = "HardwareID temp: "
    ''' <summary>
    ''' Like PatternUser, the "." sits inside a character class and is literal. "Info=abc" matches
    ''' PatternInfo01 but fails this pattern, while "Info=" and "Info=.." match both.
    ''' </summary>
    Public PatternInfo03 As String = "^Info\=(?=[.]{0,}$)"
    Public EmptyText079 As String = ""
    Public PatternBlankLine05 As String = "^\s*$"
    ''' <summary>
    ''' Read by every OpaqueNumber initializer below, so it must stay declared before them. At 352,
    ''' no multiplier in this module overflows an Integer.
    ''' </summary>
    Public OpaqueBase As Integer = 352
    Public EmptyText080 As String = ""
    Public ErrorGetHardwareId As String = "Error: Get hardwareID"
    Public TextSpace22 As String = " "
    ''' <summary>
    ''' Padded like the other edition names, unlike EditionDemo and EditionDemoUpper.
    ''' </summary>
    Public EditionDemoPadded As String = " DEMO "
    Public EmptyText081 As String = ""
    Public EmptyText082 As String = ""
    ''' <summary>
    ''' Contains "512" but not "SHA", so a search for LogHashSha512's text does not find it.
    ''' </summary>
    Public Log512 As String = "512..."
    Public TextSpace23 As String = " "
    ''' <summary>
    ''' The value must be four groups of four digits joined by hyphens (19 characters) or be empty.
    ''' The lookahead keeps the match to "HardwareID=", so letters or a fifth group fail the whole
    ''' line.
    ''' </summary>
    Public PatternHardwareId As String = "^HardwareID\=(?=(\d\d\d\d\-\d\d\d\d\-\d\d\d\d\-\d\d\d\d$|$))"
    ''' <summary>
    ''' "KeySize" (7 characters), two spaces and ": " make 11, the same as "BlockSize: ". The extra
    ''' space lines the two colons up.
    ''' </summary>
    Public LabelKeySize As String = "KeySize  : "
    Public LabelNameIndented02 As String = "                      name: "
    ''' <summary>
    ''' Same moniker as WmiNamespace01, kept as a separate field.
    ''' </summary>
    Public WmiNamespace02 As String = "winmgmts:\\.\root\cimv2"
    Public LabelVersionIndented02 As String = "                   version: "
    ''' <summary>
    ''' Every OpaqueNumber initializer reads OpaqueBase, so OpaqueBase must stay declared above this
    ''' line. Module fields are initialized in textual order, and a field read before its own
    ''' initializer has run still holds its default, which is 0 for an Integer.
    ''' </summary>
    Public OpaqueNumber001 As Integer = OpaqueBase * 344826 - 121378751
    ''' <summary>
    ''' Evaluated once, while the module initializes. OpaqueBase * 324591 is computed as an Integer
    ''' before the subtraction, so the intermediate product, not just the result, has to fit.
    ''' Reassigning OpaqueBase later does not recompute this field.
    ''' </summary>
    Public OpaqueNumber002 As Integer = OpaqueBase * 324591 - 114256024
    Public OpaqueNumber003 As Integer = OpaqueBase * 156654 - 55142206
    Public OpaqueNumber004 As Integer = OpaqueBase * 305713 - 107610976
    Public EmptyText083 As String = ""
    Public OpaqueNumber005 As Integer = OpaqueBase * 267406 - 94126909
    Public OpaqueNumber006 As Integer = OpaqueBase * 389381 - 137062112
    Public OpaqueNumber007 As Integer = OpaqueBase * 152832 - 53796850
    Public OpaqueNumber008 As Integer = OpaqueBase * 132468 - 46628736
    ''' <summary>
    ''' A Boolean with a literal initializer reads no other field. Unlike the OpaqueNumber lines,
    ''' its value does not depend on where it sits relative to OpaqueBase.
    ''' </summary>
    Public OpaqueFlag001 As Boolean = False
    Public OpaqueNumber009 As Integer = OpaqueBase * 404479 - 142376603
    Public OpaqueNumber010 As Integer = OpaqueBase * 302820 - 106592640
    Public OpaqueNumber011 As Integer = OpaqueBase * 290776 - 102353152
    Public OpaqueFlag002 As Boolean = False
    Public OpaqueNumber012 As Integer = OpaqueBase * 175698 - 61845696
    Public OpaqueFlag003 As Boolean = True
    Public OpaqueNumber013 As Integer = OpaqueBase * 252983 - 89050003
    Public OpaqueNumber014 As Integer = OpaqueBase * 386620 - 136090240
    Public OpaqueNumber015 As Integer = OpaqueBase * 368855 - 129836947
    Public OpaqueNumber016 As Integer = OpaqueBase * 213112 - 75015424
    Public OpaqueNumber017 As Integer = OpaqueBase * 271281 - 95490909
    Public OpaqueNumber018 As Integer = OpaqueBase * 241268 - 84926335
    Public OpaqueNumber019 As Integer = OpaqueBase * 417233 - 146866016
    Public OpaqueFlag004 As Boolean = False
    Public OpaqueNumber020 As Integer = OpaqueBase * 139839 - 49223328
    Public OpaqueNumber021 As Integer = OpaqueBase * 205832 - 72452864
    Public OpaqueFlag005 As Boolean = True
    Public OpaqueNumber022 As Integer = OpaqueBase * 124568 - 43847936
    Public EmptyText084 As String = ""
    Public OpaqueFlag006 As Boolean = False
    Public OpaqueNumber023 As Integer = OpaqueBase * 228155 - 80310559
    Public OpaqueNumber024 As Integer = OpaqueBase * 369383 - 130022803
    Public OpaqueFlag007 As Boolean = True
    Public OpaqueNumber025 As Integer = OpaqueBase * 391497 - 137806944
    Public OpaqueNumber026 As Integer = OpaqueBase * 379160 - 133464320
    Public OpaqueNumber027 As Integer = OpaqueBase * 331655 - 116742560
    Public OpaqueNumber028 As Integer = OpaqueBase * 172283 - 60643488
    Public OpaqueNumber029 As Integer = OpaqueBase * 396759 - 139659160
    Public OpaqueNumber030 As Integer = OpaqueBase * 183898 - 64732095
    Public OpaqueFlag008 As Boolean = False
    Public OpaqueFlag009 As Boolean = False
    Public OpaqueFlag010 As Boolean = False
    Public OpaqueNumber031 As Integer = OpaqueBase * 177222 - 62382144
    Public OpaqueNumber032 As Integer = OpaqueBase * 330764 - 116428416
    Public OpaqueNumber033 As Integer = OpaqueBase * 211651 - 74501152
    Public OpaqueNumber034 As Integer = OpaqueBase * 449462 - 158210623
    Public OpaqueNumber035 As Integer = OpaqueBase * 316823 - 111521695
    Public OpaqueNumber036 As Integer = OpaqueBase * 353659 - 124487967
    Public OpaqueNumber037 As Integer = OpaqueBase * 349705 - 123096160
    ''' <summary>
    ''' The modulus is the hex concatenation of parts 01 to 11 in numeric order, not declaration
    ''' order, and swapping any two parts yields a different key. The parts declared below this line
    ''' (none are) would still be Nothing here. This line must stay below all eleven parts. Ten
    ''' parts of 100 hex digits plus 24 in part 11 give 1,024 hex digits, which is 512 bytes, a
    ''' 4,096-bit modulus.
    ''' </summary>
    Public PublicKeyModulus As String = PublicKeyPart01 & PublicKeyPart02 & PublicKeyPart03 & PublicKeyPart04 & PublicKeyPart05 & PublicKeyPart06 & PublicKeyPart07 & PublicKeyPart08 & PublicKeyPart09 & PublicKeyPart10 & PublicKeyPart11
    ''' <summary>
    ''' Declared after PublicKeyModulus and reading only OpaqueBase. Its value is the same whether
    ''' it sits above or below the modulus line.
    ''' </summary>
    Public OpaqueNumber038 As Integer = OpaqueBase * 360770 - 126991039
    Public OpaqueNumber039 As Integer = OpaqueBase * 303351 - 106779552
    Public EmptyText085 As String = ""
    Public OpaqueNumber040 As Integer = OpaqueBase * 168512 - 59316223
    Public EmptyText086 As String = ""
    Public OpaqueNumber041 As Integer = OpaqueBase * 222747 - 78406931
    Public OpaqueFlag011 As Boolean = False
    Public OpaqueNumber042 As Integer = OpaqueBase * 151350 - 53275199
    Public OpaqueNumber043 As Integer = OpaqueBase * 406099 - 142946848
    Public OpaqueNumber044 As Integer = OpaqueBase * 161169 - 56731488
    Public OpaqueNumber045 As Integer = OpaqueBase * 227247 - 79990944
    Public OpaqueNumber046 As Integer = OpaqueBase * 413348 - 145498496
    Public OpaqueNumber047 As Integer = OpaqueBase * 185657 - 65351251
    Public OpaqueNumber048 As Integer = OpaqueBase * 150350 - 52923200
    Public OpaqueNumber049 As Integer = OpaqueBase * 313646 - 110403392
    Public EmptyText087 As String = ""
    Public OpaqueNumber050 As Integer = OpaqueBase * 385628 - 135741056
    Public OpaqueNumber051 As Integer = OpaqueBase * 201059 - 70771744
    Public OpaqueNumber052 As Integer = OpaqueBase * 199927 - 70374291
    Public OpaqueNumber053 As Integer = OpaqueBase * 223787 - 78773023
    Public OpaqueNumber054 As Integer = OpaqueBase * 271159 - 95447968
    Public OpaqueNumber055 As Integer = OpaqueBase * 309649 - 108996448
    Public OpaqueNumber056 As Integer = OpaqueBase * 361388 - 127208575
    Public OpaqueNumber057 As Integer = OpaqueBase * 295526 - 104025139
    Public OpaqueFlag012 As Boolean = False
    Public OpaqueNumber058 As Integer = OpaqueBase * 343890 - 121049267
    Public EmptyText088 As String = ""
    Public OpaqueNumber059 As Integer = OpaqueBase * 275175 - 96861600
    Public OpaqueNumber060 As Integer = OpaqueBase * 385948 - 135853696
    Public OpaqueNumber061 As Integer = OpaqueBase * 323059 - 113716768
    Public OpaqueNumber062 As Integer = OpaqueBase * 321410 - 113136319
    Public OpaqueNumber063 As Integer = OpaqueBase * 319811 - 112573459
    Public OpaqueFlag013 As Boolean = False
    Public OpaqueNumber064 As Integer = OpaqueBase * 245582 - 86444863
    Public OpaqueNumber065 As Integer = OpaqueBase * 403864 - 142160127
    Public OpaqueFlag014 As Boolean = False
    Public OpaqueNumber066 As Integer = OpaqueBase * 242960 - 85521920
    Public OpaqueNumber067 As Integer = OpaqueBase * 260482 - 91689664
    Public OpaqueNumber068 As Integer = OpaqueBase * 447969 - 157685088
    Public OpaqueNumber069 As Integer = OpaqueBase * 156095 - 54945440
    Public EmptyText089 As String = ""
    Public OpaqueNumber070 As Integer = OpaqueBase * 430216 - 151436019
    Public OpaqueNumber071 As Integer = OpaqueBase * 168769 - 59406678
    Public OpaqueFlag015 As Boolean = False
    Public OpaqueFlag016 As Boolean = False
    Public OpaqueNumber072 As Integer = OpaqueBase * 124350 - 43771193
    Public EmptyText090 As String = ""
    Public EmptyText091 As String = ""
    Public OpaqueNumber073 As Integer = OpaqueBase * 362013 - 127428574
    Public OpaqueNumber074 As Integer = OpaqueBase * 346220 - 121869440
    Public OpaqueNumber075 As Integer = OpaqueBase * 257406 - 90606911
    Public OpaqueNumber076 As Integer = OpaqueBase * 337485 - 118794720
    Public OpaqueNumber077 As Integer = OpaqueBase * 442627 - 155804702
    Public OpaqueNumber078 As Integer = OpaqueBase * 216706 - 76280512
    Public OpaqueNumber079 As Integer = OpaqueBase * 401198 - 141221696
    Public OpaqueNumber080 As Integer = OpaqueBase * 152140 - 53553269
    Public OpaqueNumber081 As Integer = OpaqueBase * 400812 - 141085824
    Public OpaqueNumber082 As Integer = OpaqueBase * 426961 - 150290272
    Public OpaqueNumber083 As Integer = OpaqueBase * 333642 - 117441983
    Public OpaqueNumber084 As Integer = OpaqueBase * 319224 - 112366848
    Public OpaqueNumber085 As Integer = OpaqueBase * 445925 - 156965600
    Public EmptyText092 As String = ""
    Public OpaqueNumber086 As Integer = OpaqueBase * 391749 - 137895638
    Public OpaqueNumber087 As Integer = OpaqueBase * 175944 - 61932275
    Public OpaqueNumber088 As Integer = OpaqueBase * 264216 - 93004032
    ''' <summary>
    ''' Head plus tail: 100 + 28 = 128 hex digits, which is 64 bytes, the SHA-512 digest length
    ''' named by HashAlgorithmName. The composite must stay below both of its parts, or it would be
    ''' built from Nothing.
    ''' </summary>
    Public CheckValue5 As String = CheckValue5Head & CheckValue5Tail
    ''' <summary>
    ''' Literal Boolean initializers, so the position of these flags next to CheckValue5 has no
    ''' effect on either.
    ''' </summary>
    Public OpaqueFlag017 As Boolean = True
    Public OpaqueFlag018 As Boolean = False
    Public OpaqueFlag019 As Boolean = False
    Public OpaqueNumber089 As Integer = OpaqueBase * 298556 - 105091704
    Public OpaqueNumber090 As Integer = OpaqueBase * 454703 - 160055455
    Public OpaqueNumber091 As Integer = OpaqueBase * 326447 - 114909334
    Public OpaqueFlag020 As Boolean = False
    Public EmptyText093 As String = ""
    Public OpaqueNumber092 As Integer = OpaqueBase * 331713 - 116762976
    Public EmptyText094 As String = ""
    Public OpaqueNumber093 As Integer = OpaqueBase * 435441 - 153275229
    Public OpaqueNumber094 As Integer = OpaqueBase * 254412 - 89553023
    Public OpaqueNumber095 As Integer = OpaqueBase * 208554 - 73411006
    Public OpaqueFlag021 As Boolean = False
    Public OpaqueNumber096 As Integer = OpaqueBase * 169483 - 59658016
    Public OpaqueNumber097 As Integer = OpaqueBase * 231651 - 81541151
    Public OpaqueNumber098 As Integer = OpaqueBase * 293167 - 103194776
    Public OpaqueNumber099 As Integer = OpaqueBase * 205967 - 72500384
    Public EmptyText095 As String = ""
    Public OpaqueNumber100 As Integer = OpaqueBase * 439835 - 154821907
    Public OpaqueNumber101 As Integer = OpaqueBase * 152911 - 53824672
    Public OpaqueNumber102 As Integer = OpaqueBase * 351545 - 123743827
    Public OpaqueNumber103 As Integer = OpaqueBase * 230619 - 81177888
    Public OpaqueFlag022 As Boolean = True
    Public EmptyText096 As String = ""
    Public OpaqueNumber104 As Integer = OpaqueBase * 188912 - 66497024
    Public OpaqueNumber105 As Integer = OpaqueBase * 276914 - 97473728
    Public OpaqueFlag023 As Boolean = False
    Public OpaqueNumber106 As Integer = OpaqueBase * 226193 - 79619923
    Public OpaqueNumber107 As Integer = OpaqueBase * 249441 - 87803232
    Public OpaqueNumber108 As Integer = OpaqueBase * 216474 - 76198847
    Public OpaqueNumber109 As Integer = OpaqueBase * 205027 - 72169503
    Public EmptyText097 As String = ""
    Public OpaqueNumber110 As Integer = OpaqueBase * 310922 - 109444543
    ''' <summary>
    ''' Built the same way as CheckValue5, from a 100-digit head and a 28-digit tail. Both parts are
    ''' declared above.
    ''' </summary>
    Public CheckValue4 As String = CheckValue4Head & CheckValue4Tail
    Public OpaqueNumber111 As Integer = OpaqueBase * 426397 - 150091734
    Public OpaqueNumber112 As Integer = OpaqueBase * 184494 - 64941875
    Public OpaqueNumber113 As Integer = OpaqueBase * 234644 - 82594688
    Public OpaqueFlag024 As Boolean = False
    Public OpaqueNumber114 As Integer = OpaqueBase * 416715 - 146683617
    Public OpaqueNumber115 As Integer = OpaqueBase * 441624 - 155451636
    Public OpaqueFlag025 As Boolean = False
    Public OpaqueFlag026 As Boolean = False
    Public OpaqueNumber116 As Integer = OpaqueBase * 175651 - 61829152
    Public OpaqueNumber117 As Integer = OpaqueBase * 203999 - 71807635
    Public OpaqueNumber118 As Integer = OpaqueBase * 368778 - 129809855
    Public OpaqueNumber119 As Integer = OpaqueBase * 431813 - 151998176
    Public OpaqueNumber120 As Integer = OpaqueBase * 203595 - 71665439
    Public OpaqueNumber121 As Integer = OpaqueBase * 315909 - 111199967
    Public OpaqueNumber122 As Integer = OpaqueBase * 154089 - 54239327
    Public OpaqueNumber123 As Integer = OpaqueBase * 282502 - 99440704
    Public OpaqueNumber124 As Integer = OpaqueBase * 333005 - 117217756
    Public OpaqueNumber125 As Integer = OpaqueBase * 300743 - 105861536
    Public OpaqueNumber126 As Integer = OpaqueBase * 128633 - 45278815
    Public OpaqueNumber127 As Integer = OpaqueBase * 128052 - 45074304
    Public OpaqueNumber128 As Integer = OpaqueBase * 339161 - 119384670
    Public OpaqueFlag027 As Boolean = False
    Public OpaqueNumber129 As Integer = OpaqueBase * 139471 - 49093792
    Public OpaqueNumber130 As Integer = OpaqueBase * 246252 - 86680704
    Public EmptyText098 As String = ""
    Public OpaqueNumber131 As Integer = OpaqueBase * 180159 - 63415968
    Public OpaqueFlag028 As Boolean = False
    Public OpaqueNumber132 As Integer = OpaqueBase * 342501 - 120560351
    Public OpaqueNumber133 As Integer = OpaqueBase * 234065 - 82390879
    Public OpaqueNumber134 As Integer = OpaqueBase * 123993 - 43645535
    Public OpaqueNumber135 As Integer = OpaqueBase * 246703 - 86839456
    Public OpaqueNumber136 As Integer = OpaqueBase * 420323 - 147953683
    Public OpaqueNumber137 As Integer = OpaqueBase * 374471 - 131813789
    Public OpaqueNumber138 As Integer = OpaqueBase * 138119 - 48617825
    Public OpaqueNumber139 As Integer = OpaqueBase * 375072 - 132025344
    Public OpaqueNumber140 As Integer = OpaqueBase * 160292 - 56422783
    Public OpaqueNumber141 As Integer = OpaqueBase * 302062 - 106325824
    Public OpaqueNumber142 As Integer = OpaqueBase * 363609 - 127990355
    Public EmptyText099 As String = ""
    Public OpaqueFlag029 As Boolean = False
    Public OpaqueNumber143 As Integer = OpaqueBase * 409512 - 144148223
    Public EmptyText100 As String = ""
    Public OpaqueNumber144 As Integer = OpaqueBase * 340012 - 119684211
    Public OpaqueNumber145 As Integer = OpaqueBase * 128051 - 45073952
    Public OpaqueNumber146 As Integer = OpaqueBase * 249270 - 87743040
    Public OpaqueNumber147 As Integer = OpaqueBase * 238739 - 84036128
    Public OpaqueNumber148 As Integer = OpaqueBase * 129994 - 45757888
    Public EmptyText101 As String = ""
    Public EmptyText102 As String = ""
    Public OpaqueNumber149 As Integer = OpaqueBase * 408044 - 143631487
    Public OpaqueNumber150 As Integer = OpaqueBase * 379585 - 133613920
    Public OpaqueNumber151 As Integer = OpaqueBase * 408518 - 143798336
    Public EmptyText103 As String = ""
    Public OpaqueNumber152 As Integer = OpaqueBase * 247334 - 87061555
    Public OpaqueNumber153 As Integer = OpaqueBase * 375892 - 132313984
    Public OpaqueNumber154 As Integer = OpaqueBase * 431297 - 151816543
    Public OpaqueNumber155 As Integer = OpaqueBase * 263930 - 92903359
    Public OpaqueNumber156 As Integer = OpaqueBase * 263197 - 92645344
    Public OpaqueNumber157 As Integer = OpaqueBase * 145833 - 51333216
    Public OpaqueNumber158 As Integer = OpaqueBase * 392986 - 138331071
    Public OpaqueNumber159 As Integer = OpaqueBase * 305608 - 107574003
    Public OpaqueNumber160 As Integer = OpaqueBase * 293560 - 103333120
    Public OpaqueNumber161 As Integer = OpaqueBase * 260125 - 91563999
    Public OpaqueNumber162 As Integer = OpaqueBase * 307169 - 108123475
    Public OpaqueNumber163 As Integer = OpaqueBase * 319039 - 112301728
    Public OpaqueNumber164 As Integer = OpaqueBase * 403364 - 141984115
    Public OpaqueNumber165 As Integer = OpaqueBase * 265337 - 93398623
    Public EmptyText104 As String = ""
    Public OpaqueNumber166 As Integer = OpaqueBase * 164639 - 57952913
    Public OpaqueNumber167 As Integer = OpaqueBase * 206907 - 72831263
    Public OpaqueFlag030 As Boolean = False
    Public OpaqueFlag031 As Boolean = False
    Public OpaqueNumber168 As Integer = OpaqueBase * 127537 - 44893021
    Public OpaqueNumber169 As Integer = OpaqueBase * 281793 - 99191135
    ''' <summary>
    ''' Built the same way as CheckValue5. Splitting or rejoining at a different point changes the
    ''' value.
    ''' </summary>
    Public CheckValue8 As String = CheckValue8Head & CheckValue8Tail
    Public OpaqueFlag032 As Boolean = True
    Public EmptyText105 As String = ""
    Public OpaqueNumber170 As Integer = OpaqueBase * 352115 - 123944480
    Public OpaqueNumber171 As Integer = OpaqueBase * 228731 - 80513312
    Public OpaqueNumber172 As Integer = OpaqueBase * 251307 - 88460063
    Public OpaqueNumber173 As Integer = OpaqueBase * 423988 - 149243773
    Public OpaqueFlag033 As Boolean = False
    Public OpaqueNumber174 As Integer = OpaqueBase * 255733 - 90018016
    Public OpaqueNumber175 As Integer = OpaqueBase * 215695 - 75924627
    Public OpaqueNumber176 As Integer = OpaqueBase * 313426 - 110325952
    Public OpaqueNumber177 As Integer = OpaqueBase * 234472 - 82534140
    Public OpaqueNumber178 As Integer = OpaqueBase * 294480 - 103656959
    Public OpaqueFlag034 As Boolean = False
    Public OpaqueNumber179 As Integer = OpaqueBase * 448646 - 157923391
    Public OpaqueNumber180 As Integer = OpaqueBase * 248294 - 87399488
    Public OpaqueNumber181 As Integer = OpaqueBase * 282179 - 99327008
    Public OpaqueNumber182 As Integer = OpaqueBase * 237011 - 83427872
    Public OpaqueNumber183 As Integer = OpaqueBase * 309886 - 109079869
    Public OpaqueNumber184 As Integer = OpaqueBase * 293468 - 103300735
    Public OpaqueNumber185 As Integer = OpaqueBase * 198535 - 69884317
    Public OpaqueFlag035 As Boolean = True
    Public OpaqueNumber186 As Integer = OpaqueBase * 140336 - 49398254
    Public OpaqueNumber187 As Integer = OpaqueBase * 342027 - 120393504
    Public OpaqueNumber188 As Integer = OpaqueBase * 233538 - 82205376
    Public OpaqueNumber189 As Integer = OpaqueBase * 168420 - 59283832
    Public OpaqueNumber190 As Integer = OpaqueBase * 341370 - 120162238
    Public OpaqueNumber191 As Integer = OpaqueBase * 340527 - 119865504
    Public OpaqueNumber192 As Integer = OpaqueBase * 444877 - 156596704
    Public OpaqueNumber193 As Integer = OpaqueBase * 148314 - 52206528
    Public OpaqueNumber194 As Integer = OpaqueBase * 436931 - 153799712
    Public OpaqueNumber195 As Integer = OpaqueBase * 237801 - 83705948
    Public OpaqueNumber196 As Integer = OpaqueBase * 258561 - 91013471
    Public EmptyText106 As String = ""
    Public OpaqueNumber197 As Integer = OpaqueBase * 301744 - 106213887
    Public OpaqueNumber198 As Integer = OpaqueBase * 194320 - 68400640
    Public OpaqueNumber199 As Integer = OpaqueBase * 176833 - 62245216
    Public OpaqueFlag036 As Boolean = False
    Public OpaqueNumber200 As Integer = OpaqueBase * 447608 - 157558009
    Public EmptyText107 As String = ""
    Public OpaqueNumber201 As Integer = OpaqueBase * 253572 - 89257340
    Public OpaqueNumber202 As Integer = OpaqueBase * 308735 - 108674719
    Public OpaqueFlag037 As Boolean = False
    Public EmptyText108 As String = ""
    Public EmptyText109 As String = ""
    Public OpaqueNumber203 As Integer = OpaqueBase * 195964 - 68979325
    Public OpaqueNumber204 As Integer = OpaqueBase * 385407 - 135663251
    Public OpaqueNumber205 As Integer = OpaqueBase * 305345 - 107481437
    Public EmptyText110 As String = ""
    Public OpaqueNumber206 As Integer = OpaqueBase * 417176 - 146845950
    Public OpaqueNumber207 As Integer = OpaqueBase * 410886 - 144631859
    Public OpaqueNumber208 As Integer = OpaqueBase * 428709 - 150905567
    Public OpaqueFlag038 As Boolean = False
    Public EmptyText111 As String = ""
    Public OpaqueNumber209 As Integer = OpaqueBase * 283686 - 99857472
    Public OpaqueNumber210 As Integer = OpaqueBase * 145483 - 51210016
    Public OpaqueNumber211 As Integer = OpaqueBase * 202266 - 71197632
    Public OpaqueNumber212 As Integer = OpaqueBase * 203861 - 71759072
    Public OpaqueFlag039 As Boolean = False
    Public OpaqueNumber213 As Integer = OpaqueBase * 130630 - 45981759
    Public OpaqueNumber214 As Integer = OpaqueBase * 199939 - 70378528
    Public OpaqueNumber215 As Integer = OpaqueBase * 227145 - 79954040
    Public OpaqueFlag040 As Boolean = False
    Public OpaqueNumber216 As Integer = OpaqueBase * 155500 - 54736000
    Public EmptyText112 As String = ""
    Public OpaqueNumber217 As Integer = OpaqueBase * 273773 - 96368096
    Public EmptyText113 As String = ""
    Public OpaqueNumber218 As Integer = OpaqueBase * 167883 - 59094816
    Public OpaqueNumber219 As Integer = OpaqueBase * 231055 - 81331360
    Public OpaqueNumber220 As Integer = OpaqueBase * 346392 - 121929971
    Public EmptyText114 As String = ""
    Public EmptyText115 As String = ""
    Public OpaqueFlag041 As Boolean = False
    Public OpaqueNumber221 As Integer = OpaqueBase * 214321 - 75440991
    Public OpaqueNumber222 As Integer = OpaqueBase * 206147 - 72563743
    Public OpaqueNumber223 As Integer = OpaqueBase * 339698 - 119573686
    Public OpaqueNumber224 As Integer = OpaqueBase * 317402 - 111725504
    Public OpaqueNumber225 As Integer = OpaqueBase * 201527 - 70937503
    Public OpaqueNumber226 As Integer = OpaqueBase * 227578 - 80107456
    Public EmptyText116 As String = ""
    Public OpaqueNumber227 As Integer = OpaqueBase * 370856 - 130541311
    Public OpaqueNumber228 As Integer = OpaqueBase * 415359 - 146206366
    Public OpaqueNumber229 As Integer = OpaqueBase * 406880 - 143221759
    Public OpaqueFlag042 As Boolean = True
    Public OpaqueFlag043 As Boolean = False
    Public OpaqueNumber230 As Integer = OpaqueBase * 234632 - 82590464
    Public OpaqueNumber231 As Integer = OpaqueBase * 271505 - 95569759
    Public OpaqueNumber232 As Integer = OpaqueBase * 442955 - 155920160
    Public OpaqueNumber233 As Integer = OpaqueBase * 280908 - 98879603
    Public OpaqueNumber234 As Integer = OpaqueBase * 296313 - 104302176
    Public OpaqueNumber235 As Integer = OpaqueBase * 154707 - 54456864
    Public OpaqueNumber236 As Integer = OpaqueBase * 450730 - 158656959
    Public OpaqueFlag044 As Boolean = False
    Public OpaqueFlag045 As Boolean = True
    Public OpaqueNumber237 As Integer = OpaqueBase * 356150 - 125364800
    Public OpaqueNumber238 As Integer = OpaqueBase * 235488 - 82891775
    Public OpaqueFlag046 As Boolean = False
    Public OpaqueNumber239 As Integer = OpaqueBase * 143623 - 50555296
    Public OpaqueNumber240 As Integer = OpaqueBase * 362012 - 127428221
    Public OpaqueNumber241 As Integer = OpaqueBase * 166393 - 58570336
    Public OpaqueNumber242 As Integer = OpaqueBase * 266574 - 93834047
    Public OpaqueNumber243 As Integer = OpaqueBase * 329714 - 116059327
    Public OpaqueNumber244 As Integer = OpaqueBase * 186703 - 65719455
    Public OpaqueNumber245 As Integer = OpaqueBase * 347588 - 122350966
    Public OpaqueNumber246 As Integer = OpaqueBase * 313769 - 110446675
    Public OpaqueNumber247 As Integer = OpaqueBase * 334840 - 117863680
    Public OpaqueNumber248 As Integer = OpaqueBase * 351008 - 123554816
    Public OpaqueNumber249 As Integer = OpaqueBase * 170743 - 60101528
    Public OpaqueFlag047 As Boolean = False
    Public OpaqueNumber250 As Integer = OpaqueBase * 445988 - 156987776
    ''' <summary>
    ''' Six consecutive empty-string fields, EmptyText117 through 122. Each is separate, so
    ''' reassigning one leaves the rest unchanged.
    ''' </summary>
    Public EmptyText117 As String = ""
    Public EmptyText118 As String = ""
    Public EmptyText119 As String = ""
    Public EmptyText120 As String = ""
    Public EmptyText121 As String = ""
    Public EmptyText122 As String = ""
    Public OpaqueNumber251 As Integer = OpaqueBase * 363409 - 127919967
    Public OpaqueNumber252 As Integer = OpaqueBase * 375441 - 132155219
    Public OpaqueNumber253 As Integer = OpaqueBase * 338306 - 119083712
    Public OpaqueNumber254 As Integer = OpaqueBase * 247948 - 87277696
    Public OpaqueNumber255 As Integer = OpaqueBase * 361270 - 127167040
    Public OpaqueNumber256 As Integer = OpaqueBase * 236194 - 83140288
    Public OpaqueNumber257 As Integer = OpaqueBase * 225937 - 79529824
    Public OpaqueNumber258 As Integer = OpaqueBase * 381631 - 134334111
    Public OpaqueNumber259 As Integer = OpaqueBase * 158443 - 55771936
    Public OpaqueFlag048 As Boolean = False
    Public OpaqueNumber260 As Integer = OpaqueBase * 317020 - 111591039
    ''' <summary>
    ''' Built the same way as CheckValue5. It must stay below CheckValue1Head and CheckValue1Tail.
    ''' </summary>
    Public CheckValue1 As String = CheckValue1Head & CheckValue1Tail
    Public OpaqueNumber261 As Integer = OpaqueBase * 221753 - 78057043
    Public OpaqueNumber262 As Integer = OpaqueBase * 338824 - 119266046
    Public OpaqueFlag049 As Boolean = False
    Public OpaqueNumber263 As Integer = OpaqueBase * 291372 - 102562943
    Public OpaqueNumber264 As Integer = OpaqueBase * 349235 - 122930720
    Public OpaqueNumber265 As Integer = OpaqueBase * 144911 - 51008672
    Public OpaqueNumber266 As Integer = OpaqueBase * 200495 - 70574239
    Public OpaqueNumber267 As Integer = OpaqueBase * 229122 - 80650943
    Public OpaqueFlag050 As Boolean = False
    Public OpaqueNumber268 As Integer = OpaqueBase * 261074 - 91898048
    Public OpaqueNumber269 As Integer = OpaqueBase * 312815 - 110110880
    Public OpaqueFlag051 As Boolean = False
    Public OpaqueNumber270 As Integer = OpaqueBase * 223061 - 78517457
    Public OpaqueNumber271 As Integer = OpaqueBase * 131247 - 46198943
    Public EmptyText123 As String = ""
    Public OpaqueNumber272 As Integer = OpaqueBase * 182687 - 64305824
    Public OpaqueNumber273 As Integer = OpaqueBase * 212329 - 74739808
    Public OpaqueNumber274 As Integer = OpaqueBase * 251185 - 88417120
    Public OpaqueNumber275 As Integer = OpaqueBase * 298974 - 105238847
    Public OpaqueNumber276 As Integer = OpaqueBase * 198221 - 69773792
    Public OpaqueFlag052 As Boolean = False
    Public EmptyText124 As String = ""
    Public OpaqueNumber277 As Integer = OpaqueBase * 351848 - 123850483
    Public OpaqueNumber278 As Integer = OpaqueBase * 147014 - 51748920
    Public OpaqueNumber279 As Integer = OpaqueBase * 219172 - 77148531
    Public OpaqueNumber280 As Integer = OpaqueBase * 418285 - 147236320
    Public OpaqueNumber281 As Integer = OpaqueBase * 381617 - 134329184
    Public OpaqueNumber282 As Integer = OpaqueBase * 241987 - 85179416
    Public OpaqueFlag053 As Boolean = True
    Public OpaqueNumber283 As Integer = OpaqueBase * 372926 - 131269951
    Public OpaqueFlag054 As Boolean = False
    Public OpaqueNumber284 As Integer = OpaqueBase * 396111 - 139431071
    Public EmptyText125 As String = ""
    Public OpaqueNumber285 As Integer = OpaqueBase * 178321 - 62768991
    Public EmptyText126 As String = ""
    Public OpaqueFlag055 As Boolean = False
    Public OpaqueNumber286 As Integer = OpaqueBase * 409382 - 144102463
    Public OpaqueNumber287 As Integer = OpaqueBase * 142294 - 50087488
    Public EmptyText127 As String = ""
    Public OpaqueNumber288 As Integer = OpaqueBase * 189270 - 66623027
    Public OpaqueNumber289 As Integer = OpaqueBase * 214104 - 75364608
    Public OpaqueNumber290 As Integer = OpaqueBase * 272960 - 96081920
    Public OpaqueNumber291 As Integer = OpaqueBase * 251779 - 88626208
    Public OpaqueNumber292 As Integer = OpaqueBase * 141268 - 49726333
    Public OpaqueNumber293 As Integer = OpaqueBase * 134471 - 47333791
    Public OpaqueNumber294 As Integer = OpaqueBase * 394491 - 138860832
    Public OpaqueNumber295 As Integer = OpaqueBase * 128696 - 45300983
    Public OpaqueNumber296 As Integer = OpaqueBase * 347652 - 122373503
    Public OpaqueNumber297 As Integer = OpaqueBase * 439571 - 154728864
    Public OpaqueNumber298 As Integer = OpaqueBase * 378873 - 133363295
    Public OpaqueNumber299 As Integer = OpaqueBase * 353726 - 124511552
    Public OpaqueNumber300 As Integer = OpaqueBase * 245445 - 86396640
    Public OpaqueNumber301 As Integer = OpaqueBase * 306983 - 108058016
    Public OpaqueNumber302 As Integer = OpaqueBase * 233732 - 82273656
    Public OpaqueNumber303 As Integer = OpaqueBase * 200617 - 70617168
    Public OpaqueNumber304 As Integer = OpaqueBase * 428401 - 150797152
    Public OpaqueNumber305 As Integer = OpaqueBase * 196010 - 68995507
    Public OpaqueNumber306 As Integer = OpaqueBase * 435340 - 153239679
    Public OpaqueFlag056 As Boolean = False
    Public OpaqueNumber307 As Integer = OpaqueBase * 296511 - 104371772
    Public OpaqueNumber308 As Integer = OpaqueBase * 265756 - 93546109
    Public OpaqueNumber309 As Integer = OpaqueBase * 416333 - 146549216
    Public OpaqueNumber310 As Integer = OpaqueBase * 436024 - 153480448
    Public OpaqueNumber311 As Integer = OpaqueBase * 338550 - 119169600
    Public EmptyText128 As String = ""
    Public OpaqueNumber312 As Integer = OpaqueBase * 222071 - 78168987
    Public OpaqueNumber313 As Integer = OpaqueBase * 448434 - 157848768
    Public OpaqueNumber314 As Integer = OpaqueBase * 219712 - 77338613
    Public OpaqueNumber315 As Integer = OpaqueBase * 417566 - 146983231
    Public OpaqueNumber316 As Integer = OpaqueBase * 421311 - 148301457
    Public OpaqueNumber317 As Integer = OpaqueBase * 288022 - 101383744
    Public OpaqueNumber318 As Integer = OpaqueBase * 270305 - 95147360
    Public OpaqueNumber319 As Integer = OpaqueBase * 264628 - 93149056
    Public OpaqueNumber320 As Integer = OpaqueBase * 379875 - 133716000
    Public OpaqueNumber321 As Integer = OpaqueBase * 381963 - 134450976
    Public OpaqueNumber322 As Integer = OpaqueBase * 452792 - 159382784
    Public OpaqueNumber323 As Integer = OpaqueBase * 300758 - 105866804
    Public OpaqueNumber324 As Integer = OpaqueBase * 168750 - 59400000
    Public OpaqueNumber325 As Integer = OpaqueBase * 165308 - 58188416
    Public OpaqueNumber326 As Integer = OpaqueBase * 203571 - 71656992
    Public OpaqueNumber327 As Integer = OpaqueBase * 350842 - 123496383
    Public OpaqueNumber328 As Integer = OpaqueBase * 266563 - 93830176
    Public OpaqueNumber329 As Integer = OpaqueBase * 171466 - 60356032
    Public OpaqueNumber330 As Integer = OpaqueBase * 138164 - 48633727
    Public OpaqueFlag057 As Boolean = False
    Public EmptyText129 As String = ""
    Public OpaqueNumber331 As Integer = OpaqueBase * 329736 - 116067059
    Public OpaqueNumber332 As Integer = OpaqueBase * 454856 - 160109312
    Public OpaqueNumber333 As Integer = OpaqueBase * 315406 - 111022912
    Public OpaqueNumber334 As Integer = OpaqueBase * 379020 - 133415034
    Public OpaqueNumber335 As Integer = OpaqueBase * 367944 - 129516288
    Public OpaqueNumber336 As Integer = OpaqueBase * 408251 - 143704351
    Public OpaqueNumber337 As Integer = OpaqueBase * 169585 - 59693919
    Public OpaqueNumber338 As Integer = OpaqueBase * 150660 - 53032319
    Public OpaqueNumber339 As Integer = OpaqueBase * 421193 - 148259935
    Public OpaqueFlag058 As Boolean = False
    Public OpaqueNumber340 As Integer = OpaqueBase * 219809 - 77372768
    Public OpaqueNumber341 As Integer = OpaqueBase * 172413 - 60689375
    Public OpaqueFlag059 As Boolean = False
    Public OpaqueNumber342 As Integer = OpaqueBase * 231620 - 81530240
    Public OpaqueNumber343 As Integer = OpaqueBase * 414348 - 145850495
    Public OpaqueNumber344 As Integer = OpaqueBase * 322741 - 113604831
    Public OpaqueFlag060 As Boolean = False
    Public OpaqueNumber345 As Integer = OpaqueBase * 215885 - 75991515
    Public OpaqueNumber346 As Integer = OpaqueBase * 412854 - 145324607
    Public OpaqueNumber347 As Integer = OpaqueBase * 204626 - 72028344
    Public OpaqueNumber348 As Integer = OpaqueBase * 416104 - 146468608
    Public OpaqueFlag061 As Boolean = True
    Public OpaqueNumber349 As Integer = OpaqueBase * 368405 - 129678560
    Public OpaqueNumber350 As Integer = OpaqueBase * 234234 - 82450355
    Public EmptyText130 As String = ""
    Public OpaqueNumber351 As Integer = OpaqueBase * 259610 - 91382719
    Public OpaqueNumber352 As Integer = OpaqueBase * 424304 - 149355008
    Public OpaqueFlag062 As Boolean = False
    Public OpaqueNumber353 As Integer = OpaqueBase * 434783 - 153043611
    Public OpaqueNumber354 As Integer = OpaqueBase * 323793 - 113975136
    Public OpaqueNumber355 As Integer = OpaqueBase * 266670 - 93867839
    Public OpaqueNumber356 As Integer = OpaqueBase * 231361 - 81439071
    Public OpaqueFlag063 As Boolean = False
    Public OpaqueFlag064 As Boolean = False
    Public OpaqueFlag065 As Boolean = False
    Public OpaqueNumber357 As Integer = OpaqueBase * 277873 - 97811296
    Public OpaqueFlag066 As Boolean = False
    Public OpaqueNumber358 As Integer = OpaqueBase * 124786 - 43924672
    Public OpaqueNumber359 As Integer = OpaqueBase * 329313 - 115918163
    Public OpaqueNumber360 As Integer = OpaqueBase * 238146 - 83827391
    Public OpaqueNumber361 As Integer = OpaqueBase * 259424 - 91317248
    Public OpaqueNumber362 As Integer = OpaqueBase * 335345 - 118041432
    Public OpaqueNumber363 As Integer = OpaqueBase * 235909 - 83039967
    Public OpaqueNumber364 As Integer = OpaqueBase * 423660 - 149128319
    Public OpaqueNumber365 As Integer = OpaqueBase * 265029 - 93290207
    Public OpaqueNumber366 As Integer = OpaqueBase * 392022 - 137991744
    Public OpaqueNumber367 As Integer = OpaqueBase * 125300 - 44105588
    Public OpaqueNumber368 As Integer = OpaqueBase * 225513 - 79380575
    Public OpaqueNumber369 As Integer = OpaqueBase * 223447 - 78653343
    Public OpaqueNumber370 As Integer = OpaqueBase * 131710 - 46361920
    Public OpaqueFlag067 As Boolean = True
    Public OpaqueNumber371 As Integer = OpaqueBase * 392656 - 138214901
    Public EmptyText131 As String = ""
    Public OpaqueNumber372 As Integer = OpaqueBase * 335239 - 118004128
    Public OpaqueNumber373 As Integer = OpaqueBase * 419687 - 147729811
    Public OpaqueNumber374 As Integer = OpaqueBase * 336906 - 118590912
    Public OpaqueNumber375 As Integer = OpaqueBase * 169937 - 59817824
    Public EmptyText132 As String = ""
    Public OpaqueNumber376 As Integer = OpaqueBase * 208332 - 73332863
    Public OpaqueFlag068 As Boolean = False
    Public OpaqueNumber377 As Integer = OpaqueBase * 289168 - 101787136
    Public OpaqueNumber378 As Integer = OpaqueBase * 435230 - 153200959
    Public OpaqueFlag069 As Boolean = False
    Public OpaqueNumber379 As Integer = OpaqueBase * 445916 - 156962431
    Public OpaqueFlag070 As Boolean = True
    Public OpaqueNumber380 As Integer = OpaqueBase * 255956 - 90096512
    Public OpaqueNumber381 As Integer = OpaqueBase * 425676 - 149837952
    Public OpaqueNumber382 As Integer = OpaqueBase * 155370 - 54690227
    Public OpaqueNumber383 As Integer = OpaqueBase * 179969 - 63349088
    Public OpaqueNumber384 As Integer = OpaqueBase * 370243 - 130325536
    Public OpaqueNumber385 As Integer = OpaqueBase * 171856 - 60493312
    Public OpaqueNumber386 As Integer = OpaqueBase * 348237 - 122579423
    Public OpaqueNumber387 As Integer = OpaqueBase * 220952 - 77774592
    ''' <summary>
    ''' Built the same way as CheckValue5.
    ''' </summary>
    Public CheckValue6 As String = CheckValue6Head & CheckValue6Tail
    Public EmptyText133 As String = ""
    Public OpaqueNumber388 As Integer = OpaqueBase * 194870 - 68594192
    Public OpaqueNumber389 As Integer = OpaqueBase * 290866 - 102384818
    Public OpaqueNumber390 As Integer = OpaqueBase * 168132 - 59182464
    Public OpaqueNumber391 As Integer = OpaqueBase * 275216 - 96876023
    Public OpaqueNumber392 As Integer = OpaqueBase * 413803 - 145658655
    Public OpaqueNumber393 As Integer = OpaqueBase * 342623 - 120603283
    Public OpaqueNumber394 As Integer = OpaqueBase * 277044 - 97519488
    Public OpaqueNumber395 As Integer = OpaqueBase * 300461 - 105762272
    Public OpaqueNumber396 As Integer = OpaqueBase * 338843 - 119272735
    Public OpaqueNumber397 As Integer = OpaqueBase * 291658 - 102663606
    Public OpaqueNumber398 As Integer = OpaqueBase * 180686 - 63601471
    Public OpaqueNumber399 As Integer = OpaqueBase * 427933 - 150632416
    Public OpaqueFlag071 As Boolean = True
    Public OpaqueNumber400 As Integer = OpaqueBase * 361584 - 127277568
    Public OpaqueNumber401 As Integer = OpaqueBase * 136743 - 48133523
    Public OpaqueNumber402 As Integer = OpaqueBase * 278051 - 97873952
    Public OpaqueNumber403 As Integer = OpaqueBase * 148742 - 52357184
    ''' <summary>
    ''' Built the same way as CheckValue5.
    ''' </summary>
    Public CheckValue3 As String = CheckValue3Head & CheckValue3Tail
    Public OpaqueNumber404 As Integer = OpaqueBase * 327918 - 115427135
    Public OpaqueNumber405 As Integer = OpaqueBase * 241992 - 85181183
    Public EmptyText134 As String = ""
    Public OpaqueNumber406 As Integer = OpaqueBase * 264542 - 93118784
    Public OpaqueNumber407 As Integer = OpaqueBase * 204668 - 72043136
    Public OpaqueNumber408 As Integer = OpaqueBase * 200795 - 70679840
    Public OpaqueNumber409 As Integer = OpaqueBase * 328314 - 115566515
    Public OpaqueNumber410 As Integer = OpaqueBase * 251276 - 88449139
    Public OpaqueNumber411 As Integer = OpaqueBase * 217257 - 76474450
    Public OpaqueNumber412 As Integer = OpaqueBase * 383042 - 134830778
    Public OpaqueNumber413 As Integer = OpaqueBase * 334794 - 117847487
    Public EmptyText135 As String = ""
    Public OpaqueFlag072 As Boolean = True
    Public OpaqueNumber414 As Integer = OpaqueBase * 262313 - 92334175
    Public OpaqueNumber415 As Integer = OpaqueBase * 350776 - 123473151
    Public OpaqueNumber416 As Integer = OpaqueBase * 319204 - 112359805
    Public OpaqueNumber417 As Integer = OpaqueBase * 216699 - 76278048
    Public OpaqueNumber418 As Integer = OpaqueBase * 427486 - 150475071
    Public OpaqueFlag073 As Boolean = False
    Public OpaqueNumber419 As Integer = OpaqueBase * 378855 - 133356959
    Public OpaqueNumber420 As Integer = OpaqueBase * 421308 - 148300403
    Public OpaqueNumber421 As Integer = OpaqueBase * 389802 - 137210303
    Public OpaqueNumber422 As Integer = OpaqueBase * 433585 - 152621920
    Public OpaqueNumber423 As Integer = OpaqueBase * 419015 - 147493279
    Public OpaqueNumber424 As Integer = OpaqueBase * 435147 - 153171744
    Public OpaqueFlag074 As Boolean = False
    Public OpaqueNumber425 As Integer = OpaqueBase * 339825 - 119618400
    Public OpaqueNumber426 As Integer = OpaqueBase * 127860 - 45006720
    Public OpaqueFlag075 As Boolean = False
    Public OpaqueNumber427 As Integer = OpaqueBase * 342885 - 120695520
    Public OpaqueNumber428 As Integer = OpaqueBase * 162684 - 57264755
    Public OpaqueNumber429 As Integer = OpaqueBase * 262090 - 92255680
    Public OpaqueNumber430 As Integer = OpaqueBase * 356911 - 125632657
    Public OpaqueNumber431 As Integer = OpaqueBase * 308026 - 108425152
    Public OpaqueNumber432 As Integer = OpaqueBase * 336731 - 118529312
    Public OpaqueNumber433 As Integer = OpaqueBase * 277846 - 97801784
    Public OpaqueNumber434 As Integer = OpaqueBase * 167065 - 58806865
    Public OpaqueNumber435 As Integer = OpaqueBase * 442363 - 155711776
    Public OpaqueNumber436 As Integer = OpaqueBase * 190216 - 66956024
    Public OpaqueNumber437 As Integer = OpaqueBase * 159248 - 56055285
    Public OpaqueNumber438 As Integer = OpaqueBase * 288335 - 101493920
    Public OpaqueNumber439 As Integer = OpaqueBase * 343638 - 120960575
    Public OpaqueNumber440 As Integer = OpaqueBase * 379930 - 133735360
    Public OpaqueNumber441 As Integer = OpaqueBase * 203756 - 71722112
    Public OpaqueNumber442 As Integer = OpaqueBase * 279163 - 98265375
    Public OpaqueNumber443 As Integer = OpaqueBase * 372654 - 131174208
    Public OpaqueNumber444 As Integer = OpaqueBase * 241600 - 85043199
    Public OpaqueNumber445 As Integer = OpaqueBase * 151346 - 53273792
    Public OpaqueNumber446 As Integer = OpaqueBase * 288659 - 101607967
    Public EmptyText136 As String = ""
    Public OpaqueNumber447 As Integer = OpaqueBase * 341374 - 120163640
    Public OpaqueNumber448 As Integer = OpaqueBase * 178019 - 62662687
    Public OpaqueNumber449 As Integer = OpaqueBase * 173347 - 61018143
    Public OpaqueNumber450 As Integer = OpaqueBase * 213577 - 75179104
    Public OpaqueNumber451 As Integer = OpaqueBase * 435998 - 153471295
    Public OpaqueFlag076 As Boolean = False
    Public OpaqueNumber452 As Integer = OpaqueBase * 197493 - 69517526
    Public OpaqueNumber453 As Integer = OpaqueBase * 289478 - 101896255
    Public OpaqueNumber454 As Integer = OpaqueBase * 389203 - 136999456
    Public OpaqueNumber455 As Integer = OpaqueBase * 422384 - 148679168
    Public EmptyText137 As String = ""
    Public OpaqueNumber456 As Integer = OpaqueBase * 302387 - 106440224
    Public OpaqueNumber457 As Integer = OpaqueBase * 454466 - 159972019
    Public OpaqueNumber458 As Integer = OpaqueBase * 249827 - 87939104
    Public EmptyText138 As String = ""
    Public OpaqueNumber459 As Integer = OpaqueBase * 124573 - 43849695
    Public OpaqueNumber460 As Integer = OpaqueBase * 450687 - 158641810
    ''' <summary>
    ''' The multiplier here is 456,603. VB checks Integer arithmetic for overflow unless the project
    ''' turns that off. With OpaqueBase at 4,703 the product is 2,147,403,909 and still fits; at
    ''' 4,704 it is 2,147,860,512, above Integer.MaxValue 2,147,483,647, and initialization would
    ''' throw.
    ''' </summary>
    Public OpaqueNumber461 As Integer = OpaqueBase * 456603 - 160724256
    Public OpaqueNumber462 As Integer = OpaqueBase * 427859 - 150606358
    Public OpaqueNumber463 As Integer = OpaqueBase * 151699 - 53398048
    Public OpaqueNumber464 As Integer = OpaqueBase * 178612 - 62871416
    Public OpaqueNumber465 As Integer = OpaqueBase * 152544 - 53695487
    Public OpaqueNumber466 As Integer = OpaqueBase * 276541 - 97342419
    Public OpaqueNumber467 As Integer = OpaqueBase * 261969 - 92213088
    Public OpaqueFlag077 As Boolean = True
    Public OpaqueNumber468 As Integer = OpaqueBase * 335914 - 118241728
    Public OpaqueNumber469 As Integer = OpaqueBase * 254276 - 89505151
    Public OpaqueFlag078 As Boolean = False
    Public OpaqueNumber470 As Integer = OpaqueBase * 433370 - 152546233
    Public OpaqueNumber471 As Integer = OpaqueBase * 371130 - 130637759
    Public OpaqueNumber472 As Integer = OpaqueBase * 214984 - 75674368
    Public OpaqueFlag079 As Boolean = True
    Public OpaqueNumber473 As Integer = OpaqueBase * 402155 - 141558560
    Public OpaqueNumber474 As Integer = OpaqueBase * 362251 - 127512352
    Public OpaqueNumber475 As Integer = OpaqueBase * 246520 - 86775037
    Public EmptyText139 As String = ""
    Public OpaqueNumber476 As Integer = OpaqueBase * 204287 - 71909023
    Public OpaqueNumber477 As Integer = OpaqueBase * 323108 - 113734015
    Public OpaqueFlag080 As Boolean = False
    Public OpaqueFlag081 As Boolean = False
    Public OpaqueNumber478 As Integer = OpaqueBase * 188130 - 66221747
    Public EmptyText140 As String = ""
    Public OpaqueNumber479 As Integer = OpaqueBase * 417199 - 146854048
    Public OpaqueNumber480 As Integer = OpaqueBase * 271892 - 95705982
    Public OpaqueNumber481 As Integer = OpaqueBase * 276171 - 97212192
    Public OpaqueNumber482 As Integer = OpaqueBase * 271166 - 95450431
    Public OpaqueNumber483 As Integer = OpaqueBase * 162906 - 57342912
    Public OpaqueNumber484 As Integer = OpaqueBase * 209604 - 73780608
    Public OpaqueFlag082 As Boolean = False
    Public OpaqueFlag083 As Boolean = False
    Public OpaqueNumber485 As Integer = OpaqueBase * 387722 - 136478143
    Public OpaqueNumber486 As Integer = OpaqueBase * 357076 - 125690739
    Public EmptyText141 As String = ""
    Public OpaqueNumber487 As Integer = OpaqueBase * 413767 - 145645971
    ''' <summary>
    ''' Built the same way as CheckValue5.
    ''' </summary>
    Public CheckValue7 As String = CheckValue7Head & CheckValue7Tail
    Public OpaqueNumber488 As Integer = OpaqueBase * 386469 - 136037087
    Public OpaqueFlag084 As Boolean = True
    Public OpaqueNumber489 As Integer = OpaqueBase * 187158 - 65879616
    Public OpaqueNumber490 As Integer = OpaqueBase * 250246 - 88086592
    Public OpaqueNumber491 As Integer = OpaqueBase * 280757 - 98826451
    Public OpaqueNumber492 As Integer = OpaqueBase * 382992 - 134813183
    Public OpaqueNumber493 As Integer = OpaqueBase * 412924 - 145349248
    Public OpaqueNumber494 As Integer = OpaqueBase * 407692 - 143507576
    Public EmptyText142 As String = ""
    Public OpaqueNumber495 As Integer = OpaqueBase * 250455 - 88160157
    Public OpaqueNumber496 As Integer = OpaqueBase * 277469 - 97669088
    Public OpaqueNumber497 As Integer = OpaqueBase * 371837 - 130886611
    Public OpaqueNumber498 As Integer = OpaqueBase * 275410 - 96944319
    Public OpaqueNumber499 As Integer = OpaqueBase * 274094 - 96481073
    Public OpaqueNumber500 As Integer = OpaqueBase * 358103 - 126052256
    Public OpaqueNumber501 As Integer = OpaqueBase * 350600 - 123411200
    Public OpaqueNumber502 As Integer = OpaqueBase * 395137 - 139088124
    Public OpaqueFlag085 As Boolean = False
    Public OpaqueNumber503 As Integer = OpaqueBase * 289961 - 102066272
    Public OpaqueNumber504 As Integer = OpaqueBase * 322016 - 113349376
    Public OpaqueNumber505 As Integer = OpaqueBase * 376627 - 132572691
    Public OpaqueNumber506 As Integer = OpaqueBase * 141194 - 49700288
    Public OpaqueNumber507 As Integer = OpaqueBase * 252035 - 88716320
    Public OpaqueNumber508 As Integer = OpaqueBase * 300924 - 105925232
    Public OpaqueNumber509 As Integer = OpaqueBase * 303617 - 106873184
    Public EmptyText143 As String = ""
    Public OpaqueNumber510 As Integer = OpaqueBase * 182264 - 64156927
    Public OpaqueNumber511 As Integer = OpaqueBase * 277130 - 97549759
    Public OpaqueNumber512 As Integer = OpaqueBase * 173331 - 61012511
    Public OpaqueNumber513 As Integer = OpaqueBase * 231718 - 81564736
    Public OpaqueNumber514 As Integer = OpaqueBase * 425505 - 149777759
    Public OpaqueNumber515 As Integer = OpaqueBase * 450807 - 158684064
    Public OpaqueNumber516 As Integer = OpaqueBase * 241884 - 85143168
    Public OpaqueNumber517 As Integer = OpaqueBase * 320322 - 112753344
    Public OpaqueNumber518 As Integer = OpaqueBase * 163103 - 57412255
    Public OpaqueNumber519 As Integer = OpaqueBase * 388061 - 136597472
    Public OpaqueFlag086 As Boolean = False
    Public OpaqueFlag087 As Boolean = False
    Public OpaqueNumber520 As Integer = OpaqueBase * 429715 - 151259668
    Public OpaqueNumber521 As Integer = OpaqueBase * 446677 - 157230295
    Public OpaqueFlag088 As Boolean = False
    Public OpaqueNumber522 As Integer = OpaqueBase * 199548 - 70240896
    Public OpaqueNumber523 As Integer = OpaqueBase * 124388 - 43784576
    Public OpaqueNumber524 As Integer = OpaqueBase * 235149 - 82772431
    Public OpaqueNumber525 As Integer = OpaqueBase * 392176 - 138045952
    Public OpaqueNumber526 As Integer = OpaqueBase * 207531 - 73050906
    Public OpaqueNumber527 As Integer = OpaqueBase * 161981 - 57017312
    Public EmptyText144 As String = ""
    Public OpaqueNumber528 As Integer = OpaqueBase * 130202 - 45831104
    Public OpaqueNumber529 As Integer = OpaqueBase * 242732 - 85441664
    Public EmptyText145 As String = ""
    Public EmptyText146 As String = ""
    Public OpaqueNumber530 As Integer = OpaqueBase * 139390 - 49065267
    Public OpaqueNumber531 As Integer = OpaqueBase * 293927 - 103462304
    Public OpaqueNumber532 As Integer = OpaqueBase * 304753 - 107273056
    Public OpaqueNumber533 As Integer = OpaqueBase * 456516 - 160693629
    Public OpaqueNumber534 As Integer = OpaqueBase * 434323 - 152881696
    Public OpaqueNumber535 As Integer = OpaqueBase * 431770 - 151983040
    Public OpaqueNumber536 As Integer = OpaqueBase * 158417 - 55762784
    Public OpaqueFlag089 As Boolean = False
    Public OpaqueNumber537 As Integer = OpaqueBase * 194521 - 68471391
    Public OpaqueNumber538 As Integer = OpaqueBase * 389889 - 137240927
    Public OpaqueNumber539 As Integer = OpaqueBase * 315450 - 111038397
    Public OpaqueFlag090 As Boolean = False
    Public OpaqueNumber540 As Integer = OpaqueBase * 362477 - 127591904
    Public OpaqueNumber541 As Integer = OpaqueBase * 421695 - 148436639
    Public EmptyText147 As String = ""
    Public OpaqueFlag091 As Boolean = False
    Public OpaqueNumber542 As Integer = OpaqueBase * 175638 - 61824568
    Public OpaqueNumber543 As Integer = OpaqueBase * 430691 - 151603231
    Public EmptyText148 As String = ""
    Public OpaqueNumber544 As Integer = OpaqueBase * 409076 - 143994752
    Public OpaqueNumber545 As Integer = OpaqueBase * 250704 - 88247807
    Public OpaqueNumber546 As Integer = OpaqueBase * 423350 - 149019200
    Public OpaqueFlag092 As Boolean = False
    Public OpaqueNumber547 As Integer = OpaqueBase * 408420 - 143763840
    Public OpaqueNumber548 As Integer = OpaqueBase * 260409 - 91663955
    Public OpaqueNumber549 As Integer = OpaqueBase * 330142 - 116209984
    Public OpaqueNumber550 As Integer = OpaqueBase * 154378 - 54341055
    Public OpaqueNumber551 As Integer = OpaqueBase * 373375 - 131428000
    Public OpaqueNumber552 As Integer = OpaqueBase * 258565 - 91014879
    Public OpaqueFlag093 As Boolean = True
    Public OpaqueNumber553 As Integer = OpaqueBase * 183899 - 64732448
    Public OpaqueNumber554 As Integer = OpaqueBase * 310163 - 109177376
    ''' <summary>
    ''' Built the same way as CheckValue5. This is the last composite, and it must stay above
    ''' CurrentCheckValue2.
    ''' </summary>
    Public CheckValue2 As String = CheckValue2Head & CheckValue2Tail
    Public OpaqueNumber555 As Integer = OpaqueBase * 286190 - 100738880
    Public OpaqueFlag094 As Boolean = False
    Public OpaqueNumber556 As Integer = OpaqueBase * 221107 - 77829654
    Public OpaqueNumber557 As Integer = OpaqueBase * 221780 - 78066560
    Public OpaqueNumber558 As Integer = OpaqueBase * 148254 - 52185408
    Public OpaqueNumber559 As Integer = OpaqueBase * 206678 - 72750655
    Public OpaqueNumber560 As Integer = OpaqueBase * 238155 - 83830560
    Public OpaqueNumber561 As Integer = OpaqueBase * 155726 - 54815552
    Public OpaqueNumber562 As Integer = OpaqueBase * 234488 - 82539776
    Public OpaqueNumber563 As Integer = OpaqueBase * 406935 - 143241119
    Public OpaqueNumber564 As Integer = OpaqueBase * 426552 - 150146304
    Public OpaqueNumber565 As Integer = OpaqueBase * 259301 - 91273952
    Public OpaqueFlag095 As Boolean = False
    Public OpaqueNumber566 As Integer = OpaqueBase * 252709 - 88953559
    Public OpaqueNumber567 As Integer = OpaqueBase * 187634 - 66047167
    Public OpaqueNumber568 As Integer = OpaqueBase * 196056 - 69011702
    Public OpaqueNumber569 As Integer = OpaqueBase * 141983 - 49978015
    Public OpaqueNumber570 As Integer = OpaqueBase * 426810 - 150237107
    Public OpaqueNumber571 As Integer = OpaqueBase * 276755 - 97417752
    Public OpaqueFlag096 As Boolean = False
    Public OpaqueNumber572 As Integer = OpaqueBase * 418977 - 147479891
    Public OpaqueNumber573 As Integer = OpaqueBase * 256633 - 90334815
    Public EmptyText149 As String = ""
    Public OpaqueNumber574 As Integer = OpaqueBase * 295659 - 104071968
    Public OpaqueNumber575 As Integer = OpaqueBase * 171798 - 60472895
    Public OpaqueFlag097 As Boolean = False
    Public OpaqueFlag098 As Boolean = True
    Public OpaqueNumber576 As Integer = OpaqueBase * 317784 - 111859968
    Public OpaqueNumber577 As Integer = OpaqueBase * 291957 - 102768863
    Public OpaqueNumber578 As Integer = OpaqueBase * 288521 - 101559391
    Public OpaqueNumber579 As Integer = OpaqueBase * 357550 - 125857500
    Public OpaqueNumber580 As Integer = OpaqueBase * 303586 - 106861272
    Public OpaqueNumber581 As Integer = OpaqueBase * 181685 - 63953120
    Public OpaqueNumber582 As Integer = OpaqueBase * 366359 - 128958367
    Public OpaqueNumber583 As Integer = OpaqueBase * 223824 - 78786048
    Public EmptyText150 As String = ""
    Public OpaqueNumber584 As Integer = OpaqueBase * 382387 - 134600224
    Public OpaqueNumber585 As Integer = OpaqueBase * 284991 - 100316831
    Public OpaqueFlag099 As Boolean = False
    Public OpaqueNumber586 As Integer = OpaqueBase * 355329 - 125075808
    Public OpaqueNumber587 As Integer = OpaqueBase * 289468 - 101892723
    Public OpaqueNumber588 As Integer = OpaqueBase * 266398 - 93772095
    Public OpaqueNumber589 As Integer = OpaqueBase * 246624 - 86811647
    Public OpaqueFlag100 As Boolean = False
    Public OpaqueFlag101 As Boolean = False
    Public OpaqueNumber590 As Integer = OpaqueBase * 204216 - 71884019
    Public OpaqueNumber591 As Integer = OpaqueBase * 240827 - 84771104
    Public OpaqueNumber592 As Integer = OpaqueBase * 127554 - 44898992
    Public OpaqueNumber593 As Integer = OpaqueBase * 390784 - 137555967
    Public OpaqueNumber594 As Integer = OpaqueBase * 443006 - 155938112
    Public OpaqueFlag102 As Boolean = False
    Public OpaqueNumber595 As Integer = OpaqueBase * 257969 - 90805088
    Public OpaqueNumber596 As Integer = OpaqueBase * 167963 - 59122976
    Public OpaqueNumber597 As Integer = OpaqueBase * 145689 - 51282515
    Public OpaqueNumber598 As Integer = OpaqueBase * 259491 - 91340831
    Public OpaqueNumber599 As Integer = OpaqueBase * 214774 - 75600448
    Public OpaqueNumber600 As Integer = OpaqueBase * 217677 - 76622304
    Public OpaqueNumber601 As Integer = OpaqueBase * 389313 - 137038175
    Public OpaqueNumber602 As Integer = OpaqueBase * 445728 - 156896255
    Public OpaqueFlag103 As Boolean = False
    Public OpaqueNumber603 As Integer = OpaqueBase * 195956 - 68976499
    Public OpaqueNumber604 As Integer = OpaqueBase * 242625 - 85404000
    Public EmptyText151 As String = ""
    Public OpaqueNumber605 As Integer = OpaqueBase * 250579 - 88203808
    Public OpaqueNumber606 As Integer = OpaqueBase * 392609 - 138198368
    Public OpaqueNumber607 As Integer = OpaqueBase * 234491 - 82540832
    Public OpaqueNumber608 As Integer = OpaqueBase * 262049 - 92241248
    Public OpaqueNumber609 As Integer = OpaqueBase * 436591 - 153680032
    Public OpaqueNumber610 As Integer = OpaqueBase * 288126 - 101420339
    Public OpaqueNumber611 As Integer = OpaqueBase * 311965 - 109811680
    Public EmptyText152 As String = ""
    Public OpaqueNumber612 As Integer = OpaqueBase * 443717 - 156188384
    Public OpaqueNumber613 As Integer = OpaqueBase * 237358 - 83550016
    Public OpaqueNumber614 As Integer = OpaqueBase * 332189 - 116930520
    Public OpaqueNumber615 As Integer = OpaqueBase * 195852 - 68939904
    Public OpaqueFlag104 As Boolean = False
    ''' <summary>
    ''' The last field before the Current block. The fields that follow read only fields declared
    ''' above this one.
    ''' </summary>
    Public OpaqueFlag105 As Boolean = True
    ''' <summary>
    ''' Each Current value takes whatever its source field holds at module initialization. Strings
    ''' are immutable, so later reassigning CheckValue1 or any other source does not change the
    ''' Current copy. These lines must stay below every source they read, including the composites
    ''' built above. Moving one above its source would leave it Nothing.
    ''' </summary>
    Public CurrentCheckValue1 As String = CheckValue1
    ''' <summary>
    ''' Reads CheckValue2, the lowest of the composite check values, so this line has to stay below
    ''' that composite as well as below both of its parts.
    ''' </summary>
    Public CurrentCheckValue2 As String = CheckValue2
    Public CurrentCheckValue3 As String = CheckValue3
    Public CurrentCheckValue4 As String = CheckValue4
    Public CurrentCheckValue5 As String = CheckValue5
    Public CurrentCheckValue6 As String = CheckValue6
    Public CurrentCheckValue7 As String = CheckValue7
    Public CurrentCheckValue8 As String = CheckValue8
    ''' <summary>
    ''' Copies BuildDateText, so the copy has the same "yyyy-MM-dd HH:mm UTC" shape and passes
    ''' PatternDateCreated for as long as the source does.
    ''' </summary>
    Public CurrentBuildDate As String = BuildDateText
    ''' <summary>
    ''' Copies BuildArchitectureTag as it stands at initialization. Its "=x64" ending carries over.
    ''' </summary>
    Public CurrentBuildArchitecture As String = BuildArchitectureTag
    ''' <summary>
    ''' Copies TextThirtyTwoBit, hyphen included.
    ''' </summary>
    Public CurrentBitness As String = TextThirtyTwoBit
    ''' <summary>
    ''' Copies the six hex digits of PublicKeyExponent, which is three bytes once converted.
    ''' </summary>
    Public CurrentPublicKeyExponent As String = PublicKeyExponent
    ''' <summary>
    ''' Receives the joined 1,024-digit string. Reassigning any PublicKeyPart field afterwards
    ''' changes neither PublicKeyModulus nor this copy.
    ''' </summary>
    Public CurrentPublicKeyModulus As String = PublicKeyModulus
    ''' <summary>
    ''' Same rule as the Current check values: each copy is taken once, at initialization, from the
    ''' named field.
    ''' </summary>
    Public CurrentText01 As String = EmptyText038
    ''' <summary>
    ''' Reads EmptyText041, not EmptyText002. The source numbers do not follow the CurrentText
    ''' numbers, so renumbering either series has to keep each pair as written.
    ''' </summary>
    Public CurrentText02 As String = EmptyText041
    Public CurrentText03 As String = EmptyText036
    Public CurrentText04 As String = EmptyText015
    Public CurrentText05 As String = EmptyText052
    Public CurrentText06 As String = EmptyText039
    Public CurrentText07 As String = EmptyText001
    Public CurrentText08 As String = EmptyText055
    Public CurrentText09 As String = EmptyText030
    Public CurrentText10 As String = EmptyText040
    Public CurrentText11 As String = EmptyText021
    Public CurrentText12 As String = EmptyText005
    Public CurrentText13 As String = EmptyText031
    Public CurrentText14 As String = EmptyText025
    Public CurrentText15 As String = EmptyText011
    ''' <summary>
    ''' This is the only CurrentText entry taken from TextDigitZero rather than from the EmptyText
    ''' series.
    ''' </summary>
    Public CurrentText16 As String = TextDigitZero
    ''' <summary>
    ''' Skips from CurrentText16, which reads TextDigitZero, back to the EmptyText series. Its
    ''' source, EmptyText070, is declared well above.
    ''' </summary>
    Public CurrentText17 As String = EmptyText070
    ''' <summary>
    ''' The last CurrentText copy. Its source, EmptyText006, sits near the top of the module, so it
    ''' is initialized long before this line.
    ''' </summary>
    Public CurrentText18 As String = EmptyText006
    ''' <summary>
    ''' Declared last, so its constructor runs after every field above has been initialized and can
    ''' read their final values. A field declared below this line would still hold its default while
    ''' the constructor runs. One instance is created per module initialization and is shared by
    ''' every caller.
    ''' </summary>
    Public AppRule As clMyAppRule = New clMyAppRule()
End Module
