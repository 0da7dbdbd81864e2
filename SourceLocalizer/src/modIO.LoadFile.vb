' Reads a gettext-style dictionary file line by line and builds one LocalizationEntry for each
' block of lines that ends at a blank line or at the end of the file. The file type decides where
' each finished entry goes. "PO" and "POTRAN" entries are added to Module1.gStringEntries, with a
' parallel key array in Module1.gStringKeys. "MERGE" entries write their translation into entries
' already held under the same key, so a merge only finds entries that earlier loads added. "TEXT"
' entries go to modText.TextStrings. An optional reference file is read first; its size-and-hash
' line is checked against the dictionary, and its later lines replace the translations of matched
' merge entries in order.
Imports System.Text.RegularExpressions

Partial Module modIO

    ' LoadFile: the file types that ReadDictionaries passes. Plural translations are kept for the
    ' main dictionary; a "POTRAN" file's msgstr are translations, so it also sets the New* fields.
    Private Const FILE_TYPE_STRINGS As String = "PO"
    Private Const FILE_TYPE_STRINGS_ALT As String = "POTRAN"
    Private Const FILE_TYPE_WITH_PLURALS As String = FILE_TYPE_STRINGS
    Private Const FILE_TYPE_WITH_TRANSLATIONS As String = FILE_TYPE_STRINGS_ALT
    ''' <summary>
    ''' A "MERGE" load writes the New* fields of entries already in gStringEntries whose key
    ''' matches. It adds an entry of its own only when that entry matched nothing and carries a
    ''' translation.
    ''' </summary>
    Private Const FILE_TYPE_MERGE As String = "MERGE"
    ''' <summary>
    ''' A "TEXT" load hands value, context and translation to modText.TextStrings and leaves
    ''' gStringEntries alone. A type string equal to none of the four is still parsed, checked and
    ''' counted, but its entries are stored nowhere.
    ''' </summary>
    Private Const FILE_TYPE_TEXT As String = "TEXT"
    ''' <summary>
    ''' An empty reference path skips the reference file entirely: there is no hash check, no
    ''' per-entry replacement and no count check after the loop.
    ''' </summary>
    Private Const NO_REFERENCE_FILE As String = ""
    ' No file in the key, so that keys match the ones the source scan makes.
    Private Const DEFAULT_KEY_FILE As String = ""

    ' LoadFile: messages.
    Private Const MSG_LOADING As String = "loading..."
    Private Const MSG_PLEASE_WAIT As String = "Please wait..."
    Private Const MSG_READING As String = "reading..."
    Private Const MSG_PROGRESS As String = "Reading the dictionary..."
    Private Const MSG_LOADING_REFERENCE As String = "loading the reference file "
    ''' <summary>
    ''' Logged once for each reference line that carries text, does not parse as the expected line
    ''' and does not begin with "#".
    ''' </summary>
    Private Const MSG_REF_LINE_SKIPPED As String = "Reference line out of sequence: "
    ''' <summary>
    ''' Followed by the first expected line number that was not found, so one warning covers any
    ''' number of skipped lines.
    ''' </summary>
    Private Const MSG_REF_MISMATCH_AT As String = "The reference file lacks line "
    ''' <summary>
    ''' Followed by the line number the reader was expecting when the exception struck; it is 0 if
    ''' the file could not even be opened.
    ''' </summary>
    Private Const MSG_REF_READ_ERROR As String = "The reference file could not be read past line "
    Private Const MSG_REF_NOT_FOUND As String = "The reference file was not found."
    Private Const MSG_REF_EMPTY As String = "The reference file holds no size and hash line."
    Private Const MSG_REF_MATCHES As String = "The reference file matches the dictionary."
    ''' <summary>
    ''' Only logged: the load goes on, and the reference translations are still applied to merged
    ''' entries.
    ''' </summary>
    Private Const MSG_REF_OUTDATED As String = "The reference file is outdated: the dictionary has changed since."
    ''' <summary>
    ''' Raised when the number of merge entries that matched differs from the number of reference
    ''' lines after the hash line.
    ''' </summary>
    Private Const MSG_REF_COUNT_MISMATCH As String = "The reference file and the dictionary are out of step."
    Private Const MSG_HASH_PREFIX As String = "SHA-"
    Private Const MSG_HASH_MIDDLE As String = " of the dictionary: "
    Private Const MSG_HASH_SUFFIX As String = "..."
    Private Const MSG_HASH_DONE As String = "The dictionary's hash is computed."
    ''' <summary>
    ''' Raised each time another msgstr[n] line arrives while six plural translations are already
    ''' held for the entry.
    ''' </summary>
    Private Const MSG_TOO_MANY_PLURALS As String = "An entry has more plural translations than any language has plural forms."
    Private Const MSG_PLURAL_COUNT_MISMATCH As String = "An entry's plural translations do not fit its plural text or the header's plural forms."
    Private Const MSG_INVALID_PLURAL_FORMS As String = "The header's number of plural forms is out of range."
    Private Const MSG_DUPLICATE As String = "Duplicate entry"
    Private Const MSG_DUPLICATE_OPEN As String = ": """
    Private Const MSG_DUPLICATE_CLOSE As String = """"
    Private Const MSG_LOAD_COMPLETE As String = "Dictionary loaded."
    Private Const MSG_STRINGS_LOADED As String = "texts read: "
    Private Const MSG_LOAD_ERROR As String = "The dictionary could not be read: "

    ' LoadFile: the lines of a gettext .po file. Each *_PREFIX pattern strips the keyword, each
    ' *_QUOTES pattern the quotes around the string.
    Private Const PAT_VALUE As String = "^msgid\s*"""
    ''' <summary>
    ''' The quote must follow "msgid" after optional blanks, so a "msgid_plural" line fails this
    ''' test (an underscore stands there) and reaches only PAT_PLURAL_ID.
    ''' </summary>
    Private Const PAT_VALUE_PREFIX As String = "^msgid\s*"
    ''' <summary>
    ''' The greedy group keeps inner escaped quotes. For the remainder "Save \"all\"" the group is
    ''' Save \"all\", which the escape pass at the end of the entry turns into Save "all".
    ''' </summary>
    Private Const PAT_VALUE_QUOTES As String = "^""(.*)""\s*$"
    ''' <summary>
    ''' "msgstr[0]" fails this pattern because "[" stands where the quote must be, so plural
    ''' translations are caught only by PAT_PLURAL.
    ''' </summary>
    Private Const PAT_TRANSLATION As String = "^msgstr\s*"""
    Private Const PAT_TRANSLATION_PREFIX As String = "^msgstr\s*"
    Private Const PAT_TRANSLATION_QUOTES As String = PAT_VALUE_QUOTES
    Private Const PAT_PLURAL_ID As String = "^msgid_plural\s*"""
    Private Const PAT_PLURAL_ID_PREFIX As String = "^msgid_plural\s*"
    Private Const PAT_PLURAL_ID_QUOTES As String = PAT_VALUE_QUOTES
    ''' <summary>
    ''' The bracketed index is never read. Plural translations fill slots in the order their lines
    ''' appear, so a "msgstr[1]" written before "msgstr[0]" lands in slot 0.
    ''' </summary>
    Private Const PAT_PLURAL As String = "^msgstr\[\d+\]\s*"""
    Private Const PAT_PLURAL_PREFIX As String = "^msgstr\[\d+\]\s*"
    Private Const PAT_PLURAL_QUOTES As String = PAT_VALUE_QUOTES
    Private Const PAT_CONTEXT As String = "^msgctxt\s*"""
    Private Const PAT_CONTEXT_PREFIX As String = "^msgctxt\s*"
    Private Const PAT_CONTEXT_QUOTES As String = PAT_VALUE_QUOTES
    ''' <summary>
    ''' A line that holds only a quoted string, such as the header's "Plural-Forms: nplurals=2;\n",
    ''' is a continuation line. Keyword lines never match, since they do not start with a quote.
    ''' </summary>
    Private Const PAT_CONTINUED As String = "^\s*"".*""\s*$"
    Private Const PAT_CONTINUED_QUOTES As String = "^\s*""(.*)""\s*$"
    ' A translator's comment ("# ") starts the comment; extracted comments ("#.") directly below
    ' it are added on lines of their own, as gettext writes them in that order.
    Private Const PAT_COMMENT As String = "^#(\s|$)"
    ''' <summary>
    ''' Removes the "#" and at most one blank after it, so deeper indentation stays part of the
    ''' comment text.
    ''' </summary>
    Private Const PAT_COMMENT_PREFIX As String = "^#\s?"
    Private Const PAT_COMMENT_QUOTES As String = PAT_VALUE_QUOTES
    ''' <summary>
    ''' An extracted comment's "#." prefix is replaced by a line feed (REP_COMMENT_MORE_PREFIX), so
    ''' each one starts a new line inside the entry's comment.
    ''' </summary>
    Private Const PAT_COMMENT_MORE As String = "^#\."
    Private Const PAT_COMMENT_MORE_PREFIX As String = "^#\.\s?"
    Private Const PAT_FLAGS As String = "^#,"
    Private Const PAT_FLAGS_PREFIX As String = "^#,\s*"
    ''' <summary>
    ''' Any "#," line that contains the word fuzzy sets the entry's Marked state, wherever the word
    ''' stands among the flags. IgnoreCase lets "FUZZY" count as well.
    ''' </summary>
    Private Const PAT_MARKER As String = "^#,.*\bfuzzy\b"
    ' Fuzzy entries are listed for review; gettext has no flag that means "skip", so the skip
    ' pattern never matches.
    Private Const PAT_FLAG_LISTED As String = "\bfuzzy\b"
    Private Const PAT_FLAG_SKIPPED As String = "(?!)"
    ' References: "#: a.pas:12 b.pas:3". REFERENCE_SUFFIX lets the last item end in a blank too;
    ' a first item glued to "#:" is not preceded by a blank and is counted by REFERENCE_STEP.
    Private Const PAT_REFERENCES As String = "^#:"
    ''' <summary>
    ''' An item must have whitespace on both sides, so a blank is appended to the line before
    ''' matching. For "#: a.pas:12 b.pas:3 " the items are "a.pas:12" and "b.pas:3", which makes
    ''' two.
    ''' </summary>
    Private Const PAT_REFERENCE_ITEM As String = "(?<=\s)\S+(?=\s)"
    ''' <summary>
    ''' This fails only when text is glued to "#:". In "#:a.pas:12 b.pas:3", PAT_REFERENCE_ITEM
    ''' finds only "b.pas:3", and the failed test adds REFERENCE_STEP, giving 2. A bare "#:" matches
    ''' through "$" and counts 0.
    ''' </summary>
    Private Const PAT_REFERENCE_COUNTED As String = "^#:(\s|$)"
    Private Const PAT_REFERENCE_PREFIX As String = "^#:\s*"
    ''' <summary>
    ''' "#|" lines keep their text without the prefix. Several such lines in one entry are joined
    ''' with line feeds in the entry's Previous field.
    ''' </summary>
    Private Const PAT_PREVIOUS As String = "^#\|"
    Private Const PAT_PREVIOUS_PREFIX As String = "^#\|\s*"
    ''' <summary>
    ''' A line that is empty or holds only whitespace ends the current entry.
    ''' </summary>
    Private Const PAT_ENTRY_END As String = "^\s*$"
    ''' <summary>
    ''' A translation made only of whitespace is stored as empty for the PO types.
    ''' </summary>
    Private Const PAT_EMPTY_TRANSLATION As String = "^\s*$"
    ''' <summary>
    ''' Only a header translation that contains "nplurals=" followed by digits is parsed for a
    ''' plural count.
    ''' </summary>
    Private Const PAT_PLURAL_FORMS As String = "nplurals\s*=\s*\d+"
    ''' <summary>
    ''' The lazy prefix stops at the first "nplurals", and the replace keeps only its digits.
    ''' "Plural-Forms: nplurals=3; plural=n&gt;1;" becomes "3".
    ''' </summary>
    Private Const PAT_PLURAL_FORMS_VALUE As String = "^[\s\S]*?nplurals\s*=\s*(\d+)[\s\S]*$"
    ''' <summary>
    ''' Used only for the unmatched report. A flag string "fuzzy,c-format" is written there as
    ''' "fuzzy, c-format".
    ''' </summary>
    Private Const PAT_UNMATCHED_FLAGS As String = "\s*,\s*"
    ' Escapes: \n gives a line feed where its backslash is not itself escaped; then \" and \\
    ' give " and \.
    Private Const PAT_VALUE_ESCAPES As String = "\\([""\\])"
    ''' <summary>
    ''' Applied after the break pass, so an escaped backslash that is followed by n is left as text
    ''' rather than read as a line feed.
    ''' </summary>
    Private Const PAT_PLURAL_ID_ESCAPES As String = PAT_VALUE_ESCAPES
    Private Const PAT_TRANSLATION_ESCAPES As String = PAT_VALUE_ESCAPES
    Private Const PAT_PLURAL_ESCAPES As String = PAT_VALUE_ESCAPES
    Private Const PAT_COMMENT_ESCAPES As String = PAT_VALUE_ESCAPES
    Private Const PAT_CONTEXT_ESCAPES As String = PAT_VALUE_ESCAPES
    ''' <summary>
    ''' Matches \n only after an even run of backslashes. In the text a\nb it matches and gives a
    ''' line feed. In a\\nb the two backslashes leave no unescaped one before n, so nothing matches,
    ''' and the escape pass then yields the literal text a\nb.
    ''' </summary>
    Private Const PAT_VALUE_BREAKS As String = "(?<!\\)((?:\\\\)*)\\n"
    Private Const PAT_PLURAL_ID_BREAKS As String = PAT_VALUE_BREAKS
    Private Const PAT_TRANSLATION_BREAKS As String = PAT_VALUE_BREAKS
    Private Const PAT_PLURAL_BREAKS As String = PAT_VALUE_BREAKS
    Private Const PAT_COMMENT_BREAKS As String = PAT_VALUE_BREAKS
    Private Const PAT_CONTEXT_BREAKS As String = PAT_VALUE_BREAKS
    Private Const REP_VALUE_PREFIX As String = ""
    Private Const REP_VALUE_QUOTES As String = "$1"
    Private Const REP_TRANSLATION_PREFIX As String = ""
    Private Const REP_TRANSLATION_QUOTES As String = "$1"
    Private Const REP_PLURAL_ID_PREFIX As String = ""
    Private Const REP_PLURAL_ID_QUOTES As String = "$1"
    Private Const REP_PLURAL_PREFIX As String = ""
    Private Const REP_PLURAL_QUOTES As String = "$1"
    Private Const REP_CONTEXT_PREFIX As String = ""
    Private Const REP_CONTEXT_QUOTES As String = "$1"
    Private Const REP_CONTINUED_QUOTES As String = "$1"
    Private Const REP_COMMENT_PREFIX As String = ""
    Private Const REP_COMMENT_QUOTES As String = "$1"
    ''' <summary>
    ''' Replaces the "#." prefix with a line feed rather than removing it, which puts each extracted
    ''' comment on its own line when it is appended.
    ''' </summary>
    Private Const REP_COMMENT_MORE_PREFIX As String = vbLf
    Private Const REP_FLAGS_PREFIX As String = ""
    Private Const REP_REFERENCE_PREFIX As String = ""
    Private Const REP_PREVIOUS_PREFIX As String = ""
    Private Const REP_PLURAL_FORMS_VALUE As String = "$1"
    ''' <summary>
    ''' Normalises every comma, together with the blanks around it, to a comma and one blank.
    ''' </summary>
    Private Const REP_UNMATCHED_FLAGS As String = ", "
    Private Const REP_VALUE_ESCAPES As String = "$1"
    Private Const REP_PLURAL_ID_ESCAPES As String = "$1"
    Private Const REP_TRANSLATION_ESCAPES As String = "$1"
    Private Const REP_PLURAL_ESCAPES As String = "$1"
    Private Const REP_COMMENT_ESCAPES As String = "$1"
    Private Const REP_CONTEXT_ESCAPES As String = "$1"
    ''' <summary>
    ''' "$1" puts back the even run of backslashes that came before the escaped n, and only the \n
    ''' itself becomes a line feed.
    ''' </summary>
    Private Const REP_VALUE_BREAKS As String = "$1" & vbLf
    Private Const REP_PLURAL_ID_BREAKS As String = "$1" & vbLf
    Private Const REP_TRANSLATION_BREAKS As String = "$1" & vbLf
    Private Const REP_PLURAL_BREAKS As String = "$1" & vbLf
    Private Const REP_COMMENT_BREAKS As String = "$1" & vbLf
    Private Const REP_CONTEXT_BREAKS As String = "$1" & vbLf

    ' LoadFile: the reference file, lines "number<TAB>column<TAB>text" numbered from 1. Its first
    ' line holds the dictionary's byte size and SHA-512 hex digest, each later line the translation
    ' of the next matched entry.
    Private Const PAT_REF_LINE As String = "^\d+\t"
    ''' <summary>
    ''' Strips the tab from the matched "12\t", leaving "12" for Convert.ToInt64.
    ''' </summary>
    Private Const PAT_REF_LINE_NUMBER As String = "\t$"
    ''' <summary>
    ''' Removes the first number and its tab, so the column match then runs on the rest of the line.
    ''' </summary>
    Private Const PAT_REF_LINE_PREFIX As String = "^\d+\t"
    Private Const PAT_REF_COLUMN As String = "^\d+\t"
    Private Const PAT_REF_COLUMN_NUMBER As String = "\t$"
    Private Const PAT_REF_COLUMN_PREFIX As String = "^\d+\t"
    ''' <summary>
    ''' Any non-whitespace character makes an unparsed reference line count as missing. Lines that
    ''' are blank or hold only whitespace are passed over silently.
    ''' </summary>
    Private Const PAT_REF_CONTENT As String = "\S"
    ''' <summary>
    ''' Lines that begin with "#" still set the missing-line state, but they are not logged one by
    ''' one.
    ''' </summary>
    Private Const PAT_REF_IGNORABLE As String = "^\s*#"
    ''' <summary>
    ''' All whitespace is removed from the stored hash line before comparing, so "1234 ab..." equals
    ''' the computed "1234ab...".
    ''' </summary>
    Private Const PAT_REF_HASH As String = "\s+"
    Private Const REP_REF_LINE_NUMBER As String = ""
    Private Const REP_REF_LINE_PREFIX As String = ""
    Private Const REP_REF_COLUMN_NUMBER As String = ""
    Private Const REP_REF_COLUMN_PREFIX As String = ""
    Private Const REP_REF_HASH As String = ""
    Private Const NO_HASH As String = ""
    Private Const REF_LINE_START As Integer = 0
    Private Const REF_LINE_FIRST As Integer = 1
    Private Const REF_LINE_STEP As Integer = 1
    Private Const REF_CHECK_FROM_LINE As Integer = REF_LINE_FIRST
    Private Const REF_HASH_INDEX As Integer = 0
    Private Const MIN_REF_LINES As Integer = REF_HASH_INDEX + 1
    Private Const INIT_REF_INDEX As Integer = REF_HASH_INDEX
    Private Const REF_INDEX_STEP As Integer = 1
    ''' <summary>
    ''' The replacement is taken only while the index is at most Count - 1. Once the lines run out,
    ''' matched entries keep the msgstr from the merge file.
    ''' </summary>
    Private Const REF_LAST_OFFSET As Integer = 1
    ' Every line but the hash line pairs with one matched entry.
    Private Const REF_COUNT_OFFSET As Integer = 1
    ''' <summary>
    ''' A 64-byte SHA-512 digest times 8 gives the "512" shown in the status message.
    ''' </summary>
    Private Const HASH_BITS_PER_BYTE As Integer = 8
    ''' <summary>
    ''' Only the first 16 characters of the digest text go to the status line; the full text is used
    ''' for the comparison.
    ''' </summary>
    Private Const HASH_PREVIEW_LENGTH As Integer = 16

    ' LoadFile: counts, bounds and indices (lines are numbered from 1; the lists from 0).
    Private Const PROGRESS_INTERVAL As Integer = 1000
    ''' <summary>
    ''' A status message is shown whenever the count of lines read so far is a multiple of 1000,
    ''' including 0 before the first line is read.
    ''' </summary>
    Private Const PROGRESS_FACTOR As Integer = PROGRESS_INTERVAL
    Private Const READ_LINE_START As Integer = 0
    Private Const LINE_STEP As Integer = 1
    ' Gettext languages have at most six plural forms; without a header, two.
    Private Const MIN_PLURAL_FORMS As Integer = 1
    ''' <summary>
    ''' Bounds the header's nplurals check and sizes the plural array. The per-entry plural check
    ''' uses whatever nplurals value the header gave, even one outside this range.
    ''' </summary>
    Private Const MAX_PLURAL_FORMS As Integer = 6
    ''' <summary>
    ''' Until a header with nplurals has been read, an entry with msgid_plural may carry up to two
    ''' plural translations without a warning.
    ''' </summary>
    Private Const INIT_MAX_PLURALS As Integer = 2
    Private Const MAX_PLURAL_TRANSLATIONS As Integer = MAX_PLURAL_FORMS
    ''' <summary>
    ''' strPlurals is declared with upper bound 5, which gives slots 0 to 5: six plural
    ''' translations.
    ''' </summary>
    Private Const MAX_PLURAL_LINES As Integer = MAX_PLURAL_TRANSLATIONS - 1
    Private Const PLURAL_STEP As Integer = 1
    ''' <summary>
    ''' lngPluralCount counts from 1, so the translation it counts is kept in slot lngPluralCount -
    ''' 1.
    ''' </summary>
    Private Const PLURAL_INDEX_OFFSET As Integer = 1
    Private Const MIN_PLURAL_TRANSLATIONS As Integer = 1
    Private Const FIRST_PLURAL_TRANSLATION As Integer = 0
    Private Const LAST_PLURAL_TRANSLATION_OFFSET As Integer = 1
    Private Const MIN_PLURAL_COPY As Integer = 1
    Private Const FIRST_PLURAL_COPY As Integer = 0
    Private Const LAST_PLURAL_COPY_OFFSET As Integer = 1
    Private Const NO_PLURAL_TRANSLATIONS As Integer = 0
    Private Const NO_PLURAL_ID As String = ""
    Private Const NO_PLURAL_ID_SET As String = NO_PLURAL_ID
    Private Const REFERENCE_STEP As Integer = 1
    ''' <summary>
    ''' Appended before reference items are matched, so the last item also has a blank after it.
    ''' </summary>
    Private Const REFERENCE_SUFFIX As String = " "
    Private Const REFERENCE_OPEN As String = ""
    ''' <summary>
    ''' Each "#:" line's text ends with a line feed in strReferences, so an entry's References field
    ''' keeps one line per source "#:" line.
    ''' </summary>
    Private Const REFERENCE_CLOSE As String = vbLf
    Private Const STRING_STEP As Integer = 1
    Private Const MIN_DUPLICATE_CHECK As Integer = 1
    Private Const FIRST_DUPLICATE_INDEX As Integer = 0
    Private Const LAST_DUPLICATE_OFFSET As Integer = 1
    Private Const DUPLICATE_STEP As Integer = 1
    Private Const LIMIT_STEP As Integer = 1
    Private Const PERMISSION_LIMIT_STEP As Integer = 1
    ''' <summary>
    ''' When the key array is full it grows to the entry count plus 100. With 101 entries the ReDim
    ''' gives indexes 0 to 201, and no resize is needed again until entry 202.
    ''' </summary>
    Private Const KEYS_GROWTH As Integer = 100
    Private Const FIRST_KEY_INDEX As Integer = 0
    Private Const LAST_KEY_OFFSET As Integer = 1
    Private Const NEW_KEY_OFFSET As Integer = 1
    Private Const NEW_STRING_OFFSET As Integer = 1
    Private Const MIN_MERGE_CHECK As Integer = 1
    Private Const FIRST_MERGE_INDEX As Integer = 0
    Private Const LAST_MERGE_OFFSET As Integer = 1
    Private Const MATCH_STEP As Integer = 1
    Private Const MERGE_LIMIT_STEP As Integer = 1
    Private Const MERGE_PERMISSION_LIMIT_STEP As Integer = 1
    Private Const MERGE_KEYS_GROWTH As Integer = KEYS_GROWTH
    Private Const MERGE_FIRST_KEY_INDEX As Integer = 0
    Private Const MERGE_LAST_KEY_OFFSET As Integer = 1
    Private Const MERGE_NEW_KEY_OFFSET As Integer = 1
    Private Const MERGE_NEW_STRING_OFFSET As Integer = 1

    ' LoadFile: start and reset values. A line marker of 0 is no line, since lines count from 1.
    Private Const NO_VALUE_LINE As Integer = 0
    ''' <summary>
    ''' A line marker holds the number of the last line that gave or extended its item. Because a
    ''' continuation must come on the very next line, markers are never reset between entries.
    ''' </summary>
    Private Const NO_PLURAL_ID_LINE As Integer = 0
    Private Const NO_TRANSLATION_LINE As Integer = 0
    Private Const NO_PLURAL_LINE As Integer = 0
    Private Const NO_CONTEXT_LINE As Integer = 0
    Private Const NO_COMMENT_LINE As Integer = 0
    Private Const VALUE_LINE_UNSET As Integer = NO_VALUE_LINE
    Private Const PLURAL_ID_LINE_UNSET As Integer = NO_PLURAL_ID_LINE
    Private Const TRANSLATION_LINE_UNSET As Integer = NO_TRANSLATION_LINE
    Private Const PLURAL_LINE_UNSET As Integer = NO_PLURAL_LINE
    Private Const CONTEXT_LINE_UNSET As Integer = NO_CONTEXT_LINE
    Private Const COMMENT_LINE_UNSET As Integer = NO_COMMENT_LINE
    ''' <summary>
    ''' The offset 1 means a continuation line attaches to an item only if that item's last line is
    ''' directly above it.
    ''' </summary>
    Private Const VALUE_LINE_NEXT As Integer = 1
    Private Const PLURAL_ID_LINE_NEXT As Integer = 1
    Private Const TRANSLATION_LINE_NEXT As Integer = 1
    Private Const PLURAL_LINE_NEXT As Integer = 1
    Private Const CONTEXT_LINE_NEXT As Integer = 1
    Private Const COMMENT_LINE_NEXT As Integer = 1
    Private Const INIT_LINE As String = ""
    Private Const INIT_VALUE As String = ""
    Private Const INIT_UNMATCHED As String = ""
    Private Const INIT_LOADED_COUNT As Integer = 0
    Private Const INIT_STRING_COUNT As Integer = 0
    ''' <summary>
    ''' Keeps 0 until the first missing reference line is found, which is safe because expected line
    ''' numbers start at 1.
    ''' </summary>
    Private Const INIT_FIRST_MISSING As Integer = 0
    Private Const NO_FIRST_MISSING As Integer = INIT_FIRST_MISSING
    Private Const INIT_CONTEXT As String = ""
    Private Const INIT_COMMENT As String = ""
    Private Const INIT_TRANSLATION As String = ""
    Private Const INIT_PLURAL_COUNT As Integer = 0
    Private Const INIT_FLAGS As String = ""
    Private Const INIT_REFERENCE_COUNT As Integer = 0
    Private Const INIT_REFERENCES As String = ""
    Private Const INIT_PREVIOUS As String = ""
    Private Const INIT_MATCHES As Integer = 0
    Private Const NO_MATCHES As Integer = INIT_MATCHES
    Private Const NO_FLAGS As String = ""
    Private Const NO_PREVIOUS As String = ""
    ''' <summary>
    ''' An entry whose value is empty is treated as the file header and is never stored.
    ''' </summary>
    Private Const EMPTY_VALUE As String = ""
    Private Const EMPTY_TRANSLATION As String = ""
    Private Const EMPTY_MERGE_TRANSLATION As String = ""
    Private Const RESET_TRANSLATION As String = ""
    Private Const RESET_FLAGS As String = ""
    Private Const RESET_PREVIOUS As String = ""
    Private Const RESET_PREVIOUS_ENTRY As String = ""
    Private Const RESET_PREVIOUS_MERGE As String = ""
    Private Const RESET_REFERENCE_COUNT As Integer = 0
    Private Const RESET_REFERENCES As String = ""
    Private Const RESET_CONTEXT As String = ""
    Private Const RESET_COMMENT As String = ""
    Private Const RESET_PLURAL_COUNT As Integer = 0

    ' LoadFile: separators and report lines (character codes: 9 tab, 10 line feed, 13 carriage
    ' return, 44 comma). Flags are joined with commas, the tokens TakeFirstToken splits; the
    ' listed, skipped and unmatched reports hold one line per entry, its fields tab-separated.
    Private Const FLAG_SEPARATOR_CHAR As Integer = 44
    ''' <summary>
    ''' Several "#|" lines in one entry are joined with a line feed.
    ''' </summary>
    Private Const PREVIOUS_SEPARATOR_CHAR As Integer = 10
    Private Const LISTED_PREFIX_CHAR As Integer = 9
    Private Const LISTED_PREFIX As String = ""
    Private Const LISTED_ITEM_CHAR As Integer = 9
    Private Const LISTED_ITEM_PREFIX As String = ""
    Private Const LISTED_END_CHAR As Integer = 10
    Private Const SKIPPED_PREFIX_CHAR As Integer = 9
    Private Const SKIPPED_PREFIX As String = ""
    Private Const SKIPPED_ITEM_CHAR As Integer = 9
    Private Const SKIPPED_ITEM_PREFIX As String = ""
    Private Const SKIPPED_END_CHAR As Integer = 10
    Private Const UNMATCHED_PREFIX As String = ""
    Private Const UNMATCHED_SEPARATOR_CHAR As Integer = 9
    Private Const UNMATCHED_TRANSLATION_PREFIX As String = ""
    Private Const UNMATCHED_FLAGS_SEPARATOR_CHAR As Integer = 9
    Private Const UNMATCHED_FLAGS_PREFIX As String = ""
    ''' <summary>
    ''' Each unmatched entry ends with a carriage return and a line feed.
    ''' </summary>
    Private Const UNMATCHED_END_CHAR As Integer = 13
    Private Const UNMATCHED_LINE_END_CHAR As Integer = 10

    ' Filler state: these feed only a counter that nothing reads.
    Private INIT_PROCESSED, PROCESSED_STEP, MERGE_PROCESSED_STEP, TEXT_PROCESSED_STEP As Integer

    ''' <summary>The entries of the last merged file that matched nothing and had no translation, one line each.</summary>
    Public strUnmatchedEntries As String
    ''' <summary>The entries with a text that the last LoadFile read; 0 after a load that failed.</summary>
    Public lngLoadedStrings As Integer

    ''' <summary>
    ''' strPrefix is placed before some of the log and status messages. bQuiet suppresses the
    ''' progress, status and log lines it guards; warnings, the reference-file log line and the hash
    ''' messages are shown regardless.
    ''' </summary>
    Public Sub LoadFile(strFilePath As String, strFileType As String, strReferenceFile As String, strPrefix As String, bQuiet As Boolean)

        '
        ' Loads a string file and checks it against an optional reference file
        '

        strUnmatchedEntries = INIT_UNMATCHED
        ' Both module results are reset before any work. A load that fails therefore leaves
        ' lngLoadedStrings at 0 and strUnmatchedEntries with only the lines collected before the
        ' failure.
        lngLoadedStrings = INIT_LOADED_COUNT
        Dim lngLine As Integer
        Dim strLine As String = INIT_LINE
        Dim strValue As String = INIT_VALUE
        Dim lngIndex As Integer
        Dim lngStringCount As Integer = INIT_STRING_COUNT
        Dim lngProcessed As Integer = INIT_PROCESSED
        Dim lngRefIndex As Integer = INIT_REF_INDEX
        Dim colReferenceLines As ArrayList
        colReferenceLines = New ArrayList
        colReferenceLines.Clear()

        If bQuiet = False Then
            WriteStatus(strPrefix & MSG_LOADING)
            ' The load mode in Module1.Stats is updated only for loads that are not quiet.
            SetLoadMode(strFileType, Module1.Stats.Mode)
            WriteStatus(MSG_PLEASE_WAIT)
            WriteLog(strFilePath)
        End If

        Dim bMissingLines As Boolean = False
        Dim lngFirstMissing As Integer = INIT_FIRST_MISSING
        ' Set as soon as the reference file exists, even if reading it then fails. The count check
        ' after the loop still runs against whatever lines were collected.
        Dim bHasReference As Boolean = False
        ' Holds across entries: a header's nplurals applies to every entry after it, and entries
        ' before the header are checked against 2.
        Dim lngMaxPlurals As Integer = INIT_MAX_PLURALS

        Dim xRead As IO.StreamReader
        Dim rMatch As Match
        Dim bLineFound As Boolean
        Dim strRawLine As String
        Dim bytHash() As Byte
        Dim strSize As String

        If strReferenceFile <> NO_REFERENCE_FILE Then
            If System.IO.File.Exists(strReferenceFile) Then
                '
                ' Load the reference file
                '
                Try
                    bHasReference = True
                    WriteLog(strPrefix & MSG_LOADING_REFERENCE & strReferenceFile)
                    lngLine = REF_LINE_START
                    xRead = New IO.StreamReader(strReferenceFile, System.Text.Encoding.UTF8)
                    lngLine = REF_LINE_FIRST
                    Do While Not xRead.EndOfStream
                        strLine = xRead.ReadLine()
                        rMatch = Regex.Match(strLine, PAT_REF_LINE, RegexOptions.IgnoreCase)
                        bLineFound = False
                        strRawLine = strLine
                        If rMatch.Success Then
                            ' For the line "3\t3\tBonjour" the match is "3\t" and strNumber is
                            ' "3".
                            Dim strNumber As String = Regex.Replace(rMatch.Value, PAT_REF_LINE_NUMBER, REP_REF_LINE_NUMBER)
                            strLine = Regex.Replace(strLine, PAT_REF_LINE_PREFIX, REP_REF_LINE_PREFIX)
                            ' The first number must equal the next expected line. A number too
                            ' large for Int64 throws, which ends the reading in the Catch below.
                            If Convert.ToInt64(strNumber) = lngLine Then
                                rMatch = Regex.Match(strLine, PAT_REF_COLUMN, RegexOptions.IgnoreCase)
                                If rMatch.Success Then
                                    Dim strColumn As String = Regex.Replace(rMatch.Value, PAT_REF_COLUMN_NUMBER, REP_REF_COLUMN_NUMBER)
                                    strLine = Regex.Replace(strLine, PAT_REF_COLUMN_PREFIX, REP_REF_COLUMN_PREFIX)
                                    If Convert.ToInt64(strColumn) = lngLine Then
                                        ' Only the text after the second tab is stored; for the
                                        ' example that is "Bonjour". The expected line then moves
                                        ' on to 4.
                                        colReferenceLines.Add(strLine)
                                        lngLine = lngLine + REF_LINE_STEP
                                        bLineFound = True
                                    End If
                                End If
                            End If
                        End If
                        ' lngLine is the line that was due, so an unparsed line is recorded as
                        ' missing under the number it should have carried.
                        If lngLine >= REF_CHECK_FROM_LINE Then
                            If Regex.IsMatch(strRawLine, PAT_REF_CONTENT) Then
                                If Not bLineFound Then
                                    bMissingLines = True
                                    ' Only the first missing line number is kept for the warning.
                                    If lngFirstMissing = NO_FIRST_MISSING Then
                                        lngFirstMissing = lngLine
                                    End If
                                    If Not Regex.IsMatch(strRawLine, PAT_REF_IGNORABLE) Then
                                        WriteLog(MSG_REF_LINE_SKIPPED & strRawLine)
                                    End If
                                End If
                            End If
                        End If
                    Loop
                    xRead.Close()
                    If bMissingLines Then
                        ' One warning per load names the first missing line; each skipped line was
                        ' already logged on its own.
                        AddWarning(MSG_REF_MISMATCH_AT & lngFirstMissing.ToString())
                    End If
                Catch ex As Exception
                    ' If the constructor threw, xRead is still Nothing and nothing is closed.
                    If xRead IsNot Nothing Then xRead.Close()
                    AddWarning(MSG_REF_READ_ERROR & lngLine.ToString())
                End Try

                '
                ' Compare the file hash with the one stored in the reference file
                '
                Try
                    ' At least the hash line is needed. Any exception inside this block, such as
                    ' an unreadable dictionary file, is dropped without a message, and the load
                    ' continues.
                    If colReferenceLines.Count >= MIN_REF_LINES Then
                        Dim sha As System.Security.Cryptography.SHA512 = System.Security.Cryptography.SHA512.Create()
                        ' The whole dictionary file is read into memory. Its size is taken before
                        ' bytHash is reused to hold the digest.
                        bytHash = System.IO.File.ReadAllBytes(strFilePath)
                        strSize = bytHash.Length.ToString()
                        bytHash = sha.ComputeHash(bytHash)
                        ' For the 64-byte digest this shows "SHA-512 of the dictionary: " followed
                        ' by 16 characters of the digest text and "...".
                        WriteStatus(MSG_HASH_PREFIX & (bytHash.Length * HASH_BITS_PER_BYTE).ToString() & MSG_HASH_MIDDLE & Left(Module1.strtohex(bytHash), HASH_PREVIEW_LENGTH) & MSG_HASH_SUFFIX)
                        ' The comparison key is the decimal byte size followed by the hex digest.
                        ' For example, a 1234-byte file gives "1234" directly followed by
                        ' Module1.strtohex of its 64-byte SHA-512 digest.
                        strLine = strSize.ToString() & Module1.strtohex(bytHash)
                        WriteStatus(MSG_HASH_DONE)
                        If strLine <> NO_HASH And Regex.Replace(CStr(colReferenceLines(REF_HASH_INDEX)), PAT_REF_HASH, REP_REF_HASH) = strLine Then
                            WriteLog(MSG_REF_MATCHES)
                        Else
                            ' A mismatch is only logged. The per-entry reference translations are
                            ' applied whatever the outcome.
                            WriteLog(MSG_REF_OUTDATED)
                        End If
                    Else
                        ' Raised when no reference line parsed, so the file has no hash line to
                        ' compare against.
                        AddWarning(MSG_REF_EMPTY)
                    End If
                Catch ex As Exception
                End Try
            Else
                ' A missing reference file is only logged. bHasReference stays False, so no
                ' reference checks or replacements follow.
                WriteLog(MSG_REF_NOT_FOUND)
            End If
        End If

        '
        ' Load the string file
        '
        Dim xReadSource As IO.StreamReader = Nothing
        Try
            Dim strContext As String = INIT_CONTEXT
            Dim strComment As String = INIT_COMMENT
            Dim strTranslation As String = INIT_TRANSLATION
            ' strPlurals is reused for every entry. Only lngPluralCount is reset, so slots beyond
            ' the current count are never read.
            Dim strPlurals(MAX_PLURAL_LINES) As String
            Dim lngPluralCount As Integer = INIT_PLURAL_COUNT
            Dim bMarked As Boolean = False
            Dim strFlags As String = INIT_FLAGS
            Dim lngReferenceCount As Integer = INIT_REFERENCE_COUNT
            Dim strReferences As String = INIT_REFERENCES
            Dim strPrevious As String = INIT_PREVIOUS
            Dim udtEntry As Module1.LocalizationEntry
            ' udtEntry is cleared here and after each finished entry, so fields an entry does not
            ' set keep their reset values.
            Module1.ResetRecord(udtEntry)
            If bQuiet = False Then
                WriteStatus(strPrefix & MSG_READING)
            End If
            ' These markers let a continuation line find the item it extends, as described for the
            ' *_LINE_NEXT constants.
            Dim lngPluralLine As Integer = NO_PLURAL_LINE
            Dim lngPluralIdLine As Integer = NO_PLURAL_ID_LINE
            Dim lngTranslationLine As Integer = NO_TRANSLATION_LINE
            Dim lngValueLine As Integer = NO_VALUE_LINE
            Dim lngContextLine As Integer = NO_CONTEXT_LINE
            Dim lngCommentLine As Integer = NO_COMMENT_LINE
            ' The dictionary is read as UTF-8.
            xReadSource = New IO.StreamReader(strFilePath, System.Text.Encoding.UTF8)
            lngLine = READ_LINE_START
            Do While Not xReadSource.EndOfStream
                ' The division gives a Double that Math.Round brings back to whole thousands. At
                ' lngLine 2000 the test is 2000 = 2000 and succeeds; at 1500 it gives 2000 and
                ' fails.
                If Math.Round(Math.Round(lngLine / PROGRESS_INTERVAL) * PROGRESS_FACTOR) = lngLine Then
                    WriteStatus(MSG_PROGRESS)
                End If
                ' The counter is advanced before reading, so lngLine is the 1-based number of the
                ' line just read.
                lngLine = lngLine + LINE_STEP
                strLine = xReadSource.ReadLine()

                ' Source value
                Dim rValue As Match = Regex.Match(strLine, PAT_VALUE, RegexOptions.IgnoreCase)
                If rValue.Success Then
                    ' IgnoreCase lets the keyword match in any case, such as "MSGID".
                    strValue = Regex.Replace(strLine, PAT_VALUE_PREFIX, REP_VALUE_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_VALUE_QUOTES, REP_VALUE_QUOTES)
                    ' A second msgid line in the same entry replaces the value; it is not
                    ' appended.
                    udtEntry.value = strValue
                    lngValueLine = lngLine
                End If

                ' Translation
                Dim rTranslation As Match = Regex.Match(strLine, PAT_TRANSLATION, RegexOptions.IgnoreCase)
                If rTranslation.Success Then
                    strValue = Regex.Replace(strLine, PAT_TRANSLATION_PREFIX, REP_TRANSLATION_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_TRANSLATION_QUOTES, REP_TRANSLATION_QUOTES)
                    ' The translation keeps its escapes until the entry ends and both text passes
                    ' run.
                    strTranslation = strValue
                    lngTranslationLine = lngLine
                End If

                ' Plural source value
                Dim rPluralId As Match = Regex.Match(strLine, PAT_PLURAL_ID, RegexOptions.IgnoreCase)
                If rPluralId.Success Then
                    strValue = Regex.Replace(strLine, PAT_PLURAL_ID_PREFIX, REP_PLURAL_ID_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_PLURAL_ID_QUOTES, REP_PLURAL_ID_QUOTES)
                    ' Setting Plural makes the entry a plural one for the plural-count check at
                    ' the entry's end.
                    udtEntry.Plural = strValue
                    lngPluralIdLine = lngLine
                End If

                ' Plural translations
                Dim rPlural As Match = Regex.Match(strLine, PAT_PLURAL, RegexOptions.IgnoreCase)
                If rPlural.Success Then
                    strValue = Regex.Replace(strLine, PAT_PLURAL_PREFIX, REP_PLURAL_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_PLURAL_QUOTES, REP_PLURAL_QUOTES)
                    ' The warning is raised before the next slot is used; the count still rises
                    ' after it.
                    If lngPluralCount >= MAX_PLURAL_TRANSLATIONS Then
                        AddWarning(MSG_TOO_MANY_PLURALS)
                    End If
                    lngPluralCount = lngPluralCount + PLURAL_STEP
                    ' The first msgstr[n] makes the count 1 and goes to slot 0; the third goes to
                    ' slot 2.
                    strPlurals(lngPluralCount - PLURAL_INDEX_OFFSET) = strValue
                    lngPluralLine = lngLine
                End If

                ' Comment
                Dim rComment As Match = Regex.Match(strLine, PAT_COMMENT, RegexOptions.IgnoreCase)
                If rComment.Success Then
                    strValue = Regex.Replace(strLine, PAT_COMMENT_PREFIX, REP_COMMENT_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_COMMENT_QUOTES, REP_COMMENT_QUOTES)
                    ' Each "# " line replaces the comment held so far. Only the last translator
                    ' comment is kept, together with the "#." lines directly below it.
                    strComment = strValue
                    lngCommentLine = lngLine
                End If

                ' Context
                Dim rContext As Match = Regex.Match(strLine, PAT_CONTEXT, RegexOptions.IgnoreCase)
                If rContext.Success Then
                    strValue = Regex.Replace(strLine, PAT_CONTEXT_PREFIX, REP_CONTEXT_PREFIX, RegexOptions.IgnoreCase)
                    strValue = Regex.Replace(strValue, PAT_CONTEXT_QUOTES, REP_CONTEXT_QUOTES)
                    strContext = strValue
                    lngContextLine = lngLine
                End If

                ' Continued lines are added to the item on the line before
                Dim rContinued As Match = Regex.Match(strLine, PAT_CONTINUED, RegexOptions.IgnoreCase)
                If rContinued.Success Then
                    strValue = Regex.Replace(strLine, PAT_CONTINUED_QUOTES, REP_CONTINUED_QUOTES)
                    If lngValueLine <> VALUE_LINE_UNSET And lngValueLine + VALUE_LINE_NEXT = lngLine Then
                        udtEntry.value = udtEntry.value & strValue
                        lngValueLine = lngLine
                    ElseIf lngPluralIdLine <> PLURAL_ID_LINE_UNSET And lngPluralIdLine + PLURAL_ID_LINE_NEXT = lngLine Then
                        udtEntry.Plural = udtEntry.Plural & strValue
                        lngPluralIdLine = lngLine
                    ElseIf lngTranslationLine <> TRANSLATION_LINE_UNSET And lngTranslationLine + TRANSLATION_LINE_NEXT = lngLine Then
                        strTranslation &= strValue
                        lngTranslationLine = lngLine
                    ElseIf lngPluralLine <> PLURAL_LINE_UNSET And lngPluralLine + PLURAL_LINE_NEXT = lngLine Then
                        ' A continuation after a msgstr[n] line extends the most recent plural
                        ' slot.
                        strPlurals(lngPluralCount - PLURAL_INDEX_OFFSET) &= strValue
                        lngPluralLine = lngLine
                    ElseIf lngContextLine <> CONTEXT_LINE_UNSET And lngContextLine + CONTEXT_LINE_NEXT = lngLine Then
                        strContext &= strValue
                        lngContextLine = lngLine
                    End If
                End If

                ' Further comment lines
                Dim rCommentMore As Match = Regex.Match(strLine, PAT_COMMENT_MORE, RegexOptions.IgnoreCase)
                If rCommentMore.Success Then
                    strValue = Regex.Replace(strLine, PAT_COMMENT_MORE_PREFIX, REP_COMMENT_MORE_PREFIX)
                    ' A "#." line is kept only directly below the "# " line or below a "#." line
                    ' already appended. Otherwise it is dropped, and a "#." block without a "# "
                    ' line above it leaves the comment empty.
                    If lngCommentLine <> COMMENT_LINE_UNSET And lngCommentLine + COMMENT_LINE_NEXT = lngLine Then
                        strComment &= strValue
                        lngCommentLine = lngLine
                    End If
                End If

                ' Flags
                Dim rFlags As Match = Regex.Match(strLine, PAT_FLAGS, RegexOptions.IgnoreCase)
                If rFlags.Success Then
                    strValue = Regex.Replace(strLine, PAT_FLAGS_PREFIX, REP_FLAGS_PREFIX, RegexOptions.IgnoreCase)
                    If strFlags <> NO_FLAGS Then
                        ' "#, fuzzy" followed by "#, c-format" gives the flag string
                        ' "fuzzy,c-format".
                        strFlags &= Chr(FLAG_SEPARATOR_CHAR)
                    End If
                    strFlags &= strValue
                End If

                ' References
                Dim colMatches As MatchCollection
                Dim rReferences As Match = Regex.Match(strLine, PAT_REFERENCES, RegexOptions.IgnoreCase)
                If rReferences.Success Then
                    ' The items are only counted here; the text of the line itself is stored
                    ' below.
                    colMatches = Regex.Matches(strLine & REFERENCE_SUFFIX, PAT_REFERENCE_ITEM, RegexOptions.IgnoreCase)
                    lngReferenceCount = lngReferenceCount + colMatches.Count
                    If Not Regex.IsMatch(strLine, PAT_REFERENCE_COUNTED) Then
                        lngReferenceCount = lngReferenceCount + REFERENCE_STEP
                    End If
                    ' For "#: a.pas:12 b.pas:3" this appends "a.pas:12 b.pas:3" and a line feed.
                    strReferences = strReferences & REFERENCE_OPEN & Regex.Replace(strLine, PAT_REFERENCE_PREFIX, REP_REFERENCE_PREFIX) & REFERENCE_CLOSE
                End If

                ' Previous value
                If Regex.Match(strLine, PAT_PREVIOUS, RegexOptions.IgnoreCase).Success Then
                    strValue = Regex.Replace(strLine, PAT_PREVIOUS_PREFIX, REP_PREVIOUS_PREFIX, RegexOptions.IgnoreCase)
                    If strPrevious <> NO_PREVIOUS Then
                        strPrevious &= Chr(PREVIOUS_SEPARATOR_CHAR)
                    End If
                    strPrevious &= strValue
                End If

                If Regex.IsMatch(strLine, PAT_MARKER, RegexOptions.IgnoreCase) Then
                    ' bMarked stays True until the entry ends, even if the fuzzy line comes after
                    ' the msgid.
                    bMarked = True
                End If

                '
                ' End of an entry
                '
                If Regex.IsMatch(strLine, PAT_ENTRY_END) Or xReadSource.EndOfStream Then
                    ' An empty value sends the block to the header branch. A run of blank lines
                    ' therefore lands there with empty texts and changes nothing.
                    If udtEntry.value <> EMPTY_VALUE Then
                        ' Line feeds are decoded before the quote and backslash escapes. In the
                        ' other order, an escaped backslash followed by n would first become \n
                        ' and then wrongly turn into a line feed.
                        udtEntry.value = Regex.Replace(udtEntry.value, PAT_VALUE_BREAKS, REP_VALUE_BREAKS)
                        udtEntry.Plural = Regex.Replace(udtEntry.Plural, PAT_PLURAL_ID_BREAKS, REP_PLURAL_ID_BREAKS)
                        strTranslation = Regex.Replace(strTranslation, PAT_TRANSLATION_BREAKS, REP_TRANSLATION_BREAKS)
                        strComment = Regex.Replace(strComment, PAT_COMMENT_BREAKS, REP_COMMENT_BREAKS)
                        strContext = Regex.Replace(strContext, PAT_CONTEXT_BREAKS, REP_CONTEXT_BREAKS)
                        ' Turns \" into " and \\ into \ in one pass, so "a\\\"b" becomes a\"b.
                        udtEntry.value = Regex.Replace(udtEntry.value, PAT_VALUE_ESCAPES, REP_VALUE_ESCAPES)
                        udtEntry.Plural = Regex.Replace(udtEntry.Plural, PAT_PLURAL_ID_ESCAPES, REP_PLURAL_ID_ESCAPES)
                        strTranslation = Regex.Replace(strTranslation, PAT_TRANSLATION_ESCAPES, REP_TRANSLATION_ESCAPES)
                        If lngPluralCount >= MIN_PLURAL_TRANSLATIONS Then
                            ' Only the slots filled for this entry are decoded.
                            For i As Integer = FIRST_PLURAL_TRANSLATION To lngPluralCount - LAST_PLURAL_TRANSLATION_OFFSET
                                strPlurals(i) = Regex.Replace(strPlurals(i), PAT_PLURAL_BREAKS, REP_PLURAL_BREAKS)
                                strPlurals(i) = Regex.Replace(strPlurals(i), PAT_PLURAL_ESCAPES, REP_PLURAL_ESCAPES)
                            Next
                        End If
                        ' And binds tighter than Or here. An entry passes with no msgid_plural and
                        ' no plural translations, or with msgid_plural and at most lngMaxPlurals
                        ' of them. With nplurals=3, four msgstr[n] lines warn, and a msgstr[0]
                        ' without msgid_plural warns too.
                        If Not (udtEntry.Plural = NO_PLURAL_ID And lngPluralCount = NO_PLURAL_TRANSLATIONS Or udtEntry.Plural <> NO_PLURAL_ID_SET And lngPluralCount <= lngMaxPlurals) Then
                            AddWarning(MSG_PLURAL_COUNT_MISMATCH)
                        End If
                        strComment = Regex.Replace(strComment, PAT_COMMENT_ESCAPES, REP_COMMENT_ESCAPES)
                        strContext = Regex.Replace(strContext, PAT_CONTEXT_ESCAPES, REP_CONTEXT_ESCAPES)
                        ' This counts every entry that has a value, including skipped, duplicate
                        ' and over-limit ones. lngLoadedStrings therefore does not equal the
                        ' number of entries added to gStringEntries.
                        lngStringCount = lngStringCount + STRING_STEP
                        ' Context and comment are attached only after both decoding passes have
                        ' run.
                        udtEntry.Context = strContext
                        udtEntry.ReferenceCount = lngReferenceCount
                        udtEntry.References = strReferences
                        udtEntry.Comment = strComment
                        ' The key drives both the duplicate scan and the merge match. With
                        ' KeyIncludesFile off, it is built with an empty file argument.
                        If Module1.Options.KeyIncludesFile Then
                            udtEntry.EntryKey = MakeResourceKey(udtEntry.value, udtEntry.Context, strFilePath)
                        Else
                            udtEntry.EntryKey = MakeResourceKey(udtEntry.value, udtEntry.Context, DEFAULT_KEY_FILE)
                        End If

                        ' "PO" and "POTRAN" share this path; "MERGE" and "TEXT" skip it and are
                        ' handled further down.
                        If strFileType = FILE_TYPE_STRINGS Or strFileType = FILE_TYPE_STRINGS_ALT Then
                            lngProcessed = lngProcessed + PROCESSED_STEP
                            udtEntry.Translation = strTranslation
                            udtEntry.Marked = bMarked
                            udtEntry.Flags = strFlags
                            ' Only "PO" copies plural translations. A "POTRAN" entry's Parts and
                            ' Number3 keep their reset values.
                            If strFileType = FILE_TYPE_WITH_PLURALS Then
                                If lngPluralCount >= MIN_PLURAL_COPY Then
                                    ' Number3 holds how many plural translations were copied into
                                    ' Parts, which are filled from slot 0 upward.
                                    udtEntry.Number3 = lngPluralCount
                                    For m As Integer = FIRST_PLURAL_COPY To lngPluralCount - LAST_PLURAL_COPY_OFFSET
                                        udtEntry.Parts(m) = strPlurals(m)
                                    Next
                                End If
                            End If
                            udtEntry.Previous = strPrevious
                            ' Clears the pending previous text once it is stored, so it cannot
                            ' pass to the next entry.
                            strPrevious = RESET_PREVIOUS_ENTRY
                            ' A translation of only whitespace is stored as empty.
                            If Regex.IsMatch(udtEntry.Translation, PAT_EMPTY_TRANSLATION) Then
                                udtEntry.Translation = EMPTY_TRANSLATION
                            End If

                            ' Flagged strings are listed
                            If Regex.IsMatch(udtEntry.Flags, PAT_FLAG_LISTED, RegexOptions.IgnoreCase) Then
                                ' Each listed entry adds one line to ListedStrings: a tab and the
                                ' value, then a tab before each token Module1.TakeFirstToken puts
                                ' in token1Head, and a closing line feed.
                                udtEntry.IsListed = True
                                Module1.ListedStrings.Append(Chr(LISTED_PREFIX_CHAR) & LISTED_PREFIX & udtEntry.value)
                                Dim strListedFlags As String = udtEntry.Flags
                                ' TakeFirstToken is given a local copy, so whatever it does to its
                                ' argument leaves udtEntry.Flags intact.
                                While Module1.TakeFirstToken(strListedFlags)
                                    Module1.ListedStrings.Append(Chr(LISTED_ITEM_CHAR) & LISTED_ITEM_PREFIX & Module1.token1Head)
                                End While
                                Module1.ListedStrings.Append(Chr(LISTED_END_CHAR))
                            End If
                            ' Skipped strings are listed and not added
                            If Regex.IsMatch(udtEntry.Flags, PAT_FLAG_SKIPPED, RegexOptions.IgnoreCase) Then
                                ' Skipped entries fill SkippedStrings in the same line format and
                                ' are then kept out of gStringEntries.
                                udtEntry.IsSkipped = True
                                Module1.SkippedStrings.Append(Chr(SKIPPED_PREFIX_CHAR) & SKIPPED_PREFIX & udtEntry.value)
                                Dim strSkippedFlags As String = udtEntry.Flags
                                While Module1.TakeFirstToken(strSkippedFlags)
                                    Module1.SkippedStrings.Append(Chr(SKIPPED_ITEM_CHAR) & SKIPPED_ITEM_PREFIX & Module1.token1Head)
                                End While
                                Module1.SkippedStrings.Append(Chr(SKIPPED_END_CHAR))
                            End If

                            ' Entries that are not skipped go through the duplicate scan first,
                            ' then the size limits.
                            If Not udtEntry.IsSkipped Then
                                Dim bDuplicate As Boolean = False
                                If Module1.gStringEntries.Count >= MIN_DUPLICATE_CHECK Then
                                    For j As Integer = FIRST_DUPLICATE_INDEX To Module1.gStringEntries.Count - LAST_DUPLICATE_OFFSET
                                        ' Every held key is compared without stopping early; one
                                        ' equal key is enough to mark the entry a duplicate.
                                        If udtEntry.EntryKey = Module1.gStringKeys(j) Then
                                            bDuplicate = True
                                        End If
                                    Next
                                End If
                                If bDuplicate Then
                                    If Module1.Options.CountDuplicates Then
                                        ' Duplicates are either counted quietly or warned about,
                                        ' depending on CountDuplicates. In both cases the entry is
                                        ' not added.
                                        Module1.Stats.Duplicates += DUPLICATE_STEP
                                    Else
                                        AddWarning(MSG_DUPLICATE & MSG_DUPLICATE_OPEN & udtEntry.value & MSG_DUPLICATE_CLOSE)
                                    End If
                                Else
                                    ' Only non-duplicate, non-skipped "POTRAN" entries get the
                                    ' New* fields. They are set even when the limit test below
                                    ' then keeps the entry out.
                                    If strFileType = FILE_TYPE_WITH_TRANSLATIONS Then
                                        udtEntry.NewTranslation = strTranslation
                                        udtEntry.NewMarked = bMarked
                                        udtEntry.NewFlags = strFlags
                                    End If
                                    ' Each limit applies only when it is on, and the entry counts
                                    ' as one more. With MaxStrings 100 and 100 entries held, 101
                                    ' <= 100 fails and the entry is dropped without a warning;
                                    ' ItemLimit works the same way.
                                    If (Not Module1.Options.LimitStrings Or Module1.Options.LimitStrings And Module1.gStringEntries.Count + LIMIT_STEP <= Module1.Options.MaxStrings) And (Not modSecurity.LicenseDetails.IsLimited Or modSecurity.LicenseDetails.IsLimited And Module1.gStringEntries.Count + PERMISSION_LIMIT_STEP <= modSecurity.LicenseDetails.ItemLimit) Then
                                        Module1.gStringEntries.Add(udtEntry)
                                        ' ReDim without Preserve discards every stored key, so the
                                        ' loop below rebuilds them all from gStringEntries before the
                                        ' new key is written. gStringKeys must stay index-aligned with
                                        ' gStringEntries, because the duplicate and merge scans read
                                        ' keys only from gStringKeys.
                                        If Module1.gStringKeys.Length <= Module1.gStringEntries.Count Then
                                            ' The resize triggers when the key array has no free
                                            ' slot at the new entry's index. For example, a Length
                                            ' of 101 with 101 entries gives a new array of 202
                                            ' slots.
                                            ReDim Module1.gStringKeys(Module1.gStringEntries.Count + KEYS_GROWTH)
                                            For k As Integer = FIRST_KEY_INDEX To Module1.gStringEntries.Count - LAST_KEY_OFFSET
                                                Module1.gStringKeys(k) = CStr(Module1.gStringEntries(k).EntryKey)
                                            Next
                                        End If
                                        ' The new entry's key goes to the last index, Count - 1,
                                        ' keeping both lists aligned.
                                        Module1.gStringKeys(Module1.gStringEntries.Count - NEW_KEY_OFFSET) = CStr(Module1.gStringEntries(Module1.gStringEntries.Count - NEW_STRING_OFFSET).EntryKey)
                                    End If
                                End If
                            End If
                        End If

                        '
                        ' Merge translations into the strings already loaded
                        '
                        Dim bMatchedOnce As Boolean = False
                        ' Merge entries are matched by key against every entry already held,
                        ' including ones added by earlier merges in the same file.
                        If strFileType = FILE_TYPE_MERGE Then
                            Dim strKey As String = udtEntry.EntryKey
                            Dim lngMatches As Integer = INIT_MATCHES
                            If Module1.gStringEntries.Count >= MIN_MERGE_CHECK Then
                                For lngIndex = FIRST_MERGE_INDEX To Module1.gStringEntries.Count - LAST_MERGE_OFFSET
                                    ' Every held entry with an equal key is updated, not only the
                                    ' first.
                                    If Module1.gStringKeys(lngIndex) = strKey Then
                                        lngProcessed = lngProcessed + MERGE_PROCESSED_STEP
                                        If Not bMatchedOnce Then
                                            ' The reference index moves once per merge entry that
                                            ' matched, however many held entries it matched.
                                            lngRefIndex = lngRefIndex + REF_INDEX_STEP
                                        End If
                                        bMatchedOnce = True
                                        Dim udtExisting As Module1.LocalizationEntry = CType(Module1.gStringEntries(lngIndex), Module1.LocalizationEntry)
                                        udtExisting.NewTranslation = strTranslation
                                        udtExisting.NewMarked = bMarked
                                        udtExisting.NewFlags = strFlags
                                        If bHasReference Then
                                            ' With a reference file of five lines (hash plus
                                            ' four), the first four matched merge entries take
                                            ' their NewTranslation from indexes 1 to 4; any later
                                            ' ones keep the merge file's msgstr.
                                            If lngRefIndex <= colReferenceLines.Count - REF_LAST_OFFSET Then
                                                udtExisting.NewTranslation = CStr(colReferenceLines(lngRefIndex))
                                            End If
                                        End If
                                        ' The changed entry is written back at the same index,
                                        ' which is how the New* fields reach gStringEntries.
                                        Module1.gStringEntries(lngIndex) = udtExisting
                                        lngMatches = lngMatches + MATCH_STEP
                                    End If
                                Next
                            End If
                            ' A merge entry that matched nothing is either added as new or
                            ' reported, depending on its translation.
                            If lngMatches = NO_MATCHES Then
                                ' The whitespace-to-empty step runs only for the PO types, so a
                                ' translation of blanks counts as given here.
                                If strTranslation <> EMPTY_MERGE_TRANSLATION Then
                                    udtEntry.NewTranslation = strTranslation
                                    udtEntry.NewFlags = strFlags
                                    strPrevious = RESET_PREVIOUS_MERGE
                                    ' The same optional limits apply as for the PO types. An
                                    ' unmatched entry added here has NewFlags set, but NewMarked
                                    ' is not set.
                                    If (Not Module1.Options.LimitStrings Or Module1.Options.LimitStrings And Module1.gStringEntries.Count + MERGE_LIMIT_STEP <= Module1.Options.MaxStrings) And (Not modSecurity.LicenseDetails.IsLimited Or modSecurity.LicenseDetails.IsLimited And Module1.gStringEntries.Count + MERGE_PERMISSION_LIMIT_STEP <= modSecurity.LicenseDetails.ItemLimit) Then
                                        Module1.gStringEntries.Add(udtEntry)
                                        If Module1.gStringKeys.Length <= Module1.gStringEntries.Count Then
                                            ReDim Module1.gStringKeys(Module1.gStringEntries.Count + MERGE_KEYS_GROWTH)
                                            For n As Integer = MERGE_FIRST_KEY_INDEX To Module1.gStringEntries.Count - MERGE_LAST_KEY_OFFSET
                                                Module1.gStringKeys(n) = CStr(Module1.gStringEntries(n).EntryKey)
                                            Next
                                        End If
                                        Module1.gStringKeys(Module1.gStringEntries.Count - MERGE_NEW_KEY_OFFSET) = CStr(Module1.gStringEntries(Module1.gStringEntries.Count - MERGE_NEW_STRING_OFFSET).EntryKey)
                                    End If
                                Else
                                    ' Each line has the form value, tab, translation, tab,
                                    ' normalised flags, then a carriage return and a line feed.
                                    ' For value "Open", an empty translation and flags
                                    ' "fuzzy,c-format", the line is "Open", tab, tab, "fuzzy,
                                    ' c-format".
                                    strUnmatchedEntries = strUnmatchedEntries & UNMATCHED_PREFIX & udtEntry.value & Chr(UNMATCHED_SEPARATOR_CHAR) & UNMATCHED_TRANSLATION_PREFIX & strTranslation & Chr(UNMATCHED_FLAGS_SEPARATOR_CHAR) & UNMATCHED_FLAGS_PREFIX & Regex.Replace(strFlags, PAT_UNMATCHED_FLAGS, REP_UNMATCHED_FLAGS) & Chr(UNMATCHED_END_CHAR) & Chr(UNMATCHED_LINE_END_CHAR)
                                End If
                            End If
                        End If

                        ' "TEXT" entries are passed on with an empty third argument and are not
                        ' stored in gStringEntries.
                        If strFileType = FILE_TYPE_TEXT Then
                            lngProcessed = lngProcessed + TEXT_PROCESSED_STEP
                            modText.TextStrings.Add(udtEntry.value, udtEntry.Context, "", strTranslation)
                        End If
                    Else
                        ' The entry without a value holds the file header
                        If Regex.IsMatch(strTranslation, PAT_PLURAL_FORMS, RegexOptions.IgnoreCase) Then
                            ' If the text left by the replace is not a number, Convert.ToInt32
                            ' throws. The whole load then stops in the outer Catch, and entries
                            ' added so far stay in gStringEntries.
                            lngMaxPlurals = Convert.ToInt32(Regex.Replace(strTranslation, PAT_PLURAL_FORMS_VALUE, REP_PLURAL_FORMS_VALUE, RegexOptions.IgnoreCase))
                            ' nplurals=0 or nplurals=7 raises the warning. The value is still used
                            ' for the per-entry plural checks.
                            If Not (lngMaxPlurals >= MIN_PLURAL_FORMS And lngMaxPlurals <= MAX_PLURAL_FORMS) Then
                                AddWarning(MSG_INVALID_PLURAL_FORMS)
                            End If
                        End If
                    End If

                    ' Reset for the next entry
                    Module1.ResetRecord(udtEntry)
                    ' Every per-entry buffer returns to its start value here. The line markers are
                    ' left as they are, since they act only on the next adjacent line.
                    strTranslation = RESET_TRANSLATION
                    bMarked = False
                    strFlags = RESET_FLAGS
                    strPrevious = RESET_PREVIOUS
                    lngReferenceCount = RESET_REFERENCE_COUNT
                    strReferences = RESET_REFERENCES
                    strContext = RESET_CONTEXT
                    strComment = RESET_COMMENT
                    lngPluralCount = RESET_PLURAL_COUNT
                End If
            Loop

            If bHasReference Then
                ' The number of merge entries that matched must equal the reference lines after
                ' the hash line. Five reference lines require exactly four; a load of another type
                ' matches none and so warns if any translation lines exist.
                If lngRefIndex <> colReferenceLines.Count - REF_COUNT_OFFSET Then
                    AddWarning(MSG_REF_COUNT_MISMATCH)
                End If
            End If

            If bQuiet = False Then
                WriteLog(MSG_LOAD_COMPLETE)
                ' The reported count includes skipped, duplicate and limited entries, as the
                ' counter in the entry loop shows.
                WriteLog(strPrefix & MSG_STRINGS_LOADED & lngStringCount.ToString())
            End If
            ' Set only after the whole file was read. Any exception leaves the 0 set at the start.
            lngLoadedStrings = lngStringCount
            xReadSource.Close()
        Catch ex As Exception
            ' Any exception ends the load. Strings already added stay in gStringEntries and gStringKeys.
            If xReadSource IsNot Nothing Then xReadSource.Close()
            ' The warning names the dictionary path. The entries added before the failure remain
            ' in place.
            AddWarning(MSG_LOAD_ERROR & strFilePath)
        End Try

    End Sub

    ''' <summary>Records the type of the file being loaded as the load mode.</summary>
    Public Sub SetLoadMode(ByVal fileType As String, ByRef mode As String)
        ' mode is passed ByRef, so the assignment lands in the variable the caller passed, which
        ' from LoadFile is Module1.Stats.Mode.
        mode = fileType
    End Sub

End Module
