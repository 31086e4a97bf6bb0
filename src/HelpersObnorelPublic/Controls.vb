Namespace HelpersObnorelPublic
    Public Class Controls

        ''' <summary>
        ''' After a postback this reads False when the browser posted no value for the box.
        ''' </summary>
        Public Shared Function GetCheckBoxValue(ByVal box As WebControls.CheckBox) As Boolean
            Return box.Checked
        End Function

    End Class
End Namespace
