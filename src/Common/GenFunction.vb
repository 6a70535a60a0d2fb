Public Class GenFunction

    ' Sends the browser to the sign-in URL of web.config, with a ReturnUrl back here, when no user is signed in.
    Public Sub CheckSession()
        Dim Context As HttpContext = HttpContext.Current
        If Context.Session("UserCode") Is Nothing Then
            Context.Response.Redirect(FormsAuthentication.LoginUrl & "?ReturnUrl=" & HttpUtility.UrlEncode(Context.Request.RawUrl))
        End If
    End Sub

    ' Fills the hospital placeholders of a template with the hospital of the session.
    Public Sub HospitalInformation(ByRef strHTML As String)
        Dim Dt As DataTable = Cylaza.Mediware.CAS.Domain.DataAccess.GetDataTable("select HospitalName, HospitalAddress from Hospital where HoCode = @p0", HttpContext.Current.Session("HoCode"))
        Dim Name As String = "", Address As String = ""
        If Dt.Rows.Count > 0 Then
            Name = Dt.Rows(0)("HospitalName")
            Address = Dt.Rows(0)("HospitalAddress")
        End If
        strHTML = strHTML.Replace("[HospitalName]", Name).Replace("[HospitalAddress]", Address)
    End Sub

    Public Sub RunScript(ByVal Page As Page, ByVal Script As String, ByVal AddScriptTags As Boolean)
        Page.ClientScript.RegisterStartupScript(Page.GetType(), Script, Script, AddScriptTags)
    End Sub

    Public Sub AddToLogFile(ByVal Message As String, ByVal ex As Exception)
        Dim LogFolder As String = HttpContext.Current.Server.MapPath("~/App_Data")
        IO.Directory.CreateDirectory(LogFolder)
        IO.File.AppendAllText(IO.Path.Combine(LogFolder, "ErrorLog.txt"), DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & " " & Message & vbNewLine & ex.ToString() & vbNewLine)
    End Sub

    ' Parses a dd/MM/yyyy date; False for an empty, missing or invalid text.
    Public Function ConvertToDate(ByVal Text As String, ByRef Value As DateTime) As Boolean
        Return DateTime.TryParseExact(Text, "dd/MM/yyyy", Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, Value)
    End Function

    Public Function GetDateString(ByVal Value As Object, ByVal Format As String) As String
        Return CDate(Value).ToString(Format, Globalization.CultureInfo.InvariantCulture)
    End Function
End Class
