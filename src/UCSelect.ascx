<%@ Control Inherits="UI.ActPayeeRpt.Web.UCSelect" %>
<fieldset>
  <legend><asp:Label ID="LBTitle" runat="server" Text="顯示欄位" /></legend>
  <input type="hidden" id="TBSelectFiled" runat="server" />
  <table>
    <tr>
      <td>
        <input type="button" id="BtnMoveTop" runat="server" value="移至最上" /><br />
        <input type="button" id="BtnMoveUp" runat="server" value="上移" /><br />
        <input type="button" id="BtnMoveDwn" runat="server" value="下移" /><br />
        <input type="button" id="BtnMoveBtn" runat="server" value="移至最下" />
      </td>
      <td><asp:ListBox ID="LBSelect" runat="server" SelectionMode="Multiple" Rows="8" Width="130px" /></td>
      <td>
        <input type="button" id="BtnMoveAllLeft" runat="server" value="全部加入" /><br />
        <input type="button" id="BtnMoveLeft" runat="server" value="加入" /><br />
        <input type="button" id="BtnMoveRight" runat="server" value="移除" /><br />
        <input type="button" id="BtnMoveAllRight" runat="server" value="全部移除" />
      </td>
      <td><asp:ListBox ID="LBUnSelect" runat="server" SelectionMode="Multiple" Rows="8" Width="130px" /></td>
    </tr>
  </table>
</fieldset>
