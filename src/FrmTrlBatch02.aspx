<%@ Page Inherits="UI.ActPayeeRpt.Web.FrmTrlBatch02" %>
<!DOCTYPE html>
<html>
<head runat="server"><meta charset="utf-8" /><title>出差科目明細表</title></head>
<body><form id="form1" runat="server"></form></body>
</html>
