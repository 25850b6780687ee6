Option Strict On
Option Explicit On

Partial Public Class Editmarquee

	'''<summary>
	'''txtWidth control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtWidth As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''cmdUpdate control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents cmdUpdate As Global.System.Web.UI.WebControls.LinkButton

	'''<summary>
	'''valHeight2 control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents valHeight2 As Global.System.Web.UI.WebControls.CompareValidator

	'''<summary>
	'''valHeight1 control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents valHeight1 As Global.System.Web.UI.WebControls.CompareValidator

	'''<summary>
	'''valWidth control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents valWidth As Global.System.Web.UI.WebControls.RegularExpressionValidator

	'''<summary>
	'''cboDirect control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents cboDirect As Global.System.Web.UI.WebControls.DropDownList

	'''<summary>
	'''cboBehavior control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents cboBehavior As Global.System.Web.UI.WebControls.DropDownList

	'''<summary>
	'''txtHeight control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtHeight As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''txtFont control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtFont As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''txtTitle control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtTitle As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''txtFontColor control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtFontColor As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''ChkBold control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents ChkBold As Global.System.Web.UI.WebControls.CheckBox

	'''<summary>
	'''ChkItalik control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents ChkItalik As Global.System.Web.UI.WebControls.CheckBox

	'''<summary>
	'''ChkItalic control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents ChkItalic As Global.System.Web.UI.WebControls.CheckBox

	'''<summary>
	'''txtbgColor1 control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtbgColor1 As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''txtFontSize control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtFontSize As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''Label1 control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents Label1 As Global.System.Web.UI.WebControls.Label

	'''<summary>
	'''txtSpeed control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents txtSpeed As Global.System.Web.UI.WebControls.TextBox

	'''<summary>
	'''cmdCancel control.
	'''</summary>
	'''<remarks>
	'''Auto-generated field.
	'''To modify move field declaration from designer file to code-behind file.
	'''</remarks>
	Protected WithEvents cmdCancel As Global.System.Web.UI.WebControls.LinkButton
End Class
