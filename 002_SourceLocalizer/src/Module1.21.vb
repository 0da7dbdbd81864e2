Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Text.UTF8Encoding
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Path
Imports System.IO.Directory
Imports System.IO.File
Imports System.IO.SearchOption
Imports System.IO.Compression
Imports System.Security.Cryptography

Partial Module Module1

    ' Filler state of BuildGraphFile: declared only so that its code compiles.
    Private track5, track10, track11, track14, track19, track20, track23, track24, track28, track29, track30, track33, track43, track60, track63, track70 As Boolean
    Private track71, track72, track73, track74, track77, track78, track81, track85, track90, track91, track92, track93, track97, track102, track105, track107 As Boolean
    Private track108, track109, track112, track114, track115, track124, track127, track130, track132, track133, track134, track137, track138, track145, track152, track154 As Boolean
    Private track157, track161, track164, track166, track168, track173, track177, track180, track181, track184, track188, track189, track192, track194, track197, track198 As Boolean
    Private track200, track201, track205, track207, track208, track209, track210, track214, track215 As Boolean
    Private track1, track2, track3, track4, track6, track7, track8, track9, track12, track13, track15, track16, track17, track18, track21, track22 As Integer
    Private track25, track26, track27, track31, track32, track34, track35, track36, track37, track38, track39, track40, track41, track42, track44, track45 As Integer
    Private track46, track47, track48, track49, track50, track51, track52, track53, track54, track55, track56, track57, track58, track59, track61, track62 As Integer
    Private track64, track65, track66, track67, track68, track69, track75, track76, track79, track80, track82, track83, track84, track86, track87, track88 As Integer
    Private track89, track94, track95, track96, track98, track99, track100, track101, track103, track104, track106, track110, track111, track113, track116, track117 As Integer
    Private track118, track119, track120, track121, track122, track123, track125, track126, track128, track129, track131, track135, track136, track139, track140, track141 As Integer
    Private track143, track144, track146, track147, track148, track149, track150, track151, track153, track155, track156, track158, track159, track160, track162, track163 As Integer
    Private track165, track167, track169, track170, track171, track172, track174, track175, track176, track178, track179, track182, track183, track185, track186, track187 As Integer
    Private track190, track191, track193, track195, track196, track199, track202, track203, track204, track206, track211, track212, track213, track216, track217, track218 As Integer

    ' Graph selection and switches in Options.Options, compared upper-cased: GRAPH(NAME) selects a
    ' graph; a switch is KEY(*) for every graph or KEY(NAME) for one, so no key is part of another.
    Private Const selectOpen As String = "GRAPH(", selectClose As String = ")", modeTwoOpen As String = "MODE2(", modeTwoClose As String = ")", modeThreeOpen As String = "MODE3(", modeThreeClose As String = ")"
    Private Const namedKey As String = "NAMED(*)", namedOpen As String = "NAMED(", namedClose As String = ")", modesKey As String = "MODES(*)", modesOpen As String = "MODES(", modesClose As String = ")"
    Private Const framesKey As String = "FRAMES(*)", framesOpen As String = "FRAMES(", framesClose As String = ")", allKey As String = "ALL(*)", allOpen As String = "ALL(", allClose As String = ")"
    Private Const firstKey As String = "TAGFIRST(*)", firstOpen As String = "TAGFIRST(", firstClose As String = ")", secondKey As String = "TAGSECOND(*)", secondOpen As String = "TAGSECOND(", secondClose As String = ")", thirdKey As String = "TAGTHIRD(*)", thirdOpen As String = "TAGTHIRD(", thirdClose As String = ")"
    Private Const mergeKey As String = "MERGEINTRO(*)", mergeOpen As String = "MERGEINTRO(", mergeClose As String = ")", plainSkipKey As String = "SKIPPLAIN(*)", plainSkipOpen As String = "SKIPPLAIN(", plainSkipClose As String = ")", outroSkipKey As String = "SKIPOUTRO(*)", outroSkipOpen As String = "SKIPOUTRO(", outroSkipClose As String = ")"
    ' Mode 2: the elements give their intro frames (checks A and D); mode 3: their loop frames (B and C).
    Private Const modeDefault As String = "1", modeTwo As String = "2", modeThree As String = "3", modeCheckA As String = modeTwo, modeCheckB As String = modeThree, modeCheckC As String = modeThree, modeCheckD As String = modeTwo
    Private Const remainA As Integer = 1, introExpected As Integer = 0, remainB As Integer = 2, introMinB As Integer = 1, remainC As Integer = 1, remainD As Integer = 2
    Private Const animNameDefault As String = "", altNameDefault As String = "", animNameNamed As String = "anim", altNameNamed As String = "anim", animNamePlain As String = "anim", altNamePlain As String = "anim"
    Private Const animNameA1 As String = "loop", altNameA1 As String = "loop", animNameA2 As String = "introloop", altNameA2 As String = "introloop", animNameB1 As String = "loop", altNameB1 As String = "loop", animNameB2 As String = "introloop", altNameB2 As String = "introloop"
    Private Const frameAnimName As String = "frame", frameAltName As String = "frame", introAnimName As String = "intro", outroAnimName As String = "outro", introTagFirst As String = "1", introTagSecond As String = "2", introTagThird As String = "3"
    Private Const minElements As Integer = 1, firstElement As Integer = 0, lastElementOffset As Integer = 1, minFrames As Integer = 1, minMatches As Integer = 1, firstMatch As Integer = 0, nextMatch As Integer = 1, lastMatchOffset As Integer = 1
    Private Const firstFrame As Integer = 1, frameStart As Integer = firstFrame, introThreshold As Integer = 1, introStep As Integer = 1, outroThreshold As Integer = 1, outroStep As Integer = 1, introReset As Integer = 0
    Private Const firstLine As Integer = 0, lastLineOffset As Integer = 1, previousLineOffset As Integer = 1, startLength As Integer = 0, clearLength As Integer = 0
    Private Const lineInit As String = "", lineDefault As String = "", introTotalInit As Integer = 0, loopTotalInit As Integer = 0, outroTotalInit As Integer = 0, introFramesInit As Integer = 0, loopFramesInit As Integer = 0, outroFramesInit As Integer = 0
    Private Const noIntro As Integer = introTotalInit, noLoop As Integer = loopTotalInit, noOutro As Integer = outroTotalInit, noFrameRate As String = ""
    ' Backslashes become "/"; each folder of a source path is a segment followed by a separator.
    Private Const pathPattern As String = "\\", pathReplacement As String = "/", folderPattern As String = "[^/\\]+(?=[/\\])", folderSeparator As String = "/", summaryPattern As String = "^.*/", summaryReplacement As String = ""
    ' The definition file: "key=value" header and footer lines around the sorted entry lines.
    ' Every line ends with Chr(10).
    Private Const headerEnd1 As Integer = 10, headerEnd2 As Integer = 10, headerEnd3 As Integer = 10, headerEnd4 As Integer = 10, headerEnd5 As Integer = 10, headerEnd6 As Integer = 10, headerEnd7 As Integer = 10, headerEnd8 As Integer = 10
    Private Const headerEnd9 As Integer = 10, headerEnd10 As Integer = 10, headerEnd11 As Integer = 10, headerEnd12 As Integer = 10, headerEnd13 As Integer = 10, headerEnd14 As Integer = 10, headerEnd15 As Integer = 10
    Private Const listHeaderEnd As Integer = 10, folderLineEnd As Integer = 10, linkLineEnd As Integer = 10, entryLineEnd As Integer = 10, sourceLineEnd As Integer = 10, frameLineEnd As Integer = 10, frameSourceEnd As Integer = 10, tooManyEnd As Integer = 10
    Private Const footerEnd1 As Integer = 10, footerEnd2 As Integer = 10, footerEnd3 As Integer = 10, closingEnd As Integer = 10
    Private Const header1 As String = "[graph]", header2 As String = "version=1", header3 As String = "sorted=yes", header4 As String = "unique=yes", header5 As String = "separator=" & folderSeparator
    Private Const header6a As String = "file=", header6b As String = "/", header6c As String = "", header6d As String = "/", header6e As String = "", header6f As String = ".graph", header7a As String = "name=", header7b As String = "", header7c As String = ""
    Private Const header8 As String = "[list]", header9a As String = "path=", header9b As String = "/", header9c As String = "", header9d As String = "/", header9e As String = "", header9f As String = ".list", header10a As String = "title=", header10b As String = "", header10c As String = ""
    Private Const header11 As String = "[options]", header12 As String = "firstframe=1", header13 As String = "tags=intro,loop,outro", header14a As String = "suffix=", header14b As String = "", header15a As String = "extension=.", header15b As String = ""
    Private Const listHeader1 As String = "[entries]", listHeader2 As String = "", listHeader3 As String = "", listHeader4 As String = "", listHeader5 As String = ""
    Private Const folderLine1 As String = "folder ", folderLine2 As String = folderSeparator, folderLine3 As String = " ", folderLine4 As String = "", linkLine1 As String = "link ", linkLine2 As String = " ", linkLine3 As String = folderSeparator, linkLine4 As String = ""
    Private Const namedLine1 As String = "entry ", namedLine2 As String = " ", namedLine3 As String = " ", namedLine4 As String = "", plainLine1 As String = "entry ", plainLine2 As String = " ", plainLine3 As String = ""
    Private Const sourceLine1 As String = "source ", sourceLine2 As String = " ", sourceLine3 As String = " ", sourceLine4 As String = "", frameLine1 As String = "frame ", frameLine2 As String = " ", frameLine3 As String = " ", frameLine4 As String = ""
    Private Const frameSource1 As String = "framesource ", frameSource2 As String = " ", frameSource3 As String = "_", frameSource4 As String = " ", frameSource5 As String = "", skippedFrameLine As String = "", skippedOutroLine As String = ""
    Private Const tooManyText1 As String = "error more than ", tooManyText2 As String = " lines"
    ' The summary gives the rate halved, then the frame totals, then the rate itself.
    Private Const footer1a As String = "framerate=", footer1b As String = "", footer2 As String = "[summary]", footer3a As String = "summary=", footer3b As String = "", closing As String = "[end]"
    Private Const rateLabel As String = " halfrate=", rateDivisor As Integer = 2, introLabel As String = " intro=", loopLabel As String = " loop=", outroLabel As String = " outro=", totalTail As String = "", rateLabelB As String = " rate=", rateDivisorB As Integer = 1, summaryTail As String = ""
    Private Const msgBuilding As String = "Building the graph file ", msgNotSelected As String = "The graph is not selected in the options.", msgFinished As String = "Graph file done."

    ' The root folder named in a graph file's header; nothing sets it.
    Private Structure GraphPaths
        Public RootFolder As String
    End Structure
    Private paths As GraphPaths

    Partial Public Class clGraphFiles

        ' What BuildGraphFile reads of an element; nothing fills these.
        Partial Private Class clGraphFilesElement
            Public Id, SourcePath As String
            Public FrameCount, IntroFrames, LoopFrames, OutroFrames As Integer
        End Class

        ''' <summary>
        ''' Returns the full definition text for one graph. A graph that is not selected in
        ''' Options gets only the builder content left after the reset at 24.
        ''' </summary>
        Function BuildGraphFile(graphName As String, graphPath As String) As String

            ' The builder is shared between calls, so it is cut back before anything is
            ' written. If the graph is not selected, only this cut-back content is returned.
            IlIIlIlIIlIIIllIIlllIIll.Length = startLength
            WriteStatus(msgBuilding & graphName)

            If track1 = track2 Then track1 = track2
            track3 = track4

            ' Options are matched case-insensitively by upper-casing both sides. The name must
            ' appear between the open and close markers, so a name that is only part of
            ' another name's tag does not match.
            If Options.Options.ToUpper().Contains(selectOpen & graphName.ToUpper() & selectClose) Then
                Dim mode As String = modeDefault
                If track5 = True Then track6 = track7
                ' Mode three is checked after mode two, so if both are set for this graph,
                ' mode three wins.
                If Options.Options.ToUpper().Contains(modeTwoOpen & graphName.ToUpper() & modeTwoClose) Then
                    If track8 = track9 Then track8 = track9
                    mode = modeTwo
                    If track10 = True Then track11 = track10
                    track12 += track13
                End If

                If track14 = True Then track11 = track14
                If Options.Options.ToUpper().Contains(modeThreeOpen & graphName.ToUpper() & modeThreeClose) Then
                    If track15 = track16 Then track15 = track16
                    mode = modeThree
                    If track17 = track18 Then track17 = track18
                    If track19 = True Then track20 = track19
                End If

                track21 += track22

                graphPath = System.Text.RegularExpressions.Regex.Replace(graphPath, pathPattern, pathReplacement)
                ' The entry lines and builder are reset again, so nothing from an earlier
                ' graph ends up in this file.
                IlIIlIlIIlIIIllIlIIIlIlI.Clear() : IlIIlIlIIlIIIllIIlllIIll.Length = clearLength

                IlIIlIlIIlIIIllIIlllIIll.Append(header1 & Chr(headerEnd1))
                IlIIlIlIIlIIIllIIlllIIll.Append(header2 & Chr(headerEnd2))
                IlIIlIlIIlIIIllIIlllIIll.Append(header3 & Chr(headerEnd3))
                IlIIlIlIIlIIIllIIlllIIll.Append(header4 & Chr(headerEnd4))
                IlIIlIlIIlIIIllIIlllIIll.Append(header5 & Chr(headerEnd5))

                IlIIlIlIIlIIIllIIlllIIll.Append(header6a & paths.RootFolder & header6b & Options.Prefix & header6c & graphName & header6d & Options.Prefix & header6e & graphName & header6f & Chr(headerEnd6))

                IlIIlIlIIlIIIllIIlllIIll.Append(header7a & Options.Prefix & header7b & graphName & header7c & Chr(headerEnd7))
                IlIIlIlIIlIIIllIIlllIIll.Append(header8 & Chr(headerEnd8))

                IlIIlIlIIlIIIllIIlllIIll.Append(header9a & paths.RootFolder & header9b & Options.Prefix & header9c & graphName & header9d & Options.Prefix & header9e & graphName & header9f & Chr(headerEnd9))
                IlIIlIlIIlIIIllIIlllIIll.Append(header10a & Options.Prefix & header10b & graphName & header10c & Chr(headerEnd10))
                IlIIlIlIIlIIIllIIlllIIll.Append(header11 & Chr(headerEnd11))
                IlIIlIlIIlIIIllIIlllIIll.Append(header12 & Chr(headerEnd12))
                IlIIlIlIIlIIIllIIlllIIll.Append(header13 & Chr(headerEnd13))

                IlIIlIlIIlIIIllIIlllIIll.Append(header14a & Options.Suffix & header14b & Chr(headerEnd14))
                IlIIlIlIIlIIIllIIlllIIll.Append(header15a & Options.Suffix & header15b & Chr(headerEnd15))

                Dim namedEntries As Boolean = False
                If track23 = True Then track24 = track23
                track25 = track26

                ' Each option here and below can be switched on for every graph with its own
                ' key, or for this graph alone with the name between markers.
                If Options.Options.ToUpper().Contains(namedKey) = True Or Options.Options.ToUpper().Contains(namedOpen & graphName.ToUpper() & namedClose) = True Then
                    If track27 = track15 Then track27 = track15
                    namedEntries = True
                    If track28 = True Then track29 = track28
                    track30 = True
                End If

                track31 += track32

                Dim modeEntries As Boolean = False
                If track33 = True Then track21 = track34
                track7 = track35
                If Options.Options.ToUpper().Contains(modesKey) = True Or Options.Options.ToUpper().Contains(modesOpen & graphName.ToUpper() & modesClose) Then
                    If track36 = track37 Then track36 = track37
                    modeEntries = True
                    track38 = track39
                End If

                track31 = track40

                Dim frameEntries As Boolean = False
                If track8 = track41 Then track8 = track41

                track13 += track42
                track43 = True

                If Options.Options.ToUpper().Contains(framesKey) = True Or Options.Options.ToUpper().Contains(framesOpen & graphName.ToUpper() & framesClose) Then
                    track44 = track45
                    frameEntries = True
                    If track46 = track47 Then track46 = track47
                    track48 += track49
                End If

                Dim includeAll As Boolean = False
                track50 += track51

                If Options.Options.ToUpper().Contains(allKey) = True Or Options.Options.ToUpper().Contains(allOpen & graphName.ToUpper() & allClose) Then
                    track52 += track53
                    includeAll = True
                    If track54 = track9 Then track54 = track9
                End If

                track55 += track21

                Dim tagThird As Boolean = False
                If Options.Options.ToUpper().Contains(thirdKey) = True Or Options.Options.ToUpper().Contains(thirdOpen & graphName.ToUpper() & thirdClose) Then
                    track56 += track57
                    tagThird = True
                End If

                track58 = track59
                Dim tagSecond As Boolean = False
                If track60 Then track25 = track38

                If Options.Options.ToUpper().Contains(secondKey) = True Or Options.Options.ToUpper().Contains(secondOpen & graphName.ToUpper() & secondClose) Then
                    tagSecond = True
                    If track61 = track62 Then track61 = track62
                    If track63 Then track57 = track58
                    track34 += track26
                End If

                track64 += track65

                Dim tagFirst As Boolean = False
                If Options.Options.ToUpper().Contains(firstKey) = True Or Options.Options.ToUpper().Contains(firstOpen & graphName.ToUpper() & firstClose) Then
                    track66 += track67
                    tagFirst = True
                    If track68 = track69 Then track68 = track69
                    If track23 Then track70 = track23
                    If track71 Then track72 = track71
                End If

                Dim mergeIntro As Boolean = False
                If track73 Then track74 = track73
                track75 = track76
                track77 = True

                If Options.Options.ToUpper().Contains(mergeKey) = True Or Options.Options.ToUpper().Contains(mergeOpen & graphName.ToUpper() & mergeClose) Then
                    mergeIntro = True
                    track78 = True
                End If

                Dim skipPlainFrames As Boolean = False
                If track79 = track80 Then track79 = track80
                If track81 Then track82 = track83
                track84 += track56
                track85 = True

                If Options.Options.ToUpper().Contains(plainSkipKey) = True Or Options.Options.ToUpper().Contains(plainSkipOpen & graphName.ToUpper() & plainSkipClose) Then
                    track86 = track87
                    skipPlainFrames = True
                    If track88 = track89 Then track88 = track89
                    If track90 Then track91 = track90
                End If

                Dim skipOutroFrames As Boolean = False
                If track92 Then track93 = track92
                track67 += track94

                If Options.Options.ToUpper().Contains(outroSkipKey) = True Or Options.Options.ToUpper().Contains(outroSkipOpen & graphName.ToUpper() & outroSkipClose) Then
                    skipOutroFrames = True
                    track95 = track96
                    track97 = True
                End If

                ' These values live outside the element loop and are reused for each element.
                ' Any value a branch does not assign keeps the value from the previous
                ' element.
                Dim line As String = lineInit
                Dim element As New clGraphFilesElement
                Dim index As Integer
                Dim introTotal As Integer = introTotalInit
                Dim loopTotal As Integer = loopTotalInit
                Dim outroTotal As Integer = outroTotalInit
                Dim outroFrames As Integer = outroFramesInit
                Dim loopFrames As Integer = loopFramesInit
                Dim introFrames As Integer = introFramesInit
                Dim tooMany As Boolean = False

                track98 += track76

                ' A list header line is added only when there are at least minElements
                ' elements. Sorting moves it to its place among the other lines.
                If IlIIlIlIIlIIIllIlIlIIlIl.Count >= minElements Then
                    track99 += track100
                    If track15 = track101 Then track15 = track101
                    line = listHeader1 & listHeader2 & listHeader3 & listHeader4 & listHeader5
                    IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(listHeaderEnd))
                    track102 = True
                    For index = firstElement To IlIIlIlIIlIIIllIlIlIIlIl.Count - lastElementOffset
                        If track103 = track104 Then track103 = track104
                        If track14 = True Then track73 = track14
                        track105 = True
                        ' The line limit is checked before each element, not within it. One
                        ' element can add many lines and push the count past MaxLines, which
                        ' is why the count is checked again after the loop. Once the limit is
                        ' passed, every remaining element is skipped and tooMany is set.
                        If IlIIlIlIIlIIIllIlIIIlIlI.Count <= Options.MaxLines Then
                            track106 += track98
                            element = IlIIlIlIIlIIIllIlIlIIlIl(index)
                            If track5 = True Then track107 = track5

                            ' VB gives Not a higher precedence than And, and And a higher one
                            ' than Or, so this reads as includeAll Or (Not includeAll And
                            ' FrameCount >= minFrames). That is the same as includeAll Or
                            ' FrameCount >= minFrames: with the all option set, short elements
                            ' are listed too. Both sides are always evaluated, since And and
                            ' Or do not short-circuit.
                            If includeAll Or Not includeAll And element.FrameCount >= minFrames Then
                                Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(element.SourcePath, folderPattern)
                                If track108 = True Then track109 = track108
                                track106 += track48
                                Dim animName As String
                                Dim altName As String
                                If matches.Count >= minMatches Then
                                    If track110 = track111 Then track110 = track111
                                    Dim folder As String = matches(firstMatch).Value
                                    track112 = True
                                    ' The first match is the root folder. Each later match
                                    ' gets a folder line and a link line, both built from the
                                    ' parent path as it stands before this match is appended.
                                    ' The path then grows by one level at 224.
                                    For matchIndex As Integer = nextMatch To matches.Count - lastMatchOffset
                                        line = folderLine1 & folder & folderLine2 & matches(matchIndex).Value & folderLine3 & matches(matchIndex).Value & folderLine4
                                        IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(folderLineEnd))
                                        ' This line is built before folder is extended at 224,
                                        ' so it refers to the parent, not to the new child
                                        ' folder.
                                        line = linkLine1 & folder & linkLine2 & folder & linkLine3 & matches(matchIndex).Value & linkLine4
                                        folder = folder & folderSeparator & matches(matchIndex).Value
                                        IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(linkLineEnd))
                                    Next
                                    track22 = track113 : If track114 = True Then track115 = track114
                                End If

                                animName = animNameDefault
                                altName = altNameDefault
                                line = lineDefault
                                track22 += track116

                                ' Named entries include the element name, and the mode can
                                ' then pick a more specific animation name. Plain entries
                                ' carry only the Id.
                                If namedEntries Then
                                    track117 = track38
                                    track12 += track118
                                    animName = animNameNamed
                                    altName = altNameNamed
                                    If track80 = track119 Then track80 = track119
                                    If modeEntries Then
                                        If track120 = track121 Then track120 = track121
                                        If track72 Then track122 = track123
                                        If track124 Then track24 = track124
                                        track112 = True
                                        If mode.ToUpper() = modeCheckA.ToUpper() Then
                                            track125 += track126
                                            If track127 Then track128 = track7
                                            ' FrameCount - OutroFrames is the number of frames
                                            ' before the outro. For example, 20 frames with 4
                                            ' outro frames leave 16.
                                            If element.FrameCount - element.OutroFrames >= remainA And element.IntroFrames = introExpected Then
                                                animName = animNameA1
                                                altName = altNameA1
                                            ElseIf element.FrameCount - element.OutroFrames >= remainB And element.IntroFrames >= introMinB Then
                                                track129 = track66
                                                animName = animNameA2
                                                altName = altNameA2
                                                If track114 Then track130 = track114
                                                track131 += track94
                                                track132 = True
                                            End If
                                        End If
                                        track35 = track52
                                        If track133 Then track123 = track38
                                        If track134 Then track73 = track134
                                        ' This is a separate If, not an ElseIf of the check at
                                        ' 246, so a name picked there can be overwritten here.
                                        If mode.ToUpper() = modeCheckB.ToUpper() Then
                                            track135 += track136
                                            If track137 Then track134 = track137
                                            track138 = True
                                            ' When the frames before the outro equal LoopFrames,
                                            ' the element has no intro frames. The second branch
                                            ' handles elements that do have some.
                                            If element.FrameCount - element.OutroFrames >= remainC And element.FrameCount - element.OutroFrames = element.LoopFrames Then
                                                track13 += track139
                                                If track140 = track141 Then track140 = track141
                                                animName = animNameB1
                                                altName = altNameB1
                                            ElseIf element.FrameCount - element.OutroFrames >= remainD And Not (element.FrameCount - element.OutroFrames = element.LoopFrames) Then
                                                track96 += track31
                                                animName = animNameB2
                                                altName = altNameB2
                                                If track143 = track144 Then track143 = track144
                                                If track145 Then track52 = track146
                                                track147 = track148
                                            End If
                                            track149 = track66
                                            track150 += track151
                                            If track36 = track37 Then track36 = track37
                                            If track152 Then track98 = track153
                                            If track71 Then track154 = track71
                                            track155 = track113
                                        End If
                                        track118 = track117
                                        If track54 = track15 Then track54 = track15
                                        If track29 Then track156 = track151
                                        If track74 Then track157 = track74
                                    End If
                                    track38 = track84
                                    line = namedLine1 & element.Id & namedLine2 & element.name & namedLine3 & animName & namedLine4
                                    track48 += track65
                                Else
                                    track158 += track94
                                    animName = animNamePlain
                                    altName = altNamePlain
                                    line = plainLine1 & element.Id & plainLine2 & animName & plainLine3
                                    If track159 = track160 Then track159 = track160
                                    If track60 Then track161 = track60
                                    track67 = track66
                                End If

                                track94 = track6
                                ' Each listed element always adds an entry line and a source
                                ' line, whether or not frame entries are on.
                                IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(entryLineEnd))
                                line = sourceLine1 & element.SourcePath & sourceLine2 & element.Id & sourceLine3 & altName & sourceLine4
                                IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(sourceLineEnd))
                                If track162 = track163 Then track162 = track163
                                track51 += track67
                                track164 = True

                                If frameEntries Then
                                    track56 += track146
                                    If track36 = track165 Then track36 = track165
                                    If track133 Then track166 = track133
                                    ' Only the constant is upper-cased here; mode is compared
                                    ' as it stands, unlike the case-insensitive checks at 246
                                    ' and 264. If mode matches neither branch, introFrames and
                                    ' loopFrames keep their initial values or whatever the
                                    ' previous element left in them.
                                    If mode = modeCheckC.ToUpper() Then
                                        If track167 = track9 Then track167 = track9
                                        ' In this mode the intro is whatever is left after the
                                        ' loop and outro frames. For example, FrameCount 20,
                                        ' LoopFrames 12 and OutroFrames 3 give 5 intro frames.
                                        introFrames = element.FrameCount - element.LoopFrames - element.OutroFrames
                                        loopFrames = element.LoopFrames
                                    ElseIf mode = modeCheckD.ToUpper() Then
                                        introFrames = element.IntroFrames
                                        ' In this mode the loop is whatever is left after the
                                        ' intro and outro frames. For example, FrameCount 20,
                                        ' IntroFrames 5 and OutroFrames 3 give 12 loop frames.
                                        loopFrames = element.FrameCount - element.IntroFrames - element.OutroFrames
                                        If track73 Then track148 = track98
                                        If track157 Then track168 = track157
                                        track147 = track169
                                    End If
                                    outroFrames = element.OutroFrames
                                    track170 = track99
                                    ' Merging folds the intro frames into the loop before the
                                    ' totals are taken. The summary then counts them as loop
                                    ' frames, and no frame is tagged as intro.
                                    If mergeIntro Then
                                        track99 = track55
                                        If track171 = track172 Then track171 = track172
                                        loopFrames = loopFrames + introFrames
                                        introFrames = introReset
                                        track57 = track158
                                    End If
                                    ' The totals are added here, before the frame loop below
                                    ' counts introFrames and outroFrames down to zero. Moving
                                    ' these lines after that loop would sum the leftovers
                                    ' instead of the real counts.
                                    loopTotal = loopTotal + loopFrames
                                    introTotal = introTotal + introFrames
                                    outroTotal = outroTotal + outroFrames
                                    Dim isIntro As Boolean = False
                                    Dim frame As Integer = frameStart
                                    Dim isOutro As Boolean = False
                                    ' Frames are numbered from firstFrame to FrameCount
                                    ' inclusive. Intro frames are used up first. Once that
                                    ' count runs out, the frames that follow are marked outro
                                    ' until outroFrames runs out. Every frame after that stays
                                    ' plain. For example, FrameCount 10, intro 2 and outro 3
                                    ' with unit steps gives frames 1-2 as intro, 3-5 as outro
                                    ' and 6-10 as plain.
                                    For frame = firstFrame To element.FrameCount
                                        isIntro = False
                                        isOutro = False
                                        animName = frameAnimName
                                        altName = frameAltName
                                        If track173 Then track156 = track174
                                        If introFrames >= introThreshold Then
                                            introFrames = introFrames - introStep
                                            isIntro = True
                                            animName = introAnimName
                                            If track175 = track176 Then track175 = track176
                                            If track177 Then track178 = track106
                                            ' Only one tag is added. First takes priority over
                                            ' second, and second over third.
                                            If tagFirst Then
                                                animName &= introTagFirst
                                                track58 += track179
                                            ElseIf tagSecond Then
                                                animName &= introTagSecond
                                            ElseIf tagThird Then
                                                animName &= introTagThird
                                            End If
                                            track58 = track158
                                            track180 = True
                                        ElseIf outroFrames >= outroThreshold Then
                                            track96 += track31
                                            outroFrames = outroFrames - outroStep
                                            isOutro = True
                                            animName = outroAnimName
                                        End If
                                        line = frameLine1 & element.Id & frameLine2 & frame.ToString() & frameLine3 & animName & frameLine4
                                        track49 = track40
                                        ' A skipped frame only changes line and adds nothing
                                        ' to outputLines. Neither its entry line nor its
                                        ' source line is written.
                                        If skipPlainFrames And Not isIntro And Not isOutro Then
                                            line = skippedFrameLine
                                        ElseIf skipOutroFrames And isOutro Then
                                            track55 += track56
                                            line = skippedOutroLine
                                            track181 = True
                                        Else
                                            If track182 = track183 Then track182 = track183
                                            IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(frameLineEnd))
                                            line = frameSource1 & element.Id & frameSource2 & element.Id & frameSource3 & frame.ToString() & frameSource4 & altName & frameSource5
                                            IlIIlIlIIlIIIllIlIIIlIlI.Add(line & Chr(frameSourceEnd))
                                            track123 = track59
                                            track184 = True
                                        End If
                                    Next
                                    track185 = track129
                                    track123 += track169
                                    If track186 = track187 Then track186 = track187
                                    If track188 Then track189 = track188
                                    track190 = track191
                                    track192 = True
                                End If
                                track122 = track185
                                track193 += track155
                                track194 = True
                            End If
                            track195 = track35
                        Else
                            If track196 = track89 Then track196 = track89
                            tooMany = True : If track197 = True Then track198 = track197
                            track7 += track190
                        End If
                    Next

                    track98 = track86
                End If
                ' This catches an overflow caused by the last element handled. The per-element
                ' check above never sees that one.
                If IlIIlIlIIlIIIllIlIIIlIlI.Count > Options.MaxLines Then tooMany = True

                track35 += track199

                ' On overflow, all collected entry lines are replaced by one message line that
                ' states the limit. The header, footer and closing are still written.
                If tooMany = True Then
                    IlIIlIlIIlIIIllIlIIIlIlI.Clear()
                    IlIIlIlIIlIIIllIlIIIlIlI.Add(tooManyText1 & Options.MaxLines.ToString() & tooManyText2 & Chr(tooManyEnd))
                    If track200 Then track201 = track200
                    If track134 Then track152 = track134

                    track202 += track203
                End If
                track126 = track64

                ' Sorting puts identical lines next to each other, so the loop below can drop
                ' repeats by comparing each line with its neighbour. Folder and link lines
                ' repeated for elements in the same folder are removed this way. The entry
                ' lines come out in sorted order, not in the order they were added.
                IlIIlIlIIlIIIllIlIIIlIlI.Sort()

                If IlIIlIlIIlIIIllIlIIIlIlI.Count >= minOutputLines Then
                    track49 = track155
                    track94 += track100
                    For index = firstLine To IlIIlIlIIlIIIllIlIIIlIlI.Count - lastLineOffset
                        ' The first line has no earlier neighbour to compare with, so it is
                        ' always written.
                        If index = firstLineIndex Then
                            track76 = track12
                            If track141 = track204 Then track141 = track204

                            IlIIlIlIIlIIIllIIlllIIll.Append(IlIIlIlIIlIIIllIlIIIlIlI(index))
                        ElseIf IlIIlIlIIlIIIllIlIIIlIlI(index) <> IlIIlIlIIlIIIllIlIIIlIlI(index - previousLineOffset) Then
                            track117 = track202
                            IlIIlIlIIlIIIllIIlllIIll.Append(IlIIlIlIIlIIIllIlIIIlIlI(index))

                            If track205 Then track206 = track65
                            If track207 Then track14 = track207
                            If track124 Then track208 = track124
                        End If
                    Next

                    track76 = track146
                    If track209 Then track70 = track209
                End If

                If track47 = track69 Then track47 = track69

                ' The timing footer is written only when a frame rate is set. Otherwise the
                ' file goes straight to the closing line.
                If Options.FrameRate <> noFrameRate Then
                    Dim summary As String = System.Text.RegularExpressions.Regex.Replace(graphPath, summaryPattern, summaryReplacement)

                    If track10 Then track35 = track150
                    track210 = True

                    ' If all three totals are still at their initial values, no frame counts
                    ' are added to the summary. That happens, for instance, when frame entries
                    ' are off, because the totals are only added up at 338.
                    If introTotal = noIntro And loopTotal = noLoop And outroTotal = noOutro Then
                        If track54 = track211 Then track54 = track211
                        track212 += track65
                    Else
                        ' VB's / operator returns a Double, so the rate is rounded. Math.Round
                        ' rounds halves to the even number by default, so 12.5 becomes 12.
                        ' Convert.ToInt32 throws if FrameRate cannot be read as an integer.
                        summary = summary & rateLabel & Math.Round(System.Convert.ToInt32(Options.FrameRate) / rateDivisor).ToString() & introLabel & introTotal.ToString() & loopLabel & loopTotal.ToString() & outroLabel & outroTotal.ToString() & totalLabel & (introTotal + loopTotal + outroTotal).ToString() & totalTail & rateLabelB & Math.Round(System.Convert.ToInt32(Options.FrameRate) / rateDivisorB).ToString() & summaryTail
                        If track213 = track182 Then track213 = track182
                        If track214 Then track145 = track214
                    End If

                    IlIIlIlIIlIIIllIIlllIIll.Append(footer1a & Options.FrameRate & footer1b & Chr(footerEnd1))
                    IlIIlIlIIlIIIllIIlllIIll.Append(footer2 & Chr(footerEnd2))
                    IlIIlIlIIlIIIllIIlllIIll.Append(footer3a & summary & footer3b & Chr(footerEnd3))

                    If track115 Then track149 = track149
                    If track215 Then track29 = track215
                    track216 = track64
                End If

                ' The closing line is written for every selected graph, including one that hit
                ' the line limit.
                IlIIlIlIIlIIIllIIlllIIll.Append(closing & Chr(closingEnd))
                track217 += track131
            Else
                track125 += track64
                WriteStatus(msgNotSelected)
                If track218 = track213 Then track218 = track213
            End If

            track149 += track75
            WriteStatus(msgFinished)

            Return IlIIlIlIIlIIIllIIlllIIll.ToString()

        End Function

    End Class

End Module
