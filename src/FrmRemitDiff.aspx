<%@ Page Inherits="UI.ActPayeeRpt.Web.FrmRemitDiff" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>匯款差異</title></head>
<body><form id="form1" runat="server"></form></body>
</html>
