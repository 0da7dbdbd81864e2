''' <summary>
''' The small help link placed beside a group of fields: a click on its picture opens HelpFile
''' at HelpTopic.
''' </summary>
Public Class mylinkHelp
    Inherits System.Windows.Forms.UserControl

    Public HelpTopic As String
    Public HelpFile As String
    Friend WithEvents pb As New System.Windows.Forms.PictureBox

    Public Sub New()
        pb.Dock = DockStyle.Fill
        pb.Cursor = Cursors.Hand
        pb.BackColor = SystemColors.Highlight
        Controls.Add(pb)
    End Sub

    Private Sub pb_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles pb.Click
        Help.ShowHelp(Me, HelpFile, HelpTopic)
    End Sub
End Class
