Imports System.Web
Imports System.Web.UI.HtmlControls
Imports Cylaza.Mediware.CAS.Domain
Imports Cylaza.Mediware.CAS.Core


Public Class Radiology_ArrivalMark
  Inherits System.Web.UI.Page
  ''' <summary>
  ''' DtBillInfo holds the bill rows shown in RptBillinginfo; page fields are rebuilt on every
  ''' request, so only the hidden inputs and controls carry values across postbacks.
  ''' </summary>
  Dim DtBillInfo As New DataTable
  Dim _PHBLL As New PhysioBLL
  Dim _PHDTO As New PhysioDTO
  Dim _dt As New DataTable
  Dim _dtProcedures As New DataTable
  Dim _dtDoctors As New DataTable
  Dim _genFun As New GenFunction

  Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    If Not IsPostBack Then
      Try
        ' The first machine row returned is used: its EQ_CODE is kept in hidmachcode and its
        ' EQ_TYPE_CODE is passed to LoadProcedure.
        _dt = _PHBLL.GetMachines("R", Request("Equipment").Trim)

        hidmachcode.Value = _dt.Rows(0)("EQ_CODE").ToString

        ' The appointment's patient, doctor and procedure codes are copied into hidden inputs so
        ' that later postbacks such as saving or filtering bills can read them back.
        _PHDTO = _PHBLL.GetAppoinmentDTO(Request("AppSerial"))

        hidappno.Value = Request("AppSerial").Trim
        txtName.Text = _PHDTO.PatientName

        hidPtno.Value = _PHDTO.PatientNo
        ' An empty patient number marks a new patient; bill loading further down is skipped for
        ' such patients.
        If hidPtno.Value.Trim = "" Then
          lblPatientID.InnerText = "New Patient"
        Else
          lblPatientID.InnerText = "Patient ID: " + hidPtno.Value.Trim
        End If

        hiddocode.Value = _PHDTO.DoCode
        hidproccode.Value = _PHDTO.ProcCode
        ' Only the first five characters of Time are kept, so "09:30:00" is shown as "09:30".
        txtSlot.Text = Request("Time").Trim.Substring(0, 5)
        LoadProcedure(hidmachcode.Value, _dt.Rows(0)("EQ_TYPE_CODE").ToString, _PHDTO.ProcCode)
        If _PHDTO.DoCode <> "" Then
          LoadDoctors(_PHDTO.DoCode)
        End If
        If hidPtno.Value.Trim <> "" Then
          LoadBillInformation()
        End If


      Catch ex As Exception

        ' Failures are only logged, and the page renders with whatever fields were filled before
        ' the exception.
        _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl & "", ex, "", "")
      End Try
    End If


  End Sub
  Protected Sub btnSaveArrived_Click(sender As Object, e As EventArgs) Handles btnSaveArrived.Click
    MarkAsArrived()
  End Sub

  Protected Sub BtnShowbill_Click(sender As Object, e As EventArgs) Handles BtnShowbill.Click
    ' Re-queries the patient's bills for this machine, narrowed by the bill number typed in
    ' txtbillno.
    Dim BillNo As String = txtbillno.Value
    LoadBillInformation(BillNo)
  End Sub

  ''' <summary>
  ''' An empty BillNo, as passed from Page_Load, requests bills without a bill-number filter; the
  ''' repeater binds to the table returned by GetBillDetailsForMachineBypatient, which replaces
  ''' DtBillInfo.
  ''' </summary>
  Private Sub LoadBillInformation(Optional BillNo As String = "")
    DtBillInfo.Columns.Add("SLNO")
    DtBillInfo.Columns.Add("PROCNAME")
    DtBillInfo.Columns.Add("PROCCODE")
    DtBillInfo.Columns.Add("BILLNO")
    DtBillInfo.Columns.Add("BILLDATE")
    DtBillInfo.Columns.Add("BMC_CNT")
    DtBillInfo = _PHBLL.GetBillDetailsForMachineBypatient(hidPtno.Value, hidmachcode.Value, BillNo)
    RptBillinginfo.DataSource = DtBillInfo
    RptBillinginfo.DataBind()
  End Sub

  Private Sub LoadProcedure(ByVal MachineCode As String, ByVal EqTypeCode As String, ByVal ProcedureCode As String)
    ''Physio
    _dtProcedures = _PHBLL.GetProceduresOfEquipment(MachineCode, EqTypeCode)
    Dim dr() As DataRow
    ' The procedure code is placed inside the filter text, and the description of the first
    ' matching row is displayed.
    dr = _dtProcedures.Select("PD_CODE='" & ProcedureCode & "'")
    txtProcName.Text = dr(0)("PDC_DESC").ToString
  End Sub

  Private Sub LoadDoctors(ByVal DoCode As String)
    ''Physio
    _dtDoctors = _PHBLL.GetDoctorsForPhysio("0")
    Dim dr() As DataRow
    ' Same lookup as for procedures, using DO_CODE against the doctor list fetched with "0".
    dr = _dtDoctors.Select("DO_CODE='" & DoCode & "'")
    txtDoctor.Text = dr(0)("DOC_NAME").ToString
  End Sub

  Private Sub MarkAsArrived()
    Try

      If ValidatePage() = True Then
        ' hidappno must hold a numeric serial; otherwise CLng throws and the catch block shows
        ' "Data Not Saved".
        _PHDTO.BK_SlNo = CLng(hidappno.Value)
        _PHDTO.PatientNo = hidPtno.Value
        'Physio
        For i As Integer = 0 To RptBillinginfo.Items.Count - 1
          Dim CHK As HtmlInputCheckBox = DirectCast(RptBillinginfo.Items(i).FindControl("chksel"), HtmlInputCheckBox)
          ' Each checked row overwrites BMCSlNo and BMC_CNT, so when several rows are checked the
          ' last one is sent.
          If CHK.Checked = True Then
            _PHDTO.BMCSlNo = DirectCast(RptBillinginfo.Items(i).FindControl("hidbillno"), HtmlInputHidden).Value
            _PHDTO.BMC_CNT = DirectCast(RptBillinginfo.Items(i).FindControl("hidBmcCnt"), HtmlInputHidden).Value
          End If
        Next

        _PHDTO.DoCode = hiddocode.Value
        If chkemergency.Checked = True Then
          _PHDTO.Emergecy = "Y"c
        Else
          _PHDTO.Emergecy = "N"c
        End If

        Dim flgSave As Boolean = False
        flgSave = _PHBLL.MarkAsArrived(_PHDTO)
        If flgSave = True Then
          ' After a successful save, the message is shown and the parent window's AppointmentDiv
          ' dialog is closed.
          _genFun.RunScript(Me, "ShowError('Warning','Data Saved Successfully')", False)

          _genFun.RunScript(Me, "window.parent.$('#AppointmentDiv').dialog('close');", False)

        End If

      End If

    Catch ex As Exception
      _genFun.AddToLogFile("Method : " & System.Reflection.MethodBase.GetCurrentMethod().Name & " , Exception: " & ex.Message & " Exception Path : " & HttpContext.Current.Request.RawUrl & "", ex, "", "")
      _genFun.RunScript(Me, "ShowError('Error','Data Not Saved')", False)
    End Try

  End Sub

  ''' <summary>
  ''' Returns True as soon as any row is checked; tmpArr collects one entry per unchecked row, so
  ''' finishing the loop means none was checked.
  ''' </summary>
  Function ValidatePage() As Boolean
    Dim tmpArr As New ArrayList
    If RptBillinginfo.Items.Count > 0 Then
      For i As Integer = 0 To RptBillinginfo.Items.Count - 1
        Dim CHK As HtmlInputCheckBox = DirectCast(RptBillinginfo.Items(i).FindControl("chksel"), HtmlInputCheckBox)
        If CHK.Checked = True Then
          Return True

        Else
          tmpArr.Add(1)
        End If
      Next
      If tmpArr.Count > 0 Then
        _genFun.RunScript(Me, "ShowError('Error','Please Select a Billed Procedure')", False)
        Return False
      End If
    Else
      _genFun.RunScript(Me, "ShowError('Error','Please Bill a Procedure')", False)
      Return False
    End If
    Return True
  End Function
End Class
