Namespace HelpersObnorelPublic
    Public Class Converts

        ''' <summary>One item per member of the enum, in the order of the values, or of the names
        ''' when sortByName is set.</summary>
        Public Shared Function EnumToGeneric(ByVal enumType As Type, ByVal sortByName As Boolean) As List(Of Structures.Enumm)
            Dim list As New List(Of Structures.Enumm)
            For Each value As Object In [Enum].GetValues(enumType)
                list.Add(New Structures.Enumm With {.name = [Enum].GetName(enumType, value), .value = Convert.ToInt32(value)})
            Next
            If (sortByName) Then list.Sort(Function(a, b) String.CompareOrdinal(a.name, b.name))
            Return list
        End Function

    End Class
End Namespace
