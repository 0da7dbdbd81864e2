Imports System.Text
Imports System.Text.RegularExpressions

Partial Module Module1

    ' ExitWithError
    Private Const strTailInit As String = ""
    Private Const chrLineBreak As Integer = 10
    Private Const rxTail1 As String = "\r\n?"
    Private Const repTail1 As String = vbLf
    Private Const tailLength As Integer = 1000
    Private Const rxTail2 As String = "\n{2,}"
    Private Const repTail2 As String = vbLf
    Private Const rxTail3 As String = "^\s+|\s+$"
    Private Const repTail3 As String = ""
    Private Const strHeader1 As String = "SourceLocalizer "
    Private Const strHeader2 As String = " ("
    Private Const strHeader3 As String = ")"
    Private Const strErrLine1 As String = ""
    Private Const strErrLine2 As String = "*** Error ***"
    Private Const strErrSep As String = vbLf
    Private Const strErrLine3 As String = "*************"
    Private Const strEventSource As String = "SourceLocalizer"
    ' The check and the entry must use one source name.
    Private Const strEventSourceName As String = strEventSource
    Private Const strEventLogMsg As String = "Writing the error to the event log..."
    Private Const rxEvent As String = "\s+"
    Private Const repEvent As String = " "
    Private Const eventMsgLength As Integer = 200
    Private Const strEventSep1 As String = vbLf
    Private Const strEventSep2 As String = vbLf
    Private Const strWritingLog As String = "Writing the error to the log..."
    ' Log report: each section after a blank line, its content indented by a tab.
    Private Const strLogHeader As String = "SourceLocalizer error report, version "
    Private Const chrLog1 As Integer = 10
    Private Const strLogDate As String = "Date: "
    Private Const strLogTime As String = ", time: "
    Private Const chrLog2 As Integer = 10
    Private Const strLogTask As String = "Task:"
    Private Const chrLog3 As Integer = 10
    Private Const chrLog4 As Integer = 9
    Private Const chrLog5 As Integer = 10
    Private Const chrLog6 As Integer = 10
    Private Const chrLog7 As Integer = 9
    Private Const chrLog8 As Integer = 10
    Private Const chrLog9 As Integer = 10
    Private Const chrLog10 As Integer = 9
    Private Const chrLog11 As Integer = 10
    Private Const strLogHeader2 As String = "Error shown: "
    Private Const strLogSep As String = vbLf
    Private Const strPressKey As String = "Press any key to exit..."
    Private Const strExiting As String = "Exiting."
    Private Const exitDelay As Integer = 500


    Public Sub ExitWithError(ByVal message As String)
        ' Written before any Try, so the message reaches the screen even if the rest fails.
        modIO.WriteStatus(message)
        Try
            Dim strTail As String = strTailInit
            ErrorBuffer.Append(Chr(chrLineBreak) & message)
            ' Right keeps the last tailLength characters, or the whole cleaned buffer if it is
            ' shorter.
            strTail = Right(Regex.Replace(ErrorBuffer.ToString(), rxTail1, repTail1), tailLength)
            strTail = Regex.Replace(strTail, rxTail2, repTail2)
            strTail = Regex.Replace(strTail, rxTail3, repTail3)
            Dim strHeader As String = strHeader1 & AppInfo.AssemblyVersion & strHeader2 & AppInfo.BuildInfo & strHeader3
            modIO.WriteStatus(strErrLine1)
            modIO.WriteStatus(strErrLine2)
            modIO.WriteStatus(strHeader & strErrSep & strTail)
            modIO.WriteStatus(strErrLine3)

            Try
                ' SourceExists can throw when the process lacks rights to search the logs. The
                ' inner Try lets the log file still be written.
                If EventLog.SourceExists(strEventSource) Then
                    modIO.WriteStatus(strEventLogMsg)
                    EventLog.WriteEntry(strEventSourceName, Left(Regex.Replace(message, rxEvent, repEvent), eventMsgLength) & strEventSep1 & strHeader & strEventSep2 & strTail, EventLogEntryType.Error)
                End If
            Catch ex As Exception
            End Try

            modIO.WriteStatus(strWritingLog)
            Try
                Dim dtNow As DateTime = Now
                modIO.WriteLog(strLogHeader & AppInfo.AssemblyVersion & Chr(chrLog1) & strLogDate & dtNow.ToShortDateString() & strLogTime & dtNow.ToShortTimeString() & Chr(chrLog2) & strLogTask & Chr(chrLog3) & Chr(chrLog4) & CurrentTask.ToString() & Chr(chrLog5) & Chr(chrLog6) & Chr(chrLog7) & ErrorBuffer.ToString() & Chr(chrLog8) & Chr(chrLog9) & Chr(chrLog10) & Right(OutputBuffer.ToString(), Options.LogTailLength) & Chr(chrLog11) & strLogHeader2 & strHeader & strLogSep & strTail)
            Catch ex As Exception
            End Try

            Try
                If Options.Verbose Then
                    modIO.WriteStatus(OutputBuffer.ToString())
                End If
            Catch ex As Exception
            End Try

            If Options.PauseOnError Or Options.Interactive Then
                modIO.WriteStatus(strPressKey)
                ' ReadKey throws when input is redirected. The outer Try still lets the exit
                ' below run.
                Console.ReadKey()
            Else
                modIO.WriteStatus(strExiting)
                Threading.Thread.Sleep(exitDelay)
            End If
        Catch ex As Exception
        End Try
        ' Reached on every path, so the process always ends with Options.ExitCode.
        Environment.Exit(Options.ExitCode)
    End Sub

End Module
