Namespace HelpersObnorelPublic
    Public Class Styles

        ''' <summary>Puts a stylesheet link for the app-relative url into the page's head, at its
        ''' top when atTop is set, else after what is there.</summary>
        Public Shared Sub RegisterStyleFile(ByVal page As Page, ByVal url As String, ByVal atTop As Boolean)
            Dim link As New HtmlControls.HtmlLink()
            link.Href = page.ResolveUrl(url)
            link.Attributes("rel") = "stylesheet"
            Scripts.AddToHeader(page, link, atTop)
        End Sub

    End Class
End Namespace
