<%@ Page Language="vb" AutoEventWireup="false" CodeFile="LabResultPrintPreview.aspx.vb" Inherits="LabResult_LabResultPrintPreview" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server" id="Head1">
    <title></title>
    <link href="../CSS/bluestyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/StyleReport.css" rel="stylesheet" type="text/css" />
    <script type="text/javascript" src="../jqueryui/js/jquery-1.9.0.js"></script>
    
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <!-- Fav and touch icons -->
    <link rel="shortcut icon" href="../img/favicon.ico" />
    <script type="text/javascript">

        window.onload = function () {

            try
            {
            if ('<%= HttpUtility.JavaScriptStringEncode(Request("Page")) %>' == "PASSESSMENT") {
            //                    //                    window.parent.$("#PortalPageDiv").show();
            //                    window.parent.$("#PortalPageDiv").attr("src", "Assessment.aspx?PAssNo=" + '<%= HttpUtility.JavaScriptStringEncode(Request("PAssNo")) %>' + "&Mode=E" + "&IPNO=" + '<%= HttpUtility.JavaScriptStringEncode(Request("IPNO")) %>');
            //                    window.parent.$("#PortalPageDiv").attr("src", "Assessment.aspx?PAssNo=" + '<%= HttpUtility.JavaScriptStringEncode(Request("PAssNo")) %>' + "&Mode=E" + "&IPNO=" + '<%= HttpUtility.JavaScriptStringEncode(Request("IPNO")) %>');
            }

            if (window.history && window.history.pushState) {

                window.history.pushState("", null);

                $(window).bind("popstate", function () {
                });
            }

        } catch (err) {

        }
    };
</script>
</head>
<body>
    <form id="frmPrintPreview" runat="server">
        <div id="divtitle" class="TitleDisplay" runat="server">
            <span id="spTitle" runat="server">Print Preview</span>
        </div>
        <div>
            &nbsp;&nbsp;
            &nbsp;&nbsp; Lab Results&nbsp;

            <div id="PrintAreaDiv" style="display: block" runat="server">
                <asp:GridView ID="grdList" runat="server" CssClass="CommonTable" AutoGenerateColumns="False"
                    GridLines="None" Width="100%" EmptyDataRowStyle-HorizontalAlign="Center">
                </asp:GridView>
            </div>
        </div>
    </form>
</body>
</html>
