''' <summary>
''' The result boxes: a RichTextBox whose SelectedText takes the colour set just before it,
''' takes a CR as a line break and leaves the caret after the inserted text. Mono's box does none
''' of these on its own: it drops a colour set on an empty selection, keeps a bare CR inside the
''' line and can leave the caret inside the text just inserted.
''' </summary>
Public Class ColorRichTextBox
    Inherits System.Windows.Forms.RichTextBox

    Private pending As Color = Color.Empty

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
                Me.Select(start, value.Length)
                MyBase.SelectionColor = pending
            End If
            Me.Select(start + value.Length, 0)
        End Set
    End Property
End Class
