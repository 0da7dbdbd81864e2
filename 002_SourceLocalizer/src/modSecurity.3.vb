Partial Module modSecurity
    Partial Public Class clMyAppRule

        '## Obfuscated
        Public Sub IlIIlIlIIllIlIIIIIlIIlII(ByVal ruleValue As String)
            ' Sets this instance's flags and values from one column of a 16-row by 19-column table
            ' and updates shared counters in the module. The table is rebuilt from module fields
            ' on every call. Each row holds one setting and ruleIndex picks the column, so valid
            ' rows are 0 to 15 and columns 0 to 18. An index field outside those ranges throws
            ' IndexOutOfRangeException at the reads below, after the marker branches have already
            ' changed shared state. Because the counters and fields live in the module, the result
            ' of a call depends on earlier calls.
            Dim ruleTable(,) As Integer = {
                {modSecurity.IlIIlIIIIIllIlllIIlIIlIl, modSecurity.IlIIlIIIIIlllIlIlIIlIlII, modSecurity.IlIIlIIIIIlllIlIIlIIlIIl, modSecurity.IlIIlIIIIIlllIlIIlIIlIlI, modSecurity.IlIIlIIIIIlllIlIIllIlIlI, modSecurity.IlIIlIIIIIlllIlIIllIIIlI, modSecurity.IlIIlIIIIIlllIlIIIlllIII, modSecurity.IlIIlIIIIIlllIlIIIIlIIIl, modSecurity.IlIIlIIIIIlllIlIIIIllIII, modSecurity.IlIIlIIIIIlllIlIIlllIlII, modSecurity.IlIIlIIIIIlllIlIIllllIII, modSecurity.IlIIlIIIIIlllIlIlIlIIlll, modSecurity.IlIIlIIIIIlllIlIlIIIIlll, modSecurity.IlIIlIIIIIlllIlIIlIlIlII, modSecurity.IlIIlIIIIIlllIlIIlIllIII, modSecurity.IlIIlIIIIIlllIlIIIlIlIlI, modSecurity.IlIIlIIIIIlllIlIIIlIIlIl, modSecurity.IlIIlIIIIIlllIIIlIIlIIIl, modSecurity.IlIIlIIIIIlllIIIlIIllIlI},
                {modSecurity.IlIIlIIIIIlllIIIIlIIlIlI, modSecurity.IlIIlIIIIIlllIIIIlIIIlIl, modSecurity.IlIIlIIIIIlllIIIIllIIlll, modSecurity.IlIIlIIIIIlllIIIIIllIlll, modSecurity.IlIIlIIIIIlllIIIIIIllIIl, modSecurity.IlIIlIIIIIlllIIIIIIllIII, modSecurity.IlIIlIIIIIlllIIIIlllIlII, modSecurity.IlIIlIIIIIlllIIIIlllIIll, modSecurity.IlIIlIIIIIlllIIIIllllIlI, modSecurity.IlIIlIIIIIlllIIIlIlIIllI, modSecurity.IlIIlIIIIIlllIIIlIlIIIlI, modSecurity.IlIIlIIIIIlllIIIlIIIIIll, modSecurity.IlIIlIIIIIlllIIIIlIllIIl, modSecurity.IlIIlIIIIIlllIIIIlIllIlI, modSecurity.IlIIlIIIIIlllIIIIlIllIII, modSecurity.IlIIlIIIIIlllIIIIIlIlIII, modSecurity.IlIIlIIIIIllIlIllIIlIlll, modSecurity.IlIIlIIIIIllIlIllIIlIIlI, modSecurity.IlIIlIIIIIllIlIlIlIIIlII},
                {modSecurity.IlIIlIIIIIllIlIlIllIIlII, modSecurity.IlIIlIIIIIllIlIlIIllIlII, modSecurity.IlIIlIIIIIllIlIlIIllIIll, modSecurity.IlIIlIIIIIllIlIlIIIlIlII, modSecurity.IlIIlIIIIIllIlIlIIIlIIIl, modSecurity.IlIIlIIIIIllIlIlIIIlIIlI, modSecurity.IlIIlIIIIIllIlIlIlllIIll, modSecurity.IlIIlIIIIIllIlIlIlllIIIl, modSecurity.IlIIlIIIIIllIlIlIlllIIlI, modSecurity.IlIIlIIIIIllIlIllIlIIlII, modSecurity.IlIIlIIIIIllIlIllIlIIIlI, modSecurity.IlIIlIIIIIllIlIllIIIIlII, modSecurity.IlIIlIIIIIllIlIllIIIIllI, modSecurity.IlIIlIIIIIllIlIllIIIlIII, modSecurity.IlIIlIIIIIllIlIlIlIlIIll, modSecurity.IlIIlIIIIIllIlIlIlIllIlI, modSecurity.IlIIlIIIIIllIlIlIlIllIII, modSecurity.IlIIlIIIIIllIlIlIIlIIIll, modSecurity.IlIIlIIIIIllIlIlIIlIlIlI},
                {modSecurity.IlIIlIIIIIllIIlIlIIlIlII, modSecurity.IlIIlIIIIIllIIlIIlIIIlII, modSecurity.IlIIlIIIIIllIIlIIlIIIlIl, modSecurity.IlIIlIIIIIllIIlIIlIIIIlI, modSecurity.IlIIlIIIIIllIIlIIllIIIIl, modSecurity.IlIIlIIIIIllIIlIIllIlIlI, modSecurity.IlIIlIIIIIllIIlIIIllIllI, modSecurity.IlIIlIIIIIllIIlIIIIlIllI, modSecurity.IlIIlIIIIIllIIlIIlllIllI, modSecurity.IlIIlIIIIIllIIlIIlllIIIl, modSecurity.IlIIlIIIIIllIIlIlIlIIIIl, modSecurity.IlIIlIIIIIllIIlIlIIIlIIl, modSecurity.IlIIlIIIIIllIIlIlIIIIIlI, modSecurity.IlIIlIIIIIllIIlIIlIlIlll, modSecurity.IlIIlIIIIIllIIlIIIlIIlll, modSecurity.IlIIlIIIIIIllIIllIIlIlII, modSecurity.IlIIlIIIIIIllIIllIIlIIll, modSecurity.IlIIlIIIIIIllIIlIlIIIlII, modSecurity.IlIIlIIIIIIllIIlIlIIIlll},
                {modSecurity.IlIIlIIIIIIllIIlIlIIIIlI, modSecurity.IlIIlIIIIIIllIIlIllIIIIl, modSecurity.IlIIlIIIIIIllIIlIllIIlll, modSecurity.IlIIlIIIIIIllIIlIIllIlII, modSecurity.IlIIlIIIIIIllIIlIIIlIlII, modSecurity.IlIIlIIIIIIllIIlIIIlIllI, modSecurity.IlIIlIIIIIIllIIlIIIlIlIl, modSecurity.IlIIlIIIIIIllIIlIlllIllI, modSecurity.IlIIlIIIIIIllIIlIlllIIlI, modSecurity.IlIIlIIIIIIllIIllIlIIlIl, modSecurity.IlIIlIIIIIIllIIllIIIlIIl, modSecurity.IlIIlIIIIIIllIIllIIIIIll, modSecurity.IlIIlIIIIIIllIIllIIIIIIl, modSecurity.IlIIlIIIIIIllIIllIIIIIlI, modSecurity.IlIIlIIIIIIllIIlIlIlIIIl, modSecurity.IlIIlIIIIIIllIIlIIlIIIIl, modSecurity.IlIIlIIIIIIllIIlIIlIlIII, modSecurity.IlIIlIIIIIIlIlIIlIIlIlII, modSecurity.IlIIlIIIIIIlIlIIIlIIIlII},
                {modSecurity.IlIIlIIIIIIlIlIIIlIIIlIl, modSecurity.IlIIlIIIIIIlIlIIIllIIlll, modSecurity.IlIIlIIIIIIlIlIIIIllIIll, modSecurity.IlIIlIIIIIIlIlIIIIllIIlI, modSecurity.IlIIlIIIIIIlIlIIIIIlIIIl, modSecurity.IlIIlIIIIIIlIlIIIlllIIll, modSecurity.IlIIlIIIIIIlIlIIIlllIlIl, modSecurity.IlIIlIIIIIIlIlIIlIlIIIIl, modSecurity.IlIIlIIIIIIlIlIIlIIIIIIl, modSecurity.IlIIlIIIIIIlIlIIIlIlIlII, modSecurity.IlIIlIIIIIIlIlIIIlIlIllI, modSecurity.IlIIlIIIIIIlIlIIIIlIIllI, modSecurity.IlIIlIIIIIIlIlIIIIlIlIlI, modSecurity.IlIIlIIIIIIlIllIlIIlIlII, modSecurity.IlIIlIIIIIIlIllIlIIlIlIl, modSecurity.IlIIlIIIIIIlIllIIlIIlIIl, modSecurity.IlIIlIIIIIIlIllIIlIIIlIl, modSecurity.IlIIlIIIIIIlIllIIllIIllI, modSecurity.IlIIlIIIIIIlIllIIllIlIlI},
                {modSecurity.IlIIlIIIIIIlIllIIIllIIIl, modSecurity.IlIIlIIIIIIlIllIIIllIlll, modSecurity.IlIIlIIIIIIlIllIIIIlIlll, modSecurity.IlIIlIIIIIIlIllIIlllIIll, modSecurity.IlIIlIIIIIIlIllIlIlIIllI, modSecurity.IlIIlIIIIIIlIllIlIlIIIIl, modSecurity.IlIIlIIIIIIlIllIlIIIIIll, modSecurity.IlIIlIIIIIIlIllIIlIlIllI, modSecurity.IlIIlIIIIIIlIllIIIlIIlII, modSecurity.IlIIlIIIIIIlIllIIIlIIIll, modSecurity.IlIIlIIIIIIlIllIIIlIlIII, modSecurity.IlIIlIIIIIIlIIlllIIlIIll, modSecurity.IlIIlIIIIIIlIIllIlIIlIIl, modSecurity.IlIIlIIIIIIlIIllIlIIIIll, modSecurity.IlIIlIIIIIIlIIllIlIIlIlI, modSecurity.IlIIlIIIIIIlIIllIlIIlIII, modSecurity.IlIIlIIIIIIlIIllIllIIlll, modSecurity.IlIIlIIIIIIlIIllIIllIllI, modSecurity.IlIIlIIIIIIlIIllIIIlIllI},
                {modSecurity.IlIIlIIIIIIlIIllIIIlIlIl, modSecurity.IlIIlIIIIIIlIIllIllllIlI, modSecurity.IlIIlIIIIIIlIIlllIlIIlII, modSecurity.IlIIlIIIIIIlIIlllIlIlIlI, modSecurity.IlIIlIIIIIIlIIlllIIIIIll, modSecurity.IlIIlIIIIIIlIIllIlIlIlII, modSecurity.IlIIlIIIIIIlIIllIlIllIII, modSecurity.IlIIlIIIIIIlIIllIIlIlIII, modSecurity.IlIIlIIIIIIlIIIllIIlIlll, modSecurity.IlIIlIIIIIIlIIIlIlIIIIll, modSecurity.IlIIlIIIIIIlIIIlIlIIlIII, modSecurity.IlIIlIIIIIIlIIIlIllIIlII, modSecurity.IlIIlIIIIIIlIIIlIllIIIlI, modSecurity.IlIIlIIIIIIlIIIlIIllIlll, modSecurity.IlIIlIIIIIIlIIIlIIIlIlll, modSecurity.IlIIlIIIIIIlIIIlIlllIllI, modSecurity.IlIIlIIIIIIlIIIllIlIIlII, modSecurity.IlIIlIIIIIIlIIIllIlIIIlI, modSecurity.IlIIlIIIIIIlIIIllIIIIIlI},
                {modSecurity.IlIIlIIIIIIlIIIlIlIlIlIl, modSecurity.IlIIlIIIIIIlIIIlIIlIIllI, modSecurity.IlIIlIIIIIIlIIIlIIlIIIlI, modSecurity.IlIIlIIIIIIlIllllIIlIIlI, modSecurity.IlIIlIIIIIIlIlllIlIIIlll, modSecurity.IlIIlIIIIIIlIlllIllIlIIl, modSecurity.IlIIlIIIIIIlIlllIllIlIlI, modSecurity.IlIIlIIIIIIlIlllIllIIlIl, modSecurity.IlIIlIIIIIIlIlllIIllIIll, modSecurity.IlIIlIIIIIIlIlllIIIllIIl, modSecurity.IlIIlIIIIIIlIlllIIIlIllI, modSecurity.IlIIlIIIIIIlIlllIIIllIII, modSecurity.IlIIlIIIIIIlIlllIllllIII, modSecurity.IlIIlIIIIIIlIllllIlIIllI, modSecurity.IlIIlIIIIIIlIllllIIIIlII, modSecurity.IlIIlIIIIIIlIllllIIIIIlI, modSecurity.IlIIlIIIIIIlIlllIlIllIlI, modSecurity.IlIIlIIIIIIlIlllIIlIlIIl, modSecurity.IlIIlIIIIIIlIlllIIlIlIII},
                {modSecurity.IlIIlIIIIIIllIlIlIIllIIl, modSecurity.IlIIlIIIIIIllIlIIlIIlIIl, modSecurity.IlIIlIIIIIIllIlIIlIIIIIl, modSecurity.IlIIlIIIIIIllIlIIlIIlIlI, modSecurity.IlIIlIIIIIIllIlIIlIIlIII, modSecurity.IlIIlIIIIIIllIlIIlIIIlIl, modSecurity.IlIIlIIIIIIllIlIIllIIIIl, modSecurity.IlIIlIIIIIIllIlIIIllIllI, modSecurity.IlIIlIIIIIIllIlIIIllIIlI, modSecurity.IlIIlIIIIIIllIlIIIIllIIl, modSecurity.IlIIlIIIIIIllIlIIIIlIlIl, modSecurity.IlIIlIIIIIIllIlIIlllIlll, modSecurity.IlIIlIIIIIIllIlIIlllIIlI, modSecurity.IlIIlIIIIIIllIlIlIlIIIll, modSecurity.IlIIlIIIIIIllIlIlIIIIlII, modSecurity.IlIIlIIIIIIllIlIIlIllIIl, modSecurity.IlIIlIIIIIIllIlIIlIllIlI, modSecurity.IlIIlIIIIIIllIlIIIlIlIlI, modSecurity.IlIIlIIIIIIllIIIlIIlIIIl},
                {modSecurity.IlIIlIIIIIIllIIIIlIIIIll, modSecurity.IlIIlIIIIIIllIIIIllIIIll, modSecurity.IlIIlIIIIIIllIIIIllIIIIl, modSecurity.IlIIlIIIIIIllIIIIIllIlII, modSecurity.IlIIlIIIIIIllIIIIIllIIll, modSecurity.IlIIlIIIIIIllIIIIIlllIlI, modSecurity.IlIIlIIIIIIllIIIIIIlIllI, modSecurity.IlIIlIIIIIIllIIIIIIllIlI, modSecurity.IlIIlIIIIIIllIIIIllllIIl, modSecurity.IlIIlIIIIIIllIIIlIlIlIIl, modSecurity.IlIIlIIIIIIllIIIlIlIIIlI, modSecurity.IlIIlIIIIIIllIIIlIIIlIII, modSecurity.IlIIlIIIIIIllIIIIlIllIIl, modSecurity.IlIIlIIIIIIllIIIIlIlIIll, modSecurity.IlIIlIIIIIIllIIIIlIllIlI, modSecurity.IlIIlIIIIIIllIIIIIlIIlII, modSecurity.IlIIlIIIIIIlIlIllIIlIlII, modSecurity.IlIIlIIIIIIlIlIllIIllIlI, modSecurity.IlIIlIIIIIIlIlIllIIlIIlI},
                {modSecurity.IlIIlIIIIIIlIlIlIlIIIlll, modSecurity.IlIIlIIIIIIlIlIlIllIIIIl, modSecurity.IlIIlIIIIIIlIlIlIllIIlll, modSecurity.IlIIlIIIIIIlIlIlIIllIllI, modSecurity.IlIIlIIIIIIlIlIlIIIlIllI, modSecurity.IlIIlIIIIIIlIlIlIIIlIIll, modSecurity.IlIIlIIIIIIlIlIlIllllIIl, modSecurity.IlIIlIIIIIIlIlIlIlllIlII, modSecurity.IlIIlIIIIIIlIlIllIlIlIIl, modSecurity.IlIIlIIIIIIlIlIllIlIIlII, modSecurity.IlIIlIIIIIIlIlIllIlIIIll, modSecurity.IlIIlIIIIIIlIlIllIlIIIlI, modSecurity.IlIIlIIIIIIlIlIllIIIIllI, modSecurity.IlIIlIIIIIIlIlIlIlIlIlII, modSecurity.IlIIlIIIIIIlIlIlIIlIlIIl, modSecurity.IlIIlIIIIIIlIlIlIIlIIlll, modSecurity.IlIIlIIIIIIlIIlIlIIlIllI, modSecurity.IlIIlIIIIIIlIIlIlIIlIlll, modSecurity.IlIIlIIIIIIlIIlIlIIlIIlI},
                {modSecurity.IlIIlIIIIIIlIIlIIlIIIlII, modSecurity.IlIIlIIIIIIlIIlIIllIlIIl, modSecurity.IlIIlIIIIIIlIIlIIllIlIlI, modSecurity.IlIIlIIIIIIlIIlIIIllIIIl, modSecurity.IlIIlIIIIIIlIIlIIIlllIlI, modSecurity.IlIIlIIIIIIlIIlIIIIlIlll, modSecurity.IlIIlIIIIIIlIIlIIlllIIll, modSecurity.IlIIlIIIIIIlIIlIIllllIlI, modSecurity.IlIIlIIIIIIlIIlIlIlIIlII, modSecurity.IlIIlIIIIIIlIIlIlIlIIlll, modSecurity.IlIIlIIIIIIlIIlIlIlIlIII, modSecurity.IlIIlIIIIIIlIIlIlIIIlIlI, modSecurity.IlIIlIIIIIIlIIlIIlIlIlll, modSecurity.IlIIlIIIIIIlIIlIIlIlIIlI, modSecurity.IlIIlIIIIIIlIIlIIIlIIIll, modSecurity.IlIIlIIIIIIlIIlIIIlIlIII, modSecurity.IlIIlIIIIllllIIllIIllIlI, modSecurity.IlIIlIIIIllllIIlIlIIIIIl, modSecurity.IlIIlIIIIllllIIlIlIIIlIl},
                {modSecurity.IlIIlIIIIllllIIlIlIIIIlI, modSecurity.IlIIlIIIIllllIIlIllIIlll, modSecurity.IlIIlIIIIllllIIlIIllIlII, modSecurity.IlIIlIIIIllllIIlIIllIIIl, modSecurity.IlIIlIIIIllllIIlIIIlIllI, modSecurity.IlIIlIIIIllllIIlIIIllIlI, modSecurity.IlIIlIIIIllllIIlIIIlIIlI, modSecurity.IlIIlIIIIllllIIlIlllIIll, modSecurity.IlIIlIIIIllllIIllIlIlIIl, modSecurity.IlIIlIIIIllllIIllIIIlIIl, modSecurity.IlIIlIIIIllllIIllIIIIlll, modSecurity.IlIIlIIIIllllIIlIlIlIIIl, modSecurity.IlIIlIIIIllllIIlIIlIIlII, modSecurity.IlIIlIIIIllllIIlIIlIIIIl, modSecurity.IlIIlIIIIlllIlIIlIIllIIl, modSecurity.IlIIlIIIIlllIlIIlIIlIIll, modSecurity.IlIIlIIIIlllIlIIlIIllIII, modSecurity.IlIIlIIIIlllIlIIlIIlIlIl, modSecurity.IlIIlIIIIlllIlIIIlIIlIIl},
                {modSecurity.IlIIlIIIIlllIlIIIlIIIIlI, modSecurity.IlIIlIIIIlllIlIIIllIIlIl, modSecurity.IlIIlIIIIlllIlIIIIllIlII, modSecurity.IlIIlIIIIlllIlIIIIIllIIl, modSecurity.IlIIlIIIIlllIlIIIIIlIllI, modSecurity.IlIIlIIIIlllIlIIIIIlIIlI, modSecurity.IlIIlIIIIlllIlIIIllllIlI, modSecurity.IlIIlIIIIlllIlIIIlllIlIl, modSecurity.IlIIlIIIIlllIlIIlIlIIllI, modSecurity.IlIIlIIIIlllIlIIlIlIIIIl, modSecurity.IlIIlIIIIlllIlIIlIIIIIIl, modSecurity.IlIIlIIIIlllIlIIlIIIIIlI, modSecurity.IlIIlIIIIlllIlIIIlIllIIl, modSecurity.IlIIlIIIIlllIlIIIlIlIlIl, modSecurity.IlIIlIIIIlllIlIIIIlIIllI, modSecurity.IlIIlIIIIlllIlIIIIlIIIIl, modSecurity.IlIIlIIIIlllIllIlIIlIIll, modSecurity.IlIIlIIIIlllIllIIlIIlIIl, modSecurity.IlIIlIIIIlllIllIIlIIlIlI},
                {modSecurity.IlIIlIIIIlllIllIIllIIIIl, modSecurity.IlIIlIIIIlllIllIIllIIIlI, modSecurity.IlIIlIIIIlllIllIIIllIIlI, modSecurity.IlIIlIIIIlllIllIIIIlIlll, modSecurity.IlIIlIIIIlllIllIIIIllIII, modSecurity.IlIIlIIIIlllIllIIlllIlII, modSecurity.IlIIlIIIIlllIllIIlllIllI, modSecurity.IlIIlIIIIlllIllIIlllIlIl, modSecurity.IlIIlIIIIlllIllIlIlIIIll, modSecurity.IlIIlIIIIlllIllIlIIIlIIl, modSecurity.IlIIlIIIIlllIllIlIIIIIll, modSecurity.IlIIlIIIIlllIllIlIIIIIIl, modSecurity.IlIIlIIIIlllIllIIlIlIIIl, modSecurity.IlIIlIIIIlllIllIIlIlIlIl, modSecurity.IlIIlIIIIlllIllIIIlIlIlI, modSecurity.IlIIlIIIIlllIIlllIIlIlll, modSecurity.IlIIlIIIIlllIIllIlIIIlII, modSecurity.IlIIlIIIIlllIIllIllIlIIl, modSecurity.IlIIlIIIIlllIIllIllIIlIl}}
            ' This is the column used when no marker below matches, so it must stay within 0 to
            ' 18.
            Dim ruleIndex As Integer = modSecurity.IlIIlIIIIlllIIllIIllIllI
            ' A null ruleValue throws NullReferenceException here, before any shared state
            ' changes. An empty one leaves only the two boundary strings. ToUpper uses the current
            ' culture, so case mapping can vary by locale. Contains is ordinal and case-sensitive,
            ' so markers must be upper-case to match. Wrapping the text lets a marker that
            ' includes a boundary string test the start or end of the rule.
            Dim ruleText As String = modSecurity.IlIIlIIIIlllIIllIIllIlIl & ruleValue.ToUpper() & modSecurity.IlIIlIIIIlllIIllIIllIIlI
            If modSecurity.IlIIlIIIIlllIIlIlIIIIlII = modSecurity.IlIIlIIIIlllIIlIlIIIIllI Then
                modSecurity.IlIIlIIIIlllIIlIlIIIIlII = modSecurity.IlIIlIIIIlllIIlIlIIIIllI
            End If
            If modSecurity.IlIIlIIIlIlIIllIlIIllIIl Then
                modSecurity.IlIIlIIIlIlIIlIIIIlIIIll = modSecurity.IlIIlIIIlIlIIllIlIIlIIll
            End If
            ' This assignment runs on every call, including when no marker matches.
            modSecurity.IlIIlIIIlIlIIlIIIlIIIIlI = modSecurity.IlIIlIIIlIIIIllIlIIlIIlI
            ' Branches are tested in order and only the first match runs. A rule containing
            ' several markers gets the earliest branch's column and side effects, so reordering
            ' branches changes results. Or, unlike OrElse, evaluates both Contains calls in the
            ' two-marker branches.
            If ruleText.Contains(modSecurity.IlIIlIIIIlllIIllIIIlIlII) Then
                modSecurity.IlIIlIIIlIlIIlIIIIlIIIll = modSecurity.IlIIlIIIlIlIIlIIIIlIIIll + modSecurity.IlIIlIIIlIlIIlIllIIlIlII
                If modSecurity.IlIIlIIIlIlIIlllIIllIlII = modSecurity.IlIIlIIIlIlIIlllIIllIlll Then
                    modSecurity.IlIIlIIIlIlIIlllIIllIlII = modSecurity.IlIIlIIIlIlIIlllIIllIlll
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIllllIIl
                modSecurity.IlIIlIIIlIIIIllIlIlIlIII = modSecurity.IlIIlIIIlIlIIlIlIlIlIlII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIllIlllIllI) Then
                modSecurity.IlIIlIIIlIIIIllIIlIIlIlI = modSecurity.IlIIlIIIlIlIIlIlIlIIIlII
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIlllIIlI
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIlIIIIl) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIlIIIlI) Then
                modSecurity.IlIIlIIIIlllIIlIIIlIIIlI = modSecurity.IlIIlIIIlIlIIlIlIlIIIlII
                If modSecurity.IlIIlIIIlIlIIlllIIlllIlI = modSecurity.IlIIlIIIlIlIIlllIIIlIllI Then
                    modSecurity.IlIIlIIIlIlIIlllIIlllIlI = modSecurity.IlIIlIIIlIlIIlllIIIlIllI
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIlllIIIIlII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIIIIIIl) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIIIIlll) Then
                modSecurity.IlIIlIIIlIlIIllIlIIlIlll = modSecurity.IlIIlIIIlIlIIllIlIIlIlll + modSecurity.IlIIlIIIlIlIlIIllIIIIllI
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIlIlIIll
                modSecurity.IlIIlIIIlIIIIlIIIllllIIl = modSecurity.IlIIlIIIlIIIIlIIIllllIIl + modSecurity.IlIIlIIIlIIIIlIIIllllIII
                modSecurity.IlIIlIIIlIIIIIIllIIllIlI = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIllIIlIlIIl) Then
                If modSecurity.IlIIlIIIlIlIIlllIIIlIIIl = modSecurity.IlIIlIIIlIlIIlllIIIllIII Then
                    modSecurity.IlIIlIIIlIlIIlllIIIlIIIl = modSecurity.IlIIlIIIlIlIIlllIIIllIII
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIIlIIlIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIllIIlIllI) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIIlIIl
                modSecurity.IlIIlIIIlIlIIIlIIIllIlIl = modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIllIlIIl) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllIIIll
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIllIIIIl) Then
                modSecurity.IlIIlIIIlIIIlIIlIIlIIIll = modSecurity.IlIIlIIIlIIIIlIIIIIllIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllIIIlI
                modSecurity.IlIIlIIIlIIIIllIlIIIIlll = modSecurity.IlIIlIIIlIlIIIlIIlIlIlII
                modSecurity.IlIIlIIIlIIIIIIlIlIIlIIl = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIllIlII) Then
                modSecurity.IlIIlIIIlIIIIllIIlIIlIlI = modSecurity.IlIIlIIIlIlIIIlIlIlIIllI
                modSecurity.IlIIlIIIlIIIIlIIlIlIIlll = modSecurity.IlIIlIIIlIIIIlIIlIlIIlll + modSecurity.IlIIlIIIlIIIIllIlIlIlIII
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIllIIll
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIllIlll) Then
                modSecurity.IlIIlIIIlIlIIlIIIIIlIlll = modSecurity.IlIIlIIIlIIIIlIIIIlIIIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIIlIlII
                modSecurity.IlIIlIIIlIIIIIIlIlIIIIIl = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIIlIllI) Then
                modSecurity.IlIIlIIIlIlIIIlIIIllIlIl = modSecurity.IlIIlIIIlIIIIllIIIllIlII
                modSecurity.IlIIlIIIlIIIlIIlIIllIlII = modSecurity.IlIIlIIIlIIIlIIlIIllIlII + modSecurity.IlIIlIIIlIlIlIIllIIIlIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIIlIIIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlllIIIl) Then
                modSecurity.IlIIlIIIlIIIIllIIIlIIllI = modSecurity.IlIIlIIIlIIIIllIIIlIIllI + modSecurity.IlIIlIIIlIIIIllIIIlIIIlI
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllllIlI
                modSecurity.IlIIlIIIlIIIIIIlIllIIIll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlllIIlI) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIIIllIlIIlIl
                modSecurity.IlIIlIIIlIIIIlIIlIlIIlll = modSecurity.IlIIlIIIlIIIIlIIlIlIIlll + modSecurity.IlIIlIIIlIIIIlIIlIlIIIlI
                modSecurity.IlIIlIIIlIIIIIlllIIllIIl = modSecurity.IlIIlIIIlIlIIllIIllIlIIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIllIIIlIII) Then
                modSecurity.IlIIlIIIlIlIIlIlIIllIIIl = modSecurity.IlIIlIIIlIlIIlIlIIllIIIl + modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl
                If modSecurity.IlIIlIIIlIlIIlllIllllIlI = modSecurity.IlIIlIIIlIlIIllllIlIIIIl Then
                    modSecurity.IlIIlIIIlIlIIlllIllllIlI = modSecurity.IlIIlIIIlIlIIllllIlIIIIl
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIlIlII
                modSecurity.IlIIlIIIlIlIIlIlIIllIIIl = modSecurity.IlIIlIIIlIlIIlIIIlIIIIlI
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlIlIIll) Then
                modSecurity.IlIIlIIIlIlIIllIIIllIIll = modSecurity.IlIIlIIIlIIIIllIIlIIlIlI
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIllIII
                modSecurity.IlIIlIIIlIIIIlIIlIIIIIlI = modSecurity.IlIIlIIIlIIIIlIIlIIIIIlI + modSecurity.IlIIlIIIlIIIIlIIIlIllIII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIlIlIII) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIllllIIlIIIl
                modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl = modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl + modSecurity.IlIIlIIIlIIIIlIIIIlIIIIl
                modSecurity.IlIIlIIIlIIIIIIlIllIIlll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIllllIIllIII) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIllllIIlIlIl) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIlllIlIIIllI
                modSecurity.IlIIlIIIlIIIIIIlIIllIlll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIlllIlIIlIII) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIlllIllIlIlI) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIlllIIllIIll
                If modSecurity.IlIIlIIIIlllIIlIlIIIIIll = modSecurity.IlIIlIIIIlllIIlIIlIlIllI Then
                    modSecurity.IlIIlIIIIlllIIlIlIIIIIll = modSecurity.IlIIlIIIIlllIIlIIlIlIllI
                End If
                If modSecurity.IlIIlIIIlIlIIllIlIIlIlIl Then
                    modSecurity.IlIIlIIIlIlIIllIlIIlIlll = modSecurity.IlIIlIIIlIlIIllIIlIIIllI
                End If
                If modSecurity.IlIIlIIIlIlIIIllIIlIIIIl Then
                    modSecurity.IlIIlIIIlIlIIIllIIlIIIlI = modSecurity.IlIIlIIIlIlIIIllIIlIIIIl
                End If
                If modSecurity.IlIIlIIIlIlIlIIIIIIlIlII Then
                    modSecurity.IlIIlIIIlIlIlIIIIIIlIIll = modSecurity.IlIIlIIIlIlIlIIIIIIlIlII
                End If
            End If
            ' This runs unconditionally after the branch chain, whichever marker matched.
            modSecurity.IlIIlIIIIlllIIlIIIlIIIlI = modSecurity.IlIIlIIIlIIIlIIllIIIlIlI
            IlIIlIlIIlIIIllIIIlllIlI = ruleTable(modSecurity.IlIIlIIIIlllIlllIIllIlIl, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIIIlIlII
            IlIIlIlIIlIIIllIIIllIlll = ruleTable(modSecurity.IlIIlIIIIlllIlllIIIlIlIl, ruleIndex)
            IlIIlIlIIlIIIllIIIllIIIl = ruleTable(modSecurity.IlIIlIIIIlllIlllIlllIIIl, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIlllIIlI
            IlIIlIlIIlIIIllIIIllIIll = ruleTable(modSecurity.IlIIlIIIIlllIllllIlIIllI, ruleIndex)
            IlIIlIlIlIIllIlIlIlIIlIl = ruleTable(modSecurity.IlIIlIIIIlllIllllIIIIllI, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIlIlIllI
            IlIIlIlIlIIllIlIlIlIIIlI = ruleTable(modSecurity.IlIIlIIIIlllIlllIIlIIllI, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIIlIIlll
            IlIIlIlIlIIllIlIlIIIIlIl = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIlIIll, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIIllIlI
            ' This flag is always False, whatever column was chosen.
            IlIIlIlIlIIllIlIlIIIlIII = False
            IlIIlIlIlIIllIlIlIIIlIIl = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIlIIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIlIIIIIl
            IlIIlIlIlIIllIlIlIIIIlll = ruleTable(modSecurity.IlIIlIIIIllllIlIIllIIIll, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIllIIIlI
            IlIIlIlIlIIllIlIlIIIIIlI = ruleTable(modSecurity.IlIIlIIIIllllIlIIIlllIII, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIllIlIl
            IlIIlIlIlIIllIlIlIIIIlII = ruleTable(modSecurity.IlIIlIIIIllllIlIIIIllIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIIlIIlI
            IlIIlIlIlIIllIlIlIIIlIlI = ruleTable(modSecurity.IlIIlIIIIllllIlIIlllIlII, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIlllIlll
            IlIIlIlIlIIllIlIlIIIIllI = ruleTable(modSecurity.IlIIlIIIIllllIlIlIlIlIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIlIIlIl
            IlIIlIlIlIIllIlIlIIIIIll = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIIIIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIIIlIII
            IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIlIIlIlIlll
            If modSecurity.IlIIlIIIIlllIIlIIlIllIII = modSecurity.IlIIlIIIIlllIIlIIIlIlIlI Then
                modSecurity.IlIIlIIIIlllIIlIIlIllIII = modSecurity.IlIIlIIIIlllIIlIIIlIlIlI
            End If
            If modSecurity.IlIIlIIIlIlIIllIIllIlIII Then
                modSecurity.IlIIlIIIlIlIIllIIllIlIIl = modSecurity.IlIIlIIIlIlIIllIIIllIIll
            End If
            If ruleTable(modSecurity.IlIIlIIIIllllIlIIIlIIllI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIlIlIII Then
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIlIIllIlI
                modSecurity.IlIIlIIIlIIIlIIllIlIIllI = modSecurity.IlIIlIIIlIlIIIlIIIIlIlll
            ElseIf ruleTable(modSecurity.IlIIlIIIIllllIIIIlIIlIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIIIIllIIIll Then
                modSecurity.IlIIlIIIlIlIIIlIIIlIIlII = modSecurity.IlIIlIIIlIlIIIlIIIlIIlII + modSecurity.IlIIlIIIlIlIIIlIIIIlIlll
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIIllIIIlI
            ElseIf ruleTable(modSecurity.IlIIlIIIIllllIIIIIllIIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIIIIIIlIllI Then
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIIlllIllI
            End If
            modSecurity.IlIIlIIIlIlIIIlIIIlIIlll = modSecurity.IlIIlIIIlIlIIIlIIIlIIlll + modSecurity.IlIIlIIIlIIIlIIlIIllIlII
        End Sub

    End Class

End Module
