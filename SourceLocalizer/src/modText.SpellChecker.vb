' Sets up spell checking for the run from Options.SpellChecker. It uses either the Hunspell
' library, loaded by reflection from the program's folder, or OpenOffice's linguistic services
' reached through COM, or neither. InitSpellChecker is the only entry point. It writes a one-line
' status file, then fills up to four language slots from "SPELLCHECK.<language>.<name>" lines of
' the settings file, read through ReadSetting, which hands them on to Module1.GetConfig. Its
' results are the public flags, dictionary strings and Office objects declared here, plus
' modText's speller and locale fields, so all of these hold their values only after it has run.
' The small default functions and AppPaths give it its setting defaults and file locations.
Partial Module modText
    ' Filler state of InitSpellChecker.
    Private flag09, flag10, flag11 As Boolean
    Private flag16, flag23 As Boolean
    Private value06, value07, value09 As Integer
    Private value13, value14, value15, value16, value17, value18, value19 As Integer
    Private value45 As Integer
    Private count02, count12 As Integer
    Private count19 As Integer
    Private text10, text11, text12 As String
    Private text13, text14, text15, text16, text17, text18, text19 As String
    ' What InitSpellChecker leaves for the run: blnSuccess (a known engine was chosen), blnSuccess2
    ' (its setup got through), the slots that have a speller, and each slot's dictionary details.
    Public blnSuccess, blnSuccess2 As Boolean
    ''' <summary>
    ''' blnSpeller1 to blnSpeller3 mark slots 1 to 3; slot 4 has no flag of its own on either path.
    ''' blnDictOption1 and blnDictOption3 become True only when the slot's OPTION setting equals
    ''' "True".
    ''' </summary>
    Public blnSpeller1, blnSpeller2, blnSpeller3, blnDictOption1, blnDictOption3 As Boolean
    ''' <summary>
    ''' strDictName1 and strDictName2 are only set on the Hunspell path. strDictCode1 and
    ''' strDictCode3 are cut to at most two characters and lower-cased before they are stored.
    ''' strDictChars1 to strDictChars4 hold each slot's CHARS setting exactly as read.
    ''' </summary>
    Public strDictName1, strDictName2, strDictCode1, strDictCode3, strDictChars1, strDictChars2, strDictChars3, strDictChars4 As String
    ' OpenOffice's service manager, the locales of slots 3 and 4 and its linguistic properties; the
    ' speller, the dictionary list and the locales of slots 1 and 2 are modText.CheckTextWords.vb's mValidator,
    ' mDictionary, mPrimaryDictionary and mSecondaryDictionary.
    Public objServiceManager, objLocale3, objLocale4, objOfficeService2 As Object
    ' Options.SpellChecker's values, upper case.
    Private Const strEngineHunspell As String = "HUNSPELL", strEngineOffice As String = "OOO"
    ''' <summary>
    ''' Exactly one of these three texts becomes the whole content of the status file, chosen by the
    ''' engine branch taken, before that engine's setup is tried.
    ''' </summary>
    Private Const strHunspellStatus As String = "Spell check: Hunspell", strOfficeStatus As String = "Spell check: OpenOffice", strNoSpellStatus As String = "Spell check: off"
    ''' <summary>
    ''' Joined to a folder in AppPaths.StatusFile, so the name is the same whichever folder is used.
    ''' </summary>
    Private Const strSpellStatusFileName As String = "sourcelocalizer.spellcheck.txt"
    ''' <summary>
    ''' The header and footer are logged on every path, so each call leaves a bracketed block in the
    ''' log even when no engine is chosen.
    ''' </summary>
    Private Const strSpellHeader As String = "Spell checker", strSpellLogStart As String = "Choosing the spell checker.", strSpellFooter As String = "Spell checker set up.", strNoSpellLog As String = "No spell checker."
    Private Const strHunspellLog1 As String = "Hunspell spell checker.", strHunspellLog2 As String = "Loading the Hunspell library.", strHunspellLog3 As String = "Creating the Hunspell objects.", strHunspellLog4 As String = "Creating the spell engines."
    Private Const strHunspellLog5 As String = "Creating the language configurations.", strHunspellLog6 As String = "Finding the speller factories.", strHunspellLog7 As String = "Hunspell library loaded.", strHunspellLog8 As String = "Loading the languages."
    Private Const strHunspellLog9 As String = "Languages loaded.", strHunspellLog10 As String = "Sample check of language 1.", strHunspellLog11 As String = "Hunspell is ready."
    Private Const strHunspellError As String = "Hunspell error: ", strHunspellErrorMsg As String = "The Hunspell spell checker could not be set up."
    ''' <summary>
    ''' The DLL is loaded from the program's folder by full path. The type names are full names that
    ''' Assembly.GetType must match exactly.
    ''' </summary>
    Private Const strHunspellDll As String = "Hunspell.dll", strTypeHunspell As String = "Hunspell.Hunspell", strTypeEngine As String = "Hunspell.SpellEngine"
    ''' <summary>
    ''' The same type name is repeated per slot so that each slot, and each second dictionary, gets
    ''' an instance of its own.
    ''' </summary>
    Private Const strTypeConfig1 As String = "Hunspell.LanguageConfig", strTypeConfig2 As String = "Hunspell.LanguageConfig", strTypeConfig3 As String = "Hunspell.LanguageConfig", strTypeConfig4 As String = "Hunspell.LanguageConfig"
    Private Const strTypeFactory1 As String = "Hunspell.SpellFactory", strTypeFactory1b As String = "Hunspell.SpellFactory", strTypeFactory2 As String = "Hunspell.SpellFactory"
    Private Const strTypeFactory3 As String = "Hunspell.SpellFactory", strTypeFactory3b As String = "Hunspell.SpellFactory", strTypeFactory4 As String = "Hunspell.SpellFactory"
    Private Const strLogDefaultLanguage As String = "Default language: ", strLogLanguage1 As String = "Language 1: ", strLogLanguage2 As String = "Language 2: ", strLogLanguage3 As String = "Language 3: ", strLogLanguage4 As String = "Language 4: "
    ' An empty language leaves its slot out.
    Private Const strNoDefaultLanguage As String = "", strNoLanguage1 As String = "", strNoLanguage2 As String = "", strNoLanguage3 As String = "", strNoLanguage4 As String = ""
    ''' <summary>
    ''' Compared with Options.Language1 to Options.Language4 on the OpenOffice path, in the same way
    ''' the Hunspell path uses strNoLanguage1 to strNoLanguage4.
    ''' </summary>
    Private Const strOfficeNoLanguage1 As String = "", strOfficeNoLanguage2 As String = "", strOfficeNoLanguage3 As String = "", strOfficeNoLanguage4 As String = ""
    ' Each setting is the line "SPELLCHECK.<language>.<name>=value" of the settings file.
    Private Const strHun1CodeKey1 As String = "SPELLCHECK.", strHun1CodeKey2 As String = ".CODE", strHun1CodeDefault As String = "", strHun1DicKey1 As String = "SPELLCHECK.", strHun1DicKey2 As String = ".DIC", strHun1DicDefault As String = ""
    Private Const strHun1AffKey1 As String = "SPELLCHECK.", strHun1AffKey2 As String = ".AFF", strHun1AffDefault As String = "", strHun1NameKey1 As String = "SPELLCHECK.", strHun1NameKey2 As String = ".NAME", strHun1NameDefault As String = ""
    Private Const strHun1ShortKey1 As String = "SPELLCHECK.", strHun1ShortKey2 As String = ".SHORT", strHun1ShortDefault As String = "", strHun1CharsKey1 As String = "SPELLCHECK.", strHun1CharsKey2 As String = ".CHARS", strHun1CharsDefault As String = ""
    Private Const strHun1OptionKey1 As String = "SPELLCHECK.", strHun1OptionKey2 As String = ".OPTION", strHun1OptionDefault As String = "", strHun1ExtraKey1 As String = "SPELLCHECK.", strHun1ExtraKey2 As String = ".EXTRA", strHun1ExtraDefault As String = ""
    ''' <summary>
    ''' A dictionary path is AppFolder &amp; folder &amp; DIC value &amp; ".dic". For example, DIC
    ''' "ru_RU" gives "&lt;program folder&gt;ru_RU.dic", and the .aff file is built the same way.
    ''' </summary>
    Private Const strHun1DicFolder As String = "", strHun1DicExtension As String = ".dic", strHun1AffFolder As String = "", strHun1AffExtension As String = ".aff", strHun1OptionOn As String = "True", strHun1ExtraNone As String = ""
    ''' <summary>
    ''' Slot 1's second dictionary reads ".CODE2", ".DIC2" and ".AFF2" under the same language, and
    ''' only when its EXTRA setting is not strHun1ExtraNone.
    ''' </summary>
    Private Const strHun1bCodeKey1 As String = "SPELLCHECK.", strHun1bCodeKey2 As String = ".CODE2", strHun1bCodeDefault As String = "", strHun1bDicKey1 As String = "SPELLCHECK.", strHun1bDicKey2 As String = ".DIC2", strHun1bDicDefault As String = ""
    Private Const strHun1bAffKey1 As String = "SPELLCHECK.", strHun1bAffKey2 As String = ".AFF2", strHun1bAffDefault As String = "", strHun1bDicFolder As String = "", strHun1bDicExtension As String = ".dic", strHun1bAffFolder As String = ""
    Private Const strHun1bAffExtension As String = ".aff"
    ''' <summary>
    ''' Slot 2 reads CODE, DIC, AFF, NAME and CHARS, but no SHORT, OPTION or EXTRA.
    ''' </summary>
    Private Const strHun2CodeKey1 As String = "SPELLCHECK.", strHun2CodeKey2 As String = ".CODE", strHun2CodeDefault As String = "", strHun2DicKey1 As String = "SPELLCHECK.", strHun2DicKey2 As String = ".DIC", strHun2DicDefault As String = ""
    Private Const strHun2AffKey1 As String = "SPELLCHECK.", strHun2AffKey2 As String = ".AFF", strHun2AffDefault As String = "", strHun2NameKey1 As String = "SPELLCHECK.", strHun2NameKey2 As String = ".NAME", strHun2NameDefault As String = ""
    Private Const strHun2CharsKey1 As String = "SPELLCHECK.", strHun2CharsKey2 As String = ".CHARS", strHun2CharsDefault As String = "", strHun2DicFolder As String = "", strHun2DicExtension As String = ".dic", strHun2AffFolder As String = ""
    Private Const strHun2AffExtension As String = ".aff"
    ''' <summary>
    ''' Slot 3 reads the same keys as slot 1 except NAME, including its own EXTRA second dictionary.
    ''' </summary>
    Private Const strHun3CodeKey1 As String = "SPELLCHECK.", strHun3CodeKey2 As String = ".CODE", strHun3CodeDefault As String = "", strHun3DicKey1 As String = "SPELLCHECK.", strHun3DicKey2 As String = ".DIC", strHun3DicDefault As String = ""
    Private Const strHun3AffKey1 As String = "SPELLCHECK.", strHun3AffKey2 As String = ".AFF", strHun3AffDefault As String = "", strHun3ShortKey1 As String = "SPELLCHECK.", strHun3ShortKey2 As String = ".SHORT", strHun3ShortDefault As String = ""
    Private Const strHun3CharsKey1 As String = "SPELLCHECK.", strHun3CharsKey2 As String = ".CHARS", strHun3CharsDefault As String = "", strHun3OptionKey1 As String = "SPELLCHECK.", strHun3OptionKey2 As String = ".OPTION", strHun3OptionDefault As String = ""
    Private Const strHun3ExtraKey1 As String = "SPELLCHECK.", strHun3ExtraKey2 As String = ".EXTRA", strHun3ExtraDefault As String = "", strHun3DicFolder As String = "", strHun3DicExtension As String = ".dic", strHun3AffFolder As String = ""
    Private Const strHun3AffExtension As String = ".aff", strHun3OptionOn As String = "True", strHun3ExtraNone As String = ""
    Private Const strHun3bCodeKey1 As String = "SPELLCHECK.", strHun3bCodeKey2 As String = ".CODE2", strHun3bCodeDefault As String = "", strHun3bDicKey1 As String = "SPELLCHECK.", strHun3bDicKey2 As String = ".DIC2", strHun3bDicDefault As String = ""
    Private Const strHun3bAffKey1 As String = "SPELLCHECK.", strHun3bAffKey2 As String = ".AFF2", strHun3bAffDefault As String = "", strHun3bDicFolder As String = "", strHun3bDicExtension As String = ".dic", strHun3bAffFolder As String = ""
    Private Const strHun3bAffExtension As String = ".aff"
    ''' <summary>
    ''' Slot 4 reads only CODE, DIC, AFF and CHARS.
    ''' </summary>
    Private Const strHun4CodeKey1 As String = "SPELLCHECK.", strHun4CodeKey2 As String = ".CODE", strHun4CodeDefault As String = "", strHun4DicKey1 As String = "SPELLCHECK.", strHun4DicKey2 As String = ".DIC", strHun4DicDefault As String = ""
    Private Const strHun4AffKey1 As String = "SPELLCHECK.", strHun4AffKey2 As String = ".AFF", strHun4AffDefault As String = "", strHun4CharsKey1 As String = "SPELLCHECK.", strHun4CharsKey2 As String = ".CHARS", strHun4CharsDefault As String = ""
    Private Const strHun4DicFolder As String = "", strHun4DicExtension As String = ".dic", strHun4AffFolder As String = "", strHun4AffExtension As String = ".aff"
    ''' <summary>
    ''' The language and the country both come from the one ".LOCALE" line. The language is its
    ''' first two characters and the country is its last two.
    ''' </summary>
    Private Const strOff1LangKey1 As String = "SPELLCHECK.", strOff1LangKey2 As String = ".LOCALE", strOff1CountryKey1 As String = "SPELLCHECK.", strOff1CountryKey2 As String = ".LOCALE", strOff1ShortKey1 As String = "SPELLCHECK.", strOff1ShortKey2 As String = ".SHORT"
    Private Const strOff1ShortDefault As String = "", strOff1CharsKey1 As String = "SPELLCHECK.", strOff1CharsKey2 As String = ".CHARS", strOff1CharsDefault As String = "", strOff1OptionKey1 As String = "SPELLCHECK.", strOff1OptionKey2 As String = ".OPTION"
    Private Const strOff1OptionDefault As String = "", strOff1OptionOn As String = "True"
    ''' <summary>
    ''' OpenOffice slot 2 reads LOCALE and CHARS only, with no SHORT or OPTION.
    ''' </summary>
    Private Const strOff2LangKey1 As String = "SPELLCHECK.", strOff2LangKey2 As String = ".LOCALE", strOff2CountryKey1 As String = "SPELLCHECK.", strOff2CountryKey2 As String = ".LOCALE", strOff2CharsKey1 As String = "SPELLCHECK.", strOff2CharsKey2 As String = ".CHARS"
    Private Const strOff2CharsDefault As String = ""
    Private Const strOff3LangKey1 As String = "SPELLCHECK.", strOff3LangKey2 As String = ".LOCALE", strOff3CountryKey1 As String = "SPELLCHECK.", strOff3CountryKey2 As String = ".LOCALE", strOff3ShortKey1 As String = "SPELLCHECK.", strOff3ShortKey2 As String = ".SHORT"
    Private Const strOff3ShortDefault As String = "", strOff3CharsKey1 As String = "SPELLCHECK.", strOff3CharsKey2 As String = ".CHARS", strOff3CharsDefault As String = "", strOff3OptionKey1 As String = "SPELLCHECK.", strOff3OptionKey2 As String = ".OPTION"
    Private Const strOff3OptionDefault As String = "", strOff3OptionOn As String = "True"
    Private Const strOff4LangKey1 As String = "SPELLCHECK.", strOff4LangKey2 As String = ".LOCALE", strOff4CountryKey1 As String = "SPELLCHECK.", strOff4CountryKey2 As String = ".LOCALE", strOff4CharsKey1 As String = "SPELLCHECK.", strOff4CharsKey2 As String = ".CHARS"
    Private Const strOff4CharsDefault As String = ""
    ' "ruRU" or "ru-RU" gives the short code "ru", the locale's language "ru" and its country "RU".
    Private Const intHun1ShortLength As Integer = 2, intHun3ShortLength As Integer = 2, intOff1ShortLength As Integer = 2, intOff3ShortLength As Integer = 2
    ''' <summary>
    ''' Left and Right return a shorter value whole. A one-character locale "r" therefore gives "r"
    ''' as both the language and the country.
    ''' </summary>
    Private Const intOff1LangLength As Integer = 2, intOff1CountryLength As Integer = 2, intOff2LangLength As Integer = 2, intOff2CountryLength As Integer = 2
    Private Const intOff3LangLength As Integer = 2, intOff3CountryLength As Integer = 2, intOff4LangLength As Integer = 2, intOff4CountryLength As Integer = 2
    ''' <summary>
    ''' Each sample word is logged with the speller's answer appended, so the log shows whether slot
    ''' 1's dictionary responds at all.
    ''' </summary>
    Private Const strTestWord1 As String = "test", strTestWord2 As String = "tset", strTestLog1 As String = "Sample word 1 known: ", strTestLog2 As String = "Sample word 2 known: "
    ''' <summary>
    ''' The second ProgID is tried only when creating the first one throws.
    ''' </summary>
    Private Const strOfficeProgId1 As String = "com.sun.star.ServiceManager", strOfficeProgId2 As String = "com.sun.star.ServiceManager.1"
    ''' <summary>
    ''' PathSettings is used only to log the installation folder. SpellChecker becomes mValidator.
    ''' </summary>
    Private Const strOfficeService0 As String = "com.sun.star.util.PathSettings", strServiceSpellChecker As String = "com.sun.star.linguistic2.SpellChecker"
    Private Const strOfficeService1 As String = "com.sun.star.linguistic2.DictionaryList", strOfficeService2 As String = "com.sun.star.linguistic2.LinguProperties"
    ''' <summary>
    ''' The four Locale structs come from the service manager's Bridge_GetStruct, one per slot, and
    ''' get their fields filled later.
    ''' </summary>
    Private Const strStructLocale1 As String = "com.sun.star.lang.Locale", strStructLocale2 As String = "com.sun.star.lang.Locale", strStructLocale3 As String = "com.sun.star.lang.Locale", strStructLocale4 As String = "com.sun.star.lang.Locale"
    Private Const strOfficeLog1 As String = "Connecting to OpenOffice.", strOfficeLog2 As String = "Connecting to OpenOffice by its second name.", strOfficeLog3 As String = "Reading OpenOffice's installation folder."
    Private Const strOfficeLog4 As String = "OpenOffice's installation folder: ", strOfficeLog5 As String = "Creating the spell checker.", strOfficeLog6 As String = "Creating the locales."
    Private Const strOfficeLog7 As String = "Creating the dictionary list.", strOfficeLog8 As String = "Creating the linguistic properties.", strOfficeLog9 As String = "OpenOffice's services created."
    Private Const strOfficeLog10 As String = "Setting the languages.", strOfficeLog11 As String = "A language left empty is skipped."
    Private Const strOfficeLogLanguage1 As String = "Language 1: ", strOfficeLogLanguage2 As String = "Language 2: ", strOfficeLogLanguage3 As String = "Language 3: ", strOfficeLogLanguage4 As String = "Language 4: "
    Private Const strOfficeTestWord1 As String = "test", strOfficeTestWord2 As String = "tset", strOfficeTestLog1 As String = "Sample word 1 valid: ", strOfficeTestLog2 As String = "Sample word 2 valid: "
    Private Const strOfficeLogDone As String = "OpenOffice setup finished.", strOfficeError As String = "OpenOffice error: "
    Private Const strOfficeErrorMsg As String = "The OpenOffice spell checker could not be set up for the language "


    ''' <summary>
    ''' Picks the spell engine named by Options.SpellChecker, writes its status file, loads up to
    ''' four language slots and logs a sample check. The blnSpeller flags are only ever set True
    ''' here, so a slot that is skipped keeps the value it had before the call.
    ''' </summary>
    Public Sub InitSpellChecker()
        ' These are reset first so that an unknown engine or a failed setup leaves both False.
        ' Only a complete OpenOffice setup changes CheckMode away from NoCheckMode; the Hunspell
        ' path leaves it there.
        blnSuccess = False
        blnSuccess2 = False
        Options.CheckMode = NoCheckMode

        ' Logged before the branch, so the header appears whatever the engine.
        WriteLog(strSpellHeader)
        WriteLog(strSpellLogStart)

        Dim asmHunspell As Reflection.Assembly
        Dim objHunspellType, objHunspell1, objHunspell2, objHunspell3, objHunspell4 As Object
        Dim objEngineType, objEngine1, objEngine1b, objEngine2, objEngine3, objEngine3b, objEngine4 As Object
        Dim typeConfig1, typeConfig2, typeConfig3, typeConfig4 As Type
        Dim objConfig1, objConfig1b, objConfig2, objConfig3, objConfig3b, objConfig4 As Object
        Dim objFactoryType1, objFactoryType1b, objFactoryType2, objFactoryType3, objFactoryType3b, objFactoryType4 As Object

        ' Upper-casing makes "hunspell" or "Hunspell" match "HUNSPELL".
        If Options.SpellChecker.ToUpper() = strEngineHunspell Then
            ' The status file and blnSuccess are set before the Try. They say Hunspell was chosen
            ' even when its setup fails afterwards, and only blnSuccess2 tells the two cases
            ' apart.
            WriteTextFile(strHunspellStatus, AppPaths.StatusFile)
            blnSuccess = True
            ' Any exception from here on jumps to the Catch. Slots filled before the failure keep
            ' what they were given, and blnSuccess2 stays False.
            Try
                WriteLog(strHunspellLog1)
                WriteLog(strHunspellLog2)
                ' The path is a plain concatenation, which relies on AppFolder ending with a
                ' separator, as BaseDirectory normally does.
                asmHunspell = Reflection.Assembly.LoadFile(AppPaths.AppFolder & strHunspellDll)

                WriteLog(strHunspellLog3)
                objHunspellType = New Object
                ' GetType returns Nothing for an unknown name, and
                ' Activator.CreateInstance(Nothing) then throws ArgumentNullException. A wrong
                ' type name therefore ends in the Catch below.
                objHunspellType = asmHunspell.GetType(strTypeHunspell)
                objHunspell1 = New Object
                objHunspell1 = Activator.CreateInstance(objHunspellType)
                objHunspell2 = New Object
                objHunspell2 = Activator.CreateInstance(objHunspellType)
                objHunspell3 = New Object
                objHunspell3 = Activator.CreateInstance(objHunspellType)
                objHunspell4 = New Object
                objHunspell4 = Activator.CreateInstance(objHunspellType)

                WriteLog(strHunspellLog4)
                objEngineType = New Object
                objEngineType = asmHunspell.GetType(strTypeEngine)
                objEngine1 = New Object
                ' Each slot, and the second dictionaries of slots 1 and 3, get their own engine,
                ' which receives exactly one language through AddLanguage.
                objEngine1 = Activator.CreateInstance(objEngineType)
                objEngine1b = New Object
                objEngine1b = Activator.CreateInstance(objEngineType)
                objEngine2 = New Object
                objEngine2 = Activator.CreateInstance(objEngineType)
                objEngine3 = New Object
                objEngine3 = Activator.CreateInstance(objEngineType)
                objEngine3b = New Object
                objEngine3b = Activator.CreateInstance(objEngineType)
                objEngine4 = New Object
                objEngine4 = Activator.CreateInstance(objEngineType)

                WriteLog(strHunspellLog5)
                ' All config types are resolved before any language is read, so a missing type
                ' fails before any slot is touched.
                typeConfig1 = asmHunspell.GetType(strTypeConfig1)
                typeConfig2 = asmHunspell.GetType(strTypeConfig2)
                typeConfig3 = asmHunspell.GetType(strTypeConfig3)
                typeConfig4 = asmHunspell.GetType(strTypeConfig4)
                objConfig1 = New Object
                objConfig1b = New Object
                objConfig2 = New Object
                objConfig3 = New Object
                objConfig3b = New Object
                objConfig4 = New Object
                objConfig1 = Activator.CreateInstance(typeConfig1)
                ' objConfig1b and objConfig3b reuse the types of slots 1 and 3.
                objConfig1b = Activator.CreateInstance(typeConfig1)
                objConfig2 = Activator.CreateInstance(typeConfig2)
                objConfig3 = Activator.CreateInstance(typeConfig3)
                objConfig3b = Activator.CreateInstance(typeConfig3)
                objConfig4 = Activator.CreateInstance(typeConfig4)

                WriteLog(strHunspellLog6)
                objFactoryType1 = New Object
                ' Only the types are looked up here. Each speller is built later with its filled
                ' config as the constructor argument.
                objFactoryType1 = asmHunspell.GetType(strTypeFactory1)
                objFactoryType1b = New Object
                objFactoryType1b = asmHunspell.GetType(strTypeFactory1b)
                objFactoryType2 = New Object
                objFactoryType2 = asmHunspell.GetType(strTypeFactory2)
                objFactoryType3 = New Object
                objFactoryType3 = asmHunspell.GetType(strTypeFactory3)
                objFactoryType3b = New Object
                objFactoryType3b = asmHunspell.GetType(strTypeFactory3b)
                objFactoryType4 = New Object
                objFactoryType4 = asmHunspell.GetType(strTypeFactory4)

                WriteLog(strHunspellLog7)
                ' Both lines go out together because all the library objects above were built
                ' without error.
                WriteLog(strHunspellLog8)

                ' This writes the default language into Options.Language1 itself, so anything
                ' reading Config after this call sees the override.
                If Options.DefaultLanguage <> strNoDefaultLanguage Then
                    value06 = value07
                    ' The default language replaces Language1 before slot 1 is read, so slot 1's
                    ' keys use the default language's name.
                    WriteLog(strLogDefaultLanguage & Options.DefaultLanguage)
                    Options.Language1 = Options.DefaultLanguage
                End If

                ' Each language is logged before its empty check, so a skipped slot still shows as
                ' an empty language in the log.
                WriteLog(strLogLanguage1 & Options.Language1)
                If Options.Language1 <> strNoLanguage1 Then
                    ' With Options.Language1 = "ruRU", this reads "SPELLCHECK.ruRU.CODE", and the
                    ' next two lines read ".DIC" and ".AFF" for the file paths.
                    objConfig1.LanguageCode = ReadSetting(strHun1CodeKey1 & Options.Language1 & strHun1CodeKey2, strHun1CodeDefault)
                    objConfig1.HunspellDictFile = AppPaths.AppFolder & strHun1DicFolder & ReadSetting(strHun1DicKey1 & Options.Language1 & strHun1DicKey2, strHun1DicDefault) & strHun1DicExtension
                    objConfig1.HunspellAffFile = AppPaths.AppFolder & strHun1AffFolder & ReadSetting(strHun1AffKey1 & Options.Language1 & strHun1AffKey2, strHun1AffDefault) & strHun1AffExtension
                    strDictName1 = ReadSetting(strHun1NameKey1 & Options.Language1 & strHun1NameKey2, strHun1NameDefault)
                    ' Left keeps at most two characters and ToLower lowers them. For example,
                    ' SHORT "RU_ru" gives "ru", and a missing SHORT gives the default unchanged.
                    strDictCode1 = Left(ReadSetting(strHun1ShortKey1 & Options.Language1 & strHun1ShortKey2, strHun1ShortDefault), intHun1ShortLength).ToLower()
                    ' The config is filled before AddLanguage and before the factory is built,
                    ' because both receive this same object.
                    objEngine1.AddLanguage(objConfig1)
                    ' Activator passes objConfig1 as the only constructor argument of the factory
                    ' type. The result is the speller the rest of modText uses for slot 1.
                    mSpellerA1 = Activator.CreateInstance(objFactoryType1, objConfig1)
                    ' Set only after the speller exists, so a throw in the lines above leaves the
                    ' flag at its earlier value.
                    blnSpeller1 = True
                    strDictChars1 = ReadSetting(strHun1CharsKey1 & Options.Language1 & strHun1CharsKey2, strHun1CharsDefault)
                    ' Only an OPTION value equal to "True" switches the option on; any other
                    ' value, or none, leaves it False.
                    blnDictOption1 = ReadSetting(strHun1OptionKey1 & Options.Language1 & strHun1OptionKey2, strHun1OptionDefault) = strHun1OptionOn

                    ' A non-empty EXTRA value adds a second dictionary for slot 1, built from the
                    ' CODE2/DIC2/AFF2 keys into mSpellerB1. Without it, mSpellerB1 is not touched.
                    If ReadSetting(strHun1ExtraKey1 & Options.Language1 & strHun1ExtraKey2, strHun1ExtraDefault) <> strHun1ExtraNone Then
                        objConfig1b.LanguageCode = ReadSetting(strHun1bCodeKey1 & Options.Language1 & strHun1bCodeKey2, strHun1bCodeDefault)
                        objConfig1b.HunspellDictFile = AppPaths.AppFolder & strHun1bDicFolder & ReadSetting(strHun1bDicKey1 & Options.Language1 & strHun1bDicKey2, strHun1bDicDefault) & strHun1bDicExtension
                        objConfig1b.HunspellAffFile = AppPaths.AppFolder & strHun1bAffFolder & ReadSetting(strHun1bAffKey1 & Options.Language1 & strHun1bAffKey2, strHun1bAffDefault) & strHun1bAffExtension
                        objEngine1b.AddLanguage(objConfig1b)
                        mSpellerB1 = Activator.CreateInstance(objFactoryType1b, objConfig1b)
                        value09 = value13
                    End If
                    value14 = value15
                End If

                WriteLog(strLogLanguage2 & Options.Language2)
                If flag09 Then value16 = value06
                ' Slot 2 sets a NAME but no short code or option. Its speller goes to mSpellerA2.
                If Options.Language2 <> strNoLanguage2 Then
                    objConfig2.LanguageCode = ReadSetting(strHun2CodeKey1 & Options.Language2 & strHun2CodeKey2, strHun2CodeDefault)
                    objConfig2.HunspellDictFile = AppPaths.AppFolder & strHun2DicFolder & ReadSetting(strHun2DicKey1 & Options.Language2 & strHun2DicKey2, strHun2DicDefault) & strHun2DicExtension
                    objConfig2.HunspellAffFile = AppPaths.AppFolder & strHun2AffFolder & ReadSetting(strHun2AffKey1 & Options.Language2 & strHun2AffKey2, strHun2AffDefault) & strHun2AffExtension
                    strDictName2 = ReadSetting(strHun2NameKey1 & Options.Language2 & strHun2NameKey2, strHun2NameDefault)
                    objEngine2.AddLanguage(objConfig2)
                    mSpellerA2 = Activator.CreateInstance(objFactoryType2, objConfig2)
                    blnSpeller2 = True
                    strDictChars2 = ReadSetting(strHun2CharsKey1 & Options.Language2 & strHun2CharsKey2, strHun2CharsDefault)
                    If flag10 Then value17 = value18
                End If

                WriteLog(strLogLanguage3 & Options.Language3)
                If flag11 Then value19 = flag11
                ' Slot 3 sets a short code and an option but no NAME. Its optional second
                ' dictionary goes to mSpellerB3.
                If Options.Language3 <> strNoLanguage3 Then
                    objConfig3.LanguageCode = ReadSetting(strHun3CodeKey1 & Options.Language3 & strHun3CodeKey2, strHun3CodeDefault)
                    objConfig3.HunspellDictFile = AppPaths.AppFolder & strHun3DicFolder & ReadSetting(strHun3DicKey1 & Options.Language3 & strHun3DicKey2, strHun3DicDefault) & strHun3DicExtension
                    objConfig3.HunspellAffFile = AppPaths.AppFolder & strHun3AffFolder & ReadSetting(strHun3AffKey1 & Options.Language3 & strHun3AffKey2, strHun3AffDefault) & strHun3AffExtension
                    strDictCode3 = Left(ReadSetting(strHun3ShortKey1 & Options.Language3 & strHun3ShortKey2, strHun3ShortDefault), intHun3ShortLength).ToLower()
                    objEngine3.AddLanguage(objConfig3)
                    mSpellerA3 = Activator.CreateInstance(objFactoryType3, objConfig3)
                    blnSpeller3 = True
                    strDictChars3 = ReadSetting(strHun3CharsKey1 & Options.Language3 & strHun3CharsKey2, strHun3CharsDefault)
                    blnDictOption3 = ReadSetting(strHun3OptionKey1 & Options.Language3 & strHun3OptionKey2, strHun3OptionDefault) = strHun3OptionOn

                    If ReadSetting(strHun3ExtraKey1 & Options.Language3 & strHun3ExtraKey2, strHun3ExtraDefault) <> strHun3ExtraNone Then
                        objConfig3b.LanguageCode = ReadSetting(strHun3bCodeKey1 & Options.Language3 & strHun3bCodeKey2, strHun3bCodeDefault)
                        objConfig3b.HunspellDictFile = AppPaths.AppFolder & strHun3bDicFolder & ReadSetting(strHun3bDicKey1 & Options.Language3 & strHun3bDicKey2, strHun3bDicDefault) & strHun3bDicExtension
                        objConfig3b.HunspellAffFile = AppPaths.AppFolder & strHun3bAffFolder & ReadSetting(strHun3bAffKey1 & Options.Language3 & strHun3bAffKey2, strHun3bAffDefault) & strHun3bAffExtension
                        objEngine3b.AddLanguage(objConfig3b)
                        mSpellerB3 = Activator.CreateInstance(objFactoryType3b, objConfig3b)
                    End If
                End If
                value07 = value07 + value09

                WriteLog(strLogLanguage4 & Options.Language4)
                ' Slot 4's speller is stored in mSpellerB2, and no blnSpeller flag is set for it.
                If Options.Language4 <> strNoLanguage4 Then
                    objConfig4.LanguageCode = ReadSetting(strHun4CodeKey1 & Options.Language4 & strHun4CodeKey2, strHun4CodeDefault)
                    objConfig4.HunspellDictFile = AppPaths.AppFolder & strHun4DicFolder & ReadSetting(strHun4DicKey1 & Options.Language4 & strHun4DicKey2, strHun4DicDefault) & strHun4DicExtension
                    objConfig4.HunspellAffFile = AppPaths.AppFolder & strHun4AffFolder & ReadSetting(strHun4AffKey1 & Options.Language4 & strHun4AffKey2, strHun4AffDefault) & strHun4AffExtension
                    objEngine4.AddLanguage(objConfig4)
                    mSpellerB2 = Activator.CreateInstance(objFactoryType4, objConfig4)
                    strDictChars4 = ReadSetting(strHun4CharsKey1 & Options.Language4 & strHun4CharsKey2, strHun4CharsDefault)
                    If text10 = text11 Then text10 = text11
                    If flag10 Then flag16 = flag10
                End If

                WriteLog(strHunspellLog9)
                WriteLog(strHunspellLog10)
                ' Only slot 1 gets the sample check. The check runs on blnSpeller1, which may
                ' still be True from an earlier call.
                If blnSpeller1 Then
                    If text12 = text13 Then text12 = text13
                    ' The speller's answer is concatenated into the log line as text.
                    WriteLog(strTestLog1 & mSpellerA1.Spell(strTestWord1))
                    WriteLog(strTestLog2 & mSpellerA1.Spell(strTestWord2))
                End If

                WriteLog(strHunspellLog11)
                ' Reached only when every step above returned, so blnSuccess2 True means the whole
                ' Hunspell setup got through.
                blnSuccess2 = True
            Catch ex As Exception
                WriteLog(strHunspellError & ex.Message)
                ' The exception text goes to the log first, then the fixed message goes through
                ' LogError.
                LogError(strHunspellErrorMsg)
            End Try

        ElseIf Options.SpellChecker.ToUpper() = strEngineOffice Then
            WriteTextFile(strOfficeStatus, AppPaths.StatusFile)
            ' As on the Hunspell path, both of these are set before the setup is tried.
            blnSuccess = True
            Try
                Dim blnRetry As Boolean = False
                ' The inner Try swallows only the first CreateObject failure and records it in
                ' blnRetry.
                Try
                    WriteLog(strOfficeLog1)
                    objServiceManager = CreateObject(strOfficeProgId1)
                Catch ex As Exception
                    blnRetry = True
                End Try
                value18 = value18 + count12
                If flag16 Then flag09 = flag16
                If blnRetry Then
                    If text14 = text15 Then text14 = text15
                    WriteLog(strOfficeLog2)
                    ' A failure of the second ProgID is not caught here. It ends the whole
                    ' OpenOffice setup in the outer Catch.
                    objServiceManager = CreateObject(strOfficeProgId2)
                End If

                ' Reading the installation folder only feeds the log, so any failure here is
                ' ignored and setup goes on.
                Try
                    WriteLog(strOfficeLog3)
                    Dim objDesktop As Object = New Object
                    objDesktop = objServiceManager.CreateInstance(strOfficeService0)
                    WriteLog(strOfficeLog4 & objDesktop.getOfficeInstallationDirectoryURL().ToString())
                Catch ex As Exception
                End Try

                WriteLog(strOfficeLog5)
                ' mValidator is the one spell checker for all slots. Each check passes it the
                ' slot's locale.
                mValidator = objServiceManager.CreateInstance(strServiceSpellChecker)

                WriteLog(strOfficeLog6)
                ' Slots 1 and 2 keep their locales in mPrimaryDictionary and mSecondaryDictionary.
                ' Slots 3 and 4 keep theirs in objLocale3 and objLocale4.
                mPrimaryDictionary = objServiceManager.Bridge_GetStruct(strStructLocale1)
                mSecondaryDictionary = objServiceManager.Bridge_GetStruct(strStructLocale2)
                objLocale3 = objServiceManager.Bridge_GetStruct(strStructLocale3)
                objLocale4 = objServiceManager.Bridge_GetStruct(strStructLocale4)

                WriteLog(strOfficeLog7)
                ' The dictionary list and the linguistic properties are only created here. Nothing
                ' in this method calls them afterwards.
                mDictionary = objServiceManager.CreateInstance(strOfficeService1)

                WriteLog(strOfficeLog8)
                objOfficeService2 = objServiceManager.CreateInstance(strOfficeService2)

                WriteLog(strOfficeLog9)
                WriteLog(strOfficeLog10)
                WriteLog(strOfficeLog11)

                WriteLog(strOfficeLogLanguage1 & Options.Language1)
                If text16 = text17 Then text16 = text17
                ' Each slot fills its locale only when its language is set. An unset slot keeps
                ' the empty struct from Bridge_GetStruct.
                If Options.Language1 <> strOfficeNoLanguage1 Then
                    ' With Language1 "deDE" and no LOCALE line, the default is "deDE". Left 2
                    ' gives "de" here and Right 2 gives "DE" on the next line.
                    mPrimaryDictionary.Language = Left(ReadSetting(strOff1LangKey1 & Options.Language1 & strOff1LangKey2, strOff1LangDefault), intOff1LangLength)
                    mPrimaryDictionary.Country = Right(ReadSetting(strOff1CountryKey1 & Options.Language1 & strOff1CountryKey2, strOff1CountryDefault), intOff1CountryLength)
                    ' The same two-character lower-case cut as on the Hunspell path, so
                    ' strDictCode1 has the same form whichever engine is used.
                    strDictCode1 = Left(ReadSetting(strOff1ShortKey1 & Options.Language1 & strOff1ShortKey2, strOff1ShortDefault), intOff1ShortLength).ToLower()
                    ' The Office path sets no strDictName, and no speller object is made per slot.
                    ' Every check goes through mValidator with the slot's locale.
                    blnSpeller1 = True
                    strDictChars1 = ReadSetting(strOff1CharsKey1 & Options.Language1 & strOff1CharsKey2, strOff1CharsDefault)
                    blnDictOption1 = ReadSetting(strOff1OptionKey1 & Options.Language1 & strOff1OptionKey2, strOff1OptionDefault) = strOff1OptionOn
                End If

                WriteLog(strOfficeLogLanguage2 & Options.Language2)
                If Options.Language2 <> strOfficeNoLanguage2 Then
                    ' Slot 2 sets only its locale, its flag and its CHARS value.
                    mSecondaryDictionary.Language = Left(ReadSetting(strOff2LangKey1 & Options.Language2 & strOff2LangKey2, strOff2LangDefault), intOff2LangLength)
                    mSecondaryDictionary.Country = Right(ReadSetting(strOff2CountryKey1 & Options.Language2 & strOff2CountryKey2, strOff2CountryDefault), intOff2CountryLength)
                    blnSpeller2 = True
                    strDictChars2 = ReadSetting(strOff2CharsKey1 & Options.Language2 & strOff2CharsKey2, strOff2CharsDefault)
                    If flag23 Then flag09 = flag23
                End If

                WriteLog(strOfficeLogLanguage3 & Options.Language3)
                If flag16 Then value45 = count02
                If Options.Language3 <> strOfficeNoLanguage3 Then
                    ' Slot 3 mirrors slot 1: locale, short code, flag, CHARS and OPTION.
                    objLocale3.Language = Left(ReadSetting(strOff3LangKey1 & Options.Language3 & strOff3LangKey2, strOff3LangDefault), intOff3LangLength)
                    objLocale3.Country = Right(ReadSetting(strOff3CountryKey1 & Options.Language3 & strOff3CountryKey2, strOff3CountryDefault), intOff3CountryLength)
                    strDictCode3 = Left(ReadSetting(strOff3ShortKey1 & Options.Language3 & strOff3ShortKey2, strOff3ShortDefault), intOff3ShortLength).ToLower()
                    blnSpeller3 = True
                    strDictChars3 = ReadSetting(strOff3CharsKey1 & Options.Language3 & strOff3CharsKey2, strOff3CharsDefault)
                    blnDictOption3 = ReadSetting(strOff3OptionKey1 & Options.Language3 & strOff3OptionKey2, strOff3OptionDefault) = strOff3OptionOn
                End If

                WriteLog(strOfficeLogLanguage4 & Options.Language4)
                If Options.Language4 <> strOfficeNoLanguage4 Then
                    ' Slot 4 sets only its locale and CHARS, and it has no flag.
                    objLocale4.Language = Left(ReadSetting(strOff4LangKey1 & Options.Language4 & strOff4LangKey2, strOff4LangDefault), intOff4LangLength)
                    objLocale4.Country = Right(ReadSetting(strOff4CountryKey1 & Options.Language4 & strOff4CountryKey2, strOff4CountryDefault), intOff4CountryLength)
                    strDictChars4 = ReadSetting(strOff4CharsKey1 & Options.Language4 & strOff4CharsKey2, strOff4CharsDefault)
                End If

                If blnSpeller1 Then
                    ' isValid takes the word, the locale of slot 1 and mValidatorState. The
                    ' locale must be filled in before this call.
                    WriteLog(strOfficeTestLog1 & mValidator.isValid(strOfficeTestWord1, mPrimaryDictionary, mValidatorState))
                    WriteLog(strOfficeTestLog2 & mValidator.isValid(strOfficeTestWord2, mPrimaryDictionary, mValidatorState))
                End If
                ' Only a setup that got this far is usable: CheckTextWords then checks in the
                ' dictionary mode, and skips English words when they have no language.
                blnSuccess2 = True
                ' Set only after all four slots and the sample check have passed, so a failed
                ' setup leaves CheckMode at NoCheckMode.
                Options.CheckMode = ModeDictionary
                ' With no second language, English words are skipped through EnglishWordPattern;
                ' with one set, NoSkipPattern is used.
                mSkipPattern = If(Options.Language2 = strOfficeNoLanguage2, EnglishWordPattern, NoSkipPattern)
            Catch ex As Exception
                WriteLog(strOfficeError & ex.Message)
                ' The message names Options.Language1, whichever step actually failed.
                LogError(strOfficeErrorMsg & Options.Language1)
            End Try
            count19 = count19 + value16
            ' Logged after the Try, so it appears whether the setup succeeded or failed.
            WriteLog(strOfficeLogDone)

        Else
            ' Any other engine name, including an empty one, gets the "off" status. The slot flags
            ' and strings stay as they were.
            blnSuccess = False
            WriteTextFile(strNoSpellStatus, AppPaths.StatusFile)
            WriteLog(strNoSpellLog)
        End If

        ' Ends the block opened by the header on all three paths.
        WriteLog(strSpellFooter)
        If text18 = text19 Then text18 = text19

    End Sub

    ' A language with no locale line in the settings file is its own locale: "deDE" gives "de" and "DE".
    Private Function strOff1LangDefault() As String
        ' VB calls a parameterless function named without parentheses, so passing this name as a
        ' ReadSetting argument passes Options.Language1's value at that moment.
        Return Options.Language1
    End Function
    ''' <summary>
    ''' Returns the whole language too. Right then takes its last two characters as the country,
    ''' while the Lang default's Left takes the first two.
    ''' </summary>
    Private Function strOff1CountryDefault() As String
        Return Options.Language1
    End Function
    ''' <summary>
    ''' The same pair as slot 1, for slot 2's locale.
    ''' </summary>
    Private Function strOff2LangDefault() As String
        Return Options.Language2
    End Function
    Private Function strOff2CountryDefault() As String
        Return Options.Language2
    End Function
    ''' <summary>
    ''' The same pair for slot 3's locale, read into objLocale3.
    ''' </summary>
    Private Function strOff3LangDefault() As String
        Return Options.Language3
    End Function
    Private Function strOff3CountryDefault() As String
        Return Options.Language3
    End Function
    ''' <summary>
    ''' The same pair for slot 4's locale, read into objLocale4.
    ''' </summary>
    Private Function strOff4LangDefault() As String
        Return Options.Language4
    End Function
    Private Function strOff4CountryDefault() As String
        Return Options.Language4
    End Function

    ''' <summary>The value of key in the settings file beside the program, or defaultValue when it has none.</summary>
    Private Function ReadSetting(ByVal key As String, ByVal defaultValue As String) As String
        ' Every key and default from InitSpellChecker passes through here unchanged.
        Return Module1.GetConfig(key, defaultValue)
    End Function

    ''' <summary>Writes text as the whole content of the file at path.</summary>
    Private Sub WriteTextFile(ByVal text As String, ByVal path As String)
        ' WriteAllText creates the file or replaces its content, so the file holds only the last
        ' status written.
        IO.File.WriteAllText(path, text)
    End Sub

    ''' <summary>The program's folder (ending with a separator) and the spell checker's status file.</summary>
    Private NotInheritable Class AppPaths
        ''' <summary>
        ''' Read once when AppPaths is first used. The Hunspell DLL and all dictionary and affix
        ''' paths are concatenated onto it.
        ''' </summary>
        Public Shared ReadOnly AppFolder As String = AppDomain.CurrentDomain.BaseDirectory
        ''' <summary>In the result folder, or in the temporary folder when the run has none.</summary>
        Public Shared ReadOnly Property StatusFile As String
            Get
                ' Evaluated on every read, so it follows Options.OutputFolder at call time. For
                ' example, OutputFolder "out" gives "out\sourcelocalizer.spellcheck.txt", while an
                ' empty or Nothing folder gives that name in the temporary folder.
                Return IO.Path.Combine(If(String.IsNullOrEmpty(Options.OutputFolder), IO.Path.GetTempPath(), Options.OutputFolder), strSpellStatusFileName)
            End Get
        End Property
    End Class

End Module

Partial Module Module1
    ''' <summary>The value of key in the settings file (sourcelocalizer.ini), or "": for modText's settings.</summary>
    Friend Function ReadProgramSetting(ByVal key As String) As String
        ' PatternsFileName is passed as the first argument and key as the second, to the
        ' ReadSetting visible inside Module1.
        Return ReadSetting(PatternsFileName, key)
    End Function
End Module
