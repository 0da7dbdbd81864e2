Partial Module Module1

    ''' <summary>The entries that LoadFile listed or skipped for their flags, one line each: the text, then its flags.</summary>
    Public ListedStrings As New System.Text.StringBuilder
    Public SkippedStrings As New System.Text.StringBuilder

    ''' <summary>What loading the dictionaries records: the type of the file loaded, the duplicates counted.</summary>
    Public Class RunStats
        Public Mode As String
        Public Duplicates As Integer
        Public AlternateSpellingHits As Integer
    End Class

    Public Stats As New RunStats

End Module
