Partial Class Radiology_ArrivalMark

  '''<summary>
  '''ScriptManager2 control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents ScriptManager2 As Global.System.Web.UI.ScriptManager

  '''<summary>
  '''divLoadMessage control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents divLoadMessage As Global.System.Web.UI.UpdateProgress

  '''<summary>
  '''lblPatientID control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents lblPatientID As Global.System.Web.UI.HtmlControls.HtmlGenericControl

  '''<summary>
  '''txtName control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents txtName As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''txtProcName control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents txtProcName As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''txtSlot control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents txtSlot As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''txtDoctor control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents txtDoctor As Global.System.Web.UI.WebControls.Label

  '''<summary>
  '''hidPtno control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hidPtno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''hidappno control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hidappno As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''hidmachcode control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hidmachcode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''hidproccode control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hidproccode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''hiddocode control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hiddocode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''txtbillno control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents txtbillno As Global.System.Web.UI.HtmlControls.HtmlInputText

  '''<summary>
  '''BtnShowbill control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents BtnShowbill As Global.System.Web.UI.WebControls.Button

  '''<summary>
  '''RptBillinginfo control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents RptBillinginfo As Global.System.Web.UI.WebControls.Repeater

  '''<summary>
  '''chkemergency control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents chkemergency As Global.System.Web.UI.HtmlControls.HtmlInputCheckBox

  '''<summary>
  '''hdnMode control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents hdnMode As Global.System.Web.UI.HtmlControls.HtmlInputHidden

  '''<summary>
  '''btnSaveArrived control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents btnSaveArrived As Global.System.Web.UI.WebControls.Button

  '''<summary>
  '''UpdatePanel2 control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents UpdatePanel2 As Global.System.Web.UI.UpdatePanel

  '''<summary>
  '''form1 control.
  '''</summary>
  '''<remarks>
  '''Auto-generated field.
  '''To modify move field declaration from designer file to code-behind file.
  '''</remarks>
  Protected WithEvents form1 As Global.System.Web.UI.HtmlControls.HtmlForm
End Class
