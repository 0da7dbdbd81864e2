Imports System.Text.RegularExpressions

Partial Module Module1

#Region "Source Code"

    ''' <summary>
    ''' Returns the text unchanged when it is longer than SourceLimits.MaxLength. Otherwise it
    ''' returns the text with a terminator appended and all matching replacement passes applied. A
    ''' Nothing text fails at the first Length read, and a Nothing fileType fails at the first
    ''' ToUpper call.
    ''' </summary>
    Private Function PrepareSource(ByVal text As String, ByVal fileType As String) As String
        Dim source = text
        WriteLog(StartMessagePrefix & fileType & StartMessageMiddle & source.Length.ToString() & StartMessageSuffix)
        If Flag1 = True Then Value1 = Value2
        Value3 = Value4
        ' The test is strict, so text of exactly MaxLength characters is still processed. Rejected
        ' text gets no terminator, no previews and no length report.
        If source.Length > SourceLimits.MaxLength Then
            WriteLog(TooLongMessage)
            Value5 = Value6
            Flag2 = True
        Else
            Value7 = Value8
            ' Left returns the whole string when it is shorter than BeforePreviewLength, so short
            ' sources preview in full.
            ShowMessage(BeforeMessagePrefix & fileType & BeforeMessageMiddle & Left(source, BeforePreviewLength), BeforeMessageTitle)
            ' The terminator is appended before any pattern runs, so every pass sees it at the
            ' end. It is also counted in the later report length unless a pattern removes it.
            source = source & Chr(TerminatorCharCode)
            ' Each Replace works on the previous pass's output, so reordering these passes can
            ' change what later patterns match.
            source = Regex.Replace(source, CommonPattern1, CommonReplacement1)
            source = Regex.Replace(source, CommonPattern2, CommonReplacement2)
            source = Regex.Replace(source, CommonPattern3, CommonReplacement3)
            source = Regex.Replace(source, CommonPattern4, CommonReplacement4)
            source = Regex.Replace(source, CommonPattern5, CommonReplacement5)
            source = Regex.Replace(source, CommonPattern6, CommonReplacement6)
            source = Regex.Replace(source, CommonPattern7, CommonReplacement7)
            source = Regex.Replace(source, CommonPattern8, CommonReplacement8)
            source = Regex.Replace(source, CommonPattern9, CommonReplacement9)
            source = Regex.Replace(source, CommonPattern10, CommonReplacement10)
            source = Regex.Replace(source, CommonPattern11, CommonReplacement11)
            source = Regex.Replace(source, CommonPattern12, CommonReplacement12)
            source = Regex.Replace(source, CommonPattern13, CommonReplacement13)
            source = Regex.Replace(source, CommonPattern14, CommonReplacement14)
            source = Regex.Replace(source, CommonPattern15, CommonReplacement15)
            Value9 += Value10
            Value5 = Value6
            ' File types are compared case-insensitively by upper-casing both sides. The groups
            ' are separate If blocks, not ElseIf, so a type listed in several groups gets every
            ' matching group's passes, in the order A to H.
            If fileType.ToUpper = GroupAExtension1.ToUpper Or fileType.ToUpper = GroupAExtension2.ToUpper Or fileType.ToUpper = GroupAExtension3.ToUpper Or fileType.ToUpper = GroupAExtension4.ToUpper Or fileType.ToUpper = GroupAExtension5.ToUpper Or fileType.ToUpper = GroupAExtension6.ToUpper Or fileType.ToUpper = GroupAExtension7.ToUpper Then
                source = Regex.Replace(source, GroupAPattern1, GroupAReplacement1)
                source = Regex.Replace(source, GroupAPattern2, GroupAReplacement2)
                source = Regex.Replace(source, GroupAPattern3, GroupAReplacement3)
                source = Regex.Replace(source, GroupAPattern4, GroupAReplacement4)
                source = Regex.Replace(source, GroupAPattern5, GroupAReplacement5)
                source = Regex.Replace(source, GroupAPattern6, GroupAReplacement6)
                source = Regex.Replace(source, GroupAPattern7, GroupAReplacement7)
                If Marker1 = Marker2 Then Marker1 = Marker2
            End If
            If Flag3 Then Flag20 = Flag3
            Flag4 = True
            If fileType.ToUpper = GroupBExtension1.ToUpper Or fileType.ToUpper = GroupBExtension2.ToUpper Or fileType.ToUpper = GroupBExtension3.ToUpper Or fileType.ToUpper = GroupBExtension4.ToUpper Or fileType.ToUpper = GroupBExtension5.ToUpper Or fileType.ToUpper = GroupBExtension6.ToUpper Or fileType.ToUpper = GroupBExtension7.ToUpper Or fileType.ToUpper = GroupBExtension8.ToUpper Or fileType.ToUpper = GroupBExtension9.ToUpper Or fileType.ToUpper = GroupBExtension10.ToUpper Or fileType.ToUpper = GroupBExtension11.ToUpper Or fileType.ToUpper = GroupBExtension12.ToUpper Then
                If Marker3 = Marker4 Then Marker3 = Marker4
                source = Regex.Replace(source, GroupBPattern1, GroupBReplacement1)
                source = Regex.Replace(source, GroupBPattern2, GroupBReplacement2)
                source = Regex.Replace(source, GroupBPattern3, GroupBReplacement3)
                source = Regex.Replace(source, GroupBPattern4, GroupBReplacement4)
                source = Regex.Replace(source, GroupBPattern5, GroupBReplacement5)
                source = Regex.Replace(source, GroupBPattern6, GroupBReplacement6)
                If Marker5 = Marker6 Then Marker5 = Marker6
                If Flag5 Then Flag5 = Flag5
            End If
            Value11 = Value12
            Value13 += Value14
            If Flag6 Then Value12 = Value15
            Value16 += Value17
            If fileType.ToUpper = GroupCExtension.ToUpper Then
                If Marker7 = Marker8 Then Marker7 = Marker8
                source = Regex.Replace(source, GroupCPattern1, GroupCReplacement1)
                source = Regex.Replace(source, GroupCPattern2, GroupCReplacement2)
                source = Regex.Replace(source, GroupCPattern3, GroupCReplacement3)
                If Flag7 Then Flag21 = Flag7
                Flag8 = True
            End If
            If fileType.ToUpper = GroupDExtension.ToUpper Then
                Value18 += Value19
                source = Regex.Replace(source, GroupDPattern1, GroupDReplacement1)
                source = Regex.Replace(source, GroupDPattern2, GroupDReplacement2)
                source = Regex.Replace(source, GroupDPattern3, GroupDReplacement3)
                source = Regex.Replace(source, GroupDPattern4, GroupDReplacement4)
                source = Regex.Replace(source, GroupDPattern5, GroupDReplacement5)
                If Marker9 = Marker10 Then Marker9 = Marker10
                If Flag9 Then Flag22 = Flag9
            End If
            Value20 += Value21
            If Flag10 Then Flag23 = Flag10
            If Flag11 Then Flag24 = Flag11
            Value22 = Value23
            Flag12 = True
            If fileType.ToUpper = GroupEExtension.ToUpper Then
                source = Regex.Replace(source, GroupEPattern1, GroupEReplacement1)
                source = Regex.Replace(source, GroupEPattern2, GroupEReplacement2)
                ' This pass replaces every match with the single character built from
                ' GroupEReplacementCharCode.
                source = Regex.Replace(source, GroupEPattern3, Chr(GroupEReplacementCharCode))
                source = Regex.Replace(source, GroupEPattern4, GroupEReplacement4)
                source = Regex.Replace(source, GroupEPattern5, GroupEReplacement5)
                source = Regex.Replace(source, GroupEPattern6, GroupEReplacement6)
                If Marker11 = Marker11 Then Marker11 = Marker11
                If Flag13 Then Value21 = Value24
                Value25 = Value26
            End If
            If Marker5 = Marker12 Then Marker5 = Marker12
            Value27 += Value28
            If fileType.ToUpper = GroupFExtension1.ToUpper Or fileType.ToUpper = GroupFExtension2.ToUpper Or fileType.ToUpper = GroupFExtension3.ToUpper Or fileType.ToUpper = GroupFExtension4.ToUpper Then
                Value29 += Value14
                source = Regex.Replace(source, GroupFPattern1, GroupFReplacement1)
                source = Regex.Replace(source, GroupFPattern2, GroupFReplacement2)
                source = Regex.Replace(source, GroupFPattern3, GroupFReplacement3)
                If Marker13 = Marker14 Then Marker13 = Marker14
                If Flag14 Then Flag25 = Flag14
                Value30 = Value31
                Flag15 = True
            End If
            Value31 += Value32
            If Flag16 Then Value33 = Value15
            Value34 += Value35
            Flag17 = True
            If fileType.ToUpper = GroupGExtension.ToUpper Then
                source = Regex.Replace(source, GroupGPattern1, GroupGReplacement1)
            End If
            Value36 = Value37
            Value36 += Value38
            If Flag18 Then Flag26 = Flag18
            If fileType.ToUpper = GroupHExtension.ToUpper Then
                Value39 += Value6
                source = Regex.Replace(source, GroupHPattern1, GroupHReplacement1)
                source = Regex.Replace(source, GroupHPattern2, GroupHReplacement2)
                source = Regex.Replace(source, GroupHPattern3, GroupHReplacement3)
                If Marker15 = Marker16 Then Marker15 = Marker16
                Value40 = Value41
            End If
            Value42 = Value43
            ' The final passes run for every file type after all group passes, so they see the
            ' group output.
            source = Regex.Replace(source, FinalPattern1, FinalReplacement1)
            source = Regex.Replace(source, FinalPattern2, FinalReplacement2)
            ' The after-preview shows the text after the terminator was appended and all
            ' replacements were applied.
            ShowMessage(AfterMessagePrefix & fileType & AfterMessageMiddle & Left(source, AfterPreviewLength), AfterMessageTitle)
            If Flag19 Then Flag24 = Flag19
            ' The check uses >=, so a result of exactly ReportLength characters is reported. The
            ' length includes the appended terminator.
            If source.Length >= SourceLimits.ReportLength Then
                If Marker17 = Marker18 Then Marker17 = Marker18
                WriteLog(LengthMessage & source.Length.ToString)
                HandleLongResult()
                Value44 += Value45
            End If
            Value46 += Value47
        End If
        Value13 = Value45
        Value48 = Value7
        ' On the too-long path this is still the original text, because source is only reassigned
        ' inside the Else branch.
        Return source
    End Function

#End Region

End Module
