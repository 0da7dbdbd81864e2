''' <summary>
''' Holds the program's settings, progress counters and scan results as module fields, so all code
''' in the project shares one copy without passing it around.
''' </summary>
Module modText

    Public IgnoreComments As Boolean
    Public IgnoreDesignerFiles As Boolean
    Public OverwriteExisting As Boolean
    Public CreateBackup As Boolean
    Public SourceFolder As String
    Public TotalFiles As Integer
    Public ProcessedFiles As Integer
    ''' <summary>
    ''' Starts as an empty list rather than Nothing, so entries can be added without first creating
    ''' it.
    ''' </summary>
    Public FoundStrings As New List(Of Module1.LocalizationEntry)
    Public IsCancelled As Boolean
    Public ProjectName As String
    Public ProjectPath As String
    Public ResourceFile As String
    Public LanguageCode As String
    Public OutputFolder As String
    Public DefaultLanguage As String
    Public CurrentLine As Integer
    Public CurrentFile As String
    Public CurrentIndex As Integer
    ''' <summary>
    ''' Being Private, it is reachable only from this module, and it stays Nothing until assigned.
    ''' </summary>
    Private ResourceDocument As System.Xml.XmlDocument
    Public LastError As String
    ''' <summary>The spell checker's word lists: the two dictionaries and the words unique to each.</summary>
    Public colMainDictionary As New clMasString
    Public colSecondaryDictionary As New clMasString
    Public colMainWordList As New clMasString
    Public colSecondaryWordList As New clMasString

End Module
