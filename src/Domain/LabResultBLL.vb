Namespace Cylaza.Mediware.CAS.Domain
    Public Class LabResultBLL
        ' The hospital's lab results entered from FromDate to ToDate, whole days; Flag 0: panic, 1: abnormal, 2: both.
        Public Function GetLabTestAlertDetails(ByVal HoCode As String, ByVal FromDate As DateTime, ByVal ToDate As DateTime, ByVal Flag As Integer) As DataTable
            ' The inner query labels a result Panic when it is outside the panic range, else
            ' Abnormal when it is outside the reference range, else null, so a value outside both
            ' ranges counts only as Panic. The outer filter keeps rows equal to 'Panic' for flag 0
            ' and 'Abnormal' for flag 1; any other flag compares status with itself, which drops
            ' the null rows, meaning normal results. The end bound is exclusive and moved to
            ' midnight after ToDate, so a ToDate of 31/12/2026 15:00 still includes all of that
            ' day.
            Return DataAccess.GetDataTable("select * from (select LR.BMD_DATE, P.PT_NO, P.PTC_NAME, P.PT_AGE || '/' || P.PT_GENDER as AGEGENDER, LR.BM_NO," &
                " LR.BilledProcedure, LR.TESTNAME, LR.RESULT, LR.REF_LOW || ' - ' || LR.REF_HIGH as AbnormalRange," &
                " LR.PANIC_LOW || ' - ' || LR.PANIC_HIGH as PanicRange, LR.TSD_ENTDATE, LR.LabTechnician," &
                " case when LR.RESULT < LR.PANIC_LOW or LR.RESULT > LR.PANIC_HIGH then 'Panic'" &
                " when LR.RESULT < LR.REF_LOW or LR.RESULT > LR.REF_HIGH then 'Abnormal' end as status" &
                " from LabResult LR join Patient P on P.PT_NO = LR.PT_NO" &
                " where LR.HOCODE = @p0 and LR.TSD_ENTDATE >= @p1 and LR.TSD_ENTDATE < @p2) T" &
                " where status = case @p3 when 0 then 'Panic' when 1 then 'Abnormal' else status end order by TSD_ENTDATE",
                HoCode, FromDate.Date, ToDate.Date.AddDays(1), Flag)
        End Function
    End Class
End Namespace
