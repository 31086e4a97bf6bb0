Namespace HelpersObnorelPublic
    Public Class Common

        Public Enum Base64Coding
            UTF8
        End Enum

        ''' <summary>The items' text with the separator between each two.</summary>
        Public Shared Function ArrayToString(ByVal items As ArrayList, ByVal separator As String) As String
            Return String.Join(separator, items.ToArray())
        End Function

        Public Shared Function Base64Encode(ByVal value As String, ByVal coding As Base64Coding) As String
            ' UTF8 is the one coding there is.
            Return Convert.ToBase64String(System.Text.Encoding.UTF8.GetBytes(value))
        End Function

    End Class
End Namespace
