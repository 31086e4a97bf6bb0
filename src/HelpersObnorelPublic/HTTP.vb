Namespace HelpersObnorelPublic
    Public Class HTTP

        ''' <summary>Writes the text as the whole response to the current request, and ends it.</summary>
        Public Shared Sub ResponseString(ByVal text As String)
            With HttpContext.Current.Response
                .Clear()
                .Write(text)
                .End()
            End With
        End Sub

    End Class
End Namespace
