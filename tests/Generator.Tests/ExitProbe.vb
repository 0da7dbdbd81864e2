''' <summary>
''' Run as "Generator.Tests.exe exit": opens the Generator's form and chooses File, Exit. The
''' program ends there with code 0; a return from the click ends with code 3.
''' </summary>
Module ExitProbe
    Function Main(ByVal args As String()) As Integer
        Dim f = Shown()
        f.ExitToolStripMenuItem.PerformClick()
        Return 3
    End Function
End Module
