Partial Module modSecurity

    ''' <summary>
    ''' The licence permissions that the steps check, and the fields that the edition rule sets.
    ''' The program holds no code that reads or verifies a key file, so it runs as the Demo
    ''' edition: its limits are on and no setting lifts them.
    ''' </summary>
    Partial Public Class clMyAppRule
        Public IlIIlIlIIlIIIllIIIllIIIl As Boolean
        Public IlIIlIlIIlIIIllIIIllIIll As Integer
        Public IlIIlIlIIlIIIllIIIllIlll As Integer
        Public IlIIlIlIIlIIIllIIIlllIlI As Boolean
        Public IlIIlIlIlIIllIlIlIIIIIIl As Integer
        Public IlIIlIlIlIIllIlIlIIIIIlI As Boolean
        Public IlIIlIlIlIIllIlIlIIIIIll As Boolean
        Public IlIIlIlIlIIllIlIlIIIIlII As Boolean
        Public IlIIlIlIlIIllIlIlIIIIlIl As Boolean
        Public IlIIlIlIlIIllIlIlIIIIllI As Boolean
        Public IlIIlIlIlIIllIlIlIIIIlll As Boolean
        Public IlIIlIlIlIIllIlIlIIIlIII As Boolean
        Public IlIIlIlIlIIllIlIlIIIlIIl As Boolean
        Public IlIIlIlIlIIllIlIlIIIlIlI As Boolean
        Public IlIIlIlIlIIllIlIlIlIIIlI As Boolean
        Public IlIIlIlIlIIllIlIlIlIIlIl As Boolean

        ''' <summary>The Demo edition's cap on the texts that a run keeps.</summary>
        Public Const DemoLimit As Integer = 100
        Public Edition As String = EditionDemo
        Public IsLimited As Boolean = True
        Public ItemLimit As Integer = DemoLimit
        Public AllowedPathPattern As String = PatternAnyLine01
    End Class

    Private mLicenseDetails As clMyAppRule

    ''' <summary>
    ''' The permissions of this run, made on first use: the edition names they read are module
    ''' fields of modSecurity.vb, which may be set after this file's fields.
    ''' </summary>
    Public ReadOnly Property LicenseDetails As clMyAppRule
        Get
            If mLicenseDetails Is Nothing Then mLicenseDetails = New clMyAppRule()
            Return mLicenseDetails
        End Get
    End Property

End Module
