<%@ Page Inherits="UI.ActPayeeRpt.Web.FrmSeach" EnableEventValidation="false" %>
<%@ Register TagPrefix="uc" TagName="UCSelect" Src="UCSelect.ascx" %>
<%@ Register TagPrefix="uc" TagName="UCOrder" Src="UCSearch.ascx" %>
<%@ Register TagPrefix="uc" TagName="UCGroup" Src="UCGroup.ascx" %>
<!DOCTYPE html>
<html>
<head runat="server">
  <meta charset="utf-8" />
  <title>出差/加班費查詢</title>
  <script type="text/javascript" src="SelectOpt.js"></script>
</head>
<body>
  <form id="form1" runat="server">
    <table>
      <tr>
        <td>員工代碼</td><td><asp:TextBox ID="ctl_acnPayCode" runat="server" /></td>
        <td>員工姓名</td><td><asp:TextBox ID="ctl_acnEmpName" runat="server" /></td>
      </tr>
      <tr>
        <td>月份</td>
        <td>
          <asp:DropDownList ID="ctl_SMonth" runat="server"><asp:ListItem Value="" /><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem></asp:DropDownList> ～
          <asp:DropDownList ID="ctl_EMonth" runat="server"><asp:ListItem Value="" /><asp:ListItem>1</asp:ListItem><asp:ListItem>2</asp:ListItem><asp:ListItem>3</asp:ListItem><asp:ListItem>4</asp:ListItem><asp:ListItem>5</asp:ListItem><asp:ListItem>6</asp:ListItem><asp:ListItem>7</asp:ListItem><asp:ListItem>8</asp:ListItem><asp:ListItem>9</asp:ListItem><asp:ListItem>10</asp:ListItem><asp:ListItem>11</asp:ListItem><asp:ListItem>12</asp:ListItem></asp:DropDownList>
        </td>
        <td>出差日期</td>
        <td><asp:TextBox ID="ctl_acdTrlSDate" runat="server" /> ～ <asp:TextBox ID="ctl_acdTrlEDate" runat="server" /></td>
      </tr>
      <tr>
        <td>費用子類</td><td><asp:DropDownList ID="ctl_AcnSubKind" runat="server" /></td>
        <td>部門</td><td><asp:DropDownList ID="ctl_AcnDepCode" runat="server" /></td>
      </tr>
      <tr>
        <td>計畫</td><td><asp:DropDownList ID="ctl_acvPlanCode" runat="server" /></td>
        <td>用途別</td><td><asp:DropDownList ID="ctl_acvOutlayCode" runat="server" /></td>
      </tr>
    </table>
    <uc:UCSelect ID="UCSelect1" runat="server" />
    <uc:UCOrder ID="UCOrder1" runat="server" />
    <uc:UCGroup ID="UCGroup1" runat="server" />
    <div>
      <asp:Button ID="btnList" runat="server" Text="查詢" />
      <asp:Button ID="btnExport" runat="server" Text="匯出" />
      <asp:Label ID="lab_Msg" runat="server" />
    </div>
    <asp:GridView ID="GridView1" runat="server" AllowPaging="true" PageSize="10" />
  </form>
</body>
</html>
