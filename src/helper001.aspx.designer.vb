Partial Public Class _dev_helper001

    '''<summary>
    '''div_tree control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_tree As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''dd_RequestType control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents dd_RequestType As Global.System.Web.UI.WebControls.DropDownList

    '''<summary>
    '''tbox_ParentWindow control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_ParentWindow As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_SchemeGUID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_SchemeGUID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_BrandID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_BrandID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_PartnerID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_PartnerID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_LCID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_LCID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_MachineID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_MachineID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_PrevMachineID control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_PrevMachineID As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_CustomerNumber control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_CustomerNumber As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''tbox_LicenseKey control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents tbox_LicenseKey As Global.System.Web.UI.WebControls.TextBox

    '''<summary>
    '''cbox_doNotEncryptResponse control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents cbox_doNotEncryptResponse As Global.System.Web.UI.WebControls.CheckBox

    '''<summary>
    '''btn_do control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents btn_do As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''div_data_clear control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_data_clear As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''div_data_crypt control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents div_data_crypt As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''link_url control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents link_url As Global.System.Web.UI.WebControls.HyperLink

    '''<summary>
    '''form1 control.
    '''</summary>
    '''<remarks>
    '''Auto-generated field.
    '''To modify move field declaration from designer file to code-behind file.
    '''</remarks>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
