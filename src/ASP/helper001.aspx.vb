' Builds the page's markup and server controls in code: a head with inline table styles, then a
' form with an empty tree placeholder, a grid of labelled request inputs, a button, two output
' placeholders and a link. BuildControlTree drives the sequence through BuildHead and BuildForm,
' and BuildForm uses BuildDiv, BuildTextBox and RowLiteral. Controls render in the order they are
' added, so the literal markup between them must keep its opening and closing tags balanced. Each
' created control is also stored in a field, so the page's other code can fill it or read it once
' the tree exists.
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class _dev_helper001_aspx
        Inherits Global._dev_helper001

        Public Sub New()
            Me.AppRelativeVirtualPath = "~/_dev/helper001.aspx"
            ' ScriptTimeout is in seconds, so 30000000 is about 347 days, which in practice means
            ' requests to this page are not cut off by the script timeout.
            Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents As Boolean
            Get
                ' With False, handlers named by convention, such as Page_Load, are not bound
                ' automatically and must be wired explicitly.
                Return False
            End Get
        End Property

        Protected Overrides Sub FrameworkInitialize()
            ' The base setup runs first, then the tree is built, then input validation is switched
            ' on.
            MyBase.FrameworkInitialize()
            BuildControlTree(Me)
            ' This makes Form, QueryString and Cookies values be validated when they are read
            ' later, including the values posted from these text boxes.
            Request.ValidateInput()
        End Sub

        Public Overrides Function GetTypeHashCode() As Integer
            ' Returns a fixed value that stands for this page type, the same on every call.
            Return -1133399299
        End Function

        Private Sub BuildControlTree(page As _dev_helper001_aspx)
            ' Culture is set before any control is created, so controls that depend on culture
            ' pick it up.
            InitializeCulture()
            Dim parser As IParserAccessor = page
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html>" & vbCrLf & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(BuildHead())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(BuildForm())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        Private Function BuildHead() As HtmlHead
            Dim head As New HtmlHead("head")
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(New HtmlTitle())
            ' These rules make the div_attributes container lay out its nested divs as table rows
            ' and cells, so each label lines up with its input.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    <style>" & vbCrLf &
                "        body { font:tahoma 11px; }" & vbCrLf &
                "        .div_attributes { display:table; }" & vbCrLf &
                "        .div_attributes > div { display:table-row; }" & vbCrLf &
                "        .div_attributes > div > div { display:table-cell; }" & vbCrLf &
                "    </style>" & vbCrLf))
            Return head
        End Function

        Private Function BuildDiv(id As String) As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            div.ID = id
            Return div
        End Function

        ''' <summary>
        ''' Columns sets only the visible width in characters and does not limit input length, for
        ''' example 4 for LCID and 120 for MachineID.
        ''' </summary>
        Private Function BuildTextBox(id As String, columns As Integer) As TextBox
            Dim box As New TextBox()
            box.ApplyStyleSheetSkin(Me)
            box.ID = id
            box.Columns = columns
            Return box
        End Function

        Private Function RowLiteral(label As String) As LiteralControl
            ' For example, RowLiteral("LCID") closes the previous value cell and row, then opens a
            ' row with a cell holding LCID and an open value cell for the next control. The label
            ' goes in as raw markup, unescaped.
            Return New LiteralControl("</div></div>" & vbCrLf & "            <div><div>" & label & "</div><div>")
        End Function

        Private Function BuildForm() As HtmlForm
            Dim form As New HtmlForm()
            ' The form is stored in its field before its children are added, and every control
            ' below gets the same treatment.
            form1 = form
            form.ID = "form1"
            Dim parser As IParserAccessor = form

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "        "))

            div_tree = BuildDiv("div_tree")
            parser.AddParsedSubObject(div_tree)

            ' Opens the first row and its value cell. Each RowLiteral after this closes the row
            ' before it, and the literal after the check box closes the last one.
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "    " & vbCrLf & "        <div class=""div_attributes"">" & vbCrLf & "            <div><div>RequestType</div><div>"))

            ' No items are added here, so the list is empty until code elsewhere fills it.
            dd_RequestType = New DropDownList()
            dd_RequestType.ApplyStyleSheetSkin(Me)
            dd_RequestType.ID = "dd_RequestType"
            parser.AddParsedSubObject(dd_RequestType)

            parser.AddParsedSubObject(RowLiteral("ParentWindow"))
            tbox_ParentWindow = BuildTextBox("tbox_ParentWindow", 50)
            parser.AddParsedSubObject(tbox_ParentWindow)

            parser.AddParsedSubObject(RowLiteral("SchemeGUID"))
            tbox_SchemeGUID = BuildTextBox("tbox_SchemeGUID", 50)
            parser.AddParsedSubObject(tbox_SchemeGUID)

            parser.AddParsedSubObject(RowLiteral("BrandID"))
            tbox_BrandID = BuildTextBox("tbox_BrandID", 10)
            parser.AddParsedSubObject(tbox_BrandID)

            parser.AddParsedSubObject(RowLiteral("PartnerID"))
            tbox_PartnerID = BuildTextBox("tbox_PartnerID", 10)
            parser.AddParsedSubObject(tbox_PartnerID)

            parser.AddParsedSubObject(RowLiteral("LCID"))
            tbox_LCID = BuildTextBox("tbox_LCID", 4)
            parser.AddParsedSubObject(tbox_LCID)

            parser.AddParsedSubObject(RowLiteral("MachineID"))
            tbox_MachineID = BuildTextBox("tbox_MachineID", 120)
            parser.AddParsedSubObject(tbox_MachineID)

            parser.AddParsedSubObject(RowLiteral("PrevMachineID"))
            tbox_PrevMachineID = BuildTextBox("tbox_PrevMachineID", 120)
            parser.AddParsedSubObject(tbox_PrevMachineID)

            parser.AddParsedSubObject(RowLiteral("CustomerNumber"))
            tbox_CustomerNumber = BuildTextBox("tbox_CustomerNumber", 50)
            parser.AddParsedSubObject(tbox_CustomerNumber)

            parser.AddParsedSubObject(RowLiteral("LicenseKey"))
            tbox_LicenseKey = BuildTextBox("tbox_LicenseKey", 50)
            parser.AddParsedSubObject(tbox_LicenseKey)

            parser.AddParsedSubObject(RowLiteral("DoNotEncryptResponse"))
            cbox_doNotEncryptResponse = New CheckBox()
            cbox_doNotEncryptResponse.ApplyStyleSheetSkin(Me)
            cbox_doNotEncryptResponse.ID = "cbox_doNotEncryptResponse"
            parser.AddParsedSubObject(cbox_doNotEncryptResponse)

            ' Closes the check box's value cell and row and the div_attributes container, then
            ' opens the div that holds the button.
            parser.AddParsedSubObject(New LiteralControl("</div></div>" & vbCrLf & "        </div>" & vbCrLf & vbCrLf & vbCrLf & "        <div>" & vbCrLf & "            "))

            btn_do = New Button()
            btn_do.ApplyStyleSheetSkin(Me)
            btn_do.ID = "btn_do"
            parser.AddParsedSubObject(btn_do)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "        " & vbCrLf & "        "))

            ' The two output divs and the link are empty when built and sit after the button, so
            ' anything written into them appears below the inputs.
            div_data_clear = BuildDiv("div_data_clear")
            parser.AddParsedSubObject(div_data_clear)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))

            div_data_crypt = BuildDiv("div_data_crypt")
            parser.AddParsedSubObject(div_data_crypt)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))

            link_url = New HyperLink()
            link_url.ApplyStyleSheetSkin(Me)
            link_url.ID = "link_url"
            parser.AddParsedSubObject(link_url)

            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "    "))
            Return form
        End Function
    End Class
End Namespace
