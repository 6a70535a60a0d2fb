Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.HtmlControls
Imports System.Web.UI.WebControls

Namespace ASP
    <System.Runtime.CompilerServices.CompilerGlobalScope()>
    Public Class labresult_labresultprintpreview_aspx
        Inherits Global.LabResult_LabResultPrintPreview

        Private Shared __initialized As Boolean
        Private Shared __fileDependencies As Object

        <DebuggerNonUserCode()>
        Public Sub New()
            MyBase.New()
            Me.AppRelativeVirtualPath = "~/LabResult/LabResultPrintPreview.aspx"
            If Not __initialized Then
                Dim dependencies(1) As String
                dependencies(0) = "~/LabResult/LabResultPrintPreview.aspx"
                dependencies(1) = "~/LabResult/LabResultPrintPreview.aspx.vb"
                __fileDependencies = Me.GetWrappedFileDependencies(dependencies)
                __initialized = True
            End If
            Me.Server.ScriptTimeout = 30000000
        End Sub

        Protected Overrides ReadOnly Property SupportAutoEvents() As Boolean
            Get
                Return False
            End Get
        End Property

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control2() As HtmlTitle
            Return New HtmlTitle()
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control3() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/bluestyle.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control4() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../CSS/StyleReport.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control5() As HtmlLink
            Dim link As New HtmlLink()
            link.Href = "../css/EMRPatientRecord.css"
            CType(link, IAttributeAccessor).SetAttribute("rel", "stylesheet")
            CType(link, IAttributeAccessor).SetAttribute("type", "text/css")
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControl__control6() As HtmlLink
            Dim link As New HtmlLink()
            CType(link, IAttributeAccessor).SetAttribute("rel", "shortcut icon")
            link.Href = "../img/favicon.ico"
            Return link
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlHead1() As HtmlHead
            Dim head As New HtmlHead("head")
            Me.Head1 = head
            head.ID = "Head1"
            Dim parser As IParserAccessor = head
            parser.AddParsedSubObject(Me.__BuildControl__control2())
            parser.AddParsedSubObject(Me.__BuildControl__control3())
            parser.AddParsedSubObject(Me.__BuildControl__control4())
            parser.AddParsedSubObject(Me.__BuildControl__control5())
            parser.AddParsedSubObject(Me.__BuildControl__control6())
            head.SetRenderMethodDelegate(New RenderMethod(AddressOf Me.__RenderHead1))
            Return head
        End Function

        Private Sub __RenderHead1(ByVal __w As HtmlTextWriter, ByVal parameterContainer As Control)
            parameterContainer.Controls(0).RenderControl(__w)
            parameterContainer.Controls(1).RenderControl(__w)
            parameterContainer.Controls(2).RenderControl(__w)
            __w.Write(vbCrLf & "    <script type=""text/javascript"" src=""../jqueryui/js/jquery-1.9.0.js""></script>" & vbCrLf & "    " & vbCrLf & "    ")
            parameterContainer.Controls(3).RenderControl(__w)
            __w.Write(vbCrLf & "    <!-- Fav and touch icons -->" & vbCrLf & "    ")
            parameterContainer.Controls(4).RenderControl(__w)
            __w.Write(vbCrLf & "    <script type=""text/javascript"">" & vbCrLf & vbCrLf & "        window.onload = function () {" & vbCrLf & vbCrLf & "            try" & vbCrLf & "            {" & vbCrLf & "            if ('")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("Page")))
            __w.Write("' == ""PASSESSMENT"") {" & vbCrLf & "            //                    //                    window.parent.$(""#PortalPageDiv"").show();" & vbCrLf & "            //                    window.parent.$(""#PortalPageDiv"").attr(""src"", ""Assessment.aspx?PAssNo="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("PAssNo")))
            __w.Write("' + ""&Mode=E"" + ""&IPNO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("IPNO")))
            __w.Write("');" & vbCrLf & "            //                    window.parent.$(""#PortalPageDiv"").attr(""src"", ""Assessment.aspx?PAssNo="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("PAssNo")))
            __w.Write("' + ""&Mode=E"" + ""&IPNO="" + '")
            __w.Write(HttpUtility.JavaScriptStringEncode(Me.Request("IPNO")))
            __w.Write("');" & vbCrLf & "            }" & vbCrLf & vbCrLf & "            if (window.history && window.history.pushState) {" & vbCrLf & vbCrLf & "                window.history.pushState("""", null);" & vbCrLf & vbCrLf & "                $(window).bind(""popstate"", function () {" & vbCrLf & "                });" & vbCrLf & "            }" & vbCrLf & vbCrLf & "        } catch (err) {" & vbCrLf & vbCrLf & "        }" & vbCrLf & "    };" & vbCrLf & "</script>" & vbCrLf)
        End Sub

        <DebuggerNonUserCode()>
        Private Function __BuildControlspTitle() As HtmlGenericControl
            Dim span As New HtmlGenericControl("span")
            Me.spTitle = span
            span.ID = "spTitle"
            Dim parser As IParserAccessor = span
            parser.AddParsedSubObject(New LiteralControl("Print Preview"))
            Return span
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControldivtitle() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.divtitle = div
            CType(div, IAttributeAccessor).SetAttribute("class", "TitleDisplay")
            div.ID = "divtitle"
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            parser.AddParsedSubObject(Me.__BuildControlspTitle())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlgrdList() As GridView
            Dim grid As New GridView()
            Me.grdList = grid
            grid.ApplyStyleSheetSkin(Me)
            grid.ID = "grdList"
            grid.CssClass = "CommonTable"
            grid.AutoGenerateColumns = False
            grid.GridLines = GridLines.None
            grid.Width = New Unit(100.0R, UnitType.Percentage)
            grid.EmptyDataRowStyle.HorizontalAlign = HorizontalAlign.Center
            Return grid
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlPrintAreaDiv() As HtmlGenericControl
            Dim div As New HtmlGenericControl("div")
            Me.PrintAreaDiv = div
            div.ID = "PrintAreaDiv"
            CType(div, IAttributeAccessor).SetAttribute("style", "display: block")
            Dim parser As IParserAccessor = div
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "                "))
            parser.AddParsedSubObject(Me.__BuildControlgrdList())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "            "))
            Return div
        End Function

        <DebuggerNonUserCode()>
        Private Function __BuildControlfrmPrintPreview() As HtmlForm
            Dim form As New HtmlForm()
            Me.frmPrintPreview = form
            form.ID = "frmPrintPreview"
            Dim parser As IParserAccessor = form
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        "))
            parser.AddParsedSubObject(Me.__BuildControldivtitle())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        <div>" & vbCrLf & "            &nbsp;&nbsp;" & vbCrLf & "            &nbsp;&nbsp; Lab Results&nbsp;" & vbCrLf & vbCrLf & "            "))
            parser.AddParsedSubObject(Me.__BuildControlPrintAreaDiv())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "        </div>" & vbCrLf & "    "))
            Return form
        End Function

        <DebuggerNonUserCode()>
        Private Sub __BuildControlTree(ByVal __ctrl As labresult_labresultprintpreview_aspx)
            Me.InitializeCulture()
            Dim parser As IParserAccessor = __ctrl
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & vbCrLf & "<!DOCTYPE html PUBLIC ""-//W3C//DTD XHTML 1.0 Transitional//EN"" ""http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd"">" & vbCrLf & "<html xmlns=""http://www.w3.org/1999/xhtml"">" & vbCrLf))
            parser.AddParsedSubObject(Me.__BuildControlHead1())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "<body>" & vbCrLf & "    "))
            parser.AddParsedSubObject(Me.__BuildControlfrmPrintPreview())
            parser.AddParsedSubObject(New LiteralControl(vbCrLf & "</body>" & vbCrLf & "</html>" & vbCrLf))
        End Sub

        <DebuggerNonUserCode()>
        Protected Overrides Sub FrameworkInitialize()
            MyBase.FrameworkInitialize()
            Me.__BuildControlTree(Me)
            Me.AddWrappedFileDependencies(__fileDependencies)
            Me.Request.ValidateInput()
        End Sub

        <DebuggerNonUserCode()>
        Public Overrides Function GetTypeHashCode() As Integer
            Return 875437072
        End Function

        <DebuggerNonUserCode()>
        Public Overrides Sub ProcessRequest(ByVal context As HttpContext)
            MyBase.ProcessRequest(context)
        End Sub
    End Class
End Namespace
