Imports System.Runtime.InteropServices

Partial Module Module1

    ''' <summary>
    ''' CreateObject as the code calls it: the system's activation of the ProgId (COM), and where
    ''' the runtime has none (Mono), the .NET class registered for that ProgId (ProgIdAttribute) in
    ''' the assemblies that the environment variable SOURCELOCALIZER_COMPONENTS names (paths
    ''' separated as in PATH): that is where a stand-in for an outside program is registered.
    ''' </summary>
    Public Function CreateObject(ByVal progId As String, Optional ByVal serverName As String = "") As Object
        Try
            Return Interaction.CreateObject(progId, serverName)
        Catch notRegistered As Exception
            For Each file As String In (Environment.GetEnvironmentVariable("SOURCELOCALIZER_COMPONENTS") & "").Split(IO.Path.PathSeparator)
                If file = "" OrElse Not IO.File.Exists(file) Then Continue For
                For Each component As Type In Reflection.Assembly.LoadFrom(file).GetExportedTypes()
                    Dim ids() As Object = component.GetCustomAttributes(GetType(ProgIdAttribute), False)
                    If ids.Length > 0 AndAlso CType(ids(0), ProgIdAttribute).Value = progId Then Return Activator.CreateInstance(component)
                Next
            Next
            Throw
        End Try
    End Function

End Module
