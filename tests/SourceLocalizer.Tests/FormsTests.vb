Imports SourceLocalizer
Imports SourceLocalizer.Tests.SourcesTests

''' <summary>The form sections: Delphi and Lazarus forms through ParseFiles, VB.NET designer files.</summary>
Public Class FormsTests

    Private Const DelphiForm As String =
        "object Form1: TForm1" & vbLf & "  Left = 192" & vbLf & "  Caption = 'Main form'" & vbLf & "  Font.Name = 'MS Sans Serif'" & vbLf &
        "  object Button1: TButton" & vbLf & "    Caption = 'OK'" & vbLf & "    Hint = 'It''s '#1050#1085 +" & vbLf & "      ' more'" & vbLf & "  end" & vbLf &
        "  object Memo1: TMemo" & vbLf & "    Lines.Strings = (" & vbLf & "      'Line one'" & vbLf & "      'Line two')" & vbLf & "  end" & vbLf & "end"

    <Fact>
    Public Sub DelphiLazarusAndVbForms_ListEachTextWithFileAndLine()
        ' Because of the "|1251" suffix, Unit1.dfm is written in code page 1251. main.lfm is
        ' written in UTF-8. The backticks in the designer lines become double quotes.
        Dim dir = Sources("Unit1.dfm|1251", DelphiForm, "main.lfm", "object MainForm: TMainForm" & vbLf & "  Caption = 'Главное окно'" & vbLf & "end",
                          "Form1.Designer.vb", "    Private Sub InitializeComponent()" & vbLf & "        Me.Button1.Text = `Click me`" & vbLf & "        Me.Button1.Name = `Button1`")
        ' Only the Text property is expected from the designer file; the Name line must not show
        ' up in the list. lists(0) is texts_found.txt.
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=Delphi7.Form.All", "-SOURCETYPETRANSLATE=Lazarus.Form.All", "-SOURCETYPETRANSLATE=VisualBasicNET.Form.PropertyText")
        ' A text that goes on after "+" is listed at its last line; #codes are letters; a font's name is no text.
        Assert.Equal(Listed("Main form", dir, "Unit1.dfm", 3) & Listed("OK", dir, "Unit1.dfm", 6) & Listed("It's Кн more", dir, "Unit1.dfm", 8) &
                     Listed("Line one", dir, "Unit1.dfm", 12) & Listed("Line two", dir, "Unit1.dfm", 13) & Listed("Главное окно", dir, "main.lfm", 2) &
                     Listed("Click me", dir, "Form1.Designer.vb", 2), lists(0))
    End Sub

    <Fact>
    Public Sub ContextFileNameObject_PutsFileAndObjectIntoEachEntry()
        Dim dir = Sources("Unit1.dfm", DelphiForm, "Form1.Designer.vb", "Me.Button1.Text = `Click here`")
        ' Main is called in this process rather than through Complete, so that gStringEntries can
        ' be read once it returns. The 0 is its exit code.
        Assert.Equal(0, Module1.Main({"-SOURCEDIR=" & dir, "-RESULTHTMLDIR=" & Path.Combine(dir, "out"), "-CONTEXT=FILENAME.OBJECT",
                                      "-SOURCETYPETRANSLATE=DelphiXE2.Form.All", "-SOURCETYPETRANSLATE=VisualBasicNET.Form.PropertyText"}))
        ' ToDictionary needs every found value to be distinct; the texts in these two files are.
        Dim contexts = Module1.gStringEntries.Cast(Of Module1.LocalizationEntry)().ToDictionary(Function(e) e.value, Function(e) e.Context)
        ' The context is the file name without its extension, then the form, then the property.
        Assert.Equal("Unit1.Form1.Caption", contexts("Main form"))
        ' A nested object adds its name between the form and the property.
        Assert.Equal("Unit1.Form1.Button1.Caption", contexts("OK"))
        ' For the designer file, the context is the file name without ".vb" plus the object name,
        ' with no property.
        Assert.Equal("Form1.Designer.Button1", contexts("Click here"))
    End Sub

    <Fact>
    Public Sub CreateFileDfmPasInclude_WritesTheIncludeFile()
        Dim dir = TempDir()
        ' File.WriteAllText without an encoding writes UTF-8 with no byte order mark. Sources
        ' passes Encoding.UTF8, which writes one, so Sources is not used here.
        File.WriteAllText(Path.Combine(dir, "Unit1.dfm"), DelphiForm)
        ' -FILEWRITE=ONLYTEMP makes the form be written as Unit1.dfm.tmp next to the source.
        ' -CREATEFILEDFMPASINCLUDE adds Unit1.dfm-PASINCLUDE.
        Scan(dir, "-SOURCETYPETRANSLATE=Delphi2009.Form.All", "-SOURCEWRITE", "-FILEWRITE=ONLYTEMP", "-CREATEFILEDFMPASINCLUDE")
        ' The form has no byte order mark, and neither have the files written from it.
        Assert.Equal({Asc("o"), Asc(" ")}, {File.ReadAllBytes(Path.Combine(dir, "Unit1.dfm.tmp"))(0), File.ReadAllBytes(Path.Combine(dir, "Unit1.dfm-PASINCLUDE"))(0)})
        ' Each constant is named class_object_property. Lines.Strings items get _0 and _1 by
        ' position, and the Hint holds its joined text. Then a "{ Controls }" part gives each
        ' child object with its class and its parent.
        Assert.Equal({"  TForm1_Caption = 'Main form';", "  TForm1_Button1_Caption = 'OK';", "  TForm1_Button1_Hint = 'It's Кн more';",
                      "  TForm1_Memo1_Strings_0 = 'Line one';", "  TForm1_Memo1_Strings_1 = 'Line two';", "{ Controls }",
                      "  { TForm1, parent Form1 } Button1: TButton;", "  { TForm1, parent Form1 } Memo1: TMemo;"},
                     File.ReadAllLines(Path.Combine(dir, "Unit1.dfm-PASINCLUDE")))
    End Sub

    <Fact>
    Public Sub FormWhoseObjectAndEndDoNotPair_IsReported_TheOtherFormsStillRun()
        ' bad.lfm opens two objects but closes only one with "end".
        Dim dir = Sources("bad.lfm", "object Bad: TForm" & vbLf & "  object X: TLabel" & vbLf & "    Caption = 'Never closed'" & vbLf & "end",
                          "good.lfm", "object Good: TForm" & vbLf & "  Caption = 'Fine'" & vbLf & "end")
        Dim lists = Scan(dir, "-SOURCETYPETRANSLATE=Lazarus.Form.All")
        ' lists(2) is the console output, which names the full path of the broken form.
        Assert.Contains("Error: The object and end lines do not pair up in " & Path.Combine(dir, "bad.lfm"), lists(2))
        ' The texts of the broken form are still listed, and good.lfm is scanned after it.
        Assert.Equal(Listed("Never closed", dir, "bad.lfm", 3) & Listed("Fine", dir, "good.lfm", 2), lists(0))
    End Sub

End Class
