<%@ Page Inherits="UI.ActPayeeRpt.Web.FrmPrintMenu" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>批次報表</title></head>
<body>
  <form id="form1" runat="server">
    <div>批號：<asp:Label ID="LBCsmBatchNo" runat="server" /></div>
    <asp:RadioButtonList ID="RBRptList" runat="server" />
    <asp:Label ID="LBMsg" runat="server" ForeColor="Red" />
    <div><asp:Button ID="BtnPrint" runat="server" Text="列印" /></div>
    <iframe id="RptFrame" src="<%= strFrameSrc %>" style="display:none"></iframe>
  </form>
</body>
</html>
