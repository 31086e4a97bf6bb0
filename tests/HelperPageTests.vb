Imports System.IO
Imports System.Net
Imports System.Net.Http
Imports System.Security.Cryptography
Imports System.Text.RegularExpressions
Imports Xunit

' Talks HTTP to the site that "site.sh test" starts.
Public Class HelperPageTests

    Private Const Site As String = "http://127.0.0.1:8080"
    Private Const PageUrl As String = Site & "/_dev/helper001.aspx"
    ''' <summary>
    ''' One client serves every test, and each Post fetches the page afresh, so the tests do not
    ''' depend on the order they run in.
    ''' </summary>
    Private Shared ReadOnly Client As New HttpClient()

    ' The boxes as a browser posts them, edited, PrevMachineID left empty.
    Private Shared Function Boxes() As Dictionary(Of String, String)
        ' The values differ from the page's defaults checked in the first test, so the link test
        ' can tell posted values from defaults. The "3" selects Activate and becomes requ=3.
        Return New Dictionary(Of String, String) From {
            {"dd_RequestType", "3"}, {"tbox_ParentWindow", "Main"}, {"tbox_SchemeGUID", "abc"},
            {"tbox_BrandID", "7"}, {"tbox_PartnerID", "99"}, {"tbox_LCID", "1031"},
            {"tbox_MachineID", "m-1"}, {"tbox_PrevMachineID", ""}, {"tbox_CustomerNumber", "C 42"},
            {"tbox_LicenseKey", "K-1"}, {"cbox_doNotEncryptResponse", "on"}}
    End Function

    ' Posts the boxes with the page's hidden fields and btn_do, as pressing the button does.
    Private Shared Function Post(fields As Dictionary(Of String, String)) As HttpResponseMessage
        ' A fresh GET supplies the page's current hidden fields, such as view state, which the
        ' post carries back so the server handles it as this page's postback.
        Dim page As String = Client.GetStringAsync(PageUrl).Result
        ' The pattern needs type, name, id and value in that order. A hidden input rendered any
        ' other way is not copied, and a copied field overwrites a same-named entry.
        For Each hidden As Match In Regex.Matches(page, "type=""hidden"" name=""(\w+)"" id=""\w+"" value=""([^""]*)""")
            fields(hidden.Groups(1).Value) = hidden.Groups(2).Value
        Next
        ' The button's name must be present to act as the pressed button; its value does not
        ' matter.
        fields("btn_do") = ""
        ' FormUrlEncodedContent encodes the values, so "C 42" arrives with its space.
        Return Client.PostAsync(PageUrl, New FormUrlEncodedContent(fields)).Result
    End Function

    Private Shared Function LinkOf(response As HttpResponseMessage) As String
        Dim page As String = response.Content.ReadAsStringAsync().Result
        ' The href is HTML-encoded in the page, so each & between query parts reads &amp; until
        ' decoded. With no link_url anchor the result is an empty string.
        Return WebUtility.HtmlDecode(Regex.Match(page, "id=""link_url"" href=""([^""]*)""").Groups(1).Value)
    End Function

    ' Decrypts a link's data with the key and IV in src/web.config.
    Private Shared Function Decrypt(link As String) As String
        ' Climbs four levels from the test build output to the repository's src folder, so the
        ' tests must run from their usual output directory.
        Dim config As XDocument = XDocument.Load(Path.Combine(AppContext.BaseDirectory, "../../../../src/web.config"))
        ' Takes the first add element anywhere in the config whose key matches and decodes its
        ' value from Base64.
        Dim setting = Function(key As String) Convert.FromBase64String(config...<add>.First(Function(a) a.@key = key).@value)
        Using aes As Aes = Aes.Create()
            aes.Key = setting("AESCrypto.Key")
            ' Skips the six characters of "&data=" so that only the hex ciphertext is parsed.
            Dim data As Byte() = Convert.FromHexString(link.Substring(link.IndexOf("&data=") + 6))
            ' DecryptCbc uses PKCS7 padding by default, matching the CBC/PKCS7 encryption that
            ' built the link.
            Return Text.Encoding.UTF8.GetString(aes.DecryptCbc(data, setting("AESCrypto.IV")))
        End Using
    End Function

    <Fact>
    Public Sub OpeningThePageShowsTheFormWithItsDefaults()
        Dim page As String = Client.GetStringAsync(PageUrl).Result
        ' The options must come in numeric order 1 to 4 and be the last ones in the select.
        Assert.Matches("<option value=""1"">GetParams</option>\s*<option value=""2"">Register</option>\s*" &
                       "<option value=""3"">Activate</option>\s*<option value=""4"">ChangeMachine</option>\s*</select>", page)
        Dim shown As New Dictionary(Of String, String)
        ' The optional value group records a box rendered without a value attribute as "", which
        ' is how the three empty boxes appear.
        For Each box As Match In Regex.Matches(page, "<input type=""text"" (?:value=""([^""]*)"" )?size=""\d+"" name=""tbox_(\w+)""")
            shown(box.Groups(2).Value) = box.Groups(1).Value
        Next
        ' The dictionaries are compared as key/value pairs regardless of order, so a missing,
        ' extra or changed box fails.
        Assert.Equal(New Dictionary(Of String, String) From {
            {"ParentWindow", "SplashScreen"}, {"SchemeGUID", "8be856dbc5644cffb46724c78a3f6ac4"}, {"BrandID", "12"},
            {"PartnerID", "12940"}, {"LCID", "1033"}, {"MachineID", "c47c4e8b-58be-46f4-b6f0-8714da4c5e52-5e91db766d9f28c1c397e025a2b5048b00000000000000000000000000000000"},
            {"PrevMachineID", ""}, {"CustomerNumber", ""}, {"LicenseKey", ""}}, shown)
        ' The box starts checked, so a first press builds the link with do_not_encrypt_response.
        Assert.Contains("name=""cbox_doNotEncryptResponse"" checked=""checked""", page)

        ' The head holds jQuery before Kendo, Kendo's styles and the tree's script, and the files are there.
        Dim head As String = Regex.Match(page, "<head>.*</head>", RegexOptions.Singleline).Value
        ' One contiguous string: both scripts and both links must be adjacent and in this order,
        ' with nothing between them.
        Assert.Contains("<script src=""/scripts/jquery.js""></script><script src=""/scripts/kendo.all.min.js""></script>" &
                        "<link href=""/shared/kendo/kendo.common.min.css"" rel=""stylesheet"" />" &
                        "<link href=""/shared/kendo/kendo.office365.min.css"" rel=""stylesheet"" />", head)
        Assert.Contains("read:{ url:'/handlers/datasource.ashx' }", head)
        Assert.Contains("$('#div_tree').kendoTreeView(", head)
        ' Each referenced file must actually be served with status 200, not only named in the
        ' head.
        For Each file As String In {"/scripts/jquery.js", "/scripts/kendo.all.min.js", "/shared/kendo/kendo.common.min.css", "/shared/kendo/kendo.office365.min.css"}
            Assert.Equal(HttpStatusCode.OK, Client.GetAsync(Site & file).Result.StatusCode)
        Next
    End Sub

    <Fact>
    Public Sub PressingTheButtonBuildsTheEncryptedLink()
        Dim link As String = LinkOf(Post(Boxes()))
        ' The data is upper-case hex only, as BitConverter's output gives once the dashes are
        ' removed. Host and path come from the page, not from the test site.
        Assert.Matches("^http://localhost/Autoprov2016/Webservice/svc\.aspx\?requ=3&do_not_encrypt_response&data=[0-9A-F]+$", link)
        ' The fields come in this fixed order, joined by ";" with no escaping, so the space in "C
        ' 42" and the empty PrevMachineID pass through as they are.
        Assert.Equal("SchemeGUID=abc;BrandID=7;PartnerID=99;MachineID=m-1;PrevMachineID=;LCID=1031;" &
                     "CustomerNumber=C 42;LicenseKey=K-1;ParentWindow=Main", Decrypt(link))

        ' An unchecked box is not posted at all.
        Dim unchecked As Dictionary(Of String, String) = Boxes()
        unchecked.Remove("cbox_doNotEncryptResponse")
        ' Without the box the flag is dropped, and data follows requ directly.
        Assert.Matches("\?requ=3&data=[0-9A-F]+$", LinkOf(Post(unchecked)))
    End Sub

    <Fact>
    Public Sub ABoxHoldingMarkupIsRefused()
        Dim fields As Dictionary(Of String, String) = Boxes()
        ' ASP.NET request validation rejects markup in a posted field before the page's code runs,
        ' answering with a 500 whose body names the exception.
        fields("tbox_MachineID") = "<b>m-1</b>"
        Dim response As HttpResponseMessage = Post(fields)
        Assert.Equal(HttpStatusCode.InternalServerError, response.StatusCode)
        Assert.Contains("HttpRequestValidationException", response.Content.ReadAsStringAsync().Result)
    End Sub

    <Fact>
    Public Sub TheTreeGetsTheSchemesParametersAsXml()
        Dim response As HttpResponseMessage = Client.GetAsync(Site & "/handlers/datasource.ashx").Result
        Assert.Equal("text/xml", response.Content.Headers.ContentType.MediaType)
        Dim body As String = response.Content.ReadAsStringAsync().Result
        ' Parse throws on a body that is not well-formed XML, which fails the test.
        Dim tree As XElement = XElement.Parse(body)

        ' One element a path segment; Title and Readme share Branding.
        Assert.Equal("Params", tree.Name.LocalName)
        ' Checks the order of the elements, not only that they are present.
        Assert.Equal({"Branding", "Telephony", "Support"}, tree.Elements().Select(Function(p) p.Name.LocalName))
        ' Flattened to parent/child paths, so one assert pins both grouping and order.
        Assert.Equal({"Branding/Title", "Branding/Readme", "Telephony/NewDialingRules", "Support/Url"},
                     tree.Elements().SelectMany(Function(p) p.Elements().Select(Function(c) p.Name.LocalName & "/" & c.Name.LocalName)))
        ' Checks the raw body, so the escaped forms of &, < and > are required, not just the
        ' parsed text.
        Assert.Contains("<Title>Smith &amp; Sons &lt;Home&gt;</Title>", body)
        Assert.Equal("true", tree.<Telephony>.<NewDialingRules>.@isBase64)
        ' Decoding the Base64 text must give back this exact XML fragment, declaration included.
        Assert.Equal("<?xml version=""1.0""?><rules><rule prefix=""00"" /></rules>",
                     Text.Encoding.UTF8.GetString(Convert.FromBase64String(tree.<Telephony>.<NewDialingRules>.Value)))
        ' Readme must come as CDATA, so its markup stays literal rather than escaped.
        Assert.Contains("<Readme><![CDATA[Welcome to the <b>new</b> setup.]]></Readme>", body)
    End Sub

End Class
