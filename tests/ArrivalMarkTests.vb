Imports Npgsql

''' <summary>
''' Drives Physiotherapy/ArrivalMark.aspx over HTTP on the site that start.sh serves (PORT, 8080 unless set),
''' as a browser does, against data that each test inserts under keys of its own.
''' </summary>
Public Class ArrivalMarkTests
  ''' <summary>
  ''' Goes four directories up from the test binaries to reach src, so the tests read the same
  ''' web.config connection string as the site.
  ''' </summary>
  Private Shared ReadOnly Src As String = Path.GetFullPath(Path.Combine(AppContext.BaseDirectory, "..", "..", "..", "..", "src"))
  Private Shared ReadOnly ConnectionString As String =
    XDocument.Load(Path.Combine(Src, "web.config")).Descendants("add").First(Function(a) a.@name = "CAS").@connectionString
  Private Shared ReadOnly Http As New HttpClient
  ''' <summary>
  ''' Each test instance gets its own Key. With Key 42, Known is 421, which is the BK_SLNO that
  ''' ('42' || '1')::bigint gives in the inserts below.
  ''' </summary>
  Private ReadOnly Key As Integer = New Random().Next(1, 100000000)
  Private ReadOnly Known As Long = Key * 10L + 1, NewPatient As Long = Key * 10L + 2

  Public Sub New()
    ' Inserts one equipment and a procedure of its type, one doctor, and two bills with counts 3
    ' and 5. It then inserts two appointments: Known, which has patient number PT{Key}, and
    ' NewPatient, whose PT_NO is empty and so has no bills.
    Exec("INSERT INTO EQUIPMENT VALUES ('E' || @k, 'T' || @k);
          INSERT INTO PROCEDURES VALUES ('P' || @k, 'Ultrasound ' || @k, 'T' || @k);
          INSERT INTO DOCTORS VALUES ('D' || @k, 'Dr. Rao ' || @k);
          INSERT INTO BILLS VALUES ('B' || @k || '1', '2026-12-01', 'PT' || @k, 'E' || @k, 'P' || @k, 3),
                                   ('B' || @k || '2', '2026-12-10', 'PT' || @k, 'E' || @k, 'P' || @k, 5);
          INSERT INTO APPOINTMENT (BK_SLNO, PATIENT_NAME, PT_NO, DO_CODE, PD_CODE) VALUES
            ((@k || '1')::bigint, 'Maria ' || @k, 'PT' || @k, 'D' || @k, 'P' || @k), ((@k || '2')::bigint, 'John ' || @k, '', 'D' || @k, 'P' || @k)")
  End Sub

  Private Function Exec(ByVal Sql As String, Optional ByVal AppSerial As Long = 0) As DataTable
    Dim dt As New DataTable
    Using con As New NpgsqlConnection(ConnectionString), cmd As New NpgsqlCommand(Sql, con)
      ' Binds both @k and @n on every call whether the SQL uses them or not. k is bound as text so
      ' that the || concatenations build strings.
      cmd.Parameters.AddWithValue("k", Key.ToString)
      cmd.Parameters.AddWithValue("n", AppSerial)
      con.Open()
      ' Load also accepts statements that return no rows, such as the INSERTs, and then gives an
      ' empty table.
      dt.Load(cmd.ExecuteReader())
    End Using
    Return dt
  End Function

  Private Function Open(ByVal AppSerial As Long) As String
    Return Http.GetStringAsync(PageUrl(AppSerial)).Result
  End Function

  Private Function PageUrl(ByVal AppSerial As Long) As String
    Dim Port As String = If(Environment.GetEnvironmentVariable("PORT"), "8080")
    ' Equipment=E{Key} names the inserted equipment. Time is echoed on the page as 09:30.
    Return $"http://127.0.0.1:{Port}/Physiotherapy/ArrivalMark.aspx?Equipment=E{Key}&AppSerial={AppSerial}&Time=09:30:00"
  End Function

  ''' <summary>Opens the page, then posts its form back with its hidden and text fields and the given ones.</summary>
  Private Function PostBack(ByVal AppSerial As Long, ByVal ParamArray Fields() As String) As String
    Dim Form As New Dictionary(Of String, String)
    ' Scrapes double-quoted hidden and text inputs so the postback carries the page's own state
    ' fields. Checkboxes are not scraped, so they stay unticked unless Fields names them.
    For Each Tag As Match In Regex.Matches(Open(AppSerial), "<input [^>]*>")
      Dim Attr = Function(Name As String) Regex.Match(Tag.Value, " " & Name & "=""([^""]*)""").Groups(1).Value
      If Attr("type") = "hidden" OrElse Attr("type") = "text" Then Form(Attr("name")) = Net.WebUtility.HtmlDecode(Attr("value"))
    Next
    ' Fields holds name and value pairs. A given name overrides a scraped one, and naming a submit
    ' button selects which click the page handles.
    For i As Integer = 0 To Fields.Length - 1 Step 2
      Form(Fields(i)) = Fields(i + 1)
    Next
    Dim Response = Http.PostAsync(PageUrl(AppSerial), New FormUrlEncodedContent(Form)).Result
    ' Throws on any non-success status, so a server error fails the test.
    Return Response.EnsureSuccessStatusCode().Content.ReadAsStringAsync().Result
  End Function

  Private Function Arrival(ByVal AppSerial As Long) As DataRow
    ' ItemArray keeps the order of the selected columns, which the assertion in
    ' MarkAsArrivedStoresTheTickedBillAndEmergency relies on.
    Return Exec("SELECT ARRIVED, BMC_SLNO, BMC_CNT, EMERGENCY FROM APPOINTMENT WHERE BK_SLNO = @n", AppSerial).Rows(0)
  End Function

  <Fact>
  Public Sub OpensAnAppointmentOfAKnownPatientWithItsBills()
    Dim Html As String = Open(Known)
    For Each Shown In {$"Patient ID: PT{Key}", $"Maria {Key}", $"Ultrasound {Key}", "09:30", $"Dr. Rao {Key}", $"B{Key}1", $"B{Key}2"}
      Assert.Contains(Shown, Html)
    Next
  End Sub

  <Fact>
  Public Sub OpensAnAppointmentOfANewPatientWithNoBill()
    Dim Html As String = Open(NewPatient)
    Assert.Contains("New Patient", Html)
    Assert.Contains($"John {Key}", Html)
    Assert.DoesNotContain("chksel", Html)
  End Sub

  <Fact>
  Public Sub LogsAnAppointmentThatDoesNotExist()
    Dim Missing As Long = Key * 10L + 9
    Open(Missing)
    ' Key*10+9 has no appointment row. The trailing "&" keeps serial 9 from matching a logged 91.
    Assert.Contains($"AppSerial={Missing}&", File.ReadAllText(Path.Combine(Src, "App_Data", "ArrivalMark.log")))
  End Sub

  <Fact>
  Public Sub ViewBillListsOnlyTheTypedBill()
    Dim Html As String = PostBack(Known, "txtbillno", $"B{Key}2", "BtnShowbill", "View Bill")
    Assert.Contains($"B{Key}2", Html)
    Assert.DoesNotContain($"B{Key}1", Html)
  End Sub

  <Fact>
  Public Sub MarkAsArrivedStoresTheTickedBillAndEmergency()
    ' Ticks the repeater item named ctl02. The assertion below ties it to the second bill in
    ' BILLNO order, B{Key}2 with count 5.
    Dim Html As String = PostBack(Known, "RptBillinginfo$ctl02$chksel", "on", "chkemergency", "on", "btnSaveArrived", "Mark As Arrived")
    Assert.Contains("ShowError('Warning','Data Saved Successfully');", Html)
    Dim Row As DataRow = Arrival(Known)
    Assert.Equal({"Y", $"B{Key}2", "5", "Y"}, Row.ItemArray.Select(Function(v) v.ToString))
  End Sub

  <Fact>
  Public Sub MarkAsArrivedWithoutATickedBillStoresNothing()
    ' NewPatient has no bills to tick, while Known has bills but none ticked. Each case gets its
    ' own message, and neither is stored.
    Assert.Contains("ShowError('Error','Please Bill a Procedure')", PostBack(NewPatient, "btnSaveArrived", "Mark As Arrived"))
    Assert.Contains("ShowError('Error','Please Select a Billed Procedure')", PostBack(Known, "btnSaveArrived", "Mark As Arrived"))
    Assert.Equal("N", Arrival(NewPatient)("ARRIVED").ToString)
    Assert.Equal("N", Arrival(Known)("ARRIVED").ToString)
  End Sub
End Class
