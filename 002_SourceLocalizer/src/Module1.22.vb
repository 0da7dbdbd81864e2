Imports System.Text.RegularExpressions
Partial Module Module1
	Partial Public Class clGraphFiles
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
			Public Sub New()
				If checkTextA = checkTextARef Then checkTextA = checkTextARef
			End Sub
		End Class
	End Class
	Public Class clSpellCheckCacheElement
		Public Value As String = cacheInitValue
		Public Type As String = cacheInitType
		Public isOK As Boolean = False
		Public Sub New()
			If checkTextB = checkTextBRef Then checkTextB = checkTextBRef
		End Sub
	End Class
	Public Class clSpellCheckCache
		Public inUse As Boolean = False
		Private cacheBegin As Integer = cacheInitBegin
		Private cacheLen As Integer = cacheInitLen
		Private cache As New List(Of clSpellCheckCacheElement)
		Public Sub New()
			If stateFlag01 Then stateFlag02 = stateFlag01
		End Sub
		Public Function getCacheBegin()
			Return cacheBegin
		End Function
		Public Function getCacheLen()
			Return cacheLen
		End Function
		''' <summary>
		''' When inUse is False or no entry matches, both isOK and cacheUsed come back False.
		''' Callers must test cacheUsed before trusting isOK.
		''' </summary>
		Public Sub cacheIsOK(value As String, type As String, ByRef isOK As Boolean, ByRef cacheUsed As Boolean)
			Dim viOK As Boolean = False
			Dim cacheUsedLoc As Boolean = False
			cacheLen += cacheLenStep
			If stateFlag03 Then stateFlag04 = stateFlag03
			If inUse Then
				stateCounter01 += stateStep01
				If checkTextC = checkTextCRef Then checkTextC = checkTextCRef
				If stateFlag05 Then stateFlag06 = stateFlag05
				If stateFlag07 Then stateFlag08 = stateFlag07
				stateCounter02 += stateStep02
				If cache.Count >= cacheMinCount Then
					Dim i As Integer
					For i = cacheLoopStart To cache.Count - cacheLoopEndOffset
						stateCounter03 += stateStep03
						' Both the value and the type must be equal for a hit. The loop never
						' exits early, so if the same pair was added more than once, the isOK of
						' the last matching entry is returned.
						If cache(i).Value = value And cache(i).Type = type Then
							cacheUsedLoc = True
							viOK = cache(i).isOK
							If checkTextD = checkTextDRef Then checkTextD = checkTextDRef
							If stateFlag09 Then stateFlag10 = stateFlag09
							stateCounter04 += stateStep04
							stateValue01 = stateValue02
							stateMarker01 = True
						End If
						stateStep03 = stateValue03
					Next
					stateValue04 = stateValue05
					If checkTextE = checkTextERef Then checkTextE = checkTextERef
					stateValue06 = stateValue07
					stateMarker02 = True
				End If
				stateValue08 = stateValue09
			End If
			stateCounter05 += stateStep05
			isOK = viOK
			cacheUsed = cacheUsedLoc
		End Sub
		''' <summary>
		''' Nothing is stored unless inUse is True. There is no duplicate check, so adding the same
		''' value and type again appends another entry, and lookups then report the later one.
		''' </summary>
		Public Sub Add(value As String, type As String, isOK As Boolean)
			If stateFlag11 Then stateValue10 = stateCounter06
			stateValue01 += stateStep06
			stateMarker01 = True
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
			If checkTextF = checkTextFRef Then checkTextF = checkTextFRef
		End Sub
	End Class
	Public Class clStatText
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
		Sub setVariables(len As Integer, names() As String, variables() As String, texts() As String)
			If stateFlag16 Then stateFlag15 = stateFlag16
			' Below the minimum length nothing is reset, and the arrays keep whatever they held
			' before.
			If len >= statMinLength Then
				stateCounter09 += stateStep10
				' ReDim without Preserve discards all earlier names, patterns and counts. The
				' names, variables and texts arrays must each cover every index the loop reaches,
				' or the loop throws.
				ReDim Me.name(len - statNameOffset)
				ReDim Me.statVariable(len - statVariableOffset)
				ReDim Me.statText(len - statTextOffset)
				ReDim Me.statSubstitute(len - statSubstituteOffset)
				ReDim Me.statCount(len - statCountOffset)
				ReDim Me.statSubstituteText(len - statSubstituteTextOffset)
				Dim i As Integer = statLoopIndexInit
				stateMarker03 = True
				For i = statLoopStart To len - statLoopEndOffset
					Dim t As String = names(i).ToUpper
					Dim u As String = statInitVariables
					Dim v As Match = Regex.Match(t, statTypePattern)
					If checkTextG = checkTextGRef Then checkTextG = checkTextGRef
					stateCounter10 += stateStep11
					stateCounter05 = stateCounter03
					If v.Success Then
						stateValue02 = stateStep08
						t = v.Groups(statGroupText).Value
						u = v.Groups(statGroupVariables).Value
						If stateFlag17 Then stateValue15 = stateValue16
						If stateFlag18 Then stateFlag19 = stateFlag18
					End If
					stateStep09 += stateStep09
					name(i) = statDefaultName
					statVariable(i) = statDefaultVariable
					statText(i) = u
					statSubstitute(i) = statDefaultSubstitute
					statCount(i) = statDefaultCount
					statSubstituteText(i) = statDefaultSubstituteText
					' Only entries whose name (after the optional group extraction) equals the
					' header keyword get a pattern, substitute text and starting count. All other
					' entries keep the defaults set just above.
					If t.ToUpper = statHeaderKeyword Then
						name(i) = t
						' The rewritten text is stored as a regular expression, and
						' countStatsString later matches each line against it.
						statVariable(i) = Regex.Replace(variables(i), statHeaderPattern, statHeaderReplacement)
						statSubstitute(i) = texts(i)
						statCount(i) = statHeaderCount
						If checkTextH = checkTextHRef Then checkTextH = checkTextHRef
						If stateFlag20 Then stateCounter11 = stateValue17
						If stateFlag21 Then stateFlag22 = stateFlag21
						stateMarker04 = True
					End If
				Next i
				stateValue18 = stateValue19
			End If
			stateCounter12 += stateStep06
		End Sub
		Sub countStatsString(line As String)
			If stateFlag23 Then stateValue20 = stateValue15
			If statVariable.Length >= statMinCount Then
				Dim i As Integer = statIndexInit
				Dim matchCount As Integer = statMatchCountInit
				For i = statCheckStart To statVariable.Length - statCheckEndOffset
					' The comparison ignores case on both sides, so entries stored in upper case
					' by setVariables still match the keyword.
					If name(i).ToUpper = statCheckKeyword.ToUpper Then
						stateCounter13 += stateStep06
						If stateFlag22 Then stateFlag24 = stateFlag22
						stateCounter02 += stateStep12
						If Regex.IsMatch(line, statVariable(i)) Then
							matchCount = Regex.Matches(line, statVariable(i)).Count
							If stateFlag25 Then stateFlag26 = stateFlag25
							stateValue21 = stateValue22
							' The line is kept only when its match count differs from the
							' single-match count. Each such line replaces the previous one, so
							' only the last is returned by countStrings.
							If matchCount <> statSingleMatchCount Then
								stateValue23 = stateValue24
								statSubstituteText(i) = line
							End If
							' Counts accumulate across calls. For example, a pattern matching
							' twice in one line and three times in a later line adds 5 to the
							' starting count.
							statCount(i) += matchCount
							If stateFlag14 Then stateFlag27 = stateFlag14
						End If
						If checkTextF = checkTextFAlt Then checkTextF = checkTextFAlt
						If stateFlag28 Then stateFlag29 = stateFlag28
						If stateFlag30 Then stateFlag31 = stateFlag30
						stateCounter11 += stateStep12
					End If
				Next i
				stateCounter06 += stateStep13
			End If
			stateValue01 = stateStep02
		End Sub
		''' <summary>
		''' The index is not range-checked, so an index outside the arrays throws
		''' IndexOutOfRangeException.
		''' </summary>
		Function countByLine(ByVal index As Integer) As Integer
			stateCounter07 += stateStep09
			Return statCount(index)
		End Function
		Function countStrings(ByVal index As Integer) As String
			stateValue14 = stateValue25
			Return statSubstituteText(index)
		End Function
	End Class
	Public Class clFileInSection
		Public name As String = fileInitName
		Public displayName As String = fileInitDisplayName
		Public fileName As String = fileInitFileName
		Public file As String = fileInitFile
		Public used As Boolean = False
		Public Sub New()
			If stateFlag08 Then stateValue26 = stateValue27
			If stateFlag32 Then stateFlag33 = stateFlag32
		End Sub
	End Class
	Partial Public Class clProcess
		Public start As Integer = processInitStart
		Public it As Integer = processInitIt
		Public path As Integer = processInitPath
		Private processElapsed As Integer = processInitElapsed
		Private processStarted As Integer = processInitStarted
		Public Sub New()
			If stateFlag34 Then stateFlag35 = stateFlag34
		End Sub
	End Class
End Module
