<%@ Page Language="vb" AutoEventWireup="false" CodeBehind="crReportPurchase_Sysaria.aspx.vb" Inherits="Inventory_Report_CRReportPurchase_Sysaria" %>
<%@ Register Assembly="CrystalDecisions.Web" Namespace="CrystalDecisions.Web" TagPrefix="CR" %>
<!DOCTYPE html>
<html>
<body>
    <form id="form1" runat="server">
        <CR:CrystalReportViewer ID="CrReport" runat="server" />
    </form>
</body>
</html>
