Imports System.Reflection

''' <summary>
''' Drives the Generator's main form in this test thread: shows it as the program does, and
''' answers the modal windows (dialogs, message boxes) that a click opens.
''' </summary>
Module FormDriver

    ''' <summary>The program's own Form1, shown and reset to its defaults.</summary>
    Function Shown() As Generator.Form1
        Dim f = Generator.My.MyProject.Forms.Form1
        If Not f.Visible Then f.Show()
        Generator.modFunctions.myInitParams()
        Generator.modFunctions.myGenerate()
        Application.DoEvents()
        Return f
    End Function

    ''' <summary>
    ''' Runs click while a timer waits for the modal window it opens, then hands that window to
    ''' answer. Returns False when no window came up.
    ''' </summary>
    Function Answer(ByVal click As Action, ByVal answerWith As Action(Of Form)) As Boolean
        Dim seen = False
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               Dim modal = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(x) x.Visible AndAlso x.Modal)
                               If modal Is Nothing Then Return
                               t.Stop()
                               seen = True
                               answerWith(modal)
                           End Sub
        t.Start()
        click()
        t.Stop()
        t.Dispose()
        Return seen
    End Function

    ''' <summary>Brings the button's tab to the front, as a user does, and clicks it.</summary>
    Sub Press(ByVal b As Button)
        Dim c As Control = b
        While c IsNot Nothing
            If TypeOf c Is TabPage Then CType(c.Parent, TabControl).SelectedTab = CType(c, TabPage)
            c = c.Parent
        End While
        Application.DoEvents()
        b.PerformClick()
    End Sub

    Function Buttons(ByVal c As Control) As IEnumerable(Of Button)
        Return c.Controls.OfType(Of Button)().Concat(c.Controls.Cast(Of Control)().SelectMany(Function(x) Buttons(x)))
    End Function

    Sub ClickButton(ByVal modal As Form, ByVal text As String)
        Buttons(modal).First(Function(b) b.Text.Replace("&", "") = text).PerformClick()
    End Sub

    Function Field(ByVal o As Object, ByVal name As String) As Object
        Dim t = o.GetType()
        While t IsNot Nothing
            Dim fi = t.GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
            If fi IsNot Nothing Then Return fi.GetValue(o)
            t = t.BaseType
        End While
        Return Nothing
    End Function

    Sub RaiseClick(ByVal c As Control)
        GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Function WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20) As Boolean
        Dim until = Date.Now.AddSeconds(seconds)
        While Date.Now < until
            If condition() Then Return True
            Threading.Thread.Sleep(20)
        End While
        Return condition()
    End Function

    Function RepoDir() As String
        Return Path.GetFullPath(Path.Combine(Generator.modFunctions.myApp.AppDir, ".."))
    End Function

End Module
