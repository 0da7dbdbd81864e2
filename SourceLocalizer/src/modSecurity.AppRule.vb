Partial Module modSecurity
    ''' <summary>
    ''' Declared with no initializer, so like each Integer field here it holds 0 until something
    ''' assigns it. In IlIIlIlIIllIlIIIIIlIIlII it becomes row 7, column 14 of ruleTable. The array
    ''' receives copies of these Integer values when it is built, so a change to this field during a
    ''' call only reaches the table on the next call.
    ''' </summary>
    Public IlIIlIIIIIIlIIIlIIIlIlll As Integer
    Public IlIIlIIIIIIlIIIlIIlIIIlI As Integer
    Public IlIIlIIIIIIlIIIlIIlIIllI As Integer
    Public IlIIlIIIIIIlIIIlIIllIlll As Integer
    Public IlIIlIIIIIIlIIIlIlIIIIll As Integer
    Public IlIIlIIIIIIlIIIlIlIIlIII As Integer
    Public IlIIlIIIIIIlIIIlIlIlIlIl As Integer
    Public IlIIlIIIIIIlIIIlIllIIIlI As Integer
    Public IlIIlIIIIIIlIIIlIllIIlII As Integer
    Public IlIIlIIIIIIlIIIlIlllIllI As Integer
    Public IlIIlIIIIIIlIIIllIIIIIlI As Integer
    Public IlIIlIIIIIIlIIIllIIlIlll As Integer
    Public IlIIlIIIIIIlIIIllIlIIIlI As Integer
    Public IlIIlIIIIIIlIIIllIlIIlII As Integer
    Public IlIIlIIIIIIlIIlIIIIlIlll As Integer
    Public IlIIlIIIIIIlIIlIIIlIIIll As Integer
    Public IlIIlIIIIIIlIIlIIIlIlIII As Integer
    Public IlIIlIIIIIIlIIlIIIllIIIl As Integer
    Public IlIIlIIIIIIlIIlIIIlllIlI As Integer
    Public IlIIlIIIIIIlIIlIIlIIIlII As Integer
    Public IlIIlIIIIIIlIIlIIlIlIIlI As Integer
    Public IlIIlIIIIIIlIIlIIlIlIlll As Integer
    Public IlIIlIIIIIIlIIlIIllIlIIl As Integer
    Public IlIIlIIIIIIlIIlIIllIlIlI As Integer
    Public IlIIlIIIIIIlIIlIIlllIIll As Integer
    Public IlIIlIIIIIIlIIlIIllllIlI As Integer
    Public IlIIlIIIIIIlIIlIlIIIlIlI As Integer
    Public IlIIlIIIIIIlIIlIlIIlIIlI As Integer
    Public IlIIlIIIIIIlIIlIlIIlIllI As Integer
    Public IlIIlIIIIIIlIIlIlIIlIlll As Integer
    Public IlIIlIIIIIIlIIlIlIlIIlII As Integer
    Public IlIIlIIIIIIlIIlIlIlIIlll As Integer
    Public IlIIlIIIIIIlIIlIlIlIlIII As Integer
    Public IlIIlIIIIIIlIIllIIIlIlIl As Integer
    Public IlIIlIIIIIIlIIllIIIlIllI As Integer
    Public IlIIlIIIIIIlIIllIIlIlIII As Integer
    Public IlIIlIIIIIIlIIllIIllIllI As Integer
    Public IlIIlIIIIIIlIIllIlIIIIll As Integer
    Public IlIIlIIIIIIlIIllIlIIlIII As Integer
    Public IlIIlIIIIIIlIIllIlIIlIIl As Integer
    Public IlIIlIIIIIIlIIllIlIIlIlI As Integer
    Public IlIIlIIIIIIlIIllIlIlIlII As Integer
    Public IlIIlIIIIIIlIIllIlIllIII As Integer
    Public IlIIlIIIIIIlIIllIllIIlll As Integer
    Public IlIIlIIIIIIlIIllIllllIlI As Integer
    Public IlIIlIIIIIIlIIlllIIIIIll As Integer
    Public IlIIlIIIIIIlIIlllIIlIIll As Integer
    Public IlIIlIIIIIIlIIlllIlIIlII As Integer
    Public IlIIlIIIIIIlIIlllIlIlIlI As Integer
    Public IlIIlIIIIIIlIlIIIIIlIIIl As Integer
    Public IlIIlIIIIIIlIlIIIIlIIllI As Integer
    Public IlIIlIIIIIIlIlIIIIlIlIlI As Integer
    Public IlIIlIIIIIIlIlIIIIllIIlI As Integer
    Public IlIIlIIIIIIlIlIIIIllIIll As Integer
    Public IlIIlIIIIIIlIlIIIlIIIlII As Integer
    Public IlIIlIIIIIIlIlIIIlIIIlIl As Integer
    Public IlIIlIIIIIIlIlIIIlIlIlII As Integer
    Public IlIIlIIIIIIlIlIIIlIlIllI As Integer
    Public IlIIlIIIIIIlIlIIIllIIlll As Integer
    Public IlIIlIIIIIIlIlIIIlllIIll As Integer
    Public IlIIlIIIIIIlIlIIIlllIlIl As Integer
    Public IlIIlIIIIIIlIlIIlIIIIIIl As Integer
    Public IlIIlIIIIIIlIlIIlIIlIlII As Integer
    Public IlIIlIIIIIIlIlIIlIlIIIIl As Integer
    Public IlIIlIIIIIIlIlIlIIIlIIll As Integer
    Public IlIIlIIIIIIlIlIlIIIlIllI As Integer
    Public IlIIlIIIIIIlIlIlIIlIIlll As Integer
    Public IlIIlIIIIIIlIlIlIIlIlIIl As Integer
    Public IlIIlIIIIIIlIlIlIIllIllI As Integer
    Public IlIIlIIIIIIlIlIlIlIIIlll As Integer
    Public IlIIlIIIIIIlIlIlIlIlIlII As Integer
    Public IlIIlIIIIIIlIlIlIllIIIIl As Integer
    Public IlIIlIIIIIIlIlIlIllIIlll As Integer
    Public IlIIlIIIIIIlIlIlIlllIlII As Integer
    Public IlIIlIIIIIIlIlIlIllllIIl As Integer
    Public IlIIlIIIIIIlIlIllIIIIllI As Integer
    Public IlIIlIIIIIIlIlIllIIlIIlI As Integer
    Public IlIIlIIIIIIlIlIllIIlIlII As Integer
    Public IlIIlIIIIIIlIlIllIIllIlI As Integer
    Public IlIIlIIIIIIlIlIllIlIIIlI As Integer
    Public IlIIlIIIIIIlIlIllIlIIIll As Integer
    Public IlIIlIIIIIIlIlIllIlIIlII As Integer
    Public IlIIlIIIIIIlIlIllIlIlIIl As Integer
    Public IlIIlIIIIIIlIllIIIIlIlll As Integer
    Public IlIIlIIIIIIlIllIIIlIIIll As Integer
    Public IlIIlIIIIIIlIllIIIlIIlII As Integer
    Public IlIIlIIIIIIlIllIIIlIlIII As Integer
    Public IlIIlIIIIIIlIllIIIllIIIl As Integer
    Public IlIIlIIIIIIlIllIIIllIlll As Integer
    Public IlIIlIIIIIIlIllIIlIIIlIl As Integer
    Public IlIIlIIIIIIlIllIIlIIlIIl As Integer
    Public IlIIlIIIIIIlIllIIlIlIllI As Integer
    Public IlIIlIIIIIIlIllIIllIIllI As Integer
    Public IlIIlIIIIIIlIllIIllIlIlI As Integer
    Public IlIIlIIIIIIlIllIIlllIIll As Integer
    Public IlIIlIIIIIIlIllIlIIIIIll As Integer
    Public IlIIlIIIIIIlIllIlIIlIlII As Integer
    Public IlIIlIIIIIIlIllIlIIlIlIl As Integer
    Public IlIIlIIIIIIlIllIlIlIIIIl As Integer
    Public IlIIlIIIIIIlIllIlIlIIllI As Integer
    Public IlIIlIIIIIIlIlllIIIlIllI As Integer
    Public IlIIlIIIIIIlIlllIIIllIII As Integer
    Public IlIIlIIIIIIlIlllIIIllIIl As Integer
    Public IlIIlIIIIIIlIlllIIlIlIII As Integer
    Public IlIIlIIIIIIlIlllIIlIlIIl As Integer
    Public IlIIlIIIIIIlIlllIIllIIll As Integer
    Public IlIIlIIIIIIlIlllIlIIIlll As Integer
    Public IlIIlIIIIIIlIlllIlIllIlI As Integer
    Public IlIIlIIIIIIlIlllIllIIlIl As Integer
    Public IlIIlIIIIIIlIlllIllIlIIl As Integer
    Public IlIIlIIIIIIlIlllIllIlIlI As Integer
    Public IlIIlIIIIIIlIlllIllllIII As Integer
    Public IlIIlIIIIIIlIllllIIIIIlI As Integer
    Public IlIIlIIIIIIlIllllIIIIlII As Integer
    Public IlIIlIIIIIIlIllllIIlIIlI As Integer
    Public IlIIlIIIIIIlIllllIlIIllI As Integer
    Public IlIIlIIIIIIllIIIIIIlIllI As Integer
    Public IlIIlIIIIIIllIIIIIIllIlI As Integer
    Public IlIIlIIIIIIllIIIIIlIIlII As Integer
    Public IlIIlIIIIIIllIIIIIllIIll As Integer
    Public IlIIlIIIIIIllIIIIIllIlII As Integer
    Public IlIIlIIIIIIllIIIIIlllIlI As Integer
    Public IlIIlIIIIIIllIIIIlIIIIll As Integer
    Public IlIIlIIIIIIllIIIIlIlIIll As Integer
    Public IlIIlIIIIIIllIIIIlIllIIl As Integer
    Public IlIIlIIIIIIllIIIIlIllIlI As Integer
    Public IlIIlIIIIIIllIIIIllIIIIl As Integer
    Public IlIIlIIIIIIllIIIIllIIIll As Integer
    Public IlIIlIIIIIIllIIIIllllIIl As Integer
    Public IlIIlIIIIIIllIIIlIIIlIII As Integer
    Public IlIIlIIIIIIllIIIlIIlIIIl As Integer
    Public IlIIlIIIIIIllIIIlIlIIIlI As Integer
    Public IlIIlIIIIIIllIIIlIlIlIIl As Integer
    Public IlIIlIIIIIIllIIlIIIlIlII As Integer
    Public IlIIlIIIIIIllIIlIIIlIlIl As Integer
    Public IlIIlIIIIIIllIIlIIIlIllI As Integer
    Public IlIIlIIIIIIllIIlIIlIIIIl As Integer
    Public IlIIlIIIIIIllIIlIIlIlIII As Integer
    Public IlIIlIIIIIIllIIlIIllIlII As Integer
    Public IlIIlIIIIIIllIIlIlIIIIlI As Integer
    Public IlIIlIIIIIIllIIlIlIIIlII As Integer
    Public IlIIlIIIIIIllIIlIlIIIlll As Integer
    Public IlIIlIIIIIIllIIlIlIlIIIl As Integer
    Public IlIIlIIIIIIllIIlIllIIIIl As Integer
    Public IlIIlIIIIIIllIIlIllIIlll As Integer
    Public IlIIlIIIIIIllIIlIlllIIlI As Integer
    Public IlIIlIIIIIIllIIlIlllIllI As Integer
    Public IlIIlIIIIIIllIIllIIIIIIl As Integer
    Public IlIIlIIIIIIllIIllIIIIIlI As Integer
    Public IlIIlIIIIIIllIIllIIIIIll As Integer
    Public IlIIlIIIIIIllIIllIIIlIIl As Integer
    Public IlIIlIIIIIIllIIllIIlIIll As Integer
    Public IlIIlIIIIIIllIIllIIlIlII As Integer
    Public IlIIlIIIIIIllIIllIlIIlIl As Integer
    Public IlIIlIIIIIIllIlIIIIlIlIl As Integer
    Public IlIIlIIIIIIllIlIIIIllIIl As Integer
    Public IlIIlIIIIIIllIlIIIlIlIlI As Integer
    Public IlIIlIIIIIIllIlIIIllIIlI As Integer
    Public IlIIlIIIIIIllIlIIIllIllI As Integer
    Public IlIIlIIIIIIllIlIIlIIIIIl As Integer
    Public IlIIlIIIIIIllIlIIlIIIlIl As Integer
    Public IlIIlIIIIIIllIlIIlIIlIII As Integer
    Public IlIIlIIIIIIllIlIIlIIlIIl As Integer
    Public IlIIlIIIIIIllIlIIlIIlIlI As Integer
    Public IlIIlIIIIIIllIlIIlIllIIl As Integer
    Public IlIIlIIIIIIllIlIIlIllIlI As Integer
    Public IlIIlIIIIIIllIlIIllIIIIl As Integer
    Public IlIIlIIIIIIllIlIIlllIIlI As Integer
    Public IlIIlIIIIIIllIlIIlllIlll As Integer
    Public IlIIlIIIIIIllIlIlIIIIlII As Integer
    Public IlIIlIIIIIIllIlIlIIllIIl As Integer
    Public IlIIlIIIIIIllIlIlIlIIIll As Integer
    Public IlIIlIIIIIllIIlIIIIlIllI As Integer
    Public IlIIlIIIIIllIIlIIIlIIlll As Integer
    Public IlIIlIIIIIllIIlIIIllIllI As Integer
    Public IlIIlIIIIIllIIlIIlIIIIlI As Integer
    Public IlIIlIIIIIllIIlIIlIIIlII As Integer
    Public IlIIlIIIIIllIIlIIlIIIlIl As Integer
    Public IlIIlIIIIIllIIlIIlIlIlll As Integer
    Public IlIIlIIIIIllIIlIIllIIIIl As Integer
    Public IlIIlIIIIIllIIlIIllIlIlI As Integer
    Public IlIIlIIIIIllIIlIIlllIIIl As Integer
    Public IlIIlIIIIIllIIlIIlllIllI As Integer
    Public IlIIlIIIIIllIIlIlIIIIIlI As Integer
    Public IlIIlIIIIIllIIlIlIIIlIIl As Integer
    Public IlIIlIIIIIllIIlIlIIlIlII As Integer
    Public IlIIlIIIIIllIIlIlIlIIIIl As Integer
    Public IlIIlIIIIIllIlIlIIIlIIIl As Integer
    Public IlIIlIIIIIllIlIlIIIlIIlI As Integer
    Public IlIIlIIIIIllIlIlIIIlIlII As Integer
    Public IlIIlIIIIIllIlIlIIlIIIll As Integer
    Public IlIIlIIIIIllIlIlIIlIlIlI As Integer
    Public IlIIlIIIIIllIlIlIIllIIll As Integer
    Public IlIIlIIIIIllIlIlIIllIlII As Integer
    Public IlIIlIIIIIllIlIlIlIIIlII As Integer
    Public IlIIlIIIIIllIlIlIlIlIIll As Integer
    Public IlIIlIIIIIllIlIlIlIllIII As Integer
    Public IlIIlIIIIIllIlIlIlIllIlI As Integer
    Public IlIIlIIIIIllIlIlIllIIlII As Integer
    Public IlIIlIIIIIllIlIlIlllIIIl As Integer
    Public IlIIlIIIIIllIlIlIlllIIlI As Integer
    Public IlIIlIIIIIllIlIlIlllIIll As Integer
    Public IlIIlIIIIIllIlIllIIIIlII As Integer
    Public IlIIlIIIIIllIlIllIIIIllI As Integer
    Public IlIIlIIIIIllIlIllIIIlIII As Integer
    Public IlIIlIIIIIllIlIllIIlIIlI As Integer
    Public IlIIlIIIIIllIlIllIIlIlll As Integer
    Public IlIIlIIIIIllIlIllIlIIIlI As Integer
    Public IlIIlIIIIIllIlIllIlIIlII As Integer
    ''' <summary>
    ''' Supplies the first cell of ruleTable, row 0 and column 0. A read at the end of the method
    ''' returns it when both its row field and ruleIndex are 0.
    ''' </summary>
    Public IlIIlIIIIIllIlllIIlIIlIl As Integer
    Public IlIIlIIIIIlllIIIIIIllIII As Integer
    Public IlIIlIIIIIlllIIIIIIllIIl As Integer
    Public IlIIlIIIIIlllIIIIIlIlIII As Integer
    Public IlIIlIIIIIlllIIIIIllIlll As Integer
    Public IlIIlIIIIIlllIIIIlIIIlIl As Integer
    Public IlIIlIIIIIlllIIIIlIIlIlI As Integer
    Public IlIIlIIIIIlllIIIIlIllIII As Integer
    Public IlIIlIIIIIlllIIIIlIllIIl As Integer
    Public IlIIlIIIIIlllIIIIlIllIlI As Integer
    Public IlIIlIIIIIlllIIIIllIIlll As Integer
    Public IlIIlIIIIIlllIIIIlllIIll As Integer
    Public IlIIlIIIIIlllIIIIlllIlII As Integer
    Public IlIIlIIIIIlllIIIIllllIlI As Integer
    Public IlIIlIIIIIlllIIIlIIIIIll As Integer
    Public IlIIlIIIIIlllIIIlIIlIIIl As Integer
    Public IlIIlIIIIIlllIIIlIIllIlI As Integer
    Public IlIIlIIIIIlllIIIlIlIIIlI As Integer
    Public IlIIlIIIIIlllIIIlIlIIllI As Integer
    Public IlIIlIIIIIlllIlIIIIlIIIl As Integer
    Public IlIIlIIIIIlllIlIIIIllIII As Integer
    Public IlIIlIIIIIlllIlIIIlIIlIl As Integer
    Public IlIIlIIIIIlllIlIIIlIlIlI As Integer
    Public IlIIlIIIIIlllIlIIIlllIII As Integer
    Public IlIIlIIIIIlllIlIIlIIlIIl As Integer
    Public IlIIlIIIIIlllIlIIlIIlIlI As Integer
    Public IlIIlIIIIIlllIlIIlIlIlII As Integer
    Public IlIIlIIIIIlllIlIIlIllIII As Integer
    Public IlIIlIIIIIlllIlIIllIIIlI As Integer
    Public IlIIlIIIIIlllIlIIllIlIlI As Integer
    Public IlIIlIIIIIlllIlIIlllIlII As Integer
    Public IlIIlIIIIIlllIlIIllllIII As Integer
    Public IlIIlIIIIIlllIlIlIIIIlll As Integer
    Public IlIIlIIIIIlllIlIlIIlIlII As Integer
    Public IlIIlIIIIIlllIlIlIlIIlll As Integer
    ''' <summary>
    ''' Becomes ruleIndex when the rule text contains the marker IlIIlIIIIlllIIIlIIIlIllI. It must
    ''' lie in 0 to 18, or the table reads after the branch chain throw IndexOutOfRangeException.
    ''' </summary>
    Public IlIIlIIIIlllIIIlIIIlIIIl As Integer
    Public IlIIlIIIIlllIIIlIIIlIlII As Integer
    ''' <summary>
    ''' The String fields in this stretch are the markers searched for in the upper-cased rule text.
    ''' A marker that is Nothing makes String.Contains throw ArgumentNullException when its test is
    ''' reached. A test placed after the branch that matched is never reached, except that both
    ''' halves of an Or are evaluated.
    ''' </summary>
    Public IlIIlIIIIlllIIIlIIIlIllI As String
    Public IlIIlIIIIlllIIIlIIlIlIII As String
    Public IlIIlIIIIlllIIIlIIllIIll As Integer
    Public IlIIlIIIIlllIIIlIIllIlII As String
    Public IlIIlIIIIlllIIIlIIllIlll As String
    ''' <summary>
    ''' Becomes ruleIndex for the marker IlIIlIIIIlllIIIllIIlIllI and has to lie in 0 to 18, like
    ''' every value that can end up in ruleIndex.
    ''' </summary>
    Public IlIIlIIIIlllIIIlIlIIlIIl As Integer
    Public IlIIlIIIIlllIIIlIlIlIIll As String
    Public IlIIlIIIIlllIIIlIlIlIlII As Integer
    Public IlIIlIIIIlllIIIlIlIllIII As Integer
    Public IlIIlIIIIlllIIIlIllIIIIl As String
    Public IlIIlIIIIlllIIIlIllIIIlI As Integer
    Public IlIIlIIIIlllIIIlIllIIIll As Integer
    Public IlIIlIIIIlllIIIlIllIlIIl As String
    Public IlIIlIIIIlllIIIlIlllIIIl As String
    Public IlIIlIIIIlllIIIlIlllIIlI As String
    Public IlIIlIIIIlllIIIlIllllIlI As Integer
    Public IlIIlIIIIlllIIIllIIIlIII As String
    Public IlIIlIIIIlllIIIllIIlIllI As String
    Public IlIIlIIIIlllIIIllIlIIlIl As Integer
    ''' <summary>
    ''' A call whose rule contains IlIIlIIIIlllIIlllIlIIIIl or IlIIlIIIIlllIIlllIlIIIlI writes this
    ''' field inside that branch. The unconditional assignment after the branch chain then writes it
    ''' again, so that later assignment decides what the field holds when the call returns.
    ''' </summary>
    Public IlIIlIIIIlllIIlIIIlIIIlI As Integer
    Public IlIIlIIIIlllIIlIIIlIlIlI As Integer
    Public IlIIlIIIIlllIIlIIlIlIllI As Integer
    Public IlIIlIIIIlllIIlIIlIllIII As Integer
    Public IlIIlIIIIlllIIlIlIIIIIll As Integer
    Public IlIIlIIIIlllIIlIlIIIIlII As Integer
    Public IlIIlIIIIlllIIlIlIIIIllI As Integer
    ''' <summary>
    ''' The marker tested first. A rule that contains it takes the first branch whatever other
    ''' markers it also contains.
    ''' </summary>
    Public IlIIlIIIIlllIIllIIIlIlII As String
    Public IlIIlIIIIlllIIllIIlIIlIl As Integer
    Public IlIIlIIIIlllIIllIIlIlIIl As String
    Public IlIIlIIIIlllIIllIIllIIlI As String
    ''' <summary>
    ''' Placed before the upper-cased rule, and IlIIlIIIIlllIIllIIllIIlI after it, to form ruleText.
    ''' The &amp; operator treats a Nothing operand as an empty string, so if either field is unset
    ''' only that boundary is left out.
    ''' </summary>
    Public IlIIlIIIIlllIIllIIllIlIl As String
    ''' <summary>
    ''' ruleIndex starts from this value and keeps it when no marker matches. Every call that
    ''' matches nothing therefore reads the same table column.
    ''' </summary>
    Public IlIIlIIIIlllIIllIIllIllI As Integer
    ''' <summary>
    ''' Fills column 16 of the last table row, row 15. Columns 15, 17 and 18 of that row come from
    ''' IlIIlIIIIlllIIlllIIlIlll, IlIIlIIIIlllIIllIllIlIIl and IlIIlIIIIlllIIllIllIIlIl.
    ''' </summary>
    Public IlIIlIIIIlllIIllIlIIIlII As Integer
    Public IlIIlIIIIlllIIllIlIlIIll As Integer
    Public IlIIlIIIIlllIIllIllIIlIl As Integer
    Public IlIIlIIIIlllIIllIllIlIIl As Integer
    Public IlIIlIIIIlllIIllIlllIIlI As Integer
    Public IlIIlIIIIlllIIllIlllIllI As String
    ''' <summary>
    ''' The column chosen when the first marker, IlIIlIIIIlllIIllIIIlIlII, is found.
    ''' </summary>
    Public IlIIlIIIIlllIIllIllllIIl As Integer
    Public IlIIlIIIIlllIIlllIIIIIIl As String
    Public IlIIlIIIIlllIIlllIIIIlII As Integer
    Public IlIIlIIIIlllIIlllIIIIlll As String
    Public IlIIlIIIIlllIIlllIIlIlll As Integer
    Public IlIIlIIIIlllIIlllIlIIIIl As String
    Public IlIIlIIIIlllIIlllIlIIIlI As String
    Public IlIIlIIIIlllIlIIIIIlIIlI As Integer
    Public IlIIlIIIIlllIlIIIIIlIllI As Integer
    Public IlIIlIIIIlllIlIIIIIllIIl As Integer
    Public IlIIlIIIIlllIlIIIIlIIIIl As Integer
    Public IlIIlIIIIlllIlIIIIlIIllI As Integer
    Public IlIIlIIIIlllIlIIIIllIlII As Integer
    Public IlIIlIIIIlllIlIIIlIIIIlI As Integer
    Public IlIIlIIIIlllIlIIIlIIlIIl As Integer
    Public IlIIlIIIIlllIlIIIlIlIlIl As Integer
    Public IlIIlIIIIlllIlIIIlIllIIl As Integer
    Public IlIIlIIIIlllIlIIIllIIlIl As Integer
    Public IlIIlIIIIlllIlIIIlllIlIl As Integer
    Public IlIIlIIIIlllIlIIIllllIlI As Integer
    Public IlIIlIIIIlllIlIIlIIIIIIl As Integer
    Public IlIIlIIIIlllIlIIlIIIIIlI As Integer
    Public IlIIlIIIIlllIlIIlIIlIIll As Integer
    Public IlIIlIIIIlllIlIIlIIlIlIl As Integer
    Public IlIIlIIIIlllIlIIlIIllIII As Integer
    Public IlIIlIIIIlllIlIIlIIllIIl As Integer
    Public IlIIlIIIIlllIlIIlIlIIIIl As Integer
    Public IlIIlIIIIlllIlIIlIlIIllI As Integer
    Public IlIIlIIIIlllIllIIIIlIlll As Integer
    Public IlIIlIIIIlllIllIIIIllIII As Integer
    Public IlIIlIIIIlllIllIIIlIlIlI As Integer
    Public IlIIlIIIIlllIllIIIllIIlI As Integer
    Public IlIIlIIIIlllIllIIlIIlIIl As Integer
    Public IlIIlIIIIlllIllIIlIIlIlI As Integer
    Public IlIIlIIIIlllIllIIlIlIIIl As Integer
    Public IlIIlIIIIlllIllIIlIlIlIl As Integer
    Public IlIIlIIIIlllIllIIllIIIIl As Integer
    Public IlIIlIIIIlllIllIIllIIIlI As Integer
    Public IlIIlIIIIlllIllIIlllIlII As Integer
    Public IlIIlIIIIlllIllIIlllIlIl As Integer
    Public IlIIlIIIIlllIllIIlllIllI As Integer
    Public IlIIlIIIIlllIllIlIIIIIIl As Integer
    Public IlIIlIIIIlllIllIlIIIIIll As Integer
    Public IlIIlIIIIlllIllIlIIIlIIl As Integer
    Public IlIIlIIIIlllIllIlIIlIIll As Integer
    Public IlIIlIIIIlllIllIlIlIIIll As Integer
    ''' <summary>
    ''' After the branch chain, the cell at row IlIIlIIIIlllIlllIIllIlIl and the chosen column is
    ''' compared with this value. The outcome is stored in the instance field
    ''' IlIIlIlIIlIIIllIIIlllIlI.
    ''' </summary>
    Public IlIIlIIIIlllIlllIIIlIlII As Integer
    ''' <summary>
    ''' A row index whose cell is copied as a raw Integer into IlIIlIlIIlIIIllIIIllIlll rather than
    ''' compared. Like every row field used in the reads, it must lie in 0 to 15.
    ''' </summary>
    Public IlIIlIIIIlllIlllIIIlIlIl As Integer
    Public IlIIlIIIIlllIlllIIlIIllI As Integer
    Public IlIIlIIIIlllIlllIIlIIlll As Integer
    Public IlIIlIIIIlllIlllIIllIIll As Integer
    Public IlIIlIIIIlllIlllIIllIlIl As Integer
    ''' <summary>
    ''' The column chosen for the pair of markers IlIIlIIIIlllIllllIIllIII and
    ''' IlIIlIIIIlllIllllIIlIlIl.
    ''' </summary>
    Public IlIIlIIIIlllIlllIlIIIllI As Integer
    Public IlIIlIIIIlllIlllIlIIlIII As String
    Public IlIIlIIIIlllIlllIlIlIllI As Integer
    Public IlIIlIIIIlllIlllIllIlIlI As String
    Public IlIIlIIIIlllIlllIlllIIIl As Integer
    Public IlIIlIIIIlllIlllIlllIIlI As Integer
    Public IlIIlIIIIlllIllllIIIIllI As Integer
    Public IlIIlIIIIlllIllllIIlIIIl As Integer
    Public IlIIlIIIIlllIllllIIlIlIl As String
    Public IlIIlIIIIlllIllllIIllIII As String
    ''' <summary>
    ''' Row index for the second raw copy, into IlIIlIlIIlIIIllIIIllIIll, which is read without a
    ''' comparison.
    ''' </summary>
    Public IlIIlIIIIlllIllllIlIIllI As Integer
    Public IlIIlIIIIllllIIIIIIlIllI As Integer
    Public IlIIlIIIIllllIIIIIllIIIl As Integer
    ''' <summary>
    ''' Row and comparison value, with IlIIlIIIIllllIIIIllIIIll, for the second arm of the three-way
    ''' check at the end of the method. That arm is tested only when the first arm's cell does not
    ''' match.
    ''' </summary>
    Public IlIIlIIIIllllIIIIlIIlIlI As Integer
    Public IlIIlIIIIllllIIIIllIIIlI As Integer
    Public IlIIlIIIIllllIIIIllIIIll As Integer
    Public IlIIlIIIIllllIIIIlllIllI As Integer
    ''' <summary>
    ''' Written to IlIIlIlIlIIllIlIlIIIIIIl when the first arm of the three-way check matches.
    ''' IlIIlIIIIllllIIIIllIIIlI and IlIIlIIIIllllIIIIlllIllI play the same part for the second and
    ''' third arms.
    ''' </summary>
    Public IlIIlIIIIllllIIIlIIllIlI As Integer
    Public IlIIlIIIIllllIIlIIIlIIlI As Integer
    Public IlIIlIIIIllllIIlIIIlIllI As Integer
    Public IlIIlIIIIllllIIlIIIllIlI As Integer
    Public IlIIlIIIIllllIIlIIlIIIIl As Integer
    Public IlIIlIIIIllllIIlIIlIIlII As Integer
    Public IlIIlIIIIllllIIlIIllIIIl As Integer
    Public IlIIlIIIIllllIIlIIllIlII As Integer
    Public IlIIlIIIIllllIIlIlIIIIIl As Integer
    Public IlIIlIIIIllllIIlIlIIIIlI As Integer
    Public IlIIlIIIIllllIIlIlIIIlIl As Integer
    Public IlIIlIIIIllllIIlIlIlIIIl As Integer
    Public IlIIlIIIIllllIIlIllIIlll As Integer
    Public IlIIlIIIIllllIIlIlllIIll As Integer
    Public IlIIlIIIIllllIIllIIIIlll As Integer
    Public IlIIlIIIIllllIIllIIIlIIl As Integer
    Public IlIIlIIIIllllIIllIIllIlI As Integer
    Public IlIIlIIIIllllIIllIlIlIIl As Integer
    Public IlIIlIIIIllllIlIIIIlIIlI As Integer
    Public IlIIlIIIIllllIlIIIIllIlI As Integer
    Public IlIIlIIIIllllIlIIIlIIllI As Integer
    Public IlIIlIIIIllllIlIIIlIlIII As Integer
    Public IlIIlIIIIllllIlIIIllIlIl As Integer
    Public IlIIlIIIIllllIlIIIlllIII As Integer
    Public IlIIlIIIIllllIlIIlIIIIIl As Integer
    ''' <summary>
    ''' The default for IlIIlIlIlIIllIlIlIIIIIIl, written before the three-way check. It survives
    ''' only when none of the three cells equals its comparison value.
    ''' </summary>
    Public IlIIlIIIIllllIlIIlIlIlll As Integer
    Public IlIIlIIIIllllIlIIllIIIlI As Integer
    Public IlIIlIIIIllllIlIIllIIIll As Integer
    Public IlIIlIIIIllllIlIIlllIlII As Integer
    Public IlIIlIIIIllllIlIIlllIlll As Integer
    Public IlIIlIIIIllllIlIlIIIIIIl As Integer
    Public IlIIlIIIIllllIlIlIIIlIII As Integer
    Public IlIIlIIIIllllIlIlIIlIIlI As Integer
    Public IlIIlIIIIllllIlIlIIlIIll As Integer
    Public IlIIlIIIIllllIlIlIIllIlI As Integer
    Public IlIIlIIIIllllIlIlIlIIlIl As Integer
    Public IlIIlIIIIllllIlIlIlIlIIl As Integer
    ''' <summary>
    ''' These Booleans are each set to True by one branch of the chain, and the method never sets
    ''' any of them back to False. Once a call takes that branch, the flag reads True on every later
    ''' call.
    ''' </summary>
    Public IlIIlIIIlIIIIIIlIIllIlll As Boolean
    Public IlIIlIIIlIIIIIIlIlIIIIIl As Boolean
    Public IlIIlIIIlIIIIIIlIlIIlIIl As Boolean
    Public IlIIlIIIlIIIIIIlIllIIIll As Boolean
    Public IlIIlIIIlIIIIIIlIllIIlll As Boolean
    Public IlIIlIIIlIIIIIIllIIllIlI As Boolean
    ''' <summary>
    ''' Takes the value of IlIIlIIIlIlIIllIIllIlIIl in the IlIIlIIIIlllIIIlIlllIIlI branch.
    ''' </summary>
    Public IlIIlIIIlIIIIIlllIIllIIl As Integer
    Public IlIIlIIIlIIIIlIIIIIllIIl As Integer
    ''' <summary>
    ''' Set in the IlIIlIIIIlllIIIlIIllIlll branch and then used as the addend in the
    ''' IlIIlIIIIlllIIIlIIlIlIII branch. What that later branch adds therefore depends on whether an
    ''' earlier call matched IlIIlIIIIlllIIIlIIllIlll.
    ''' </summary>
    Public IlIIlIIIlIIIIlIIIIlIIIIl As Integer
    ''' <summary>
    ''' Copied into IlIIlIIIlIlIIIlIIIllIlIl by the IlIIlIIIIlllIIIllIIlIllI branch and added to
    ''' IlIIlIIIlIlIIlIlIIllIIIl by the IlIIlIIIIlllIIIllIIIlIII branch. It is itself raised by
    ''' IlIIlIIIlIIIIlIIIIlIIIIl in the IlIIlIIIIlllIIIlIIlIlIII branch, so the first two see a
    ''' value that grows with each earlier call that took the third.
    ''' </summary>
    Public IlIIlIIIlIIIIlIIIlIlIlIl As Integer
    Public IlIIlIIIlIIIIlIIIlIllIII As Integer
    Public IlIIlIIIlIIIIlIIIllllIII As Integer
    Public IlIIlIIIlIIIIlIIIllllIIl As Integer
    Public IlIIlIIIlIIIIlIIlIIIIIlI As Integer
    Public IlIIlIIIlIIIIlIIlIlIIIlI As Integer
    ''' <summary>
    ''' Raised by two branches with different addends. If IlIIlIIIlIIIIllIlIlIlIII is 2 and
    ''' IlIIlIIIlIIIIlIIlIlIIIlI is 5, one call for IlIIlIIIIlllIIIlIIllIlII and one for
    ''' IlIIlIIIIlllIIIlIlllIIlI take it from 0 to 7.
    ''' </summary>
    Public IlIIlIIIlIIIIlIIlIlIIlll As Integer
    Public IlIIlIIIlIIIIllIIIlIIIlI As Integer
    Public IlIIlIIIlIIIIllIIIlIIllI As Integer
    Public IlIIlIIIlIIIIllIIIllIlII As Integer
    ''' <summary>
    ''' Written by two different branches, the ones for IlIIlIIIIlllIIllIlllIllI and
    ''' IlIIlIIIIlllIIIlIIllIlII. The IlIIlIIIIlllIIIlIlIlIIll branch copies whichever value was
    ''' written last.
    ''' </summary>
    Public IlIIlIIIlIIIIllIIlIIlIlI As Integer
    Public IlIIlIIIlIIIIllIlIIIIlll As Integer
    ''' <summary>
    ''' Copied into IlIIlIIIlIlIIlIIIlIIIIlI on every call before the branch chain, so that field
    ''' always reflects this one as of the current call.
    ''' </summary>
    Public IlIIlIIIlIIIIllIlIIlIIlI As Integer
    ''' <summary>
    ''' The addend for IlIIlIIIlIIIIlIIlIlIIlll in the IlIIlIIIIlllIIIlIIllIlII branch. The first
    ''' branch overwrites it with IlIIlIIIlIlIIlIlIlIlIlII, so that counter's gain depends on
    ''' whether an earlier call matched IlIIlIIIIlllIIllIIIlIlII.
    ''' </summary>
    Public IlIIlIIIlIIIIllIlIlIlIII As Integer
    Public IlIIlIIIlIIIlIIlIIlIIIll As Integer
    ''' <summary>
    ''' Raised by IlIIlIIIlIlIlIIllIIIlIIl in the IlIIlIIIIlllIIIlIIIlIllI branch and added to
    ''' IlIIlIIIlIlIIIlIIIlIIlll at the end of every call. With an addend of 3, two such matches
    ''' make every later call add 6 more than before.
    ''' </summary>
    Public IlIIlIIIlIIIlIIlIIllIlII As Integer
    Public IlIIlIIIlIIIlIIllIIIlIlI As Integer
    Public IlIIlIIIlIIIlIIllIlIIllI As Integer
    ''' <summary>
    ''' Copied into IlIIlIIIlIIIlIIllIlIIllI when the first arm of the three-way check matches. It
    ''' is added to IlIIlIIIlIlIIIlIIIlIIlII when the second arm matches instead.
    ''' </summary>
    Public IlIIlIIIlIlIIIlIIIIlIlll As Integer
    Public IlIIlIIIlIlIIIlIIIlIIlII As Integer
    Public IlIIlIIIlIlIIIlIIIlIIlll As Integer
    Public IlIIlIIIlIlIIIlIIIllIlIl As Integer
    Public IlIIlIIIlIlIIIlIIlIlIlII As Integer
    Public IlIIlIIIlIlIIIlIlIlIIllI As Integer
    Public IlIIlIIIlIlIIIllIIlIIIIl As Boolean
    Public IlIIlIIIlIlIIIllIIlIIIlI As Boolean
    Public IlIIlIIIlIlIIlIIIIIlIlll As Integer
    ''' <summary>
    ''' May be replaced by IlIIlIIIlIlIIllIlIIlIIll before the branch chain, and is then raised by
    ''' the first branch. A call can therefore reset it and add to it in the same pass.
    ''' </summary>
    Public IlIIlIIIlIlIIlIIIIlIIIll As Integer
    ''' <summary>
    ''' Refreshed from IlIIlIIIlIIIIllIlIIlIIlI on every call before the branch chain. It is read
    ''' only inside the IlIIlIIIIlllIIIllIIIlIII branch.
    ''' </summary>
    Public IlIIlIIIlIlIIlIIIlIIIIlI As Integer
    Public IlIIlIIIlIlIIlIlIIllIIIl As Integer
    Public IlIIlIIIlIlIIlIlIlIIIlII As Integer
    Public IlIIlIIIlIlIIlIlIlIlIlII As Integer
    Public IlIIlIIIlIlIIlIllIIlIlII As Integer
    ''' <summary>
    ''' Filled by the IlIIlIIIIlllIIIlIlIlIIll branch and, when IlIIlIIIlIlIIllIIllIlIII is True,
    ''' copied into IlIIlIIIlIlIIllIIllIlIIl at the end of the call.
    ''' </summary>
    Public IlIIlIIIlIlIIllIIIllIIll As Integer
    Public IlIIlIIIlIlIIllIIlIIIllI As Integer
    Public IlIIlIIIlIlIIllIIllIlIII As Boolean
    ''' <summary>
    ''' Read by the IlIIlIIIIlllIIIlIlllIIlI branch, which runs before the end-of-call copy that
    ''' fills this field. That branch therefore sees the value left by an earlier call, or 0 if
    ''' nothing has set it.
    ''' </summary>
    Public IlIIlIIIlIlIIllIIllIlIIl As Integer
    Public IlIIlIIIlIlIIllIlIIlIIll As Integer
    Public IlIIlIIIlIlIIllIlIIlIlIl As Boolean
    ''' <summary>
    ''' Raised by IlIIlIIIlIlIlIIllIIIIllI in the branch for the pair IlIIlIIIIlllIIlllIIIIIIl and
    ''' IlIIlIIIIlllIIlllIIIIlll. The last branch replaces it with IlIIlIIIlIlIIllIIlIIIllI when
    ''' IlIIlIIIlIlIIllIlIIlIlIl is True.
    ''' </summary>
    Public IlIIlIIIlIlIIllIlIIlIlll As Integer
    Public IlIIlIIIlIlIIllIlIIllIIl As Boolean
    Public IlIIlIIIlIlIIlllIIIlIIIl As Integer
    Public IlIIlIIIlIlIIlllIIIlIllI As Integer
    Public IlIIlIIIlIlIIlllIIIllIII As Integer
    Public IlIIlIIIlIlIIlllIIllIlII As Integer
    Public IlIIlIIIlIlIIlllIIllIlll As Integer
    Public IlIIlIIIlIlIIlllIIlllIlI As Integer
    Public IlIIlIIIlIlIIlllIllllIlI As Integer
    Public IlIIlIIIlIlIIllllIlIIIIl As Integer
    ''' <summary>
    ''' When this Boolean is True, the last branch copies it into IlIIlIIIlIlIlIIIIIIlIIll. That
    ''' copy can only set its target to True, never back to False.
    ''' </summary>
    Public IlIIlIIIlIlIlIIIIIIlIIll As Boolean
    Public IlIIlIIIlIlIlIIIIIIlIlII As Boolean
    Public IlIIlIIIlIlIlIIllIIIIllI As Integer
    Public IlIIlIIIlIlIlIIllIIIlIIl As Integer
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
            ' This runs before the branch chain, so when the flag is True the first branch adds to
            ' the freshly copied value and not to the old total. With an old total of 10,
            ' IlIIlIIIlIlIIllIlIIlIIll at 4 and an addend of 1, the result is 5, not 11.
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
                ' Integer addition is overflow-checked by default in Visual Basic. Repeated calls
                ' that keep raising a counter past Integer.MaxValue would throw OverflowException,
                ' leaving the changes made earlier in that call in place.
                modSecurity.IlIIlIIIlIlIIlIIIIlIIIll = modSecurity.IlIIlIIIlIlIIlIIIIlIIIll + modSecurity.IlIIlIIIlIlIIlIllIIlIlII
                If modSecurity.IlIIlIIIlIlIIlllIIllIlII = modSecurity.IlIIlIIIlIlIIlllIIllIlll Then
                    modSecurity.IlIIlIIIlIlIIlllIIllIlII = modSecurity.IlIIlIIIlIlIIlllIIllIlll
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIllllIIl
                ' Replaces the addend used by the IlIIlIIIIlllIIIlIIllIlII branch. Matching this
                ' marker on one call changes how much IlIIlIIIlIIIIlIIlIlIIlll grows on later
                ' calls.
                modSecurity.IlIIlIIIlIIIIllIlIlIlIII = modSecurity.IlIIlIIIlIlIIlIlIlIlIlII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIllIlllIllI) Then
                ' Shares its target with the IlIIlIIIIlllIIIlIIllIlII branch, so the last of these
                ' two branches to run wins. The IlIIlIIIIlllIIIlIlIlIIll branch later copies that
                ' target.
                modSecurity.IlIIlIIIlIIIIllIIlIIlIlI = modSecurity.IlIIlIIIlIlIIlIlIlIIIlII
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIlllIIlI
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIlIIIIl) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIlIIIlI) Then
                modSecurity.IlIIlIIIIlllIIlIIIlIIIlI = modSecurity.IlIIlIIIlIlIIlIlIlIIIlII
                If modSecurity.IlIIlIIIlIlIIlllIIlllIlI = modSecurity.IlIIlIIIlIlIIlllIIIlIllI Then
                    modSecurity.IlIIlIIIlIlIIlllIIlllIlI = modSecurity.IlIIlIIIlIlIIlllIIIlIllI
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIlllIIIIlII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIIIIIIl) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIIlllIIIIlll) Then
                ' This field can be overwritten in the last branch, so its running total holds
                ' only until a call takes that branch with IlIIlIIIlIlIIllIlIIlIlIl set.
                modSecurity.IlIIlIIIlIlIIllIlIIlIlll = modSecurity.IlIIlIIIlIlIIllIlIIlIlll + modSecurity.IlIIlIIIlIlIlIIllIIIIllI
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIlIlIIll
                ' Two module fields change in this branch besides ruleIndex, and a Boolean is set.
                ' All of these persist into later calls.
                modSecurity.IlIIlIIIlIIIIlIIIllllIIl = modSecurity.IlIIlIIIlIIIIlIIIllllIIl + modSecurity.IlIIlIIIlIIIIlIIIllllIII
                modSecurity.IlIIlIIIlIIIIIIllIIllIlI = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIllIIlIlIIl) Then
                If modSecurity.IlIIlIIIlIlIIlllIIIlIIIl = modSecurity.IlIIlIIIlIlIIlllIIIllIII Then
                    modSecurity.IlIIlIIIlIlIIlllIIIlIIIl = modSecurity.IlIIlIIIlIlIIlllIIIllIII
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIllIIlIIlIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIllIIlIllI) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIIlIIl
                ' Copies IlIIlIIIlIIIIlIIIlIlIlIl, which grows each time the
                ' IlIIlIIIIlllIIIlIIlIlIII branch runs. The value stored here depends on how many
                ' earlier calls took that branch.
                modSecurity.IlIIlIIIlIlIIIlIIIllIlIl = modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIllIlIIl) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllIIIll
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIllIIIIl) Then
                ' The three module fields written here keep their values across calls.
                ' IlIIlIIIlIIIIllIlIIIIlll receives IlIIlIIIlIlIIIlIIlIlIlII.
                modSecurity.IlIIlIIIlIIIlIIlIIlIIIll = modSecurity.IlIIlIIIlIIIIlIIIIIllIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllIIIlI
                modSecurity.IlIIlIIIlIIIIllIlIIIIlll = modSecurity.IlIIlIIIlIlIIIlIIlIlIlII
                modSecurity.IlIIlIIIlIIIIIIlIlIIlIIl = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIllIlII) Then
                modSecurity.IlIIlIIIlIIIIllIIlIIlIlI = modSecurity.IlIIlIIIlIlIIIlIlIlIIllI
                ' The addend IlIIlIIIlIIIIllIlIlIlIII may have been replaced by the first branch
                ' on an earlier call, so the gain per match is not fixed.
                modSecurity.IlIIlIIIlIIIIlIIlIlIIlll = modSecurity.IlIIlIIIlIIIIlIIlIlIIlll + modSecurity.IlIIlIIIlIIIIllIlIlIlIII
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIllIIll
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIllIlll) Then
                ' IlIIlIIIlIIIIlIIIIlIIIIl is also the addend used by the IlIIlIIIIlllIIIlIIlIlIII
                ' branch, so this branch and that one are linked across calls.
                modSecurity.IlIIlIIIlIlIIlIIIIIlIlll = modSecurity.IlIIlIIIlIIIIlIIIIlIIIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIIlIlII
                modSecurity.IlIIlIIIlIIIIIIlIlIIIIIl = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIIlIllI) Then
                modSecurity.IlIIlIIIlIlIIIlIIIllIlIl = modSecurity.IlIIlIIIlIIIIllIIIllIlII
                ' Raising IlIIlIIIlIIIlIIlIIllIlII here also raises the amount added to
                ' IlIIlIIIlIlIIIlIIIlIIlll at the end of this call and every later one.
                modSecurity.IlIIlIIIlIIIlIIlIIllIlII = modSecurity.IlIIlIIIlIIIlIIlIIllIlII + modSecurity.IlIIlIIIlIlIlIIllIIIlIIl
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIIIlIIIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlllIIIl) Then
                ' A counter raised by its own addend, plus a Boolean set for later calls.
                modSecurity.IlIIlIIIlIIIIllIIIlIIllI = modSecurity.IlIIlIIIlIIIIllIIIlIIllI + modSecurity.IlIIlIIIlIIIIllIIIlIIIlI
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIllllIlI
                modSecurity.IlIIlIIIlIIIIIIlIllIIIll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlllIIlI) Then
                ' The copy into IlIIlIIIlIIIIIlllIIllIIl uses IlIIlIIIlIlIIllIIllIlIIl before the
                ' end-of-call copy can refresh it. It therefore carries a value from a previous
                ' call.
                ruleIndex = modSecurity.IlIIlIIIIlllIIIllIlIIlIl
                modSecurity.IlIIlIIIlIIIIlIIlIlIIlll = modSecurity.IlIIlIIIlIIIIlIIlIlIIlll + modSecurity.IlIIlIIIlIIIIlIIlIlIIIlI
                modSecurity.IlIIlIIIlIIIIIlllIIllIIl = modSecurity.IlIIlIIIlIlIIllIIllIlIIl
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIllIIIlIII) Then
                ' After the addition, the assignment at the end of this branch stores
                ' IlIIlIIIlIlIIlIIIlIIIIlI, set before the chain on this same call, into the same
                ' field. That stored value is what this field holds on return.
                modSecurity.IlIIlIIIlIlIIlIlIIllIIIl = modSecurity.IlIIlIIIlIlIIlIlIIllIIIl + modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl
                If modSecurity.IlIIlIIIlIlIIlllIllllIlI = modSecurity.IlIIlIIIlIlIIllllIlIIIIl Then
                    modSecurity.IlIIlIIIlIlIIlllIllllIlI = modSecurity.IlIIlIIIlIlIIllllIlIIIIl
                End If
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIlIlII
                modSecurity.IlIIlIIIlIlIIlIlIIllIIIl = modSecurity.IlIIlIIIlIlIIlIIIlIIIIlI
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIlIlIIll) Then
                ' IlIIlIIIlIlIIllIIIllIIll is passed on to IlIIlIIIlIlIIllIIllIlIIl at the end of
                ' the call when IlIIlIIIlIlIIllIIllIlIII is True.
                modSecurity.IlIIlIIIlIlIIllIIIllIIll = modSecurity.IlIIlIIIlIIIIllIIlIIlIlI
                ruleIndex = modSecurity.IlIIlIIIIlllIIIlIlIllIII
                modSecurity.IlIIlIIIlIIIIlIIlIIIIIlI = modSecurity.IlIIlIIIlIIIIlIIlIIIIIlI + modSecurity.IlIIlIIIlIIIIlIIIlIllIII
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIIIlIIlIlIII) Then
                ruleIndex = modSecurity.IlIIlIIIIlllIllllIIlIIIl
                ' Grows by IlIIlIIIlIIIIlIIIIlIIIIl, which the IlIIlIIIIlllIIIlIIllIlll branch
                ' sets. The step size depends on that branch's last run.
                modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl = modSecurity.IlIIlIIIlIIIIlIIIlIlIlIl + modSecurity.IlIIlIIIlIIIIlIIIIlIIIIl
                modSecurity.IlIIlIIIlIIIIIIlIllIIlll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIllllIIllIII) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIllllIIlIlIl) Then
                ' Beyond ruleIndex, this branch changes only one Boolean.
                ruleIndex = modSecurity.IlIIlIIIIlllIlllIlIIIllI
                modSecurity.IlIIlIIIlIIIIIIlIIllIlll = True
            ElseIf ruleText.Contains(modSecurity.IlIIlIIIIlllIlllIlIIlIII) Or ruleText.Contains(modSecurity.IlIIlIIIIlllIlllIllIlIlI) Then
                ' The last branch. Besides choosing the column, it copies three values under their
                ' own guards. None of these copies affects the table reads, because the table was
                ' built before them.
                ruleIndex = modSecurity.IlIIlIIIIlllIlllIIllIIll
                If modSecurity.IlIIlIIIIlllIIlIlIIIIIll = modSecurity.IlIIlIIIIlllIIlIIlIlIllI Then
                    modSecurity.IlIIlIIIIlllIIlIlIIIIIll = modSecurity.IlIIlIIIIlllIIlIIlIlIllI
                End If
                ' Replaces the running total kept by the branch for IlIIlIIIIlllIIlllIIIIIIl and
                ' IlIIlIIIIlllIIlllIIIIlll, discarding whatever that branch had added.
                If modSecurity.IlIIlIIIlIlIIllIlIIlIlIl Then
                    modSecurity.IlIIlIIIlIlIIllIlIIlIlll = modSecurity.IlIIlIIIlIlIIllIIlIIIllI
                End If
                ' The Boolean is copied only when it is True, so this can set
                ' IlIIlIIIlIlIIIllIIlIIIlI to True but never clear it.
                If modSecurity.IlIIlIIIlIlIIIllIIlIIIIl Then
                    modSecurity.IlIIlIIIlIlIIIllIIlIIIlI = modSecurity.IlIIlIIIlIlIIIllIIlIIIIl
                End If
                If modSecurity.IlIIlIIIlIlIlIIIIIIlIlII Then
                    modSecurity.IlIIlIIIlIlIlIIIIIIlIIll = modSecurity.IlIIlIIIlIlIlIIIIIIlIlII
                End If
            End If
            ' This runs unconditionally after the branch chain, whichever marker matched.
            modSecurity.IlIIlIIIIlllIIlIIIlIIIlI = modSecurity.IlIIlIIIlIIIlIIllIIIlIlI
            ' The first = assigns and the second compares, so the instance field gets whether the
            ' cell equals IlIIlIIIIlllIlllIIIlIlII. With the row field at 2, ruleIndex 7 and cell
            ' (2, 7) holding 4, the field is True only if IlIIlIIIIlllIlllIIIlIlII is 4.
            IlIIlIlIIlIIIllIIIlllIlI = ruleTable(modSecurity.IlIIlIIIIlllIlllIIllIlIl, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIIIlIlII
            ' This is a direct copy of the cell's Integer value, not a comparison.
            IlIIlIlIIlIIIllIIIllIlll = ruleTable(modSecurity.IlIIlIIIIlllIlllIIIlIlIl, ruleIndex)
            IlIIlIlIIlIIIllIIIllIIIl = ruleTable(modSecurity.IlIIlIIIIlllIlllIlllIIIl, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIlllIIlI
            ' This is also a raw copy of the cell, not a comparison.
            IlIIlIlIIlIIIllIIIllIIll = ruleTable(modSecurity.IlIIlIIIIlllIllllIlIIllI, ruleIndex)
            ' Each comparison line reads one row at the same column. Every row field has to lie in
            ' 0 to 15, and an out-of-range one throws here after all earlier assignments have
            ' taken effect.
            IlIIlIlIlIIllIlIlIlIIlIl = ruleTable(modSecurity.IlIIlIIIIlllIllllIIIIllI, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIlIlIllI
            IlIIlIlIlIIllIlIlIlIIIlI = ruleTable(modSecurity.IlIIlIIIIlllIlllIIlIIllI, ruleIndex) = modSecurity.IlIIlIIIIlllIlllIIlIIlll
            IlIIlIlIlIIllIlIlIIIIlIl = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIlIIll, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIIllIlI
            ' This flag is always False, whatever column was chosen.
            IlIIlIlIlIIllIlIlIIIlIII = False
            ' From here on, each instance field is the truth of one cell in the chosen column
            ' equalling its comparison field. A column is in effect a bundle of settings picked by
            ' the marker.
            IlIIlIlIlIIllIlIlIIIlIIl = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIlIIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIlIIIIIl
            IlIIlIlIlIIllIlIlIIIIlll = ruleTable(modSecurity.IlIIlIIIIllllIlIIllIIIll, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIllIIIlI
            IlIIlIlIlIIllIlIlIIIIIlI = ruleTable(modSecurity.IlIIlIIIIllllIlIIIlllIII, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIllIlIl
            IlIIlIlIlIIllIlIlIIIIlII = ruleTable(modSecurity.IlIIlIIIIllllIlIIIIllIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIIlIIlI
            IlIIlIlIlIIllIlIlIIIlIlI = ruleTable(modSecurity.IlIIlIIIIllllIlIIlllIlII, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIlllIlll
            IlIIlIlIlIIllIlIlIIIIllI = ruleTable(modSecurity.IlIIlIIIIllllIlIlIlIlIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIlIIlIl
            IlIIlIlIlIIllIlIlIIIIIll = ruleTable(modSecurity.IlIIlIIIIllllIlIlIIIIIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIlIlIIIlIII
            ' The default for IlIIlIlIlIIllIlIlIIIIIIl. The three-way check below may replace it.
            IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIlIIlIlIlll
            If modSecurity.IlIIlIIIIlllIIlIIlIllIII = modSecurity.IlIIlIIIIlllIIlIIIlIlIlI Then
                modSecurity.IlIIlIIIIlllIIlIIlIllIII = modSecurity.IlIIlIIIIlllIIlIIIlIlIlI
            End If
            ' This copy feeds the IlIIlIIIIlllIIIlIlllIIlI branch on later calls, not on this one,
            ' because that branch has already run.
            If modSecurity.IlIIlIIIlIlIIllIIllIlIII Then
                modSecurity.IlIIlIIIlIlIIllIIllIlIIl = modSecurity.IlIIlIIIlIlIIllIIIllIIll
            End If
            ' Only the first arm whose cell matches runs. If the cells for the first two arms both
            ' equal their comparison values, only the first arm's value and module update take
            ' effect.
            If ruleTable(modSecurity.IlIIlIIIIllllIlIIIlIIllI, ruleIndex) = modSecurity.IlIIlIIIIllllIlIIIlIlIII Then
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIlIIllIlI
                modSecurity.IlIIlIIIlIIIlIIllIlIIllI = modSecurity.IlIIlIIIlIlIIIlIIIIlIlll
            ElseIf ruleTable(modSecurity.IlIIlIIIIllllIIIIlIIlIlI, ruleIndex) = modSecurity.IlIIlIIIIllllIIIIllIIIll Then
                ' In this arm the shared value IlIIlIIIlIlIIIlIIIIlIlll is added to a running
                ' total, while the first arm instead copies it into a different field.
                modSecurity.IlIIlIIIlIlIIIlIIIlIIlII = modSecurity.IlIIlIIIlIlIIIlIIIlIIlII + modSecurity.IlIIlIIIlIlIIIlIIIIlIlll
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIIllIIIlI
            ElseIf ruleTable(modSecurity.IlIIlIIIIllllIIIIIllIIIl, ruleIndex) = modSecurity.IlIIlIIIIllllIIIIIIlIllI Then
                IlIIlIlIlIIllIlIlIIIIIIl = modSecurity.IlIIlIIIIllllIIIIlllIllI
            End If
            ' Runs on every call that gets this far, so IlIIlIIIlIlIIIlIIIlIIlll grows once per
            ' call by the current IlIIlIIIlIIIlIIlIIllIlII. With that addend at 3, ten calls raise
            ' it by 30 if nothing changes the addend.
            modSecurity.IlIIlIIIlIlIIIlIIIlIIlll = modSecurity.IlIIlIIIlIlIIIlIIIlIIlll + modSecurity.IlIIlIIIlIIIlIIlIIllIlII
        End Sub

    End Class

End Module
