Option Strict On
Option Explicit On

Partial Module modText
Partial Public Class clMasUniqueString

    ''' <summary>
    ''' The element list that every count, filter and report in this class reads.
    ''' </summary>
    Private IlIIlIlIIlIIIllIlIlIIlIl As List(Of clMasElementText)

    ''' <summary>
    ''' Number of elements currently held, after any removals made by the filter step.
    ''' </summary>
    Public Function IlIIlIlIlIIlIIlIIlIIIIll() As Integer
        IlIIlIlIlIIlIIlIIlIIIIll = IlIIlIlIIlIIIllIlIlIIlIl.Count
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : IlIIlIlIlIIlIIlIIlIIIIlI
    ' description : conta gli elementi il cui tag contiene la stringa indicata
    ' ------------------------------------------------------------------------------------
    Public Function IlIIlIlIlIIlIIlIIlIIIIlI(ByVal tagText As String) As Integer
        '-------------
        ' conta tutti
        '-------------
        Dim i As Integer
        ' The count starts from a constant. Each matching element then adds a fixed step to it.
        Dim iCont As Integer = IlIIIlIlIlllIlllIlIIlIlI

        If IlIIIIlIIlIIIIIlIlllIIIl = IlIIIIlIIlIIIIlllIlIlIII Then IlIIIIlIIlIIIIIlIlllIIIl = IlIIIIlIIlIIIIlllIlIlIII
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        IlIIIIlIIllIIIllIlIlIIIl += IlIIIIlIIlIIIlIlIlIllIII
        If IlIIlIlIIlIIIllIlIlIIlIl.Count >= IlIIIlIlIlllIlllIllIlIlI Then
            IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIlIIIIlIIllllIIl
            IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIIlIlIIIIlII
            IlIIIIlIIllIIlIIIlIIIIll = IlIIIIlIIlIIIIlIIIIllIlI
            ' VB evaluates For bounds once, on entry, so the list must not change size inside this
            ' loop.
            For i = IlIIIlIlIlllIlllIIlllIlI To IlIIlIlIIlIIIllIlIlIIlIl.Count - IlIIIlIlIlllIlllIIIlIllI
                IlIIIIlIIIIlIIllIlIIIlII = True
                ' ToUpper on both sides makes the match case-insensitive. An empty tagText matches
                ' every element because Contains of an empty string is True. A Nothing tag or
                ' tagText throws NullReferenceException.
                If IlIIlIlIIlIIIllIlIlIIlIl(i).tag.ToUpper.Contains(tagText.ToUpper) Then
                    iCont = iCont + IlIIIlIlIlllIlllIllllIIl
                    IlIIIIlIIllIIllIlIIIIIIl += IlIIIIlIIllIIlllIllllIIl
                End If
                IlIIIIlIIllIlIlIIIllIlIl += IlIIIIlIIlIIIIlIIIIlIIll
            Next
            If IlIIIIlIIlIIIllIIIIlIlII = IlIIIIlIIlIIlIIIIIlllIII Then IlIIIIlIIlIIIllIIIIlIlII = IlIIIIlIIlIIlIIIIIlllIII
        End If
        IlIIIIlIIllIIllIIlIIIlII += IlIIIIlIIllIlIIlIllIIllI
        IlIIIIlIIIIlIllIIllIIllI = True
        Return iCont
    End Function

    ''' <summary>
    ''' Filters the list in place and keeps only elements whose value matches at least one of the
    ''' two patterns.
    ''' </summary>
    Public Sub IlIIlIlIIlIIIlllIIIllIIl()
        '----------------------------------
        ' elimina stringe summary o simili
        '----------------------------------
        Dim count As Integer
        IlIIIIlIIllIlIlIIIllIlIl += IlIIIIlIIllIIlllIlllIIll
        If IlIIlIlIIlIIIllIlIlIIlIl.Count >= IlIIIlIlIlllIllllIlIlIIl Then
            IlIIIIlIIllIIlllIllIIlll = IlIIIIlIIllIlIlIlIlIIlIl
            IlIIIIlIIllIIllIIlIlIlIl += IlIIIIlIIlIIIlIllIIIIllI
            '--------------------------
            ' legge tutti gli elementi 
            '--------------------------
            For count = IlIIlIlIIlIIIllIlIlIIlIl.Count - IlIIIlIlIlllIllllIlIIIIl To IlIIIlIlIlllIllllIIIIIIl Step -IlIIIlIlIlllIlllIlIlIIll
                If IlIIIIlIIllIlIlIIIIlIllI Then IlIIIIlIIllIIlllIllIIlIl = IlIIIIlIIllIlIlIIIIlIllI
                IlIIIIlIIllIIllIlIlIlIlI += IlIIIIlIIllIIllIIIlllIII
                ' An element is kept if its value matches either pattern and removed otherwise. Or
                ' evaluates both IsMatch calls, and a Nothing value makes Regex.IsMatch throw
                ' ArgumentNullException.
                If Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIlllIlllIIlIIlII) Or Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIllllIlIlIIlIlII) Then
                    IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIlIlIllIIIll
                Else
                    ' Removes in place, so Count shrinks while the loop runs. This is only sound
                    ' because the loop runs downward.
                    IlIIlIlIIlIIIllIlIlIIlIl.RemoveAt(count)
                    IlIIIIlIIllIIIIlIlllIIlI = IlIIIIlIIllIlIIllIlIIlII
                End If
                IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIllIIllIIlIlIlIl
            Next
            IlIIIIlIIlIIIIlIIIlIIlll = IlIIIIlIIllIIIIlIllIIIll
            If IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIIlllIlllIlll Then IlIIIIlIIlIIlIIIlIIIlIlI = IlIIIIlIIlIIIlllIlllIlll
            IlIIIIlIIlIIIIlIlIIIIlIl = IlIIIIlIIllIIllllIIIIIlI
        End If
    End Sub

    ''' <summary>
    ''' Builds the full report: one prefixed line per element followed by the lines produced for its
    ''' second field. It returns an empty string when the Count guard fails.
    ''' </summary>
    Public Function IlIIlIlIlIIlIIlIIIIlIlll() As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        Dim count As Integer

        ss.Length = IlIIIlIlIllllIlIIlIIIlII
        If IlIIIIlIIlIIIIlIIlIlIlIl Then IlIIIIlIIllIIlIIlIIllIlI = IlIIIIlIIllIIllllIlIIIIl
        If IlIIIIlIIllIlIIIlIIlIlII Then IlIIIIlIIllIlIlIIIlIIIll = IlIIIIlIIllIlIIIlIIlIlII
        IlIIIIlIIllIIlIIIIlllIIl += IlIIIIlIIllIIlllIllIIlll
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If IlIIlIlIIlIIIllIlIlIIlIl.Count >= IlIIIlIlIllllIlIIllIIlII Then
            ' Runs before Count is read for the loop bound, so any change it makes to the list is
            ' seen by the loop.
            IlIIlIlIIlIIIlllIlIlIIIl()
            IlIIIIlIIllIlIlIIllIlIIl += IlIIIIlIIllIIllIIlIlIlIl
            IlIIIIlIIllIIIllIllIIIll = IlIIIIlIIllIIIIlIIllIIlI
            ' The upper bound is fixed when the loop starts, after the call above has run. A
            ' change to the list made inside the loop would not move it.
            For count = IlIIIlIlIllllIlIIllIIIll To IlIIlIlIIlIIIllIlIlIIlIl.Count - IlIIIlIlIllllIlIIIllIllI
                If IlIIIIlIIllIIIIlIIllIIll Then IlIIIIlIIllIlIIIlIIlIlIl = IlIIIIlIIllIIIIlIIllIIll
                '------------------
                ' solo se tag uguale
                '------------------
                If Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).tag, IlIIIlIlIllllIlIIIllIlIl) Then
                    '--------------
                    ' append dati
                    '--------------
                    IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIlIIIlIllIIIIllI
                    If IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII Then IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII
                    ss.Append(IlIIIlIlIllllIlIIIIlIlIl)
                ElseIf Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).tag, IlIIIlIlIllllIlIIlllIlIl) Then
                    ' altri errori 
                    IlIIIIlIIllIlIIllIIIIllI += IlIIIIlIIllIIIllIllIIIll
                    ss.Append(IlIIIlIlIllllIlIlIlIIlII)
                    IlIIIIlIIllIIlIIIlIllIlI += IlIIIIlIIlIIIlIllIlIlIIl
                Else
                    ' errori 
                    '--------------------------------
                    ' senza tag multipli li considera
                    '--------------------------------
                    IlIIIIlIIllIIIIllIIlIlll += IlIIIIlIIllIIllIlIIIIIIl
                    ss.Append(IlIIIlIlIllllIlIlIlIlIlI)
                    If IlIIIIlIIllIIIIllIlIIIlI Then IlIIIIlIIllIIlllIIlllIII = IlIIIIlIIllIIlIIlIIlIlIl
                    If IlIIIIlIIllIIIlllIIllIIl Then IlIIIIlIIllIIlllIIIlIllI = IlIIIIlIIllIIIlllIIllIIl
                    IlIIIIlIIllIIIllIlIlIIll = IlIIIIlIIllIIlllIllllIIl
                End If
                ss.Append(IlIIlIlIIlIIIllIlIlIIlIl(count).value & Chr(IlIIIlIlIllllIlIlIIIIllI))
                Dim num As String = IlIIlIlIIlIIIllIlIlIIlIl(count).IlIIlIlIIlIIIlllIIllIlIl
                ' Repeats for as long as the call returns True for num. Only that call can end the
                ' loop.
                Do While Module1.IlIIlIlIlIIlIIlIIIlllIII(num)
                    IlIIIIlIIllIlIIllIlIIlII += IlIIIIlIIllIlIIllIlIIlII
                    ' The match ignores case. Only matching values are written, each with its
                    ' prefix and a closing character.
                    If Text.RegularExpressions.Regex.IsMatch(Module1.IlIIlIlIlIIlIIlIIIllIIlI, IlIIIlIlIllllIlIlIIIIIlI, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ss.Append(IlIIIlIlIllllIlIIlIllIlI & Module1.IlIIlIlIlIIlIIlIIIllIIlI & Chr(IlIIIlIlIllllIlIIIlIIlII))
                        If IlIIIIlIIllIIlIlIIllIlII Then IlIIIIlIIllIlIlIIllIIlIl = IlIIIIlIIllIIlIlIIllIlII
                        IlIIIIlIIIIlIllIlIIIIlII = True
                    End If
                    IlIIIIlIIllIIlllIlIIlIlI = IlIIIIlIIllIIIIlIlllIIll
                    IlIIIIlIIIIlIlIIlIIlIIIl = True
                Loop
            Next
            IlIIIIlIIlIIIIlIIIlllIIl = IlIIIIlIIllIIIllIlIlIIll
            If IlIIIIlIIllIlIIIlIIlIlIl Then IlIIIIlIIllIIIllIllIIIlI = IlIIIIlIIllIlIIIlIIlIlIl
            IlIIIIlIIllIIIllIllIIIll += IlIIIIlIIllIIllIIIlIIllI
            IlIIIIlIIlIIIIlIIIlIIlll = IlIIIIlIIlIIIlIllIlIlIIl
        End If
        IlIIIIlIIllIlIIlIlllIIll = IlIIIIlIIllIlIIllIIIlIII
        IlIIIIlIIIIlIlIIIIlIIllI = True
        Return ss.ToString
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : IlIIlIlIlIIlIIlIIIIllIlI
    ' description : mostra i tag 
    ' ------------------------------------------------------------------------------------
    Public Function IlIIlIlIlIIlIIlIIIIllIlI(ByVal tagFilter As String, ByVal skipMatches As Boolean) As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        Dim count As Integer

        ss.Length = IlIIIlIlIllllIlIIIlIIllI
        If IlIIIIlIIlIIlIlIlIlIIIlI = IlIIIIlIIlIIIIllIllIIIll Then IlIIIIlIIlIIlIlIlIlIIIlI = IlIIIIlIIlIIIIllIllIIIll
        IlIIIIlIIlIIIIlIIlIIlIII += IlIIIIlIIllIlIlIlIlIIlIl
        IlIIIIlIIllIIlIIIIlIIIIl = IlIIIIlIIllIIllIIIIllIII
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If IlIIlIlIIlIIIllIlIlIIlIl.Count >= IlIIIlIlIllllIlIIIlIIlll Then
            IlIIIIlIIllIIIIlIlllIIll = IlIIIIlIIllIlIlIlIIIIIll
            ' Both calls complete before the loop reads Count, so the loop walks the list as they
            ' leave it.
            IlIIlIlIIlIIIlllIlIlIIIl()
            IlIIlIlIIlIIIlllIlIlIIll()
            For count = IlIIIlIlIllllIlIIIlIIlIl To IlIIlIlIIlIIIllIlIlIIlIl.Count - IlIIIlIlIllllIIIlIIllIlI Step IlIIIlIlIllllIIIlIIlIlIl
                If IlIIIIlIIlIIIIlIIIIllIIl Then IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIllIIlIlIlIl
                ' And binds tighter than Or, so this reads (skipMatches And Not a And Not b) Or
                ' Not skipMatches. And, Or and Not do not short-circuit, so both IsMatch calls run
                ' even when skipMatches is False, and a Nothing value raises ArgumentNullException
                ' either way.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIllllIIIIlIIIIIl) And Not Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIllllIIIIllIIlII) Or Not skipMatches Then
                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII Then IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII
                    '--------------
                    ' solo quelle che contengono questo tag
                    '--------------
                    If tagFilter = IlIIIlIlIllllIIIIllIlIII Or IlIIlIlIIlIIIllIlIlIIlIl(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIllIIIIlIIlllIII
                        '--------------
                        ' append dati
                        '--------------
                        ss.Append(IlIIlIlIIlIIIllIlIlIIlIl(count).value & IlIIIlIlIllllIIIIIllIlll & IlIIlIlIIlIIIllIlIlIIlIl(count).count.ToString() & Chr(IlIIIlIlIllllIIIIIIlIIIl))
                        If IlIIIIlIIllIIllllIlIIlII Then IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIllIIllllIlIIlII
                    End If
                End If
            Next
            ' fine tutto il ciclo
            If IlIIIIlIIlIIIlIllIlIlIII Then IlIIIIlIIllIlIIlIIIlIlIl = IlIIIIlIIlIIIlIllIlIlIII
            If IlIIIIlIIllIIIlIIlIIlIlI Then IlIIIIlIIllIIIlIIlIIlIlI = IlIIIIlIIllIIIlIIlIIlIlI
        End If
        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIllIlIIlIIlIIllI
        IlIIIIlIIIIlIIIlIllIIlIl = True

        Return ss.ToString
    End Function
    '-------------------------------------------------------------------------------------
    ' procedure : IlIIlIlIlIIlIIlIIIIllIII
    ' description : mostra i tag 
    ' ------------------------------------------------------------------------------------
    ' modifiche : 23/03/2011 aggiunto stringa che viene gia sostituita
    Public Function IlIIlIlIlIIlIIlIIIIllIII(ByVal tagFilter As String, ByVal skipMatches As Boolean) As String
        '-------------------------------------
        ' mostra i risultati 
        '-------------------------------------
        Dim ss As New System.Text.StringBuilder
        Dim count As Integer

        ss.Length = IlIIIlIlIllllIIIIlllIllI
        If IlIIIIlIIlIIlIlIIIlIIlIl = IlIIIIlIIlIIIlIllIIlIlll Then IlIIIIlIIlIIlIlIIIlIIlIl = IlIIIIlIIlIIIlIllIIlIlll
        IlIIIIlIIllIlIlIlIIIIIll += IlIIIIlIIlIIIIlIIIlllIII
        IlIIIIlIIlIIIlIlIIIllIIl = IlIIIIlIIllIlIIlIIllIIlI
        IlIIIIlIIIIlIlIIIllIIlll = True
        '--------------------------
        ' legge tutti gli elementi 
        '--------------------------
        If IlIIlIlIIlIIIllIlIlIIlIl.Count >= IlIIIlIlIllllIIIIlllIIlI Then
            If IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl Then IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl
            ' Both calls complete before the loop bound is taken, as in the tag report.
            IlIIlIlIIlIIIlllIlIlIIIl()
            IlIIlIlIIlIIIlllIlIlIIll()
            IlIIIIlIIllIlIIlIlIIlIlI += IlIIIIlIIllIIIIlIlllIIlI
            For count = IlIIIlIlIllllIIIlIlIIlIl To IlIIlIlIIlIIIllIlIlIIlIl.Count - IlIIIlIlIllllIIIlIIIIllI Step IlIIIlIlIllllIIIlIIIIIIl
                If IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll Then IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll
                ' Same test as in the tag report: with skipMatches False every element passes.
                ' Both IsMatch calls still run, so a Nothing value throws here too.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIllllIIIIlIllIIl) And Not Text.RegularExpressions.Regex.IsMatch(IlIIlIlIIlIIIllIlIlIIlIl(count).value, IlIIIlIlIllllIIIIlIllIII) Or Not skipMatches Then
                    IlIIIIlIIllIIIllIIllIlIl = IlIIIIlIIllIlIIlIIllIIlI
                    ' solo quelle che contengono questo tag
                    If tagFilter = IlIIIlIlIllllIIIIIlIlIII Or IlIIlIlIIlIIIllIlIlIIlIl(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        '--------------
                        ' append dati
                        '-------------
                        IlIIIIlIIlIIIIlIIIIlIIll += IlIIIIlIIllIIIllIIllIllI
                        ' The second field passes through Regex.Replace before it is written
                        ' between value and count. If that field is Nothing, Replace throws.
                        ss.Append(IlIIlIlIIlIIIllIlIlIIlIl(count).value & IlIIIlIlIllllIIIIIlIIlIl & Text.RegularExpressions.Regex.Replace(IlIIlIlIIlIIIllIlIlIIlIl(count).IlIIlIlIIlIIIlllIIllIlIl, IlIIIlIlIlllIlIllIIlIlIl, IlIIIlIlIlllIlIllIIlIIlI) & IlIIIlIlIlllIlIlIlIIlIlI & IlIIlIlIIlIIIllIlIlIIlIl(count).count.ToString() & Chr(IlIIIlIlIlllIlIlIlIIlIII))
                        If IlIIIIlIIllIIlIIlIlIIlll Then IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIlIIIlIIIIll
                        If IlIIIIlIIllIlIIIIlllIIlI Then IlIIIIlIIllIlIlIIIlIIIll = IlIIIIlIIllIlIIIIlllIIlI
                        IlIIIIlIIllIIIIllIIlIlll = IlIIIIlIIllIIllIlIIllIII
                        IlIIIIlIIIIlIlllIlIIlIII = True
                    End If
                    IlIIIIlIIlIIIIlIlIIIIlIl += IlIIIIlIIllIlIlIIIllIlIl
                    If IlIIIIlIIlIIIIIllIIllIIl = IlIIIIlIIlIIIIIlIIlllIlI Then IlIIIIlIIlIIIIIllIIllIIl = IlIIIIlIIlIIIIIlIIlllIlI
                    If IlIIIIlIIllIlIIIIIIlIlIl Then IlIIIIlIIllIIlIIlIIlIllI = IlIIIIlIIllIlIIIIIIlIlIl
                    If IlIIIIlIIllIIlIllIIlIIlI Then IlIIIIlIIlIIIIlIIIIllIII = IlIIIIlIIllIIlIllIIlIIlI
                End If
            Next
            ' fine tutto il ciclo
            IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIllIIlllIIlllIII
            If IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIIlllIlllIIll Then IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIIlllIlllIIll
            If IlIIIIlIIllIlIIIlIlIIIlI Then IlIIIIlIIllIIlllIllIIlIl = IlIIIIlIIllIlIIIlIlIIIlI
            If IlIIIIlIIllIlIIIlIlIIIll Then IlIIIIlIIllIIIIlIIIlIIll = IlIIIIlIIllIlIIIlIlIIIll
        End If
        IlIIIIlIIlIIIIlIlIIIIlIl += IlIIIIlIIllIIIllIllIIlIl
        IlIIIIlIIlIIIIlIlIIlIllI = IlIIIIlIIllIIllIIllIIIll
        Return ss.ToString
    End Function

    ''' <summary>
    ''' One collected string with its tag, a count and extra text fields. The constructor sets every
    ''' field from constants.
    ''' </summary>
    Private Class clMasElementText

        Public value As String
        Public IlIIlIlIIlIIIlllIIllIlIl As String
        Public tag As String
        Public IlIIlIlIIlIIlIlIIIllIIlI As String
        Public count As Integer
        Public IlIIlIlIIlIIIlllIIlIlIII As String

        Public Sub New()
            value = IlIIIlIlIIIllIIIIIlllIII
            IlIIlIlIIlIIIlllIIllIlIl = IlIIIlIlIIIllIIIIIIlIIIl
            tag = IlIIIlIlIIIllIIIIIIlIlll
            IlIIlIlIIlIIlIlIIIllIIlI = IlIIIlIlIIIllIIIIIIllIlI
            count = IlIIIlIlIIIllIIIIlllIIIl
            IlIIlIlIIlIIIlllIIlIlIII = IlIIIlIlIIIllIIIlIlIIllI
            If IlIIIIlIIlIIIIlllIIIIlll = IlIIIIlIIlIIlIIIlIIIlIlI Then IlIIIIlIIlIIIIlllIIIIlll = IlIIIIlIIlIIlIIIlIIIlIlI
        End Sub
    End Class
End Class
Partial Public Class clMasString

    ''' <summary>
    ''' A VB array declared with (n) has n + 1 elements, indexes 0 to n, so each upper bound here is
    ''' the constant itself.
    ''' </summary>
    Private IlIIlIlIIlIIIllIlIlIIlIl(IlIIIlIlIlllIlIlIllIIllI) As String
    Private IlIIlIlIIlIIIllIlIlIIIlI(IlIIIlIlIlllIlIlIllIIIlI) As Integer
    Private IlIIlIlIIlIIIllIlIIIIlII(IlIIIlIlIlllIlIlIIlllIlI) As String
    Private IlIIlIlIIlIIIllIIlllIIll As New System.Text.StringBuilder

    ''' <summary>
    ''' Sets the counters, the first array slots and the builder length from constants before any
    ''' use.
    ''' </summary>
    Public Sub New()
        IlIIlIlIIlIIIllIlIIIIllI = IlIIIlIlIlllIlIlIIllIIlI
        IlIIlIlIIlIIIllIlIlIIlIl(IlIIIlIlIlllIlIlIIIlIlII) = IlIIIlIlIlllIlIlIlllIlII
        IlIIlIlIIlIIIllIlIIIIlII(IlIIIlIlIlllIlIlIlllIIIl) = IlIIIlIlIlllIlIlIlllIlIl
        IlIIlIlIIlIIIllIlIlIIIlI(IlIIIlIlIlllIlIllIlIlIlI) = IlIIIlIlIlllIlIllIIIlIIl
        IlIIlIlIIlIIIllIIlllIIll.Length = IlIIIlIlIlllIlIllIIIlIlI
        IlIIlIlIlIIllIlIIlIlIIlI = IlIIIlIlIlllIlIlIlIlIllI
        IlIIlIlIlIIllIlIIIlIlIIl = IlIIIlIlIlllIlIlIlIlIlIl
        If IlIIIIlIIllIIIlIlIIllIIl Then IlIIIIlIIllIIIllIIllIllI = IlIIIIlIIllIIlIIlIlIIlIl
    End Sub
End Class
End Module
