Option Strict On
Option Explicit On

Partial Public Class Billing_InvestigationOrder

    '''<summary>
    '''script1 control.
    '''</summary>
    Protected WithEvents script1 As Global.System.Web.UI.ScriptManager

    '''<summary>
    '''divLoadMessage control.
    '''</summary>
    Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

    '''<summary>
    '''lblhelpdesk control.
    '''</summary>
    Protected WithEvents lblhelpdesk As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''Span3 control.
    '''</summary>
    Protected WithEvents Span3 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtFDate control.
    '''</summary>
    Protected WithEvents txtFDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Span4 control.
    '''</summary>
    Protected WithEvents Span4 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtTDate control.
    '''</summary>
    Protected WithEvents txtTDate As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Span1 control.
    '''</summary>
    Protected WithEvents Span1 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''txtPatNo control.
    '''</summary>
    Protected WithEvents txtPatNo As Global.System.Web.UI.HtmlControls.HtmlInputText

    '''<summary>
    '''Span5 control.
    '''</summary>
    Protected WithEvents Span5 As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''cmbDoctor control.
    '''</summary>
    Protected WithEvents cmbDoctor As Global.System.Web.UI.HtmlControls.HtmlSelect

    '''<summary>
    '''btnSearch control.
    '''</summary>
    Protected WithEvents btnSearch As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''btnClear control.
    '''</summary>
    Protected WithEvents btnClear As Global.System.Web.UI.WebControls.Button

    '''<summary>
    '''UpdatePanel2 control.
    '''</summary>
    Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''divSearchHead control.
    '''</summary>
    Protected WithEvents divSearchHead As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''SearchListGridDiv control.
    '''</summary>
    Protected WithEvents SearchListGridDiv As Global.System.Web.UI.HtmlControls.HtmlGenericControl

    '''<summary>
    '''grdInvestigation control.
    '''</summary>
    Protected WithEvents grdInvestigation As Global.System.Web.UI.WebControls.Repeater

    '''<summary>
    '''UpdatePanel1 control.
    '''</summary>
    Protected WithEvents UpdatePanel1 As Global.System.Web.UI.UpdatePanel

    '''<summary>
    '''form1 control.
    '''</summary>
    Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm

End Class
