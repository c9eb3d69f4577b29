<%@ Page Inherits="UI.ActPayeeRpt.Web.FrmTrlBatch01" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>出差人員清冊</title></head>
<body><form id="form1" runat="server"></form></body>
</html>
