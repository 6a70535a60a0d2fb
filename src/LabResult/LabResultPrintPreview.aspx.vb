Imports System
Imports System.Linq
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.IO
Imports Cylaza.Mediware.CAS.Domain
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.Web.Services.WebService
Imports System.Text
Imports System.Data
Imports System.Web.Script.Serialization

Partial Class LabResult_LabResultPrintPreview
    Inherits System.Web.UI.Page
    Implements System.Web.SessionState.IRequiresSessionState
    Dim fdate As String
    Dim todate As String
#Region "Load event"
    ''' <summary>
    ''' Runs only on the first request, not on postbacks, and picks the report from the ResultType
    ''' query value. The page renders nothing when that value matches neither branch.
    ''' </summary>
    Protected Sub Page_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        If Not Page.IsPostBack Then

            Dim objGen As GenFunction
            ' The value is trimmed and upper-cased, so "normal " or "Normal" both select the
            ' NORMAL branch. The query string must carry ResultType, because Trim is called on it
            ' directly.
            Dim ResultType As String = Request("ResultType").Trim.ToUpper
            If ResultType = "NORMAL" Then

                LoadNormalValueResult()
            ElseIf ResultType = "LABRESULTALERT" Then

                ' The date fields are filled here, before LoadLabResultAlert reads them, so this
                ' order must be kept. A missing parameter leaves its field as Nothing. fdate is
                ' stored untrimmed, while todate is trimmed.
                If Not IsNothing(Request("fdate")) Then
                    fdate = Request("fdate")
                End If

                If Not IsNothing(Request("todate")) Then
                    todate = Request("todate").ToString.Trim
                End If

                LoadLabResultAlert()

                ' The margin script is emitted only for the alert report, after its HTML has been
                ' placed in PrintAreaDiv.
                objGen = New GenFunction
                objGen.RunScript(Me, "$('#PGBorder').css('margin-top','0px');", True)
            End If
        End If

    End Sub
#End Region
#Region "Normal Results"
    ''' <summary>
    ''' Loads an HTML template from the site's html folder and fills its placeholders with hospital
    ''' details, heading, current date and the entering user. It then sets the [Report] placeholder
    ''' from the in-patient assessments returned for the session's HoCode, and puts the result into
    ''' PrintAreaDiv. Any exception is logged and shown to the user as an error message.
    ''' </summary>
    Private Sub LoadNormalValueResult()
        Dim Dt As New DataTable
        Dim strHTML As String = ""
        Dim objGen As New GenFunction
        Dim objAssess As New PAssessmentBLL
        Dim strTable As New StringBuilder
        strTable.Append("")
        Try
            ' The session check comes before any Session value is read further down.
            objGen.CheckSession()
            spTitle.InnerText = "Normal Value"
            ' The template path is built from the application root. A missing file makes OpenText
            ' throw, and the Catch block below handles it.
            Dim strFilePath As String = Server.MapPath("~") + "\html\"
            Dim fh As New FileInfo(strFilePath & "LabResultEntryPrint.htm")
            Dim reader As StreamReader = fh.OpenText()
            ' Entities in the template are decoded before any placeholder replacement, so the
            ' placeholders are searched in decoded text.
            strHTML = Server.HtmlDecode(reader.ReadToEnd())
            reader.Close()

            objGen.HospitalInformation(strHTML)
            strHTML = strHTML.Replace("[Heading]", "Normal Value Result Entry")

            ' InvariantCulture keeps the slashes and digits fixed whatever the server culture is.
            strHTML = strHTML.Replace("[CurDate]", DateTime.Now.ToString("dd/MM/yyyy", CultureInfo.InvariantCulture))

            Dim objUserProfileBLL As New Cylaza.Mediware.CAS.Domain.UserProfileBLL
            Dim dtTemp As DataTable
            dtTemp = objUserProfileBLL.GetDatatable("")
            ' Takes the first user row whose UserCode equals the session value. If no row matches,
            ' indexing (0) throws, and the error path runs instead of printing.
            Dim UserName = dtTemp.Select("[UserCode]='" & Session("UserCode") & "'")(0)("UserName")
            strHTML = strHTML.Replace("[EnterBy]", UserName)

            ' The extra SQL clause restricts the assessments to reason code 'LI'.
            Dt = objAssess.GetFinalAssessmentOfInPatients("", Session("HoCode").ToString().Trim(), " and PA.PAC_ASSREASONCODE='LI'  ")
            ' When rows exist, only [Report] is replaced. [SubHead] is cleared only in the empty
            ' branch.
            If Dt.Rows.Count > 0 Then
                strTable.AppendLine("<table  class='TableData CommonTable' style='width:100%;'>")
                strTable.AppendLine("<tr>")
                strTable.AppendLine("<th  align='left'>" & "Sl#" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Patient ID" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Patient Name" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Ip#" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Assessment#" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Ass. Status" & "</th>")
                strTable.AppendLine("<th  align='left'>" & "Room Category" & "</th>")
                strTable.AppendLine("<th style='text-align: right;'  align='right'>" & "Ass. Total" & "</th>")
                strTable.AppendLine("<th style='text-align: right;'  align='right'>" & "Current Approximate Amount" & "</th>")
                strTable.AppendLine("</tr>")
                Dim Counter As Integer = 0

                strTable.AppendLine("</table>")
                strHTML = strHTML.Replace("[Report]", strTable.ToString())
            Else

                strHTML = strHTML.Replace("[Report]", "")
                strHTML = strHTML.Replace("[SubHead]", "")
            End If

            ' The div is filled and shown only when every step above succeeded. After an exception
            ' it keeps its markup default.
            PrintAreaDiv.InnerHtml = strHTML
            PrintAreaDiv.Visible = True
        Catch ex As Exception
            ' The log entry holds the method name, the message and the raw request URL, so the
            ' failing query string can be traced.
            objGen.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex)
            objGen.RunScript(Me, "ShowError('Error','Error on loading normal value result.')", True)
        End Try
    End Sub
#End Region
#Region "Lab Result Alert"
    ''' <summary>
    ''' Builds the printable panic/abnormal lab-result table. It reads the LabResult/html template,
    ''' picks a heading and IntFlag from the flag parameter, validates the fdate and todate fields,
    ''' and fetches rows for the session's HoCode. Each row becomes one table row. The finished
    ''' HTML, with the user and print date filled in, goes into PrintAreaDiv.
    ''' </summary>
    Private Sub LoadLabResultAlert()
        Dim Dt As New DataTable
        Dim FromDate As DateTime
        Dim strHTML As String = ""
        Dim IntFlag As Integer
        Dim objGen As New GenFunction
        Dim objLabResultBLL As New LabResultBLL
        Dim strTable As New StringBuilder
        strTable.Append("")
        IntFlag = 0
        Try
            objGen.CheckSession()
            ' The on-page title is hidden because the template supplies its own heading.
            spTitle.Visible = False
            divtitle.Visible = False
            Dim strFilePath As String = Server.MapPath("~") + "/LabResult/html/"
            Dim fh As New FileInfo(strFilePath & "LabResultAlert.html")
            Dim reader As StreamReader = fh.OpenText()
            strHTML = Server.HtmlDecode(reader.ReadToEnd())
            reader.Close()

            objGen.HospitalInformation(strHTML)


            ' flag "0" means panic, "1" abnormal and "2" both. Any other value leaves IntFlag at 0
            ' and [Heading] unreplaced. A missing flag makes Trim throw, which ends in the error
            ' message.
            If Request("flag").Trim() = "0" Then

                IntFlag = 0
                strHTML = strHTML.Replace("[Heading]", "Panic  Results ")

            ElseIf Request("flag").Trim() = "1" Then

                IntFlag = 1
                strHTML = strHTML.Replace("[Heading]", "Abnormal Results ")

            ElseIf Request("flag").Trim() = "2" Then

                IntFlag = 2
                strHTML = strHTML.Replace("[Heading]", "Abnormal/Panic  Results ")
            End If

            ' The raw date strings are HTML-encoded before they enter the template. This happens
            ' before validation, but if validation throws, the HTML is never shown.
            strHTML = strHTML.Replace("[FromDate]", HttpUtility.HtmlEncode(fdate))
            strHTML = strHTML.Replace("[ToDate]", HttpUtility.HtmlEncode(todate))

            ' ConvertToDate returns False when the text cannot be parsed. The thrown exception
            ' reaches the Catch block, which shows "Print failed" instead of a partial report.
            If objGen.ConvertToDate(fdate, FromDate) = False Then
                Throw New Exception("Invalid From Date")
            End If
            Dim dtToDate As DateTime
            If objGen.ConvertToDate(todate, dtToDate) = False Then
                Throw New Exception("Invalid To Date")
            End If

            ' IntFlag is passed through unchanged, so the data layer receives the same 0/1/2
            ' choice that chose the heading.
            Dt = objLabResultBLL.GetLabTestAlertDetails(Session("HoCode"), FromDate, dtToDate, IntFlag)
            If Dt.Rows.Count > 0 Then
                strTable.Clear()
                strTable = New StringBuilder
                ' The 8px font and the percentage widths keep the wide table on one printed page
                ' width.
                strTable.AppendLine("<table id='tblPanicAlerts' width='100%' border='0' cellpadding='2'  cellspacing='0' class='CommonTable tbl' style='margin-top: 12px;text-align:left;font-size:8px'>")

                strTable.AppendLine("<thead id='thead1'>")
                strTable.AppendLine("  <td style='width: 2%;' class='td1 '>")
                strTable.AppendLine("    <b>Sl#</b>")
                strTable.AppendLine("  </td>")
                strTable.AppendLine("  <td style='width: 6%;' class='td2 '>")
                strTable.AppendLine("<b>Bill Date</b>")
                strTable.AppendLine("   </td>")
                strTable.AppendLine(" <td style='width: 6%;    'class='td2'>")
                strTable.AppendLine("     <b>Patient ID</b>")
                strTable.AppendLine("  </td>")
                strTable.AppendLine("  <td style='width: 11%;' class='td3 '>")
                strTable.AppendLine(" <b>Patient Name</b>")
                strTable.AppendLine("   </td>")
                strTable.AppendLine("  <td style='width: 4%;'class='td4'>")
                strTable.AppendLine("   <b>Age/Sex</b>")
                strTable.AppendLine("    </td>")
                strTable.AppendLine("     <td style='width: 5%;' class='td5 '>")
                strTable.AppendLine("   <b>Bill#</b>")
                strTable.AppendLine("</td>")
                strTable.AppendLine(" <td style='width: 17%;' class='td6 '>")
                strTable.AppendLine("  <b>Procedure</b>")
                strTable.AppendLine("   </td>")
                strTable.AppendLine("  <td style='width:16%;' class='td7 '>")
                strTable.AppendLine("        <b>Test</b>")
                strTable.AppendLine("    </td>")
                strTable.AppendLine("    <td style='width: 4%;' class='td4 '>")
                strTable.AppendLine("    <b>Result</b> ")
                strTable.AppendLine("    </td> ")
                strTable.AppendLine("    <td style='width: 6%;' class='td2 '>")
                strTable.AppendLine("  <b> Ref.Range</b> ")
                strTable.AppendLine("</td>")
                strTable.AppendLine("    <td style='width: 6%;' class='td2 '>")
                strTable.AppendLine("  <b> Panic Range</b> ")
                strTable.AppendLine("</td>")
                strTable.AppendLine("<td style='width: 12%;' class='td8 ' >")
                strTable.AppendLine(" <b>Entry Time</b>")
                strTable.AppendLine("   </td>")
                strTable.AppendLine("  <td style='width: 12%;' class='td8 '>")
                strTable.AppendLine("  <b>Technician</b>")
                strTable.AppendLine("</td>")
                ' The Status header is added only for flag 2 and matches the per-row Status cell
                ' further down. Headers and cells therefore stay aligned: 13 columns normally, 14
                ' when flag is 2.
                If IntFlag = 2 Then
                    strTable.AppendLine("  <td style='width: 5%;' class='td8 '>")
                    strTable.AppendLine("  <b>Status</b>")
                    strTable.AppendLine("</td>")
                End If

                strTable.AppendLine("   </tr>")

                strTable.Append("</thead>")
                Dim Counter = 0

                ' Counter gives a 1-based serial number, so row index 0 prints as 1.
                For i As Integer = 0 To Dt.Rows.Count - 1

                    Counter = Counter + 1
                    strTable.AppendLine("<tr>")
                    strTable.AppendLine("<td style='font-size:8px;width: 2%;' class='td1' >")
                    strTable.AppendLine(Counter.ToString())
                    strTable.AppendLine("</td>")

                    strTable.AppendLine("  <td style='width: 6%;'  class='td2'>")
                    ' DataRow column lookup ignores case, so testing "BMD_DATE" and reading
                    ' "bmd_date" refer to the same column. A DBNull value leaves the cell empty.
                    If Not IsDBNull(Dt.Rows(i)("BMD_DATE")) Then
                        strTable.AppendLine(New GenFunction().GetDateString(Dt.Rows(i)("bmd_date"), "dd/MM/yyyy"))
                    End If
                    strTable.AppendLine("   </td>")

                    strTable.AppendLine(" <td style='width: 6%;margin-left: 10px;'  class='td2'>")
                    If Not IsDBNull(Dt.Rows(i)("PT_NO")) Then
                        ' Text columns from the database are HTML-encoded before insertion. The
                        ' date cells are written through GetDateString without encoding.
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("PT_NO")))
                    End If
                    strTable.AppendLine("  </td>")
                    strTable.AppendLine("  <td style='width: 11%;'  class='td3'>")
                    If Not IsDBNull(Dt.Rows(i)("PTC_NAME")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("PTC_NAME")))
                    End If
                    strTable.AppendLine("   </td>")

                    strTable.AppendLine("  <td style='width: 4%;'  class='td4'>")
                    If Not IsDBNull(Dt.Rows(i)("AGEGENDER")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("AGEGENDER")))
                    End If
                    strTable.AppendLine("    </td>")

                    strTable.AppendLine("     <td style='width: 5%;'  class='td5'>")
                    If Not IsDBNull(Dt.Rows(i)("BM_NO")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("BM_NO")))
                    End If

                    strTable.AppendLine("</td>")

                    strTable.AppendLine(" <td style='width: 17%;'  class='td6'>")
                    If Not IsDBNull(Dt.Rows(i)("BilledProcedure")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("BilledProcedure")))
                    End If
                    strTable.AppendLine("   </td>")

                    strTable.AppendLine("  <td style='width:16%;'  class='td7'>")
                    If Not IsDBNull(Dt.Rows(i)("TESTNAME")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("TESTNAME")))
                    End If
                    strTable.AppendLine("    </td>")

                    strTable.AppendLine("    <td style='width: 4%;'  class='td4'>")
                    If Not IsDBNull(Dt.Rows(i)("RESULT")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("RESULT")))
                    End If
                    strTable.AppendLine("    </td> ")

                    strTable.AppendLine("    <td style='width: 6%;'  class='td2'>")
                    ' The Ref.Range column is filled from the AbnormalRange field.
                    If Not IsDBNull(Dt.Rows(i)("AbnormalRange")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("AbnormalRange")))
                    End If
                    strTable.AppendLine("</td>")

                    strTable.AppendLine("    <td style='width: 6%;'  class='td2'>")
                    If Not IsDBNull(Dt.Rows(i)("PanicRange")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("PanicRange")))
                    End If
                    strTable.AppendLine("</td>")

                    strTable.AppendLine("<td style='width: 12%;'  class='td8'>")
                    If Not IsDBNull(Dt.Rows(i)("TSD_ENTDATE")) Then
                        ' The entry time uses a 12-hour clock with an AM/PM marker, for example
                        ' 02:05:09 PM.
                        strTable.AppendLine(New GenFunction().GetDateString(Dt.Rows(i)("tsd_entdate"), "dd/MM/yyyy hh:mm:ss tt"))
                    End If
                    strTable.AppendLine("   </td>")
                    strTable.AppendLine("  <td style='width: 12%;' class='td8'>")
                    If Not IsDBNull(Dt.Rows(i)("LabTechnician")) Then
                        strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("LabTechnician")))
                    End If
                    strTable.AppendLine("</td>")

                    If IntFlag = 2 Then
                        strTable.AppendLine("  <td style='width: 5%;' class='td8 '>")
                        ' When flag is 2, the result set must contain a status column; otherwise
                        ' this lookup throws and the print fails.
                        If Not IsDBNull(Dt.Rows(i)("status")) Then
                            strTable.AppendLine(HttpUtility.HtmlEncode(Dt.Rows(i)("status")))
                        End If
                        strTable.AppendLine("</td>")
                    End If

                    strTable.AppendLine("</tr>")

                Next
                strTable.AppendLine("</table>")
                strHTML = strHTML.Replace("[Details]", strTable.ToString())
            Else
                ' With no rows, the plain text replaces the table, so the template still prints
                ' with its headers.
                strHTML = strHTML.Replace("[Details]", "NO DATA FOUND ")
            End If

            ' The session user name is converted to proper case. The print date is upper-cased
            ' after formatting, so a month abbreviation such as Mar prints as MAR.
            strHTML = strHTML.Replace("[UserName]", StrConv(Session("UserName"), VbStrConv.ProperCase))
            strHTML = strHTML.Replace("[PrintedDate]", StrConv(New GenFunction().GetDateString(Date.Now(), "dd-MMM-yyyy"), VbStrConv.Uppercase))
            PrintAreaDiv.InnerHtml = strHTML
            PrintAreaDiv.Visible = True
        Catch ex As Exception
            ' Logging matches the normal-value report. The client sees only the generic "Print
            ' failed" text, while the real message goes to the log.
            objGen.AddToLogFile("Method : " + System.Reflection.MethodBase.GetCurrentMethod().Name + " , Exception: " + ex.Message + " Exception Path : " + System.Web.HttpContext.Current.Request.RawUrl, ex)
            objGen.RunScript(Me, "ShowError('Error','Print failed ');", True)
        End Try
    End Sub
#End Region

End Class
