Namespace HelpersObnorelPublic
    Public Class Scripts

        ''' <summary>Puts a script for the app-relative url into the page's head, at its top when
        ''' atTop is set, else after what is there.</summary>
        Public Shared Sub RegisterFileHeader(ByVal page As Page, ByVal url As String, ByVal atTop As Boolean)
            Dim script As New HtmlControls.HtmlGenericControl("script")
            script.Attributes("src") = page.ResolveUrl(url)
            AddToHeader(page, script, atTop)
        End Sub

        ''' <summary>Puts the script block into the head of the page that handles the current
        ''' request, once per key.</summary>
        Public Shared Sub RegisterBlockHeader(ByVal script As String, ByVal key As String)
            Dim page As Page = HttpContext.Current.CurrentHandler
            If (page.Items.Contains(key)) Then Return
            page.Items(key) = script
            AddToHeader(page, New LiteralControl("<script>" & script & "</script>"), False)
        End Sub

        Friend Shared Sub AddToHeader(ByVal page As Page, ByVal control As Control, ByVal atTop As Boolean)
            If (atTop) Then
                page.Header.Controls.AddAt(0, control)
            Else
                page.Header.Controls.Add(control)
            End If
        End Sub

    End Class
End Namespace
