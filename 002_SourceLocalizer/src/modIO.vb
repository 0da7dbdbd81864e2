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
End Module
