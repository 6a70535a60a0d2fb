Namespace Cylaza.Mediware.CAS.Domain
    Public Class UserProfileBLL
        ' Every user when UserCode is empty, else that user.
        Public Function GetDatatable(ByVal UserCode As String) As DataTable
            Return DataAccess.GetDataTable("select UserCode, UserName from Users where @p0 = '' or UserCode = @p0 order by UserCode", If(UserCode, ""))
        End Function
    End Class
End Namespace
