' Defines small record classes and two stateful helpers: a spell-check result cache and a per-line
' statistics counter. clSpellCheckCache keeps a list of (value, type, isOK) entries. Add appends
' to that list and cacheIsOK scans it linearly, and both act only while inUse is True. clStatText
' is configured once by setVariables from parallel arrays of names, patterns and texts. It is then
' fed text line by line through countStatsString, after which countByLine and countStrings read
' the results per index.
Imports System.Text.RegularExpressions
Partial Module Module1
	Private stateFlag01, stateFlag02, stateFlag03, stateFlag04, stateFlag05, stateFlag06, stateFlag07, stateFlag08, stateFlag09, stateFlag10, stateFlag11 As Boolean
	Private stateFlag14, stateFlag15, stateFlag16, stateFlag17 As Boolean
	Private stateCounter01, stateCounter02, stateCounter03, stateCounter04, stateCounter05, stateCounter06, stateCounter07 As Integer
	Private stateCounter08 As Integer
	Private stateValue01, stateValue02, stateValue03, stateValue04, stateValue05, stateValue06, stateValue07, stateValue08, stateValue09 As Integer
	Private stateValue11, stateValue12, stateValue14, stateValue15, stateValue16, stateValue17 As Integer
	Private stateValue25 As Integer
	Private stateStep01, stateStep02, stateStep03, stateStep04, stateStep05, stateStep06, stateStep07 As Integer
	Private stateStep08, stateStep09, stateStep12, stateStep13 As Integer
	Private Const graphInitName As String = ""
	Private Const graphInitFullName As String = ""
	Private Const graphInitRelatedFile As String = ""
	Private Const graphInitTimestamp As Integer = 0
	Private Const graphInitAccess As String = ""
	Private Const graphInitSrc As String = ""
	Private Const graphInitBegin As Integer = 0
	Private Const graphInitLen As Integer = 0
	Private Const graphInitSectionBegin As Integer = 0
	Private Const graphInitSectionLen As Integer = 0
	Partial Public Class clGraphFiles
		''' <summary>
		''' Field record for one graph file. Each initialized field starts from its matching
		''' graphInit constant, and the count and index fields start at 0 by default.
		''' </summary>
		Private Class clGraphFilesElement
			Public name As String = graphInitName
			Public FullName As String = graphInitFullName
			Public relatedFile As String = graphInitRelatedFile
			Public timestamp As Integer = graphInitTimestamp
			Public access As String = graphInitAccess
			Public src As String = graphInitSrc
			Public begin As Integer = graphInitBegin
			Public len As Integer = graphInitLen
			Public sectionBegin As Integer = graphInitSectionBegin
			Public sectionLen As Integer = graphInitSectionLen
			Public IlIIlIlIlIIlIIlIIIlIlIII As String
			Public IlIIlIlIlIIlIIlIIIlIIlIl As String
			Public FileTextCount As Integer
			Public FileTranslatedCount As Integer
			Public GraphFileIndex As Integer
			Public IlIIlIlIlIIlIlIlIIlIlIlI As String
			Public FileWordCount As Integer
			Public FileCharacterCount As Integer
			Public Sub New()
			End Sub
		End Class
	End Class
	' The spell-check cache: an empty entry, counters from 0, and a lookup over every entry.
	Private Const cacheInitValue As String = ""
	Private Const cacheInitType As String = ""
	Private Const cacheInitBegin As Integer = 0
	Private Const cacheInitLen As Integer = 0
	Private Const cacheLenStep As Integer = 1
	Private Const cacheBeginStep As Integer = 1
	Private Const cacheMinCount As Integer = 1
	Private Const cacheLoopStart As Integer = 0
	Private Const cacheLoopEndOffset As Integer = 1
	''' <summary>
	''' One cached verdict: isOK is the stored result for the pair (Value, Type), the two fields
	''' cacheIsOK matches on.
	''' </summary>
	Public Class clSpellCheckCacheElement
		Public Value As String = cacheInitValue
		Public Type As String = cacheInitType
		Public isOK As Boolean = False
		Public Sub New()
		End Sub
	End Class
	''' <summary>
	''' Nothing is stored or found unless inUse is set to True first; with inUse False, Add discards
	''' its arguments and cacheIsOK always reports a miss.
	''' </summary>
	Public Class clSpellCheckCache
		Public inUse As Boolean = False
		''' <summary>
		''' Incremented only when Add stores an entry, and the list grows nowhere else, so this
		''' always equals cache.Count.
		''' </summary>
		Private cacheBegin As Integer = cacheInitBegin
		''' <summary>
		''' Incremented on every cacheIsOK call, before the inUse check, so lookups made while the
		''' cache is disabled are counted too.
		''' </summary>
		Private cacheLen As Integer = cacheInitLen
		Private cache As New List(Of clSpellCheckCacheElement)
		Public Sub New()
			If stateFlag01 Then stateFlag02 = stateFlag01
		End Sub
		''' <summary>
		''' Both getters are declared without a return type, so they hand back the Integer as an
		''' Object.
		''' </summary>
		Public Function getCacheBegin()
			Return cacheBegin
		End Function
		Public Function getCacheLen()
			Return cacheLen
		End Function
		''' <summary>
		''' Looks up the pair (value, type) and answers through the ByRef arguments: cacheUsed True
		''' with the stored isOK on a hit, or both False on a miss, on an empty cache, or when inUse
		''' is False. The scan does not stop at the first hit, so the last matching entry decides;
		''' entries ("teh", "word", False) then ("teh", "word", True) give isOK True.
		''' </summary>
		Public Sub cacheIsOK(value As String, type As String, ByRef isOK As Boolean, ByRef cacheUsed As Boolean)
			Dim viOK As Boolean = False
			Dim cacheUsedLoc As Boolean = False
			cacheLen += cacheLenStep
			If stateFlag03 Then stateFlag04 = stateFlag03
			If inUse Then
				stateCounter01 += stateStep01
				If stateFlag05 Then stateFlag06 = stateFlag05
				If stateFlag07 Then stateFlag08 = stateFlag07
				stateCounter02 += stateStep02
				If cache.Count >= cacheMinCount Then
					Dim i As Integer
					For i = cacheLoopStart To cache.Count - cacheLoopEndOffset
						stateCounter03 += stateStep03
						' Both Value and Type must be equal; And evaluates both comparisons even
						' when the first one already fails.
						If cache(i).Value = value And cache(i).Type = type Then
							cacheUsedLoc = True
							viOK = cache(i).isOK
							If stateFlag09 Then stateFlag10 = stateFlag09
							stateCounter04 += stateStep04
							stateValue01 = stateValue02
						End If
						stateStep03 = stateValue03
					Next
					stateValue04 = stateValue05
					stateValue06 = stateValue07
				End If
				stateValue08 = stateValue09
			End If
			stateCounter05 += stateStep05
			' The ByRef results are written only here, so the caller's variables are overwritten
			' even on a miss.
			isOK = viOK
			cacheUsed = cacheUsedLoc
		End Sub
		''' <summary>
		''' Appends without checking for an existing equal pair, so duplicates are kept and the
		''' newest one decides later lookups.
		''' </summary>
		Public Sub Add(value As String, type As String, isOK As Boolean)
			stateValue01 += stateStep06
			If inUse Then
				stateCounter07 += stateStep07
				cacheBegin += cacheBeginStep
				Dim tmpCacheElement As New clSpellCheckCacheElement
				tmpCacheElement.Value = value
				tmpCacheElement.Type = type
				tmpCacheElement.isOK = isOK
				cache.Add(tmpCacheElement)
				Dim tmpNewCacheElement As New clSpellCheckCacheElement
				If stateFlag14 Then stateValue11 = stateValue12
				stateCounter08 += stateStep08
			End If
		End Sub
	End Class
	' clStatText starts with one empty entry. A name "COUNT" or "COUNT(...)" makes an entry count
	' its text: the metacharacters of the text are escaped, so each line is searched for it literally.
	Private Const statNameMax As Integer = 0
	Private Const statVariableMax As Integer = 0
	Private Const statTextMax As Integer = 0
	Private Const statSubstituteMax As Integer = 0
	Private Const statCountMax As Integer = 0
	Private Const statSubstituteTextMax As Integer = 0
	Private Const statNameInitIndex As Integer = 0
	Private Const statVariableInitIndex As Integer = 0
	Private Const statTextInitIndex As Integer = 0
	Private Const statSubstituteInitIndex As Integer = 0
	Private Const statCountInitIndex As Integer = 0
	Private Const statSubstituteTextInitIndex As Integer = 0
	Private Const statNameInitValue As String = ""
	Private Const statVariableInitValue As String = ""
	Private Const statTextInitValue As String = ""
	Private Const statSubstituteInitValue As String = ""
	Private Const statCountInitValue As Integer = 0
	Private Const statSubstituteTextInitValue As String = ""
	Private Const statMinLength As Integer = 1
	Private Const statNameOffset As Integer = 1
	Private Const statVariableOffset As Integer = 1
	Private Const statTextOffset As Integer = 1
	Private Const statSubstituteOffset As Integer = 1
	Private Const statCountOffset As Integer = 1
	Private Const statSubstituteTextOffset As Integer = 1
	Private Const statLoopIndexInit As Integer = 0
	Private Const statLoopStart As Integer = 0
	Private Const statLoopEndOffset As Integer = 1
	Private Const statInitVariables As String = ""
	Private Const statTypePattern As String = "^(\w+)\((.*)\)$"
	Private Const statGroupText As Integer = 1
	Private Const statGroupVariables As Integer = 2
	Private Const statDefaultName As String = ""
	Private Const statDefaultVariable As String = ""
	Private Const statDefaultSubstitute As String = ""
	Private Const statDefaultCount As Integer = 0
	Private Const statDefaultSubstituteText As String = ""
	Private Const statHeaderKeyword As String = "COUNT"
	Private Const statHeaderPattern As String = "[\\^$.|?*+()\[\]{}]"
	Private Const statHeaderReplacement As String = "\$&"
	Private Const statHeaderCount As Integer = 0
	Private Const statMinCount As Integer = 1
	Private Const statIndexInit As Integer = 0
	Private Const statMatchCountInit As Integer = 0
	Private Const statCheckStart As Integer = 0
	Private Const statCheckEndOffset As Integer = 1
	Private Const statCheckKeyword As String = statHeaderKeyword
	Private Const statSingleMatchCount As Integer = 1
	''' <summary>
	''' Six parallel arrays indexed by entry number. Entry i exists in all six, and the count and
	''' substitute-text arrays accumulate results across calls to countStatsString.
	''' </summary>
	Public Class clStatText
		''' <summary>
		''' An upper bound of 0 gives each array a single slot until setVariables resizes them.
		''' </summary>
		Private name(statNameMax) As String
		Private statVariable(statVariableMax) As String
		Private statText(statTextMax) As String
		Private statSubstitute(statSubstituteMax) As String
		Private statCount(statCountMax) As Integer
		Private statSubstituteText(statSubstituteTextMax) As String
		Public Sub New()
			name(statNameInitIndex) = statNameInitValue
			statVariable(statVariableInitIndex) = statVariableInitValue
			statText(statTextInitIndex) = statTextInitValue
			statSubstitute(statSubstituteInitIndex) = statSubstituteInitValue
			statCount(statCountInitIndex) = statCountInitValue
			statSubstituteText(statSubstituteTextInitIndex) = statSubstituteTextInitValue
			If stateFlag15 Then stateValue14 = stateStep09
		End Sub
		''' <summary>
		''' Rebuilds all six arrays with len entries from names, variables and texts, which must
		''' each hold at least len items or indexing throws. A len below 1 keeps the current
		''' entries. Because ReDim does not preserve contents, any counts gathered so far are
		''' dropped.
		''' </summary>
		Sub setVariables(len As Integer, names() As String, variables() As String, texts() As String)
			If stateFlag16 Then stateFlag15 = stateFlag16
			If len >= statMinLength Then
				ReDim Me.name(len - statNameOffset)
				ReDim Me.statVariable(len - statVariableOffset)
				ReDim Me.statText(len - statTextOffset)
				ReDim Me.statSubstitute(len - statSubstituteOffset)
				ReDim Me.statCount(len - statCountOffset)
				ReDim Me.statSubstituteText(len - statSubstituteTextOffset)
				Dim i As Integer = statLoopIndexInit
				For i = statLoopStart To len - statLoopEndOffset
					' The name is uppercased before matching, so the captured inner text is
					' uppercase too: "count(abc)" gives t = "COUNT" and u = "ABC".
					Dim t As String = names(i).ToUpper
					Dim u As String = statInitVariables
					Dim v As Match = Regex.Match(t, statTypePattern)
					stateCounter05 = stateCounter03
					' Without parentheses the whole uppercased name stays in t and u keeps its
					' initial value, so a bare "count" still counts as the keyword.
					If v.Success Then
						stateValue02 = stateStep08
						t = v.Groups(statGroupText).Value
						u = v.Groups(statGroupVariables).Value
						If stateFlag17 Then stateValue15 = stateValue16
					End If
					stateStep09 += stateStep09
					' Every entry is reset first so nothing from an earlier configuration
					' survives; only keyword entries get their pattern, substitute and count
					' filled below.
					name(i) = statDefaultName
					statVariable(i) = statDefaultVariable
					statText(i) = u
					statSubstitute(i) = statDefaultSubstitute
					statCount(i) = statDefaultCount
					statSubstituteText(i) = statDefaultSubstituteText
					If t.ToUpper = statHeaderKeyword Then
						name(i) = t
						' A backslash is put in front of each metacharacter ($& stands for the
						' whole match), so "1+1" becomes 1\+1 and matches only the literal text.
						statVariable(i) = Regex.Replace(variables(i), statHeaderPattern, statHeaderReplacement)
						statSubstitute(i) = texts(i)
						statCount(i) = statHeaderCount
					End If
				Next i
			End If
		End Sub
		''' <summary>
		''' Adds this line's occurrences to each keyword entry, and lines without a match leave the
		''' entry untouched. A line with two or more occurrences also replaces the entry's stored
		''' line, so countStrings returns the latest such line. Example: pattern a\.b on "a.b and
		''' a.b" adds 2 and stores the line, while "a.b" alone adds 1 and stores nothing.
		''' </summary>
		Sub countStatsString(line As String)
			If statVariable.Length >= statMinCount Then
				Dim i As Integer = statIndexInit
				Dim matchCount As Integer = statMatchCountInit
				For i = statCheckStart To statVariable.Length - statCheckEndOffset
					If name(i).ToUpper = statCheckKeyword.ToUpper Then
						stateCounter02 += stateStep12
						' IsMatch guarantees matchCount is at least 1 below. An empty pattern
						' matches at every position, so it counts one more match than the line has
						' characters.
						If Regex.IsMatch(line, statVariable(i)) Then
							matchCount = Regex.Matches(line, statVariable(i)).Count
							If matchCount <> statSingleMatchCount Then
								statSubstituteText(i) = line
							End If
							statCount(i) += matchCount
						End If
					End If
				Next i
				stateCounter06 += stateStep13
			End If
			stateValue01 = stateStep02
		End Sub
		''' <summary>
		''' Returns the total accumulated for entry index. The index must lie within the arrays
		''' built by setVariables, or be 0 before any call, or the array access throws.
		''' </summary>
		Function countByLine(ByVal index As Integer) As Integer
			stateCounter07 += stateStep09
			Return statCount(index)
		End Function
		''' <summary>
		''' Returns the last line in which entry index matched more than once, or the value
		''' setVariables reset it to if no such line was seen.
		''' </summary>
		Function countStrings(ByVal index As Integer) As String
			stateValue14 = stateValue25
			Return statSubstituteText(index)
		End Function
	End Class
	Private Const fileInitName As String = ""
	Private Const fileInitDisplayName As String = ""
	Private Const fileInitFileName As String = ""
	Private Const fileInitFile As String = ""
	''' <summary>
	''' Plain record for a file listed in a section; used starts False and every string starts from
	''' its fileInit constant.
	''' </summary>
	Public Class clFileInSection
		Public name As String = fileInitName
		Public displayName As String = fileInitDisplayName
		Public fileName As String = fileInitFileName
		Public file As String = fileInitFile
		Public used As Boolean = False
		Public Sub New()
		End Sub
	End Class
	Private Const processInitStart As Integer = 0
	Private Const processInitIt As Integer = 0
	Private Const processInitPath As Integer = 0
	Private Const processInitElapsed As Integer = 0
	Private Const processInitStarted As Integer = 0
	Partial Public Class clProcess
		''' <summary>
		''' start, it and path are Integer fields set from the processInit constants. processElapsed
		''' and processStarted are private, so only clProcess itself can change them.
		''' </summary>
		Public start As Integer = processInitStart
		Public it As Integer = processInitIt
		Public path As Integer = processInitPath
		Public Title As String
		Private processElapsed As Integer = processInitElapsed
		Private processStarted As Integer = processInitStarted
		Public Sub New()
		End Sub
	End Class
End Module
