Namespace AutoprovLibs.v2

    ''' <summary>The parameters of a provisioning scheme.</summary>
    Public Class libParams

        ''' <summary>
        ''' Structures nests BaseParams, which holds the parameter list and the enum of parameter
        ''' types.
        ''' </summary>
        Public Class Structures
            Public Class BaseParams

                Public Class Enums
                    ''' <summary>
                    ''' GetParams parses each param's type attribute against these names
                    ''' case-sensitively. The attribute must read exactly PARAM_TYPE_STRING or
                    ''' PARAM_TYPE_DBLOBS, or [Enum].Parse throws.
                    ''' </summary>
                    Public Enum xwcg_param_type
                        PARAM_TYPE_STRING
                        PARAM_TYPE_DBLOBS
                    End Enum
                End Class

                ''' <summary>
                ''' Starts empty. GetParams appends to it in document order of the param elements.
                ''' </summary>
                Public AprParams As New List(Of AprParam)

            End Class
        End Class

        ''' <summary>
        ''' One param element: its name attribute, its parsed type, and its text as Value, which is
        ''' the concatenated text of everything inside the element.
        ''' </summary>
        Public Class AprParam
            Public Name As String
            Public Type As Structures.BaseParams.Enums.xwcg_param_type
            Public Value As String
        End Class

        Public BaseParams As New Structures.BaseParams

        ''' <summary>Reads the scheme's parameters from ~/App_Data/params.xml. An unknown scheme
        ''' gives none.</summary>
        Public Shared Function GetParams(ByVal schemeGuid As String) As libParams
            Dim result As New libParams
            Dim file As String = System.Web.Hosting.HostingEnvironment.MapPath("~/App_Data/params.xml")
            ' Every scheme whose guid equals schemeGuid exactly contributes, so two schemes
            ' sharing a guid have their params appended one after the other.
            For Each scheme As XElement In XDocument.Load(file).Root.<scheme>
                If (scheme.@guid = schemeGuid) Then
                    For Each param As XElement In scheme.<param>
                        result.BaseParams.AprParams.Add(New AprParam With {
                            .Name = param.@name,
                            .Type = [Enum].Parse(GetType(Structures.BaseParams.Enums.xwcg_param_type), param.@type),
                            .Value = param.Value})
                    Next
                End If
            Next
            ' Returned even when nothing matched, so callers get an empty list rather than
            ' Nothing.
            Return result
        End Function

    End Class

End Namespace
