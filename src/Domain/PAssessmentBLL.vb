Namespace Cylaza.Mediware.CAS.Domain
    Public Class PAssessmentBLL
        ' Final assessments of the hospital's in-patients, of one IP number when IPNo is not empty; Condition is appended as given.
        Public Function GetFinalAssessmentOfInPatients(ByVal IPNo As String, ByVal HoCode As String, ByVal Condition As String) As DataTable
            Return DataAccess.GetDataTable("select PA.*, P.PTC_NAME from PAssessment PA join Patient P on P.PT_NO = PA.PT_NO" &
                " where PA.PAC_FINAL and PA.PAC_HOCODE = @p0 and (@p1 = '' or PA.PAC_IPNO = @p1)" & Condition & " order by PA.PAC_NO", HoCode, If(IPNo, ""))
        End Function
    End Class
End Namespace
