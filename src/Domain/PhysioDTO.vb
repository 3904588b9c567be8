Namespace Cylaza.Mediware.CAS.Domain

  ''' <summary>One physiotherapy appointment as the Arrival Mark page reads and stores it.</summary>
  Public Class PhysioDTO
    Public Property PatientName As String = ""
    Public Property PatientNo As String = ""
    Public Property DoCode As String = ""
    Public Property ProcCode As String = ""
    Public Property BK_SlNo As Long
    Public Property BMCSlNo As String = ""
    Public Property BMC_CNT As Integer
    Public Property Emergecy As Char
  End Class

End Namespace
