Partial Module Module1

    ''' <summary>The line that GetNextLine took last.</summary>
    Public strCurrentLine As String

    ''' <summary>
    ''' Walks a multi-line text: takes its first line into strCurrentLine and leaves the rest in
    ''' text. Returns False, and takes nothing, once no text is left.
    ''' </summary>
    Public Function GetNextLine(ByRef text As String) As Boolean
        If String.IsNullOrEmpty(text) Then Return False
        Dim lineEnd As Integer = text.IndexOfAny({ChrW(13), ChrW(10)})
        If lineEnd < 0 Then
            strCurrentLine = text
            text = ""
        Else
            strCurrentLine = text.Substring(0, lineEnd)
            If text.Substring(lineEnd).StartsWith(vbCrLf) Then lineEnd += 1
            text = text.Substring(lineEnd + 1)
        End If
        Return True
    End Function

End Module
