Imports System.Net
Imports System.Xml
Imports System.Text.RegularExpressions

Partial Module Module1
    ' The update check: the server's address is a setting, the manifest is update.xml there.
    Private Const UpdateUrlVariable As String = "SOURCELOCALIZER_UPDATE_URL", UpdateUrlKey As String = "UPDATEURL", UpdateManifestPath As String = "update.xml"
    Private Const FetchUpdateFuncName As String = "FetchUpdateFromUrl", FetchUpdateTryName As String = "FetchUpdateFromUrl: download", ChecksumOkFuncName As String = "FetchUpdateFromUrl: checksum OK", FetchUpdateExitName As String = "FetchUpdateFromUrl: done"
    Private Const MsgCheckingForUpdates As String = "Checking for updates.", MsgDownloadingManifest As String = "Downloading the update manifest.", MsgVersionData As String = "Asking the update server for its version data."
    Private Const MsgDownloadCompletePrefix As String = "Update manifest downloaded: ", MsgDownloadCompleteSuffix As String = " bytes.", MsgParsingResponse As String = "Reading the update server's answer.", MsgParsingContent As String = "Reading the update manifest."
    Private Const MsgPreviewPrefix As String = "Manifest: ", MsgPreviewSeparator As String = " ... ", MsgPreviewSuffix As String = "", MsgContentPreviewPrefix As String = "Manifest without its checksum: ", MsgContentPreviewSeparator As String = " ... ", MsgContentPreviewSuffix As String = ""
    Private Const MsgVerifyingChecksum As String = "Verifying the manifest's checksum.", MsgChecksumPrefix As String = "Checksum computed: ", MsgChecksumSuffix As String = "", MsgParsingXml As String = "Reading the releases."
    Private Const MsgCheckingVersions As String = "Reading this program's version.", MsgComparingVersions As String = "Comparing the versions.", MsgUpdateCheckDone As String = "Update check done."
    Private Const ErrChecksumMismatch As String = "The update manifest's checksum does not match; the manifest is refused.", ErrManifestNotValid As String = "The update manifest has no checksum; the manifest is refused."
    Private Const ErrVersionNotParsed As String = "This program's version could not be read.", ErrReleaseVersionNotParsed As String = "A release's version in the update manifest could not be read.", ErrUpdateCheckFailed As String = "The update server did not answer."
    Private Const UpdateDataInitial As String = "", UpdateDataStart As String = "", MinResponseLength As Integer = 1
    Private Const MinPreviewLength As Integer = 1, PreviewHeadLength As Integer = 60, PreviewTailLength As Integer = 60, MinContentPreviewLength As Integer = 1, ContentPreviewHeadLength As Integer = 60, ContentPreviewTailLength As Integer = 60
    ' The manifest starts with <!--SHA256:HEX-->: the SHA-256 of the rest, 64 hex digits.
    Private Const ChecksumPattern As String = "<!--SHA256:([0-9A-Fa-f]*)-->\s*", ChecksumGroupIndex As Integer = 1, ChecksumReplacement As String = "", ChecksumDefault As String = "", ChecksumMissing As String = "", ChecksumPadding As String = "", ChecksumDisplayLength As Integer = 64
    ' <update><info><product/></info><releases><release><version/><download/><notes><added/><changed/><fixed/></notes></release>...</releases></update>, newest first.
    Private Const XmlRootKey1 As String = "update", XmlRootKey2 As String = "update", XmlRootKey3 As String = "update", XmlRootKey4 As String = "update", XmlRootKey5 As String = "update", XmlRootKey6 As String = "update", XmlRootKey7 As String = "update"
    Private Const XmlReleasesKey1 As String = "releases", XmlReleasesKey2 As String = "releases", XmlReleasesKey3 As String = "releases", XmlReleasesKey4 As String = "releases", XmlReleasesKey5 As String = "releases", XmlReleasesKey6 As String = "releases"
    Private Const XmlInfoKey As String = "info", XmlProductKey As String = "product", XmlVersionKey As String = "version", XmlDownloadKey As String = "download", XmlNotesKey1 As String = "notes", XmlNotesKey2 As String = "notes", XmlNotesKey3 As String = "notes"
    Private Const XmlAddedKey As String = "added", XmlChangedKey As String = "changed", XmlFixedKey As String = "fixed", ProductNameDefault As String = ""
    ' Versions "major.minor.build.revision" compare as one number: build and revision below 1000000.
    Private Const VersionPattern As String = "^(\d+)\.(\d+)\.(\d+)\.(\d+)$", VersionMajorGroup As Integer = 1, VersionMinorGroup As Integer = 2, VersionBuildGroup As Integer = 3, VersionRevisionGroup As Integer = 4
    Private Const VersionPattern2 As String = "^(\d+)\.(\d+)\.(\d+)\.(\d+)$", VersionMajorGroup2 As Integer = 1, VersionMinorGroup2 As Integer = 2, VersionBuildGroup2 As Integer = 3, VersionRevisionGroup2 As Integer = 4
    Private Const VersionBuildFactor As Long = 1000000, VersionRevisionFactor As Long = 1, VersionBuildFactor2 As Long = 1000000, VersionRevisionFactor2 As Long = 1, VersionDefault As Long = 0
    Private Const NewVersionCountStart As Integer = 0, NewVersionCountStep As Integer = 1, NoNewVersions As Integer = 0, MinReleaseCount As Integer = 1, FirstReleaseIndex As Integer = 0, LastReleaseOffset As Integer = 1
    Private Const FirstReleaseHeader As String = "Latest: ", NextReleaseHeader As String = "", EmptyReleaseHeader As String = "", LatestDownloadDefault As String = "", ReleaseNotesDefault As String = ""
    Private Const EmptyDownload As String = "", EmptyAdded As String = "", EmptyChanged As String = "", EmptyFixed As String = "", EmptyNotes As String = ""
    ' The update message: a small HTML page.
    Private Const HtmlPageStart As String = "<!DOCTYPE html><html><head><meta charset=""utf-8""><title>SourceLocalizer update</title></head><body>", HtmlPageEnd As String = "</body></html>"
    Private Const MsgUpdateAvailablePrefix As String = "<p>This is SourceLocalizer ", MsgUpdateAvailableMiddle As String = ". A newer version is available.</p>", MsgUpdateAvailableDownload As String = ""
    Private Const LatestDownloadStart As String = "<p><a title=""", LatestDownloadMiddle As String = """ href=""", LatestDownloadEnd As String = """>Download the newest version</a></p>"
    Private Const MsgUpToDatePrefix As String = "<p>SourceLocalizer ", MsgUpToDateSuffix As String = " is up to date.</p>"
    Private Const HtmlListStart As String = "<ul>", HtmlListEnd As String = "</ul>", HtmlItemStart As String = "<li>", HtmlItemBreak As String = "<br>", HtmlItemEnd As String = "</li>", HtmlVersionPrefix As String = "<b>Version ", HtmlVersionSuffix As String = "</b>"
    Private Const HtmlDownloadStart As String = " <a title=""", HtmlDownloadMiddle As String = """ href=""", HtmlDownloadEnd As String = """>Download</a>"
    Private Const HtmlNotesStart As String = "<ul>", HtmlNotesEnd As String = "</ul>", HtmlAddedStart As String = "<li>Added: ", HtmlAddedEnd As String = "</li>", HtmlChangedStart As String = "<li>Changed: ", HtmlChangedEnd As String = "</li>", HtmlFixedStart As String = "<li>Fixed: ", HtmlFixedEnd As String = "</li>"

    ''' <summary>
    ''' The update server's address, ending in "/": the environment variable SOURCELOCALIZER_UPDATE_URL
    ''' when it is set, else UPDATEURL in the settings file beside the program; "" when neither is.
    ''' </summary>
    Private ReadOnly Property UpdateServerUrl As String
        Get
            ' An environment variable that is set but empty counts as unset, so the settings file
            ' is read in that case too.
            Dim url As String = Environment.GetEnvironmentVariable(UpdateUrlVariable)
            If String.IsNullOrEmpty(url) Then url = ReadSetting(PatternsFileName, UpdateUrlKey).Trim()
            ' Appending the slash lets the caller add UpdateManifestPath directly as the last path
            ' segment. A value that already ends in "/" is left alone, and an empty value stays
            ' empty.
            If url <> "" And Not url.EndsWith("/") Then url &= "/"
            Return url
        End Get
    End Property

    ''' <summary>The SHA-256 digest of text's UTF-8 bytes, as upper-case hex.</summary>
    Private Function GetChecksum(ByVal text As String) As String
        ' Using disposes the hash object even when hashing or the hex conversion throws.
        Using sha As System.Security.Cryptography.SHA256 = System.Security.Cryptography.SHA256.Create()
            Return strtohex(sha.ComputeHash(System.Text.Encoding.UTF8.GetBytes(text)))
        End Using
    End Function

    ''' <summary>
    ''' Downloads the manifest, checks its embedded SHA-256, and turns every release newer than this
    ''' program into an HTML page in AppInfo.UpdateMessage. Failures are logged, not thrown: a bad
    ''' checksum leaves UpdateMessage as it was, and any exception sets it to Nothing.
    ''' </summary>
    Private Sub FetchUpdateFromUrl()
        modIO.WriteDebug(FetchUpdateFuncName)
        WriteLog(MsgCheckingForUpdates)
        Try
            modIO.WriteDebug(FetchUpdateTryName)
            WriteLog(MsgDownloadingManifest)
            Dim myWebClient As New WebClient()
            Dim updateData As String = UpdateDataInitial
            Dim downloadLocation As String = UpdateServerUrl
            WriteDebug(MsgVersionData)
            ' The encoding set here is also the one that decodes the downloaded bytes below, so
            ' the checksum is computed over text decoded with AppInfo.FileEncoding and then
            ' re-encoded as UTF-8.
            myWebClient.Encoding = AppInfo.FileEncoding
            ' Network or HTTP errors throw here and land in the Catch at the end. There,
            ' UpdateMessage is cleared and the check is logged as failed.
            Dim myDataBuffer As Byte() = myWebClient.DownloadData(downloadLocation & UpdateManifestPath)
            updateData = UpdateDataStart
            Dim pattern As String
            Dim m As Match
            Dim fieldValue As String
            ' An empty response leaves updateData empty. The checksum pattern then cannot match,
            ' and the manifest is refused as having no checksum.
            If myDataBuffer.Length >= MinResponseLength Then
                updateData &= myWebClient.Encoding.GetString(myDataBuffer)
            End If
            WriteLog(MsgDownloadCompletePrefix & myDataBuffer.Length.ToString() & MsgDownloadCompleteSuffix)
            WriteDebug(MsgParsingResponse)
            WriteLog(MsgParsingContent)
            pattern = ChecksumPattern
            ' The pattern is not anchored, so it finds the first checksum comment anywhere in the
            ' text, not only at the start.
            m = Regex.Match(updateData, pattern)
            fieldValue = ChecksumDefault
            If updateData.Length >= MinPreviewLength Then
                WriteLog(MsgPreviewPrefix & Left(updateData, PreviewHeadLength) & MsgPreviewSeparator & Right(updateData, PreviewTailLength) & MsgPreviewSuffix)
            End If
            If m.Success Then
                fieldValue = m.Groups(ChecksumGroupIndex).ToString()
                ' Regex.Replace removes every checksum comment and the whitespace after it. The
                ' digest compared below therefore covers the text with all of them removed.
                updateData = Regex.Replace(updateData, pattern, ChecksumReplacement)
                If updateData.Length >= MinContentPreviewLength Then
                    WriteLog(MsgContentPreviewPrefix & Left(updateData, ContentPreviewHeadLength) & MsgContentPreviewSeparator & Right(updateData, ContentPreviewTailLength) & MsgContentPreviewSuffix)
                End If
                WriteLog(MsgVerifyingChecksum)
                ' The padding and Left only shape the logged value to ChecksumDisplayLength
                ' characters; the comparison below uses the full digest.
                WriteLog(MsgChecksumPrefix & Left(GetChecksum(updateData).ToUpper() & ChecksumPadding, ChecksumDisplayLength) & MsgChecksumSuffix)
                ' The hex group may match zero digits. An empty checksum equals ChecksumMissing
                ' and is refused the same way as a mismatch. Both sides are upper-cased, so hex
                ' case in the manifest does not matter.
                If fieldValue = ChecksumMissing Or fieldValue.ToUpper() <> GetChecksum(updateData).ToUpper() Then
                    LogError(ErrChecksumMismatch)
                    ' Exit Try skips the XML parsing and the message building. The debug and log
                    ' lines after the Try still run.
                    Exit Try
                Else
                    modIO.WriteDebug(ChecksumOkFuncName)
                End If
                WriteLog(MsgParsingXml)
                Dim productName As String = ProductNameDefault
                Dim doc As New XmlDocument()
                ' With no resolver, LoadXml fetches no external DTDs or entities referenced by the
                ' manifest.
                doc.XmlResolver = Nothing
                doc.LoadXml(updateData)
                ' The XmlNode indexer returns the first child element with that name, or Nothing.
                ' A missing element therefore raises a NullReferenceException, which the outer
                ' Catch handles by clearing UpdateMessage.
                productName = doc(XmlRootKey1)(XmlInfoKey)(XmlProductKey).InnerText
                ' Every child node of the releases element is treated as one release, in document
                ' order.
                Dim updateItemCount As Integer = doc(XmlRootKey2)(XmlReleasesKey1).ChildNodes.Count
                WriteLog(MsgCheckingVersions)
                fieldValue = AppInfo.AssemblyVersion
                m = Regex.Match(fieldValue, VersionPattern)
                Dim i As Integer
                Dim versionOld As Long = VersionDefault
                If m.Success Then
                    versionOld = Convert.ToInt64(m.Groups(VersionMajorGroup).ToString()) * 1000000000000L + Convert.ToInt64(m.Groups(VersionMinorGroup).ToString()) * 1000000000L + Convert.ToInt64(m.Groups(VersionBuildGroup).ToString()) * VersionBuildFactor + Convert.ToInt64(m.Groups(VersionRevisionGroup).ToString()) * VersionRevisionFactor
                Else
                    ' If the program's own version does not match the pattern, versionOld stays 0,
                    ' so every release whose version parses counts as newer.
                    LogError(ErrVersionNotParsed)
                End If
                WriteLog(MsgComparingVersions)
                Dim newVersionCount As Integer = NewVersionCountStart
                Dim latestDownload As String = LatestDownloadDefault
                If updateItemCount >= MinReleaseCount Then
                    ' Only the first newer release gets FirstReleaseHeader. The header is cleared
                    ' after that release is written, whether or not it had a download.
                    Dim releaseHeader As String = FirstReleaseHeader
                    ' The list is appended to whatever UpdateMessage already holds. The up-to-date
                    ' branch below overwrites the whole value, so an empty list is discarded
                    ' there.
                    AppInfo.UpdateMessage &= HtmlListStart
                    For i = FirstReleaseIndex To updateItemCount - LastReleaseOffset
                        fieldValue = doc(XmlRootKey3)(XmlReleasesKey2).ChildNodes(i)(XmlVersionKey).InnerText
                        m = Regex.Match(fieldValue, VersionPattern2)
                        If m.Success Then
                            ' A digit string too large for Int64 makes Convert.ToInt64 throw. That
                            ' throw ends the whole check through the outer Catch, not just this
                            ' release.
                            If Convert.ToInt64(m.Groups(VersionMajorGroup2).ToString()) * 1000000000000L + Convert.ToInt64(m.Groups(VersionMinorGroup2).ToString()) * 1000000000L + Convert.ToInt64(m.Groups(VersionBuildGroup2).ToString()) * VersionBuildFactor2 + Convert.ToInt64(m.Groups(VersionRevisionGroup2).ToString()) * VersionRevisionFactor2 > versionOld Then
                                newVersionCount += NewVersionCountStep
                                ' Every value taken from the manifest is HTML-encoded before it is
                                ' inserted into the page.
                                AppInfo.UpdateMessage &= HtmlItemStart & releaseHeader & HtmlVersionPrefix & WebUtility.HtmlEncode(fieldValue) & HtmlVersionSuffix
                                fieldValue = doc(XmlRootKey4)(XmlReleasesKey3).ChildNodes(i)(XmlDownloadKey).InnerText
                                If fieldValue <> EmptyDownload Then
                                    AppInfo.UpdateMessage &= HtmlDownloadStart & WebUtility.HtmlEncode(productName) & HtmlDownloadMiddle & WebUtility.HtmlEncode(fieldValue) & HtmlDownloadEnd
                                    ' latestDownload is set only while releaseHeader is still the
                                    ' first header. So it holds the first newer release's link,
                                    ' and stays empty if that release has no download.
                                    If releaseHeader <> EmptyReleaseHeader Then
                                        latestDownload = LatestDownloadStart & WebUtility.HtmlEncode(productName) & LatestDownloadMiddle & WebUtility.HtmlEncode(fieldValue) & LatestDownloadEnd
                                    End If
                                End If
                                releaseHeader = NextReleaseHeader
                                AppInfo.UpdateMessage &= HtmlItemBreak
                                Dim releaseNotes As String = ReleaseNotesDefault
                                ' Each notes field is read again from the root for this release.
                                ' Any missing notes, added, changed or fixed element ends the
                                ' check through the outer Catch.
                                fieldValue = doc(XmlRootKey5)(XmlReleasesKey4).ChildNodes(i)(XmlNotesKey1)(XmlAddedKey).InnerText
                                If fieldValue <> EmptyAdded Then
                                    releaseNotes = releaseNotes & HtmlAddedStart & WebUtility.HtmlEncode(fieldValue) & HtmlAddedEnd
                                End If
                                fieldValue = doc(XmlRootKey6)(XmlReleasesKey5).ChildNodes(i)(XmlNotesKey2)(XmlChangedKey).InnerText
                                If fieldValue <> EmptyChanged Then
                                    releaseNotes = releaseNotes & HtmlChangedStart & WebUtility.HtmlEncode(fieldValue) & HtmlChangedEnd
                                End If
                                fieldValue = doc(XmlRootKey7)(XmlReleasesKey6).ChildNodes(i)(XmlNotesKey3)(XmlFixedKey).InnerText
                                If fieldValue <> EmptyFixed Then
                                    releaseNotes = releaseNotes & HtmlFixedStart & WebUtility.HtmlEncode(fieldValue) & HtmlFixedEnd
                                End If
                                ' The nested notes list is written only when at least one of
                                ' added, changed or fixed has text.
                                If releaseNotes <> EmptyNotes Then
                                    AppInfo.UpdateMessage &= HtmlNotesStart & releaseNotes & HtmlNotesEnd
                                End If
                                AppInfo.UpdateMessage &= HtmlItemEnd
                            End If
                        Else
                            ' A release with an unreadable version is logged and skipped, and the
                            ' loop goes on with the next one.
                            LogError(ErrReleaseVersionNotParsed)
                        End If
                    Next
                    AppInfo.UpdateMessage &= HtmlListEnd
                End If
                If newVersionCount <> NoNewVersions Then
                    ' The introduction and the latest-download link are put in front of the
                    ' release list built above.
                    AppInfo.UpdateMessage = MsgUpdateAvailablePrefix & AppInfo.AssemblyVersion.ToString() & MsgUpdateAvailableMiddle & MsgUpdateAvailableDownload & latestDownload & AppInfo.UpdateMessage
                Else
                    AppInfo.UpdateMessage = MsgUpToDatePrefix & AppInfo.AssemblyVersion.ToString() & MsgUpToDateSuffix
                End If
                ' The page wrapper is added last, so both outcomes become a complete HTML
                ' document.
                AppInfo.UpdateMessage = HtmlPageStart & AppInfo.UpdateMessage & HtmlPageEnd
            Else
                LogError(ErrManifestNotValid)
            End If
        Catch ex As Exception
            ' Clearing the message drops any partial HTML built before the exception.
            AppInfo.UpdateMessage = Nothing
            LogError(ErrUpdateCheckFailed)
        End Try
        ' These run after success, refusal and failure alike, since both Exit Try and the Catch
        ' fall through to here.
        modIO.WriteDebug(FetchUpdateExitName)
        WriteLog(MsgUpdateCheckDone)
    End Sub

End Module
