Imports System.Configuration
Imports Npgsql
Imports Cylaza.Mediware.CAS.Domain

Namespace Cylaza.Mediware.CAS.Core

  ''' <summary>Physiotherapy data of the appointment system, read from and stored in PostgreSQL (db/schema.sql).</summary>
  Public Class PhysioBLL

    Private Function GetTable(ByVal Sql As String, ByVal ParamArray Values() As Object) As DataTable
      Dim dt As New DataTable
      Using con As New NpgsqlConnection(ConfigurationManager.ConnectionStrings("CAS").ConnectionString)
        Using cmd As New NpgsqlCommand(Sql, con)
          For i As Integer = 0 To Values.Length - 1
            cmd.Parameters.AddWithValue("p" & i, Values(i))
          Next
          Using da As New NpgsqlDataAdapter(cmd)
            da.Fill(dt)
          End Using
        End Using
      End Using
      Return dt
    End Function

    ''' <summary>EQ_CODE and EQ_TYPE_CODE of one equipment.</summary>
    Public Function GetMachines(ByVal Kind As String, ByVal Equipment As String) As DataTable
      ' Filters by Equipment only. An unknown code gives an empty table.
      Return GetTable("SELECT EQ_CODE, EQ_TYPE_CODE FROM EQUIPMENT WHERE EQ_CODE = @p0", Equipment)
    End Function

    Public Function GetAppoinmentDTO(ByVal AppSerial As String) As PhysioDTO
      ' CLng throws when AppSerial is not numeric. When no appointment has this BK_SLNO,
      ' dt.Rows(0) below throws, so callers must handle a missing appointment.
      Dim dt As DataTable = GetTable("SELECT PATIENT_NAME, PT_NO, DO_CODE, PD_CODE FROM APPOINTMENT WHERE BK_SLNO = @p0", CLng(AppSerial))
      Dim dto As New PhysioDTO
      ' A NULL column becomes "" because DBNull.ToString is empty, so a patient without a number
      ' keeps PatientNo "".
      dto.PatientName = dt.Rows(0)("PATIENT_NAME").ToString
      dto.PatientNo = dt.Rows(0)("PT_NO").ToString
      dto.DoCode = dt.Rows(0)("DO_CODE").ToString
      dto.ProcCode = dt.Rows(0)("PD_CODE").ToString
      Return dto
    End Function

    ''' <summary>PD_CODE and PDC_DESC of the procedures done on the equipment's type.</summary>
    Public Function GetProceduresOfEquipment(ByVal MachineCode As String, ByVal EqTypeCode As String) As DataTable
      ' The join keeps only procedures of the equipment's own type. Both codes must match the same
      ' EQUIPMENT row, otherwise the result is empty.
      Return GetTable("SELECT P.PD_CODE, P.PDC_DESC FROM PROCEDURES P JOIN EQUIPMENT E ON E.EQ_TYPE_CODE = P.EQ_TYPE_CODE " &
                      "WHERE E.EQ_CODE = @p0 AND E.EQ_TYPE_CODE = @p1", MachineCode, EqTypeCode)
    End Function

    ''' <summary>DO_CODE and DOC_NAME of the doctors.</summary>
    Public Function GetDoctorsForPhysio(ByVal Code As String) As DataTable
      Return GetTable("SELECT DO_CODE, DOC_NAME FROM DOCTORS")
    End Function

    ''' <summary>The patient's bills on one equipment, only bill BillNo when it is given.</summary>
    Public Function GetBillDetailsForMachineBypatient(ByVal PatientNo As String, ByVal MachineCode As String, ByVal BillNo As String) As DataTable
      ' "@p2 = ''" makes the bill filter optional: a trimmed BillNo of "" lists every bill, while
      ' "B12" lists only that bill. ROW_NUMBER runs after the WHERE, so SLNO starts at 1 in both
      ' cases.
      Return GetTable("SELECT ROW_NUMBER() OVER (ORDER BY B.BILLNO) AS SLNO, P.PDC_DESC AS PROCNAME, B.PD_CODE AS PROCCODE, " &
                      "B.BILLNO, B.BILLDATE, B.BMC_CNT FROM BILLS B JOIN PROCEDURES P ON P.PD_CODE = B.PD_CODE " &
                      "WHERE B.PT_NO = @p0 AND B.EQ_CODE = @p1 AND (@p2 = '' OR B.BILLNO = @p2) ORDER BY B.BILLNO",
                      PatientNo, MachineCode, BillNo.Trim)
    End Function

    ''' <summary>Stores the appointment as arrived against one bill; True when the appointment was stored.</summary>
    Public Function MarkAsArrived(ByVal Dto As PhysioDTO) As Boolean
      ' RETURNING makes the UPDATE yield one row per updated appointment, so the result is True
      ' only when BK_SLNO matched exactly one row. Emergecy.ToString stores the Char as a
      ' one-letter string, such as "Y".
      Return GetTable("UPDATE APPOINTMENT SET ARRIVED = 'Y', PT_NO = @p0, BMC_SLNO = @p1, BMC_CNT = @p2, DO_CODE = @p3, EMERGENCY = @p4 " &
                      "WHERE BK_SLNO = @p5 RETURNING BK_SLNO", Dto.PatientNo, Dto.BMCSlNo, Dto.BMC_CNT, Dto.DoCode, Dto.Emergecy.ToString, Dto.BK_SlNo).Rows.Count = 1
    End Function

  End Class

End Namespace
