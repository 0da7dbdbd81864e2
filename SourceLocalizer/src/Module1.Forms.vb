''' <summary>What the form reader (ParseFiles) fills besides the text lists.</summary>
Partial Module Module1

    ''' <summary>The form layout report, and the notes on form controls (FixValue's log).</summary>
    Public ReportBuilder As New System.Text.StringBuilder
    Public StringTableBuilder As New System.Text.StringBuilder
    Public HelperCodeBuilder As New System.Text.StringBuilder
    Public HelperDesignerBuilder As New System.Text.StringBuilder

    ''' <summary>A text as it stands in XML: its markup characters escaped.</summary>
    Public Function EncodeXmlText(ByVal text As String) As String
        Return System.Security.SecurityElement.Escape(text)
    End Function

End Module
