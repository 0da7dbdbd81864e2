''' <summary>
''' The texts that the source scan collects, and the outputs it fills: lists, summary, report,
''' resource and translation builders with their counters, the string table and its lookups.
''' </summary>
Partial Module Module1

    Public gsbFoundList As New System.Text.StringBuilder
    Public gsbAllList As New System.Text.StringBuilder
    Public gsbSkippedList As New System.Text.StringBuilder
    Public gsbSummary As New System.Text.StringBuilder
    Public gsbOutput1 As New System.Text.StringBuilder
    Public gsbOutput2 As New System.Text.StringBuilder
    Public gsbOutput3 As New System.Text.StringBuilder
    Public gsbOutput4 As New System.Text.StringBuilder
    Public gsbOutput5 As New System.Text.StringBuilder
    Public gsbOutput6 As New System.Text.StringBuilder
    Public gsbOutput7 As New System.Text.StringBuilder
    Public gsbTranslation1 As New System.Text.StringBuilder
    Public gsbTranslation2 As New System.Text.StringBuilder
    Public gsbTranslation3 As New System.Text.StringBuilder
    Public gsbTranslation4 As New System.Text.StringBuilder
    Public gsbExtra1 As New System.Text.StringBuilder
    Public gsbExtra2 As New System.Text.StringBuilder

    Public gintFoundCount, gintAllCount, gintSkippedCount, gintProcessedCount, gintOutputCount As Integer
    Public gintOutput2Number, gintOutput3Number, gintOutput4Number, gintOutput5Number, gintOutput6Number, gintOutput7Number As Integer
    Public gintTranslation1Count, gintTranslation2Count, gintTranslation3Count, gintTranslation4Count As Integer
    Public gintExtra1Count, gintExtra2Count As Integer

    ''' <summary>"" is modText's STR_NO_PENDING_LINE: no summary line is pending.</summary>
    Public gstrPendingLine As String = ""
    Public gintPendingLineNumber As Integer

    ''' <summary>The unique strings (LocalizationEntry) and, at the same index, their keys.</summary>
    Public gStringEntries As New ArrayList
    Public gStringKeys As String() = New String() {}
    Public gFoundStrings As New clMasString

    ''' <summary>The four translation tables that FindTranslation looks in.</summary>
    Public gLookupA As New Dictionary(Of String, String)
    Public gLookupB As New Dictionary(Of String, String)
    Public gLookupC As New Dictionary(Of String, String)
    Public gLookupD As New Dictionary(Of String, String)

End Module
