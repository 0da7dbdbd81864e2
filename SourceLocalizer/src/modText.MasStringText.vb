' Extends two partial classes: one returns its accumulated text as a single string, and the other
' keeps a list of form-object elements that can be sorted by name.
Partial Module modText


    Partial Public Class clMasString
        Public Function GetTheString()
            Return CollectedText.ToString()
        End Function
    End Class

    Partial Public Class clMasFormObjects
        Private lstElements As List(Of clMasFormObjectsElement)


        Public Sub New()
            MyBase.New()
            ' The list starts empty, so Sort can run before any element is added.
            lstElements = New List(Of clMasFormObjectsElement)
        End Sub
        Public Sub Sort()
            lstElements.Sort(Function(x, y) x.name.CompareTo(y.name))
        End Sub

    End Class

End Module
