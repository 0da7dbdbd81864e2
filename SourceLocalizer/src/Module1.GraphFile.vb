' Builds the text of one graph definition file from the settings in Options and the elements in
' StoredEntries. The text is written in three stages. First, bracketed header sections go straight
' into CollectedText. Next, folder, link, entry, source and frame lines are gathered in
' GraphOutputLines, which is capped at Options.MaxLines, sorted and reduced to one copy of each
' line before it is appended. Last, a frame-rate summary and a closing "[end]" line follow.
' CollectedText, GraphOutputLines, StoredEntries, Options and paths are shared state read or
' overwritten by every call.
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

    ' Filler state of BuildGraphFile.
    Private track197, track198 As Boolean

    ' Graph selection and switches in Options.Options, compared upper-cased: GRAPH(NAME) selects a
    ' graph; a switch is KEY(*) for every graph or KEY(NAME) for one, so no key is part of another.
    Private Const selectOpen As String = "GRAPH(", selectClose As String = ")", modeTwoOpen As String = "MODE2(", modeTwoClose As String = ")", modeThreeOpen As String = "MODE3(", modeThreeClose As String = ")"
    Private Const namedKey As String = "NAMED(*)", namedOpen As String = "NAMED(", namedClose As String = ")", modesKey As String = "MODES(*)", modesOpen As String = "MODES(", modesClose As String = ")"
    Private Const framesKey As String = "FRAMES(*)", framesOpen As String = "FRAMES(", framesClose As String = ")", allKey As String = "ALL(*)", allOpen As String = "ALL(", allClose As String = ")"
    Private Const firstKey As String = "TAGFIRST(*)", firstOpen As String = "TAGFIRST(", firstClose As String = ")", secondKey As String = "TAGSECOND(*)", secondOpen As String = "TAGSECOND(", secondClose As String = ")", thirdKey As String = "TAGTHIRD(*)", thirdOpen As String = "TAGTHIRD(", thirdClose As String = ")"
    Private Const mergeKey As String = "MERGEINTRO(*)", mergeOpen As String = "MERGEINTRO(", mergeClose As String = ")", plainSkipKey As String = "SKIPPLAIN(*)", plainSkipOpen As String = "SKIPPLAIN(", plainSkipClose As String = ")", outroSkipKey As String = "SKIPOUTRO(*)", outroSkipOpen As String = "SKIPOUTRO(", outroSkipClose As String = ")"
    ' Mode 2: the elements give their intro frames (checks A and D); mode 3: their loop frames (B and C).
    Private Const modeDefault As String = "1", modeTwo As String = "2", modeThree As String = "3", modeCheckA As String = modeTwo, modeCheckB As String = modeThree, modeCheckC As String = modeThree, modeCheckD As String = modeTwo
    ''' <summary>
    ''' The remain constants are compared with FrameCount minus OutroFrames, and introExpected and
    ''' introMinB are compared with IntroFrames. For example, 10 frames with 2 outro frames leave 8,
    ''' which passes both the 1 and the 2 minimum.
    ''' </summary>
    Private Const remainA As Integer = 1, introExpected As Integer = 0, remainB As Integer = 2, introMinB As Integer = 1, remainC As Integer = 1, remainD As Integer = 2
    Private Const animNameDefault As String = "", altNameDefault As String = "", animNameNamed As String = "anim", altNameNamed As String = "anim", animNamePlain As String = "anim", altNamePlain As String = "anim"
    ''' <summary>
    ''' The A names are used in mode 2 and the B names in mode 3. Each alternate name equals its
    ''' animation name, so entry and source lines always carry the same word.
    ''' </summary>
    Private Const animNameA1 As String = "loop", altNameA1 As String = "loop", animNameA2 As String = "introloop", altNameA2 As String = "introloop", animNameB1 As String = "loop", altNameB1 As String = "loop", animNameB2 As String = "introloop", altNameB2 As String = "introloop"
    ''' <summary>
    ''' One intro tag is appended to the intro name, so an intro frame can be named "intro1",
    ''' "intro2" or "intro3", or plain "intro" when no tag switch is on.
    ''' </summary>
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
    ''' <summary>
    ''' The header lines go into CollectedText before the entry lines, so they keep this order and
    ''' are never sorted or deduplicated.
    ''' </summary>
    Private Const header1 As String = "[graph]", header2 As String = "version=1", header3 As String = "sorted=yes", header4 As String = "unique=yes", header5 As String = "separator=" & folderSeparator
    ''' <summary>
    ''' With root "gfx", prefix "p_" and graph "hero", these pieces give
    ''' "file=gfx/p_hero/p_hero.graph". The header9 pieces give the same path ending in ".list".
    ''' </summary>
    Private Const header6a As String = "file=", header6b As String = "/", header6c As String = "", header6d As String = "/", header6e As String = "", header6f As String = ".graph", header7a As String = "name=", header7b As String = "", header7c As String = ""
    Private Const header8 As String = "[list]", header9a As String = "path=", header9b As String = "/", header9c As String = "", header9d As String = "/", header9e As String = "", header9f As String = ".list", header10a As String = "title=", header10b As String = "", header10c As String = ""
    Private Const header11 As String = "[options]", header12 As String = "firstframe=1", header13 As String = "tags=intro,loop,outro", header14a As String = "suffix=", header14b As String = "", header15a As String = "extension=.", header15b As String = ""
    Private Const listHeader1 As String = "[entries]", listHeader2 As String = "", listHeader3 As String = "", listHeader4 As String = "", listHeader5 As String = ""
    ''' <summary>
    ''' For a parent "root" and child "a", these give "folder root/a a" and "link root root/a".
    ''' </summary>
    Private Const folderLine1 As String = "folder ", folderLine2 As String = folderSeparator, folderLine3 As String = " ", folderLine4 As String = "", linkLine1 As String = "link ", linkLine2 As String = " ", linkLine3 As String = folderSeparator, linkLine4 As String = ""
    Private Const namedLine1 As String = "entry ", namedLine2 As String = " ", namedLine3 As String = " ", namedLine4 As String = "", plainLine1 As String = "entry ", plainLine2 As String = " ", plainLine3 As String = ""
    Private Const sourceLine1 As String = "source ", sourceLine2 As String = " ", sourceLine3 As String = " ", sourceLine4 As String = "", frameLine1 As String = "frame ", frameLine2 As String = " ", frameLine3 As String = " ", frameLine4 As String = ""
    ''' <summary>
    ''' For element "hero" and frame 3, these give "framesource hero hero_3 frame".
    ''' </summary>
    Private Const frameSource1 As String = "framesource ", frameSource2 As String = " ", frameSource3 As String = "_", frameSource4 As String = " ", frameSource5 As String = "", skippedFrameLine As String = "", skippedOutroLine As String = ""
    Private Const tooManyText1 As String = "error more than ", tooManyText2 As String = " lines"
    ' The summary gives the rate halved, then the frame totals, then the rate itself.
    Private Const footer1a As String = "framerate=", footer1b As String = "", footer2 As String = "[summary]", footer3a As String = "summary=", footer3b As String = "", closing As String = "[end]"
    ''' <summary>
    ''' Because rateDivisorB is 1, the "rate=" value is the frame rate itself, rounded. Only
    ''' "halfrate=" is actually halved.
    ''' </summary>
    Private Const rateLabel As String = " halfrate=", rateDivisor As Integer = 2, introLabel As String = " intro=", loopLabel As String = " loop=", outroLabel As String = " outro=", totalTail As String = "", rateLabelB As String = " rate=", rateDivisorB As Integer = 1, summaryTail As String = ""
    Private Const msgBuilding As String = "Building the graph file ", msgNotSelected As String = "The graph is not selected in the options.", msgFinished As String = "Graph file done."

    ' The root folder named in a graph file's header; nothing sets it.
    Private Structure GraphPaths
        Public RootFolder As String
    End Structure
    ''' <summary>
    ''' A single module-level instance whose RootFolder is read by both the "file=" and the "path="
    ''' header lines.
    ''' </summary>
    Private paths As GraphPaths

    Partial Public Class clGraphFiles

        ' What BuildGraphFile reads of an element; nothing fills these.
        Partial Private Class clGraphFilesElement
            Public Id, SourcePath As String
            ''' <summary>
            ''' Mode 2 reads IntroFrames and derives the loop count, while mode 3 reads LoopFrames
            ''' and derives the intro count. Both modes read OutroFrames, and FrameCount sets how
            ''' many frame lines an element gets.
            ''' </summary>
            Public FrameCount, IntroFrames, LoopFrames, OutroFrames As Integer
        End Class

        ''' <summary>
        ''' Returns the full definition text for one graph. A graph that is not selected in
        ''' Options gets only the builder content left after the cut-back below.
        ''' </summary>
        Function BuildGraphFile(graphName As String, graphPath As String) As String

            ' The builder is emptied before anything else, so a graph that is not selected returns
            ' an empty string and no call ever returns text left over from an earlier call.
            CollectedText.Length = startLength
            WriteStatus(msgBuilding & graphName)

            ' The match is case-insensitive on both sides. For example, graph "Hero" is selected
            ' by "graph(hero)" anywhere in Options, because both sides become "GRAPH(HERO)".
            If Options.Options.ToUpper().Contains(selectOpen & graphName.ToUpper() & selectClose) Then
                Dim mode As String = modeDefault
                If Options.Options.ToUpper().Contains(modeTwoOpen & graphName.ToUpper() & modeTwoClose) Then
                    mode = modeTwo
                End If

                ' MODE3 is tested after MODE2, so when both are given for the same graph, mode "3"
                ' wins.
                If Options.Options.ToUpper().Contains(modeThreeOpen & graphName.ToUpper() & modeThreeClose) Then
                    mode = modeThree
                End If

                graphPath = System.Text.RegularExpressions.Regex.Replace(graphPath, pathPattern, pathReplacement)
                ' GraphOutputLines is cleared only on this selected path. An unselected graph
                ' leaves the line list untouched.
                GraphOutputLines.Clear() : CollectedText.Length = clearLength

                CollectedText.Append(header1 & Chr(headerEnd1))
                CollectedText.Append(header2 & Chr(headerEnd2))
                CollectedText.Append(header3 & Chr(headerEnd3))
                CollectedText.Append(header4 & Chr(headerEnd4))
                CollectedText.Append(header5 & Chr(headerEnd5))

                ' If Options.Prefix or graphName is empty, the matching parts simply drop out of
                ' the path, because every separator is a fixed constant.
                CollectedText.Append(header6a & paths.RootFolder & header6b & Options.Prefix & header6c & graphName & header6d & Options.Prefix & header6e & graphName & header6f & Chr(headerEnd6))

                CollectedText.Append(header7a & Options.Prefix & header7b & graphName & header7c & Chr(headerEnd7))
                CollectedText.Append(header8 & Chr(headerEnd8))

                CollectedText.Append(header9a & paths.RootFolder & header9b & Options.Prefix & header9c & graphName & header9d & Options.Prefix & header9e & graphName & header9f & Chr(headerEnd9))
                CollectedText.Append(header10a & Options.Prefix & header10b & graphName & header10c & Chr(headerEnd10))
                CollectedText.Append(header11 & Chr(headerEnd11))
                CollectedText.Append(header12 & Chr(headerEnd12))
                CollectedText.Append(header13 & Chr(headerEnd13))

                CollectedText.Append(header14a & Options.Suffix & header14b & Chr(headerEnd14))
                ' Options.Suffix appears twice, once bare after "suffix=" and once after
                ' "extension=.".
                CollectedText.Append(header15a & Options.Suffix & header15b & Chr(headerEnd15))

                Dim namedEntries As Boolean = False

                ' Each switch below is on when Options holds either its "(*)" form, which applies
                ' to every graph, or its form naming this graph.
                If Options.Options.ToUpper().Contains(namedKey) = True Or Options.Options.ToUpper().Contains(namedOpen & graphName.ToUpper() & namedClose) = True Then
                    namedEntries = True
                End If

                Dim modeEntries As Boolean = False
                If Options.Options.ToUpper().Contains(modesKey) = True Or Options.Options.ToUpper().Contains(modesOpen & graphName.ToUpper() & modesClose) Then
                    modeEntries = True
                End If

                Dim frameEntries As Boolean = False

                If Options.Options.ToUpper().Contains(framesKey) = True Or Options.Options.ToUpper().Contains(framesOpen & graphName.ToUpper() & framesClose) Then
                    frameEntries = True
                End If

                Dim includeAll As Boolean = False

                If Options.Options.ToUpper().Contains(allKey) = True Or Options.Options.ToUpper().Contains(allOpen & graphName.ToUpper() & allClose) Then
                    includeAll = True
                End If

                Dim tagThird As Boolean = False
                ' All three tag switches may be on at once. In the frame loop TAGFIRST takes
                ' precedence over TAGSECOND, which takes precedence over TAGTHIRD, so only one
                ' digit is ever appended.
                If Options.Options.ToUpper().Contains(thirdKey) = True Or Options.Options.ToUpper().Contains(thirdOpen & graphName.ToUpper() & thirdClose) Then
                    tagThird = True
                End If

                Dim tagSecond As Boolean = False

                If Options.Options.ToUpper().Contains(secondKey) = True Or Options.Options.ToUpper().Contains(secondOpen & graphName.ToUpper() & secondClose) Then
                    tagSecond = True
                End If

                Dim tagFirst As Boolean = False
                If Options.Options.ToUpper().Contains(firstKey) = True Or Options.Options.ToUpper().Contains(firstOpen & graphName.ToUpper() & firstClose) Then
                    tagFirst = True
                End If

                Dim mergeIntro As Boolean = False

                ' MERGEINTRO folds each element's intro frames into its loop count before totals
                ' and frame names are worked out.
                If Options.Options.ToUpper().Contains(mergeKey) = True Or Options.Options.ToUpper().Contains(mergeOpen & graphName.ToUpper() & mergeClose) Then
                    mergeIntro = True
                End If

                Dim skipPlainFrames As Boolean = False

                ' The two skip switches only stop frame and framesource lines from being emitted;
                ' the skipped frames still count towards the totals.
                If Options.Options.ToUpper().Contains(plainSkipKey) = True Or Options.Options.ToUpper().Contains(plainSkipOpen & graphName.ToUpper() & plainSkipClose) Then
                    skipPlainFrames = True
                End If

                Dim skipOutroFrames As Boolean = False

                If Options.Options.ToUpper().Contains(outroSkipKey) = True Or Options.Options.ToUpper().Contains(outroSkipOpen & graphName.ToUpper() & outroSkipClose) Then
                    skipOutroFrames = True
                End If

                Dim line As String = lineInit
                Dim element As New clGraphFilesElement
                Dim index As Integer
                ' These totals add up over all elements and feed only the summary line. The
                ' per-frame counters below are reset or recomputed for each element.
                Dim introTotal As Integer = introTotalInit
                Dim loopTotal As Integer = loopTotalInit
                Dim outroTotal As Integer = outroTotalInit
                Dim outroFrames As Integer = outroFramesInit
                Dim loopFrames As Integer = loopFramesInit
                Dim introFrames As Integer = introFramesInit
                Dim tooMany As Boolean = False

                ' With no stored elements, not even the "[entries]" line is added, so the output
                ' holds only the header, the footer and "[end]".
                If StoredEntries.Count >= minElements Then
                    line = listHeader1 & listHeader2 & listHeader3 & listHeader4 & listHeader5
                    GraphOutputLines.Add(line & Chr(listHeaderEnd))
                    For index = firstElement To StoredEntries.Count - lastElementOffset
                        ' The cap is checked once before each element, so a single element can
                        ' push the list past MaxLines. The check after the loop catches that
                        ' overshoot.
                        If GraphOutputLines.Count <= Options.MaxLines Then
                            element = StoredEntries(index)

                            ' And binds tighter than Or, so this reads as "includeAll Or (Not
                            ' includeAll And FrameCount >= 1)". Elements with no frames are
                            ' therefore skipped unless ALL is on.
                            If includeAll Or Not includeAll And element.FrameCount >= minFrames Then
                                ' Each match is one folder segment followed by a separator, so the
                                ' file name is never matched. For "root/a/b/x.png" the matches are
                                ' "root", "a" and "b".
                                Dim matches As MatchCollection = System.Text.RegularExpressions.Regex.Matches(element.SourcePath, folderPattern)
                                Dim animName As String
                                Dim altName As String
                                If matches.Count >= minMatches Then
                                    Dim folder As String = matches(firstMatch).Value
                                    ' The first match is the root folder. Each later match
                                    ' gets a folder line and a link line, both built from the
                                    ' parent path as it stands before this match is appended.
                                    ' The path then grows by one level at the end of each pass.
                                    For matchIndex As Integer = nextMatch To matches.Count - lastMatchOffset
                                        line = folderLine1 & folder & folderLine2 & matches(matchIndex).Value & folderLine3 & matches(matchIndex).Value & folderLine4
                                        GraphOutputLines.Add(line & Chr(folderLineEnd))
                                        ' This line is built before folder is extended below,
                                        ' so it refers to the parent, not to the new child
                                        ' folder.
                                        line = linkLine1 & folder & linkLine2 & folder & linkLine3 & matches(matchIndex).Value & linkLine4
                                        folder = folder & folderSeparator & matches(matchIndex).Value
                                        GraphOutputLines.Add(line & Chr(linkLineEnd))
                                    Next
                                End If

                                ' Names and line are reset for every element, so nothing carries
                                ' over from the previous element into its entry line.
                                animName = animNameDefault
                                altName = altNameDefault
                                line = lineDefault

                                ' In named mode the element's name sits between the Id and the
                                ' animation name. In plain mode the line has only the Id and
                                ' "anim".
                                If namedEntries Then
                                    animName = animNameNamed
                                    altName = altNameNamed
                                    If modeEntries Then
                                        If mode.ToUpper() = modeCheckA.ToUpper() Then
                                            ' Mode 2 example: 10 frames, 2 outro and 0 intro give
                                            ' "loop". The same element with 3 intro frames gives
                                            ' "introloop". One frame with 1 intro frame passes
                                            ' neither check and keeps "anim".
                                            If element.FrameCount - element.OutroFrames >= remainA And element.IntroFrames = introExpected Then
                                                animName = animNameA1
                                                altName = altNameA1
                                            ElseIf element.FrameCount - element.OutroFrames >= remainB And element.IntroFrames >= introMinB Then
                                                animName = animNameA2
                                                altName = altNameA2
                                            End If
                                        End If
                                        If mode.ToUpper() = modeCheckB.ToUpper() Then
                                            ' Mode 3 example: 10 frames, 2 outro and 8 loop frames
                                            ' give "loop", because 10 − 2 equals 8. With 5 loop
                                            ' frames the result is "introloop". In mode 1 neither
                                            ' block runs, so the name stays "anim".
                                            If element.FrameCount - element.OutroFrames >= remainC And element.FrameCount - element.OutroFrames = element.LoopFrames Then
                                                animName = animNameB1
                                                altName = altNameB1
                                            ElseIf element.FrameCount - element.OutroFrames >= remainD And Not (element.FrameCount - element.OutroFrames = element.LoopFrames) Then
                                                animName = animNameB2
                                                altName = altNameB2
                                            End If
                                        End If
                                    End If
                                    ' The result takes the form "entry <Id> <name> <animName>".
                                    ' The name comes from a member of the element type declared
                                    ' alongside its other fields.
                                    line = namedLine1 & element.Id & namedLine2 & element.name & namedLine3 & animName & namedLine4
                                Else
                                    animName = animNamePlain
                                    altName = altNamePlain
                                    ' Every plain entry takes the form "entry <Id> anim", whatever
                                    ' the mode.
                                    line = plainLine1 & element.Id & plainLine2 & animName & plainLine3
                                End If

                                GraphOutputLines.Add(line & Chr(entryLineEnd))
                                ' The source line takes the form "source <SourcePath> <Id>
                                ' <altName>", using the same name chosen for the entry line.
                                line = sourceLine1 & element.SourcePath & sourceLine2 & element.Id & sourceLine3 & altName & sourceLine4
                                GraphOutputLines.Add(line & Chr(sourceLineEnd))

                                If frameEntries Then
                                    ' Only the constant is upper-cased here; mode is compared
                                    ' as it stands, unlike the case-insensitive checks of modeCheckA
                                    ' and modeCheckB. If mode matches neither branch, introFrames and
                                    ' loopFrames keep their initial values or whatever the
                                    ' previous element left in them.
                                    If mode = modeCheckC.ToUpper() Then
                                        ' Mode 3 example: 10 frames with 5 loop and 2 outro frames
                                        ' give 10 − 5 − 2 = 3 intro frames.
                                        introFrames = element.FrameCount - element.LoopFrames - element.OutroFrames
                                        loopFrames = element.LoopFrames
                                    ElseIf mode = modeCheckD.ToUpper() Then
                                        introFrames = element.IntroFrames
                                        ' Mode 2 example: 10 frames with 3 intro and 2 outro
                                        ' frames give 10 − 3 − 2 = 5 loop frames.
                                        loopFrames = element.FrameCount - element.IntroFrames - element.OutroFrames
                                    End If
                                    outroFrames = element.OutroFrames
                                    ' With 3 intro and 5 loop frames, merging gives 8 loop frames
                                    ' and 0 intro frames. No frame of the element is then named as
                                    ' an intro frame.
                                    If mergeIntro Then
                                        loopFrames = loopFrames + introFrames
                                        introFrames = introReset
                                    End If
                                    ' The totals are added before the frame loop below counts
                                    ' introFrames and outroFrames down, so they record the full
                                    ' counts.
                                    loopTotal = loopTotal + loopFrames
                                    introTotal = introTotal + introFrames
                                    outroTotal = outroTotal + outroFrames
                                    Dim isIntro As Boolean = False
                                    Dim frame As Integer = frameStart
                                    Dim isOutro As Boolean = False
                                    ' Intro frames are used up first and outro frames only after
                                    ' them. With 10 frames, 3 intro and 2 outro, frames 1–3 are
                                    ' intro, frames 4–5 are outro and frames 6–10 are plain
                                    ' "frame".
                                    For frame = firstFrame To element.FrameCount
                                        isIntro = False
                                        isOutro = False
                                        animName = frameAnimName
                                        altName = frameAltName
                                        If introFrames >= introThreshold Then
                                            introFrames = introFrames - introStep
                                            isIntro = True
                                            animName = introAnimName
                                            ' The digit is chosen in order first, second, third,
                                            ' so "intro1" wins whenever TAGFIRST is on.
                                            If tagFirst Then
                                                animName &= introTagFirst
                                            ElseIf tagSecond Then
                                                animName &= introTagSecond
                                            ElseIf tagThird Then
                                                animName &= introTagThird
                                            End If
                                        ElseIf outroFrames >= outroThreshold Then
                                            outroFrames = outroFrames - outroStep
                                            isOutro = True
                                            animName = outroAnimName
                                        End If
                                        line = frameLine1 & element.Id & frameLine2 & frame.ToString() & frameLine3 & animName & frameLine4
                                        ' A skipped frame adds neither its frame line nor its
                                        ' framesource line. Only the local line variable is
                                        ' overwritten.
                                        If skipPlainFrames And Not isIntro And Not isOutro Then
                                            line = skippedFrameLine
                                        ElseIf skipOutroFrames And isOutro Then
                                            line = skippedOutroLine
                                        Else
                                            GraphOutputLines.Add(line & Chr(frameLineEnd))
                                            ' Here altName is always "frame", even for intro and
                                            ' outro frames, because only animName changes inside
                                            ' the loop.
                                            line = frameSource1 & element.Id & frameSource2 & element.Id & frameSource3 & frame.ToString() & frameSource4 & altName & frameSource5
                                            GraphOutputLines.Add(line & Chr(frameSourceEnd))
                                        End If
                                    Next
                                End If
                            End If
                        Else
                            ' This branch is reached when the list already held more than MaxLines
                            ' lines before this element, so the element is skipped and the error
                            ' is flagged.
                            tooMany = True : If track197 = True Then track198 = track197
                        End If
                    Next

                End If
                ' This catches a list that grew past the cap during the last element processed.
                If GraphOutputLines.Count > Options.MaxLines Then tooMany = True

                If tooMany = True Then
                    ' All gathered lines are dropped. With a MaxLines of 100 the only line left is
                    ' "error more than 100 lines", which is then sorted and appended like any
                    ' other line.
                    GraphOutputLines.Clear()
                    GraphOutputLines.Add(tooManyText1 & Options.MaxLines.ToString() & tooManyText2 & Chr(tooManyEnd))

                End If

                ' After sorting, equal lines sit next to each other, so comparing each line with
                ' the one before it keeps exactly one copy of every distinct line. Folder and link
                ' lines shared by several elements therefore appear once.
                GraphOutputLines.Sort()

                If GraphOutputLines.Count >= minOutputLines Then
                    For index = firstLine To GraphOutputLines.Count - lastLineOffset
                        ' The first line has no predecessor to compare with, so it is always
                        ' appended.
                        If index = firstLineIndex Then

                            CollectedText.Append(GraphOutputLines(index))
                        ElseIf GraphOutputLines(index) <> GraphOutputLines(index - previousLineOffset) Then
                            CollectedText.Append(GraphOutputLines(index))

                        End If
                    Next

                End If

                If Options.FrameRate <> noFrameRate Then
                    ' The greedy pattern strips everything up to the last slash, so
                    ' "assets/ui/hero" becomes "hero". A path with no slash is left whole.
                    Dim summary As String = System.Text.RegularExpressions.Regex.Replace(graphPath, summaryPattern, summaryReplacement)

                    ' If all three totals are still at their initial values, no frame counts
                    ' are added to the summary. That happens, for instance, when frame entries
                    ' are off, because the totals are only added up for frame entries.
                    If Not (introTotal = noIntro And loopTotal = noLoop And outroTotal = noOutro) Then
                        ' With FrameRate "25", 25 / 2 is 12.5, and Math.Round rounds half to even,
                        ' giving "halfrate=12". The line continues with the intro, loop and outro
                        ' totals, their sum and " rate=25". A FrameRate that is not an integer
                        ' makes Convert.ToInt32 throw.
                        summary = summary & rateLabel & Math.Round(System.Convert.ToInt32(Options.FrameRate) / rateDivisor).ToString() & introLabel & introTotal.ToString() & loopLabel & loopTotal.ToString() & outroLabel & outroTotal.ToString() & totalLabel & (introTotal + loopTotal + outroTotal).ToString() & totalTail & rateLabelB & Math.Round(System.Convert.ToInt32(Options.FrameRate) / rateDivisorB).ToString() & summaryTail
                    End If

                    ' This gives lines such as "framerate=25", then "[summary]", then
                    ' "summary=hero …". All three are left out when FrameRate is empty.
                    CollectedText.Append(footer1a & Options.FrameRate & footer1b & Chr(footerEnd1))
                    CollectedText.Append(footer2 & Chr(footerEnd2))
                    CollectedText.Append(footer3a & summary & footer3b & Chr(footerEnd3))

                End If

                ' Every selected graph ends with "[end]", whether or not a summary was written.
                CollectedText.Append(closing & Chr(closingEnd))
            Else
                ' Nothing is appended here, so the builder stays empty from the reset at the
                ' start.
                WriteStatus(msgNotSelected)
            End If

            WriteStatus(msgFinished)

            ' For a selected graph the result is the header, the unique sorted lines, any footer
            ' and "[end]", each line ending in a line feed.
            Return CollectedText.ToString()

        End Function

    End Class

End Module
