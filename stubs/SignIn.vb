' Stand-in for the larger program's sign-in, which is not rebuilt: no password.
' Takes UserCode and HoCode, keeps the user in the session and goes back to ReturnUrl.
Public Class SignIn
    Implements IHttpHandler, SessionState.IRequiresSessionState

    Public ReadOnly Property IsReusable As Boolean Implements IHttpHandler.IsReusable
        Get
            Return False
        End Get
    End Property

    Public Sub ProcessRequest(ByVal Context As HttpContext) Implements IHttpHandler.ProcessRequest
        Dim UserCode As String = Context.Request("UserCode")
        If String.IsNullOrEmpty(UserCode) Then
            Context.Response.Write("<form>User code <input name='UserCode'/> Hospital code <input name='HoCode'/>" &
                "<input type='hidden' name='ReturnUrl' value='" & HttpUtility.HtmlAttributeEncode(Context.Request("ReturnUrl")) & "'/><input type='submit' value='Sign in'/></form>")
            Return
        End If
        Dim Users As DataTable = New Cylaza.Mediware.CAS.Domain.UserProfileBLL().GetDatatable(UserCode)
        If Users.Rows.Count = 0 Then
            Context.Response.StatusCode = 403
            Context.Response.Write("Unknown user code.")
            Return
        End If
        Context.Session("UserCode") = Users.Rows(0)("UserCode")
        Context.Session("UserName") = Users.Rows(0)("UserName")
        Context.Session("HoCode") = Context.Request("HoCode")
        Context.Response.Redirect(If(Context.Request("ReturnUrl"), "~/LabResult/LabResultPrintPreview.aspx?ResultType=NORMAL"))
    End Sub
End Class
