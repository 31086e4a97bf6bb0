''' <summary>Serves ~/handlers/datasource.ashx: the scheme's parameters as XML, which the helper
''' page's tree reads.</summary>
Public Class handlers_datasource
    Implements IHttpHandler

    Public Sub ProcessRequest(ByVal context As HttpContext) Implements IHttpHandler.ProcessRequest
        context.Response.ContentType = "text/xml"
        _dev_helper001.ReadXML()
    End Sub

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return True
        End Get
    End Property

End Class
