Namespace HelpersObnorelPublic
    Public Class Structures

        ''' <summary>One member of an enum, by name and numeric value, as a list control binds it.</summary>
        Public Class Enumm
            Public Property name As String
            Public Property value As Integer
        End Class

    End Class
End Namespace
