Imports System.Text.RegularExpressions

Partial Module modIO

    ''' <summary>Lines of the last file that CopyFile copied or ConvertFile converted; lines ConvertFile changed.</summary>
    Public CopiedLineCount, ConvertedLineCount, ConvertedExtractedCount As Integer

    ''' <summary>
    ''' The key of a text in the string table: the text, after its context when it has one, and
    ''' after the file (keyFile) when the key names one.
    ''' </summary>
    Public Function MakeResourceKey(ByVal value As String, ByVal context As String, ByVal keyFile As String) As String
        Return If(keyFile = "", "", keyFile & "|") & If(context = "", value, context & ":" & value)
    End Function

    Public Sub AppendToFile(ByVal text As String, ByVal path As String)
        System.IO.File.AppendAllText(path, text & Environment.NewLine)
    End Sub

    ''' <summary>Copies a file into folder (the result folder when ""), its name between prefix and suffix.</summary>
    Public Sub CopyFile(ByVal path As String, ByVal folder As String, ByVal prefix As String, ByVal suffix As String, ByVal overwrite As Boolean)
        If folder = "" Then folder = Module1.Options.OutputFolder
        System.IO.File.Copy(path, System.IO.Path.Combine(folder, prefix & System.IO.Path.GetFileName(path) & suffix), overwrite)
        CopiedLineCount = System.IO.File.ReadAllLines(path).Length
    End Sub

    ''' <summary>
    ''' Writes the file again beside itself with suffix added to its name: in the encoding named by
    ''' encodingName (its own when ""), with findPattern replaced by replacement on every line.
    ''' </summary>
    Public Sub ConvertFile(ByVal path As String, ByVal linkName As String, ByVal encodingName As String, ByVal findPattern As String, ByVal replacement As String, ByVal suffix As String, ByVal fileEncoding As System.Text.Encoding)
        Dim lines() As String = System.IO.File.ReadAllLines(path, fileEncoding)
        ConvertedExtractedCount = 0
        For i As Integer = 0 To lines.Length - 1
            If findPattern <> "" AndAlso Regex.IsMatch(lines(i), findPattern) Then
                lines(i) = Regex.Replace(lines(i), findPattern, replacement)
                ConvertedExtractedCount += 1
            End If
        Next
        System.IO.File.WriteAllLines(path & suffix, lines, If(encodingName = "", fileEncoding, System.Text.Encoding.GetEncoding(encodingName)))
        ConvertedLineCount = lines.Length
    End Sub

End Module
