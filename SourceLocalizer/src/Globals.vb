''' <summary>
''' The run's shared state that the text filter and the timing log read: the effective search
''' patterns (from the patterns file, then -TEXTALLOW / -TEXTDENY) and the timing marks.
''' </summary>
Module Globals
    Public SearchPattern As String = ""
    Public ExcludePattern As String = ""
    Public UseBuiltInPatterns As Boolean
    Public StartTime As Integer
    Public LastStepTime As Integer
    Public LastProfileTime As Integer
    Public ProfileText As String = ""
    Public DebugLogText As String = ""
    Public TimingLogPath As String
    Public FilesProcessed As Integer
    Public StringsFound As Integer
End Module
