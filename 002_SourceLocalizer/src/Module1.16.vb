Imports System.Net
Imports System.Xml
Imports System.Text.RegularExpressions

Partial Module Module1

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
            myWebClient.Encoding = AppInfo.FileEncoding
            Dim myDataBuffer As Byte() = myWebClient.DownloadData(downloadLocation & UpdateManifestPath)
            updateData = UpdateDataStart
            Dim pattern As String
            Dim m As Match
            Dim fieldValue As String
            If myDataBuffer.Length >= MinResponseLength Then
                For x As Integer = ResponseFirstIndex To myDataBuffer.Length - ResponseLastOffset
                    updateData &= ChrW(myDataBuffer(x))
                Next
            End If
            WriteLog(MsgDownloadCompletePrefix & myDataBuffer.Length.ToString() & MsgDownloadCompleteSuffix)
            WriteDebug(MsgParsingResponse)
            WriteLog(MsgParsingContent)
            pattern = ChecksumPattern
            m = Regex.Match(updateData, pattern)
            fieldValue = ChecksumDefault
            If updateData.Length >= MinPreviewLength Then
                WriteLog(MsgPreviewPrefix & Left(updateData, PreviewHeadLength) & MsgPreviewSeparator & Right(updateData, PreviewTailLength) & MsgPreviewSuffix)
            End If
            If m.Success Then
                fieldValue = m.Groups(ChecksumGroupIndex).ToString()
                updateData = Regex.Replace(updateData, pattern, ChecksumReplacement)
                If updateData.Length >= MinContentPreviewLength Then
                    WriteLog(MsgContentPreviewPrefix & Left(updateData, ContentPreviewHeadLength) & MsgContentPreviewSeparator & Right(updateData, ContentPreviewTailLength) & MsgContentPreviewSuffix)
                End If
                WriteLog(MsgVerifyingChecksum)
                WriteLog(MsgChecksumPrefix & Left(GetChecksum(updateData).ToUpper() & ChecksumPadding, ChecksumDisplayLength) & MsgChecksumSuffix)
                If fieldValue = ChecksumMissing Or fieldValue.ToUpper() <> GetChecksum(updateData).ToUpper() Then
                    LogError(ErrChecksumMismatch)
                Else
                    modIO.WriteDebug(ChecksumOkFuncName)
                End If
                WriteLog(MsgParsingXml)
                Dim productName As String = ProductNameDefault
                Dim doc As New XmlDocument()
                doc.XmlResolver = Nothing
                doc.LoadXml(updateData)
                productName = doc(XmlRootKey1)(XmlInfoKey)(XmlProductKey).InnerText
                Dim updateItemCount As Integer = doc(XmlRootKey2)(XmlReleasesKey1).ChildNodes.Count
                WriteLog(MsgCheckingVersions)
                fieldValue = AppInfo.AssemblyVersion
                m = Regex.Match(fieldValue, VersionPattern)
                Dim i As Integer
                Dim versionOld As Long = VersionDefault
                If m.Success Then
                    versionOld = Convert.ToInt64(m.Groups(VersionMajorGroup).ToString()) * 1000000000000L + Convert.ToInt64(m.Groups(VersionMinorGroup).ToString()) * 1000000000L + Convert.ToInt64(m.Groups(VersionBuildGroup).ToString()) * VersionBuildFactor + Convert.ToInt64(m.Groups(VersionRevisionGroup).ToString()) * VersionRevisionFactor
                Else
                    LogError(ErrVersionNotParsed)
                End If
                WriteLog(MsgComparingVersions)
                Dim newVersionCount As Integer = NewVersionCountStart
                Dim latestDownload As String = LatestDownloadDefault
                If updateItemCount >= MinReleaseCount Then
                    Dim releaseHeader As String = FirstReleaseHeader
                    AppInfo.UpdateMessage &= HtmlListStart
                    For i = FirstReleaseIndex To updateItemCount - LastReleaseOffset
                        fieldValue = doc(XmlRootKey3)(XmlReleasesKey2).ChildNodes(i)(XmlVersionKey).InnerText
                        m = Regex.Match(fieldValue, VersionPattern2)
                        If m.Success Then
                            If Convert.ToInt64(m.Groups(VersionMajorGroup2).ToString()) * 1000000000000L + Convert.ToInt64(m.Groups(VersionMinorGroup2).ToString()) * 1000000000L + Convert.ToInt64(m.Groups(VersionBuildGroup2).ToString()) * VersionBuildFactor2 + Convert.ToInt64(m.Groups(VersionRevisionGroup2).ToString()) * VersionRevisionFactor2 > versionOld Then
                                newVersionCount += NewVersionCountStep
                                AppInfo.UpdateMessage &= HtmlItemStart & releaseHeader & HtmlVersionPrefix & WebUtility.HtmlEncode(fieldValue) & HtmlVersionSuffix
                                fieldValue = doc(XmlRootKey4)(XmlReleasesKey3).ChildNodes(i)(XmlDownloadKey).InnerText
                                If fieldValue <> EmptyDownload Then
                                    AppInfo.UpdateMessage &= HtmlDownloadStart & WebUtility.HtmlEncode(productName) & HtmlDownloadMiddle & WebUtility.HtmlEncode(fieldValue) & HtmlDownloadEnd
                                    If releaseHeader <> EmptyReleaseHeader Then
                                        latestDownload = LatestDownloadStart & WebUtility.HtmlEncode(productName) & LatestDownloadMiddle & WebUtility.HtmlEncode(fieldValue) & LatestDownloadEnd
                                    End If
                                End If
                                releaseHeader = NextReleaseHeader
                                AppInfo.UpdateMessage &= HtmlItemBreak
                                Dim releaseNotes As String = ReleaseNotesDefault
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
                                If releaseNotes <> EmptyNotes Then
                                    AppInfo.UpdateMessage &= HtmlNotesStart & releaseNotes & HtmlNotesEnd
                                End If
                                AppInfo.UpdateMessage &= HtmlItemEnd
                            End If
                        Else
                            LogError(ErrReleaseVersionNotParsed)
                        End If
                    Next
                    AppInfo.UpdateMessage &= HtmlListEnd
                End If
                If newVersionCount <> NoNewVersions Then
                    AppInfo.UpdateMessage = MsgUpdateAvailablePrefix & AppInfo.AssemblyVersion.ToString() & MsgUpdateAvailableMiddle & MsgUpdateAvailableDownload & latestDownload & AppInfo.UpdateMessage
                Else
                    AppInfo.UpdateMessage = MsgUpToDatePrefix & AppInfo.AssemblyVersion.ToString() & MsgUpToDateSuffix
                End If
                AppInfo.UpdateMessage = HtmlPageStart & AppInfo.UpdateMessage & HtmlPageEnd
            Else
                LogError(ErrManifestNotValid)
            End If
        Catch ex As Exception
            LogError(ErrUpdateCheckFailed)
        End Try
        modIO.WriteDebug(FetchUpdateExitName)
        WriteLog(MsgUpdateCheckDone)
    End Sub

End Module
