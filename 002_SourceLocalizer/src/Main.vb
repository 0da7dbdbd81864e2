Partial Module Module1

    ''' <summary>
    ''' The start of sourcelocalizer.exe.
    ''' </summary>
    Sub Main(ByVal args As String())
        Console.WriteLine("SourceLocalizer: nothing to do.")
    End Sub

End Module
