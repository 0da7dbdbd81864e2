''' <summary>
''' Module fields are shared globally; strings start Nothing, counters zero.
''' </summary>
Module modIO
    Public CurrentFile As String
    Public CurrentLine As Integer
    Public SourceFolder As String
    Public OutputFolder As String
    Public ResourceFolder As String
    Public CurrentText As String
    Public TotalLines As Integer
    Public TotalFiles As Integer

    ''' <summary>
    ''' The run's log file in the result folder; lines go only to OutputBuffer until it is set.
    ''' </summary>
    Public LogPath As String
    Public OutputBuffer As New System.Text.StringBuilder
    Public ErrorBuffer As New System.Text.StringBuilder
    ''' <summary>The step the run is in, for the error report.</summary>
    Public CurrentTask As String = ""

    ''' <summary>A line of the run's log.</summary>
    Public Sub WriteLog(ByVal text As String)
        OutputBuffer.AppendLine(text)
        If LogPath <> "" Then System.IO.File.AppendAllText(LogPath, text & Environment.NewLine)
    End Sub

    ''' <summary>A line on the console, also logged.</summary>
    Public Sub WriteStatus(ByVal text As String)
        Console.WriteLine(text)
        WriteLog(text)
    End Sub

    Public Sub AddWarning(ByVal text As String)
        WriteStatus("Warning: " & text)
    End Sub

    Public Sub LogError(ByVal text As String)
        ErrorBuffer.AppendLine(text)
        WriteStatus("Error: " & text)
    End Sub

    ''' <summary>A line of the log only.</summary>
    Public Sub WriteDebug(ByVal text As String)
        WriteLog(text)
    End Sub
End Module
