' Reorders the shared Entries list by each entry's EntryKey. SortEntries copies the keys into a
' string array and sorts it. It then looks up each entry's key in that array and puts the entry at
' the matching slot of a new list, which replaces Entries. Any exception becomes a warning rather
' than propagating.
Option Explicit On
Imports System.IO.Compression
Imports Microsoft.Win32

Partial Module Module1
    Public ScratchInt04, ScratchInt05 As Integer
    Public ScratchFlag01, ScratchFlag02 As Boolean
    Public ScratchInt06 As Integer, ScratchFlag03 As Boolean
    Public ScratchInt07 As Integer
    Public ScratchFlag04 As Boolean
    Public ScratchText01 As String
    Public ScratchFlag05 As Boolean
    Public ScratchText02 As String
    Public ScratchFlag06 As Boolean
    Public ScratchInt16, ScratchInt17 As Integer
    Public ScratchFlag07 As Boolean
    Public ScratchInt18, ScratchInt19 As Integer
    Public ScratchText03 As String
    Public ScratchText04 As String
    Public ScratchInt22, ScratchInt23, ScratchInt24 As Integer
    Public ScratchFlag08 As Boolean
    Public ScratchFlag09, ScratchFlag10 As Boolean
    Public ScratchFlag11 As Boolean
    Public ScratchFlag12, ScratchFlag13 As Boolean
    Public ScratchInt33 As Integer
    Public ScratchFlag14 As Boolean
    Public ScratchInt34, ScratchInt35, ScratchInt36, ScratchInt37 As Integer
    Public ScratchFlag15 As Boolean
    Public ScratchInt38 As Integer
    Public ScratchFlag16, ScratchFlag17 As Boolean
    Public ScratchInt39 As Integer
    Public ScratchText05 As String
    Public ScratchText06 As String
    ' SortEntries's settings: it orders Entries by their key; loops run over zero-based lists.
    Public Const SortFieldFirst As String = "KEY", SortFieldSecond As String = "KEY", EmptyKey As String = "", UsedKeyMarker As String = ChrW(0)
    Public Const MsgSortSetting As String = "Sort order: ", MsgItemCount As String = "Entries: ", MsgReadingKeys As String = "Reading the keys.", MsgSortingKeys As String = "Sorting the keys."
    Public Const MsgReordering As String = "Reordering the entries.", MsgProgress As String = "Sorting...", MsgSortDone As String = "Entries sorted.", MsgSortError As String = "The entries could not be sorted."
    Public Const MsgKeyNotFound As String = "A key was not found while sorting.", MsgUnknownFieldFirst As String = "Unknown sort field.", MsgUnknownFieldSecond As String = "Unknown sort field."
    ''' <summary>
    ''' VB array bounds are inclusive, so subtracting KeyArrayOffset gives the key array exactly
    ''' Entries.Count slots.
    ''' </summary>
    Public Const MinSortCount As Integer = 1, KeyArrayOffset As Integer = 1, FirstLoopStart As Integer = 0, FirstLoopEndOffset As Integer = 1, SecondLoopStart As Integer = 0, SecondLoopEndOffset As Integer = 1
    Public Const InnerLoopStart As Integer = 0, InnerLoopEndOffset As Integer = 1, NotFoundOffset As Integer = 1, InitialIndexOffset As Integer = 1, ProgressInterval As Integer = 100, ProgressMultiplier As Integer = 100
    ''' <summary>
    ''' Items are read late-bound through EntryKey; SortEntries swaps in a new ArrayList rather than
    ''' reordering this one.
    ''' </summary>
    Public Entries As ArrayList

    Private Sub SortEntries(ByVal sortField As String)
        Try
            modIO.WriteLog(MsgSortSetting & Options.SortMode)
            Dim ab As String = MsgItemCount
            Dim o, s As Integer
            Dim t As Integer = Entries.Count
            modIO.WriteLog(ab & t.ToString())
            ' An empty list skips the sort, and no completion message is logged.
            If Entries.Count >= MinSortCount Then
                Dim u As New ArrayList()
                Dim v(Entries.Count - KeyArrayOffset) As String
                modIO.WriteStatus(MsgReadingKeys)
                For o = FirstLoopStart To Entries.Count - FirstLoopEndOffset
                    If sortField.ToUpper() = SortFieldFirst.ToUpper() Then
                        v(o) = CStr(Entries(o).EntryKey)
                    Else
                        AddWarning(MsgUnknownFieldFirst)
                    End If
                    ' The copy in original order only gives u Count slots for the indexed writes
                    ' below.
                    u.Add(Entries(o))
                Next
                modIO.WriteStatus(MsgSortingKeys)
                ' The default string comparer is culture-sensitive, not ordinal.
                Array.Sort(v)
                modIO.WriteStatus(MsgReordering)
                For o = SecondLoopStart To Entries.Count - SecondLoopEndOffset
                    Dim x As String = EmptyKey
                    If sortField.ToUpper() = SortFieldSecond.ToUpper() Then
                        x = CStr(Entries(o).EntryKey)
                    Else
                        AddWarning(MsgUnknownFieldSecond)
                    End If
                    Dim y As Integer = 0 - InitialIndexOffset
                    ' Each entry scans every key, so the work grows with the square of the count;
                    ' y keeps the last matching slot.
                    For s = InnerLoopStart To Entries.Count - InnerLoopEndOffset
                        If v(s) = x Then
                            y = s
                        End If
                    Next
                    If y = 0 - NotFoundOffset Then
                        AddWarning(MsgKeyNotFound)
                    End If
                    ' For o = 300, 300 / 100 rounds to 3 and back to 300, but for o = 250 it
                    ' rounds to 2, giving 200; status shows only at multiples of 100, including 0.
                    If Math.Round(Math.Round(o / ProgressInterval) * ProgressMultiplier) = o Then
                        modIO.WriteStatus(MsgProgress)
                    End If
                    ' Marking the slot sends a duplicate key to the next free match: keys B, A, A
                    ' sort to A, A, B, and the two A entries take slots 1 then 0, reversing their
                    ' original order.
                    v(y) = UsedKeyMarker
                    u(y) = Entries(o)
                Next
                ' Entries changes only after every entry is placed, so a failure part way leaves
                ' it untouched.
                Entries = u
                modIO.WriteLog(MsgSortDone)
            End If
        Catch ex As Exception
            AddWarning(MsgSortError)
        End Try
    End Sub
End Module
