Option Strict On
Option Explicit On

Partial Module modText
    Public IlIIIIlIIIIlIIIlIllIIlIl As Boolean
    Public IlIIIIlIIIIlIIllIlIIIlII As Boolean
    Public IlIIIIlIIIIlIlIIIIlIIllI As Boolean
    Public IlIIIIlIIIIlIlIIIllIIlll As Boolean
    Public IlIIIIlIIIIlIlIIlIIlIIIl As Boolean
    Public IlIIIIlIIIIlIllIIllIIllI As Boolean
    Public IlIIIIlIIIIlIllIlIIIIlII As Boolean
    Public IlIIIIlIIIIlIlllIlIIlIII As Boolean
    Public IlIIIIlIIlIIIIIlIIlllIlI As Integer
    Public IlIIIIlIIlIIIIIlIlllIIIl As Integer
    Public IlIIIIlIIlIIIIIllIIllIIl As Integer
    Public IlIIIIlIIlIIIIlIIIIlIIll As Integer
    Public IlIIIIlIIlIIIIlIIIIllIII As Boolean
    Public IlIIIIlIIlIIIIlIIIIllIIl As Boolean
    Public IlIIIIlIIlIIIIlIIIIllIlI As Integer
    Public IlIIIIlIIlIIIIlIIIlIIlll As Integer
    Public IlIIIIlIIlIIIIlIIIlllIII As Integer
    Public IlIIIIlIIlIIIIlIIIlllIIl As Integer
    Public IlIIIIlIIlIIIIlIIlIIlIII As Integer
    Public IlIIIIlIIlIIIIlIIlIlIlIl As Boolean
    Public IlIIIIlIIlIIIIlIIllllIIl As Integer
    Public IlIIIIlIIlIIIIlIlIIIIlII As Integer
    Public IlIIIIlIIlIIIIlIlIIIIlIl As Integer
    Public IlIIIIlIIlIIIIlIlIIlIllI As Integer
    Public IlIIIIlIIlIIIIllIllIIIll As Integer
    Public IlIIIIlIIlIIIIllIllIIlIl As Integer
    Public IlIIIIlIIlIIIIlllIIIIlll As Integer
    Public IlIIIIlIIlIIIIlllIlIlIII As Integer
    Public IlIIIIlIIlIIIlIlIIIllIIl As Integer
    Public IlIIIIlIIlIIIlIlIlIllIII As Integer
    Public IlIIIIlIIlIIIlIlIllIIIll As Integer
    Public IlIIIIlIIlIIIlIllIIIIllI As Integer
    Public IlIIIIlIIlIIIlIllIIlIlll As Integer
    Public IlIIIIlIIlIIIlIllIlIlIII As Boolean
    Public IlIIIIlIIlIIIlIllIlIlIIl As Integer
    Public IlIIIIlIIlIIIllIIIIlIlII As Integer
    Public IlIIIIlIIlIIIllIlIlIIlll As Integer
    Public IlIIIIlIIlIIIlllIlIlIIIl As Integer
    Public IlIIIIlIIlIIIlllIlllIIll As Integer
    Public IlIIIIlIIlIIIlllIlllIlll As Integer
    Public IlIIIIlIIlIIlIIIIIllIIlI As Integer
    Public IlIIIIlIIlIIlIIIIIlllIII As Integer
    Public IlIIIIlIIlIIlIIIlIIIlIlI As Integer
    Public IlIIIIlIIlIIlIlIIIIllIII As Integer
    Public IlIIIIlIIlIIlIlIIIlIIlIl As Integer
    Public IlIIIIlIIlIIlIlIIIllIIIl As Integer
    Public IlIIIIlIIlIIlIlIIlIllIIl As Integer
    Public IlIIIIlIIlIIlIlIlIlIIIlI As Integer
    Public IlIIIIlIIllIIIIlIIIlIIll As Boolean
    Public IlIIIIlIIllIIIIlIIllIIlI As Integer
    Public IlIIIIlIIllIIIIlIIllIIll As Boolean
    Public IlIIIIlIIllIIIIlIIlllIII As Integer
    Public IlIIIIlIIllIIIIlIllIIIll As Integer
    Public IlIIIIlIIllIIIIlIlllIIlI As Integer
    Public IlIIIIlIIllIIIIlIlllIIll As Integer
    Public IlIIIIlIIllIIIIllIIlIlll As Integer
    Public IlIIIIlIIllIIIIllIlIIIlI As Boolean
    Public IlIIIIlIIllIIIlIIlIIlIlI As Boolean
    Public IlIIIIlIIllIIIlIlIIllIIl As Boolean
    Public IlIIIIlIIllIIIllIIllIlIl As Integer
    Public IlIIIIlIIllIIIllIIllIllI As Integer
    Public IlIIIIlIIllIIIllIlIlIIIl As Integer
    Public IlIIIIlIIllIIIllIlIlIIll As Integer
    Public IlIIIIlIIllIIIllIllIIIlI As Boolean
    Public IlIIIIlIIllIIIllIllIIIll As Integer
    Public IlIIIIlIIllIIIllIllIIlIl As Integer
    Public IlIIIIlIIllIIIlllIIIlIIl As Integer
    Public IlIIIIlIIllIIIlllIIllIIl As Boolean
    Public IlIIIIlIIllIIlIIIIlIIIIl As Integer
    Public IlIIIIlIIllIIlIIIIlllIIl As Integer
    Public IlIIIIlIIllIIlIIIlIIIIll As Integer
    Public IlIIIIlIIllIIlIIIlIllIlI As Integer
    Public IlIIIIlIIllIIlIIlIIlIlIl As Integer
    Public IlIIIIlIIllIIlIIlIIlIllI As Boolean
    Public IlIIIIlIIllIIlIIlIIllIlI As Integer
    Public IlIIIIlIIllIIlIIlIlIIlIl As Integer
    Public IlIIIIlIIllIIlIIlIlIIlll As Boolean
    Public IlIIIIlIIllIIlIlIIllIlII As Boolean
    Public IlIIIIlIIllIIlIllIIlIIlI As Boolean
    Public IlIIIIlIIllIIllIIIIllIII As Integer
    Public IlIIIIlIIllIIllIIIlIIllI As Integer
    Public IlIIIIlIIllIIllIIIlllIII As Integer
    Public IlIIIIlIIllIIllIIlIIIlII As Integer
    Public IlIIIIlIIllIIllIIlIlIlIl As Integer
    Public IlIIIIlIIllIIllIIllIIIll As Integer
    Public IlIIIIlIIllIIllIlIIIIIIl As Integer
    Public IlIIIIlIIllIIllIlIIllIII As Integer
    Public IlIIIIlIIllIIllIlIlIlIlI As Integer
    Public IlIIIIlIIllIIlllIIIlIllI As Boolean
    Public IlIIIIlIIllIIlllIIlllIII As Integer
    Public IlIIIIlIIllIIlllIlIIlIlI As Integer
    Public IlIIIIlIIllIIlllIllIIlIl As Boolean
    Public IlIIIIlIIllIIlllIllIIlll As Integer
    Public IlIIIIlIIllIIlllIlllIIll As Integer
    Public IlIIIIlIIllIIlllIllllIIl As Integer
    Public IlIIIIlIIllIIllllIIIIIlI As Integer
    Public IlIIIIlIIllIIllllIlIIIIl As Integer
    Public IlIIIIlIIllIIllllIlIIlII As Boolean
    Public IlIIIIlIIllIlIIIIIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIIIlllIIlI As Boolean
    Public IlIIIIlIIllIlIIIlIIlIlII As Boolean
    Public IlIIIIlIIllIlIIIlIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIIlIlIIIlI As Boolean
    Public IlIIIIlIIllIlIIIlIlIIIll As Boolean
    Public IlIIIIlIIllIlIIlIIIlIlIl As Boolean
    Public IlIIIIlIIllIlIIlIIlIIllI As Integer
    Public IlIIIIlIIllIlIIlIIllIIlI As Integer
    Public IlIIIIlIIllIlIIlIlIIlIlI As Integer
    Public IlIIIIlIIllIlIIlIllIIllI As Integer
    Public IlIIIIlIIllIlIIlIlllIIll As Integer
    Public IlIIIIlIIllIlIIllIIIIllI As Integer
    Public IlIIIIlIIllIlIIllIIIlIII As Integer
    Public IlIIIIlIIllIlIIllIlIIlII As Integer
    Public IlIIIIlIIllIlIlIIIIlIllI As Boolean
    Public IlIIIIlIIllIlIlIIIlIIIll As Boolean
    Public IlIIIIlIIllIlIlIIIllIlIl As Integer
    Public IlIIIIlIIllIlIlIIllIIlIl As Boolean
    Public IlIIIIlIIllIlIlIIllIlIIl As Integer
    Public IlIIIIlIIllIlIlIlIIIIIll As Integer
    Public IlIIIIlIIllIlIlIlIlIIlIl As Integer
    Public IlIIIlIlIIIllIIIIIIlIIIl As String
    Public IlIIIlIlIIIllIIIIIIlIlll As String
    Public IlIIIlIlIIIllIIIIIIllIlI As String
    Public IlIIIlIlIIIllIIIIIlllIII As String
    Public IlIIIlIlIIIllIIIIlllIIIl As Integer
    Public IlIIIlIlIIIllIIIlIlIIllI As String
    Public IlIIIlIlIlllIlIlIIIlIlII As Integer
    Public IlIIIlIlIlllIlIlIIllIIlI As Integer
    Public IlIIIlIlIlllIlIlIIlllIlI As Integer
    Public IlIIIlIlIlllIlIlIlIIlIII As Integer
    Public IlIIIlIlIlllIlIlIlIIlIlI As String
    Public IlIIIlIlIlllIlIlIlIlIlIl As Integer
    Public IlIIIlIlIlllIlIlIlIlIllI As Integer
    Public IlIIIlIlIlllIlIlIllIIIlI As Integer
    Public IlIIIlIlIlllIlIlIllIIllI As Integer
    Public IlIIIlIlIlllIlIlIlllIIIl As Integer
    Public IlIIIlIlIlllIlIlIlllIlII As String
    Public IlIIIlIlIlllIlIlIlllIlIl As String
    Public IlIIIlIlIlllIlIllIIIlIIl As Integer
    Public IlIIIlIlIlllIlIllIIIlIlI As Integer
    Public IlIIIlIlIlllIlIllIIlIIlI As String
    Public IlIIIlIlIlllIlIllIIlIlIl As String
    Public IlIIIlIlIlllIlIllIlIlIlI As Integer
    Public IlIIIlIlIlllIlllIIIlIllI As Integer
    Public IlIIIlIlIlllIlllIIlIIlII As String
    Public IlIIIlIlIlllIlllIIlllIlI As Integer
    Public IlIIIlIlIlllIlllIlIIlIlI As Integer
    Public IlIIIlIlIlllIlllIlIlIIll As Integer
    Public IlIIIlIlIlllIlllIllIlIlI As Integer
    Public IlIIIlIlIlllIlllIllllIIl As Integer
    Public IlIIIlIlIlllIllllIIIIIIl As Integer
    Public IlIIIlIlIlllIllllIlIIIIl As Integer
    Public IlIIIlIlIlllIllllIlIlIIl As Integer
    Public IlIIIlIlIllllIIIIIIlIIIl As Integer
    Public IlIIIlIlIllllIIIIIlIIlIl As String
    Public IlIIIlIlIllllIIIIIlIlIII As String
    Public IlIIIlIlIllllIIIIIllIlll As String
    Public IlIIIlIlIllllIIIIlIIIIIl As String
    Public IlIIIlIlIllllIIIIlIllIII As String
    Public IlIIIlIlIllllIIIIlIllIIl As String
    Public IlIIIlIlIllllIIIIllIIlII As String
    Public IlIIIlIlIllllIIIIllIlIII As String
    Public IlIIIlIlIllllIIIIlllIIlI As Integer
    Public IlIIIlIlIllllIIIIlllIllI As Integer
    Public IlIIIlIlIllllIIIlIIIIIIl As Integer
    Public IlIIIlIlIllllIIIlIIIIllI As Integer
    Public IlIIIlIlIllllIIIlIIlIlIl As Integer
    Public IlIIIlIlIllllIIIlIIllIlI As Integer
    Public IlIIIlIlIllllIIIlIlIIlIl As Integer
    Public IlIIIlIlIllllIlIIIIlIlIl As Integer
    Public IlIIIlIlIllllIlIIIlIIlII As Integer
    Public IlIIIlIlIllllIlIIIlIIlIl As Integer
    Public IlIIIlIlIllllIlIIIlIIllI As Integer
    Public IlIIIlIlIllllIlIIIlIIlll As Integer
    Public IlIIIlIlIllllIlIIIllIlIl As String
    Public IlIIIlIlIllllIlIIIllIllI As Integer
    Public IlIIIlIlIllllIlIIlIIIlII As Integer
    Public IlIIIlIlIllllIlIIlIllIlI As String
    Public IlIIIlIlIllllIlIIllIIIll As Integer
    Public IlIIIlIlIllllIlIIllIIlII As Integer
    Public IlIIIlIlIllllIlIIlllIlIl As String
    Public IlIIIlIlIllllIlIlIIIIIlI As String
    Public IlIIIlIlIllllIlIlIIIIllI As Integer
    Public IlIIIlIlIllllIlIlIIlIlII As String
    Public IlIIIlIlIllllIlIlIlIIlII As Integer
    Public IlIIIlIlIllllIlIlIlIlIlI As Integer
Partial Public Class clMasUniqueString

    ''' <summary>
    ''' Number of elements currently held, after any removals made by the filter step.
    ''' </summary>
    Public Function IlIIlIlIlIIlIIlIIlIIIIll() As Integer
        IlIIlIlIlIIlIIlIIlIIIIll = lstStrings.Count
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
        If lstStrings.Count >= IlIIIlIlIlllIlllIllIlIlI Then
            IlIIIIlIIllIIIlllIIIlIIl = IlIIIIlIIlIIIIlIIllllIIl
            IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIIlIlIIIIlII
            IlIIIIlIIllIIlIIIlIIIIll = IlIIIIlIIlIIIIlIIIIllIlI
            ' VB evaluates For bounds once, on entry, so the list must not change size inside this
            ' loop.
            For i = IlIIIlIlIlllIlllIIlllIlI To lstStrings.Count - IlIIIlIlIlllIlllIIIlIllI
                IlIIIIlIIIIlIIllIlIIIlII = True
                ' ToUpper on both sides makes the match case-insensitive. An empty tagText matches
                ' every element because Contains of an empty string is True. A Nothing tag or
                ' tagText throws NullReferenceException.
                If lstStrings(i).tag.ToUpper.Contains(tagText.ToUpper) Then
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
        If lstStrings.Count >= IlIIIlIlIlllIllllIlIlIIl Then
            IlIIIIlIIllIIlllIllIIlll = IlIIIIlIIllIlIlIlIlIIlIl
            IlIIIIlIIllIIllIIlIlIlIl += IlIIIIlIIlIIIlIllIIIIllI
            '--------------------------
            ' legge tutti gli elementi 
            '--------------------------
            For count = lstStrings.Count - IlIIIlIlIlllIllllIlIIIIl To IlIIIlIlIlllIllllIIIIIIl Step -IlIIIlIlIlllIlllIlIlIIll
                If IlIIIIlIIllIlIlIIIIlIllI Then IlIIIIlIIllIIlllIllIIlIl = IlIIIIlIIllIlIlIIIIlIllI
                IlIIIIlIIllIIllIlIlIlIlI += IlIIIIlIIllIIllIIIlllIII
                ' An element is kept if its value matches either pattern and removed otherwise. Or
                ' evaluates both IsMatch calls, and a Nothing value makes Regex.IsMatch throw
                ' ArgumentNullException.
                If Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIlllIlllIIlIIlII) Or Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIllllIlIlIIlIlII) Then
                    IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIlIIIlIlIllIIIll
                Else
                    ' Removes in place, so Count shrinks while the loop runs. This is only sound
                    ' because the loop runs downward.
                    lstStrings.RemoveAt(count)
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
        If lstStrings.Count >= IlIIIlIlIllllIlIIllIIlII Then
            ' Runs before Count is read for the loop bound, so any change it makes to the list is
            ' seen by the loop.
            IlIIlIlIIlIIIlllIIIllIIl()
            IlIIIIlIIllIlIlIIllIlIIl += IlIIIIlIIllIIllIIlIlIlIl
            IlIIIIlIIllIIIllIllIIIll = IlIIIIlIIllIIIIlIIllIIlI
            ' The upper bound is fixed when the loop starts, after the call above has run. A
            ' change to the list made inside the loop would not move it.
            For count = IlIIIlIlIllllIlIIllIIIll To lstStrings.Count - IlIIIlIlIllllIlIIIllIllI
                If IlIIIIlIIllIIIIlIIllIIll Then IlIIIIlIIllIlIIIlIIlIlIl = IlIIIIlIIllIIIIlIIllIIll
                '------------------
                ' solo se tag uguale
                '------------------
                If Text.RegularExpressions.Regex.IsMatch(lstStrings(count).tag, IlIIIlIlIllllIlIIIllIlIl) Then
                    '--------------
                    ' append dati
                    '--------------
                    IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIlIIIlIllIIIIllI
                    If IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII Then IlIIIIlIIlIIlIlIIIllIIIl = IlIIIIlIIlIIlIIIIIlllIII
                    ss.Append(IlIIIlIlIllllIlIIIIlIlIl)
                ElseIf Text.RegularExpressions.Regex.IsMatch(lstStrings(count).tag, IlIIIlIlIllllIlIIlllIlIl) Then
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
                ss.Append(lstStrings(count).value & Chr(IlIIIlIlIllllIlIlIIIIllI))
                Dim num As String = lstStrings(count).IlIIlIlIIlIIIlllIIllIlIl
                ' Repeats for as long as the call returns True for num. Only that call can end the
                ' loop.
                Do While Module1.GetNextLine(num)
                    IlIIIIlIIllIlIIllIlIIlII += IlIIIIlIIllIlIIllIlIIlII
                    ' The match ignores case. Only matching values are written, each with its
                    ' prefix and a closing character.
                    If Text.RegularExpressions.Regex.IsMatch(Module1.strCurrentLine, IlIIIlIlIllllIlIlIIIIIlI, Text.RegularExpressions.RegexOptions.IgnoreCase) Then
                        ss.Append(IlIIIlIlIllllIlIIlIllIlI & Module1.strCurrentLine & Chr(IlIIIlIlIllllIlIIIlIIlII))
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
        If lstStrings.Count >= IlIIIlIlIllllIlIIIlIIlll Then
            IlIIIIlIIllIIIIlIlllIIll = IlIIIIlIIllIlIlIlIIIIIll
            ' Both calls complete before the loop reads Count, so the loop walks the list as they
            ' leave it.
            IlIIlIlIIlIIIlllIIIllIIl()
            SortByCount()
            For count = IlIIIlIlIllllIlIIIlIIlIl To lstStrings.Count - IlIIIlIlIllllIIIlIIllIlI Step IlIIIlIlIllllIIIlIIlIlIl
                If IlIIIIlIIlIIIIlIIIIllIIl Then IlIIIIlIIllIlIIllIIIlIII = IlIIIIlIIllIIllIIlIlIlIl
                ' And binds tighter than Or, so this reads (skipMatches And Not a And Not b) Or
                ' Not skipMatches. And, Or and Not do not short-circuit, so both IsMatch calls run
                ' even when skipMatches is False, and a Nothing value raises ArgumentNullException
                ' either way.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIllllIIIIlIIIIIl) And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIllllIIIIllIIlII) Or Not skipMatches Then
                    If IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII Then IlIIIIlIIlIIlIIIIIllIIlI = IlIIIIlIIlIIlIlIIIIllIII
                    '--------------
                    ' solo quelle che contengono questo tag
                    '--------------
                    If tagFilter = IlIIIlIlIllllIIIIllIlIII Or lstStrings(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        IlIIIIlIIllIIlllIllllIIl += IlIIIIlIIllIIIIlIIlllIII
                        '--------------
                        ' append dati
                        '--------------
                        ss.Append(lstStrings(count).value & IlIIIlIlIllllIIIIIllIlll & lstStrings(count).count.ToString() & Chr(IlIIIlIlIllllIIIIIIlIIIl))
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
        If lstStrings.Count >= IlIIIlIlIllllIIIIlllIIlI Then
            If IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl Then IlIIIIlIIlIIlIlIIlIllIIl = IlIIIIlIIlIIIlllIlIlIIIl
            ' Both calls complete before the loop bound is taken, as in the tag report.
            IlIIlIlIIlIIIlllIIIllIIl()
            SortByCount()
            IlIIIIlIIllIlIIlIlIIlIlI += IlIIIIlIIllIIIIlIlllIIlI
            For count = IlIIIlIlIllllIIIlIlIIlIl To lstStrings.Count - IlIIIlIlIllllIIIlIIIIllI Step IlIIIlIlIllllIIIlIIIIIIl
                If IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll Then IlIIIIlIIlIIIIllIllIIlIl = IlIIIIlIIlIIIllIlIlIIlll
                ' Same test as in the tag report: with skipMatches False every element passes.
                ' Both IsMatch calls still run, so a Nothing value throws here too.
                If skipMatches And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIllllIIIIlIllIIl) And Not Text.RegularExpressions.Regex.IsMatch(lstStrings(count).value, IlIIIlIlIllllIIIIlIllIII) Or Not skipMatches Then
                    IlIIIIlIIllIIIllIIllIlIl = IlIIIIlIIllIlIIlIIllIIlI
                    ' solo quelle che contengono questo tag
                    If tagFilter = IlIIIlIlIllllIIIIIlIlIII Or lstStrings(count).tag.ToUpper.Contains(tagFilter.ToUpper) Then
                        '--------------
                        ' append dati
                        '-------------
                        IlIIIIlIIlIIIIlIIIIlIIll += IlIIIIlIIllIIIllIIllIllI
                        ' The second field passes through Regex.Replace before it is written
                        ' between value and count. If that field is Nothing, Replace throws.
                        ss.Append(lstStrings(count).value & IlIIIlIlIllllIIIIIlIIlIl & Text.RegularExpressions.Regex.Replace(lstStrings(count).IlIIlIlIIlIIIlllIIllIlIl, IlIIIlIlIlllIlIllIIlIlIl, IlIIIlIlIlllIlIllIIlIIlI) & IlIIIlIlIlllIlIlIlIIlIlI & lstStrings(count).count.ToString() & Chr(IlIIIlIlIlllIlIlIlIIlIII))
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
