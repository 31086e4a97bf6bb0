' A developer test page with two tools. Init fills the request form with default values and
' registers a script that shows a tree built from the XML served by the datasource handler.
' ReadXML builds that XML: it nests every parameter of one scheme under a Params root by its
' backslash-separated name and writes the result straight to the HTTP response. The button handler
' joins the posted text boxes into a semicolon-separated name=value string, encrypts it, and puts
' it into a clickable web service link.
Option Strict Off
Option Explicit On

Imports System.Xml
Imports System.Web

Partial Class _dev_helper001
    Inherits System.Web.UI.Page


    ''' <summary>
    ''' Init runs before ASP.NET loads posted data, so these defaults only seed the first request,
    ''' and on postback the user's edits replace them.
    ''' </summary>
    Private Sub _dev_helper001_Init(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Init

        With dd_RequestType
            ' The enum's members become name/value pairs, so each option's value is the numeric
            ' request type that btn_do_Click later reads back with CInt.
            .DataSource = HelpersObnorelPublic.Converts.EnumToGeneric(GetType(AutoprovLibs.v2017.Cloud.Enums.RequestType), False)
            .DataTextField = "name"
            .DataValueField = "value"
            .DataBind()
        End With

        With cbox_doNotEncryptResponse
            .Checked = True
        End With

        With tbox_SchemeGUID
            .Text = "8be856dbc5644cffb46724c78a3f6ac4"
        End With

        With tbox_BrandID
            .Text = "12"
        End With

        With tbox_PartnerID
            .Text = "12940"
        End With

        With tbox_MachineID
            .Text = "c47c4e8b-58be-46f4-b6f0-8714da4c5e52-5e91db766d9f28c1c397e025a2b5048b00000000000000000000000000000000"
        End With

        With tbox_PrevMachineID
            .Text = ""
        End With

        With tbox_LCID
            .Text = "1033"
        End With

        With tbox_CustomerNumber
            .Text = ""
        End With

        With tbox_LicenseKey
            .Text = ""
        End With

        With tbox_ParentWindow
            .Text = "SplashScreen"
        End With

        XmlEditor()

    End Sub

    Private Sub XmlEditor()

        ' jQuery must be registered before Kendo because the Kendo script needs it.
        HelpersObnorelPublic.Scripts.RegisterFileHeader(Page, "~/scripts/jquery.js", False)
        HelpersObnorelPublic.Scripts.RegisterFileHeader(Page, "~/scripts/kendo.all.min.js", False)
        HelpersObnorelPublic.Styles.RegisterStyleFile(Page, "~/shared/kendo/kendo.common.min.css", False)
        HelpersObnorelPublic.Styles.RegisterStyleFile(Page, "~/shared/kendo/kendo.office365.min.css", False)

        Dim eol As String = Environment.NewLine
        Dim script As New System.Text.StringBuilder

        With script

            .Append(eol & "$(function(){")
            .Append(eol & "    var ds = new kendo.data.HierarchicalDataSource({")
            .Append(eol & "        transport:{")
            .AppendFormat(eol & "      read:{{ url:'{0}' }}", ResolveUrl("~/handlers/datasource.ashx"))
            .Append(eol & "        },")
            .Append(eol & "        schema: {")
            .Append(eol & "            type: 'xml',")
            .Append(eol & "            data: 'params',")
            .Append(eol & "            model: {")
            .Append(eol & "                id: 'id',")
            .Append(eol & "                hasChildren: function(item) { return !!item.params; },")
            .Append(eol & "                children: 'params'")
            .Append(eol & "            }")
            .Append(eol & "        },")
            .Append(eol & "        change: function(data) {")
            .Append(eol & "            console.log(data)")
            .Append(eol & "        }")
            .Append(eol & "    });")
            ' The tree is bound to the hierarchical source, which treats each params element as
            ' the list of child nodes of the one above it.
            .AppendFormat(eol & "  $('#{0}').kendoTreeView({{", div_tree.ClientID)
            .Append(eol & "            dataSource: ds")
            .Append(eol & "        });")
            .Append(eol & "});")


            HelpersObnorelPublic.Scripts.RegisterBlockHeader(.ToString, "_dev_helper001_xmleditor")

        End With

    End Sub

    Public Shared Sub ReadXML()

        ' Only the parameters of this one fixed scheme are exported.
        Dim libP As AutoprovLibs.v2.libParams = AutoprovLibs.v2.libParams.GetParams("8be856dbc5644cffb46724c78a3f6ac4")
        Dim doc As XmlDocument = New XmlDocument

        Dim elem As XmlElement = doc.CreateElement("Params")
        doc.AppendChild(elem)

        Dim remarks As String
        Dim currNode As XmlNode

        For Each cParam As AutoprovLibs.v2.libParams.AprParam In libP.BaseParams.AprParams

            ' A name such as "A\B\C" becomes the segments A, B and C, and the loop below walks or
            ' creates Params/A, then Params/A/B, then Params/A/B/C.
            Dim Params() As String = Split(cParam.Name, "\")

            ' Each parameter starts again from the root, so its path is resolved from the top.
            currNode = elem

            For i As Integer = 0 To (Params.Length - 1)

                Dim currPath As String = String.Join("/", Params, 0, i + 1)

                ' A leading backslash gives an empty first segment, which is skipped here; at the
                ' next step the joined path "/A" is trimmed to "A" before the Params prefix is
                ' added.
                If (currPath > "") Then

                    currPath = "Params/" + currPath.TrimStart("/"c)

                    If (Params(i) = "NewDialingRules") Then
                        remarks = "zwerkodzi kawal psalmu v1 prawidlowo w ibscie..."
                    End If

                    ' If a segment is not a valid XPath step or element name, the exception goes on
                    ' to the caller, so no value lands on the previous level.
                    Try
                        ' Looking up the absolute path reuses the element an earlier parameter
                        ' already made, so parameters that share a prefix share ancestors; a
                        ' repeated full name lands on the same node and its value is overwritten.
                        Dim cn As XmlNode = doc.SelectSingleNode(currPath)

                        If (cn Is Nothing) Then

                            cn = doc.CreateElement(Params(i))
                            currNode.AppendChild(cn)
                            currNode = cn

                        Else
                            currNode = cn
                        End If

                    Catch ex As Exception
                        Throw
                    End Try

                End If

            Next

            Select Case cParam.Type

                Case AutoprovLibs.v2.libParams.Structures.BaseParams.Enums.xwcg_param_type.PARAM_TYPE_DBLOBS

                    ' An embedded XML document is stored as UTF-8 Base64 and flagged with
                    ' isBase64, since its declaration cannot sit inside another element.
                    If (cParam.Value.StartsWith("<?xml", StringComparison.InvariantCultureIgnoreCase)) Then

                        Dim att As XmlAttribute = doc.CreateAttribute("isBase64")
                        att.Value = "true"
                        currNode.Attributes.Append(att)

                        currNode.InnerXml = HelpersObnorelPublic.Common.Base64Encode(cParam.Value, HelpersObnorelPublic.Common.Base64Coding.UTF8)

                    Else
                        ' Other blob values go into a CDATA section so markup characters are kept
                        ' as text rather than parsed.
                        currNode.InnerXml = String.Format("<![CDATA[{0}]]>", cParam.Value)
                    End If

                Case Else
                    ' InnerText escapes the value, so plain values never change the tree's
                    ' structure.
                    currNode.InnerText = cParam.Value

            End Select

        Next

        Dim xml As String = HelpersObnorelPublic.XML.Converts.XmlDocToString(doc)
        HelpersObnorelPublic.HTTP.ResponseString(xml)

    End Sub

    Private Sub btn_do_Click(sender As Object, e As System.EventArgs) Handles btn_do.Click

        Dim arrData As New ArrayList

        With arrData
            .Add(BuildAttribute("SchemeGUID"))
            .Add(BuildAttribute("BrandID"))
            .Add(BuildAttribute("PartnerID"))
            .Add(BuildAttribute("MachineID"))
            .Add(BuildAttribute("PrevMachineID"))
            .Add(BuildAttribute("LCID"))
            .Add(BuildAttribute("CustomerNumber"))
            .Add(BuildAttribute("LicenseKey"))
            .Add(BuildAttribute("ParentWindow"))
        End With

        ' With the defaults this gives "SchemeGUID=...;BrandID=12;PartnerID=12940;..." in the
        ' order the names were added above.
        Dim dataString As String = HelpersObnorelPublic.Common.ArrayToString(arrData, ";")
        Dim cryptedData As String = AutoprovLibs.v2017.Cloud.AESCrypto.Encryption.String2String(dataString)

        Dim doNotEncryptResponse As String = ""
        If (HelpersObnorelPublic.Controls.GetCheckBoxValue(cbox_doNotEncryptResponse)) Then
            doNotEncryptResponse = "&do_not_encrypt_response"
        End If

        ' CInt fails if the posted request type is missing or not numeric. The flag is added with
        ' no value, only when the checkbox is ticked.
        Dim url As String = String.Format("http://localhost/Autoprov2016/Webservice/svc.aspx?requ={0}{1}&data={2}", CInt(Request.Form(dd_RequestType.UniqueID)), doNotEncryptResponse, cryptedData)

        link_url.Text = url
        link_url.NavigateUrl = url
        link_url.Target = "_blank"

    End Sub

    Private Function BuildAttribute(ByVal attribute As String) As String
        ' The value is read from the raw form post under the key "tbox_" plus the name, so it
        ' relies on each text box posting under exactly that key.
        Return String.Format("{0}={1}", attribute, Request.Form("tbox_" + attribute))
    End Function
End Class
