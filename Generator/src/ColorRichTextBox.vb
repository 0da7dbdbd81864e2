''' <summary>
''' The result boxes: a RichTextBox whose SelectedText takes the colour set just before it,
''' takes a CR as a line break and leaves the caret after the inserted text. Mono's box does none
''' of these on its own: it drops a colour set on an empty selection, keeps a bare CR inside the
''' line and can leave the caret inside the text just inserted. It also hands a single character
''' of its own colour back to the colour of the text before it once text is inserted right after
''' it, so such a character is coloured again after the next insertion.
''' </summary>
Public Class ColorRichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Private pending As Color = Color.Empty
    ' The last insertion when it was one character in another colour than the insertion before.
    Private lastChar As Integer = -2
    Private lastColor As Color

    Public Shadows Property SelectionColor As Color
        Get
            Return MyBase.SelectionColor
        End Get
        Set(ByVal value As Color)
            pending = value
            MyBase.SelectionColor = value
        End Set
    End Property

    Public Overrides Property SelectedText As String
        Get
            Return MyBase.SelectedText
        End Get
        Set(ByVal value As String)
            value = value.Replace(vbCrLf, vbLf).Replace(vbCr, vbLf)
            Dim start = SelectionStart
            MyBase.SelectedText = value
            If value.Length > 0 AndAlso Not pending.IsEmpty Then
                If lastChar = start - 1 Then
                    Me.Select(lastChar, 1)
                    MyBase.SelectionColor = lastColor
                End If
                Me.Select(start, value.Length)
                MyBase.SelectionColor = pending
                lastChar = If(value.Length = 1 AndAlso pending <> lastColor, start, -2)
                lastColor = pending
            End If
            Me.Select(start + value.Length, 0)
        End Set
    End Property
End Class
