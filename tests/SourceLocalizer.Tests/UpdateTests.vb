Imports SourceLocalizer.Tests.SourcesTests

''' <summary>-UPDATE against the update server stand-in (stubs/updateserver) on loopback.</summary>
Public Class UpdateTests

    ''' <summary>Runs -UPDATE against a server that offers version (with a wrong checksum if asked); returns the output and the Update report.</summary>
    Private Shared Function CheckAgainst(ByVal version As String, Optional ByVal serverOptions As String = "", Optional ByVal stopServerFirst As Boolean = False) As String()
        ' The server is given "0", the version to offer, the program's path and any options. It
        ' prints its URL as its first line.
        Dim server = Process.Start(New ProcessStartInfo(Path.Combine(ExeDir(), "..", "stubs", "updateserver"), "0 " & version & " " & Path.Combine(ExeDir(), "sourcelocalizer.exe") & " " & serverOptions) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Try
            ' The program reads the server's address from this variable, which it inherits.
            Environment.SetEnvironmentVariable("SOURCELOCALIZER_UPDATE_URL", server.StandardOutput.ReadLine())
            ' Killing the server before the run leaves the URL pointing at nothing.
            If stopServerFirst Then server.Kill() : server.WaitForExit()
            ' The one empty file only provides a source folder; no section is given, so nothing is
            ' scanned.
            Dim dir = Sources("none.txt", "")
            Dim output = Scan(dir, "-UPDATE", "-OPENREPORTHTML=Update")(2)
            Dim report = Path.Combine(dir, "out", "Update.html")
            ' Gives "" when no Update report was written.
            Return {output, If(File.Exists(report), File.ReadAllText(report), "")}
        Finally
            ' Clears the variable and stops the server even when an assert fails, so no later test
            ' uses them.
            Environment.SetEnvironmentVariable("SOURCELOCALIZER_UPDATE_URL", Nothing)
            If Not server.HasExited Then server.Kill()
        End Try
    End Function

    <Fact>
    Public Sub ANewerVersionOnTheServer_GivesTheMessageWithItsVersion()
        Dim result = CheckAgainst("9.9.9.9")
        Assert.Contains("Update: This is SourceLocalizer 1.0.0.0. A newer version is available.", result(0))
        Assert.Contains("<b>Version 9.9.9.9</b>", result(1))
        ' The report HTML-encodes its text, so it is decoded before the compare.
        Assert.Contains("Added: Новое: sourcelocalizer.exe", Net.WebUtility.HtmlDecode(result(1)))
    End Sub

    <Fact>
    Public Sub TheSameVersion_SaysTheProgramIsUpToDate()
        Assert.Contains("Update: SourceLocalizer 1.0.0.0 is up to date.", CheckAgainst("1.0.0.0")(0))
    End Sub

    <Fact>
    Public Sub AManifestWhoseChecksumDoesNotMatch_IsRefused()
        Dim result = CheckAgainst("9.9.9.9", "--bad-checksum")
        Assert.Contains("Error: The update manifest's checksum does not match; the manifest is refused.", result(0))
        ' With the manifest refused, no "Update: " line is printed and no report is written.
        Assert.DoesNotContain("Update: ", result(0))
        Assert.Equal("", result(1))
    End Sub

    <Fact>
    Public Sub AServerThatDoesNotAnswer_IsReported_AndTheRunGoesOn()
        Dim output = CheckAgainst("9.9.9.9", "", True)(0)
        Assert.Contains("Error: The update server did not answer.", output)
        ' "Done." shows the scan went on to its end after the error.
        Assert.Contains("Done.", output)
    End Sub

End Class
