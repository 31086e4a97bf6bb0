Namespace HelpersObnorelPublic.XML
    Public Class Converts

        ''' <summary>
        ''' The whole document's markup, declaration included, with no indentation added.
        ''' </summary>
        Public Shared Function XmlDocToString(ByVal doc As System.Xml.XmlDocument) As String
            Return doc.OuterXml
        End Function

    End Class
End Namespace
