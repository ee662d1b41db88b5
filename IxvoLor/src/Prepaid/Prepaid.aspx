<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.Prepaid" %>
<html>
<head><meta charset="utf-8"><title>บัตรเงินสด</title></head>
<body>
<form id="Form1" runat="server">
  <asp:Label id="Label1" runat="server" Font-Bold="True">บัตรเงินสดและยอดคงเหลือ</asp:Label>
  <asp:Panel id="Panel2" runat="server">
    <asp:RadioButton id="RadioButton1" runat="server" GroupName="ShowMode" Checked="True" Text="แสดงทั้งหมด" />
    <asp:RadioButton id="RadioButton2" runat="server" GroupName="ShowMode" Text="ค้นหา" />
    <asp:Button id="btnShow" runat="server" Text="ตกลง" />
    <table>
      <tr><td><asp:Label id="Label2" runat="server">ชื่อ</asp:Label></td><td><asp:TextBox id="txtByName" runat="server" /></td>
          <td><asp:Label id="Label3" runat="server">นามสกุล</asp:Label></td><td><asp:TextBox id="txtByLastName" runat="server" /></td></tr>
      <tr><td><asp:Label id="Label6" runat="server">โทรศัพท์</asp:Label></td><td><asp:TextBox id="txtByPhone" runat="server" /></td>
          <td><asp:Label id="Label7" runat="server">มือถือ</asp:Label></td><td><asp:TextBox id="txtByMoBile" runat="server" /></td></tr>
      <tr><td><asp:Label id="Label8" runat="server">รหัสสมาชิก</asp:Label></td><td><asp:TextBox id="txtByMemberCode" runat="server" /></td>
          <td>เลขที่บัตร</td><td><asp:TextBox id="txtByCardNo" runat="server" /></td></tr>
    </table>
    <asp:Button id="btnSubmit1" runat="server" Text="ค้นหา" />
  </asp:Panel>
  <asp:Panel id="Panel1" runat="server">
    <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20"
        OnPageIndexChanged="pageDataGrid1" HeaderStyle-ForeColor="White" PagerStyle-Mode="NumericPages">
      <Columns>
        <asp:BoundColumn DataField="CardNo" HeaderText="เลขที่บัตร" />
        <asp:BoundColumn DataField="FirstName" HeaderText="ชื่อ" />
        <asp:BoundColumn DataField="MemberCode" HeaderText="รหัสสมาชิก" />
        <asp:BoundColumn DataField="MemberTelephone" HeaderText="โทรศัพท์" />
        <asp:BoundColumn DataField="MemberMobile" HeaderText="มือถือ" />
        <asp:BoundColumn DataField="ExpireDate" HeaderText="วันหมดอายุ" />
        <asp:BoundColumn DataField="CurrentAmountMoney" HeaderText="ยอดคงเหลือ" ItemStyle-HorizontalAlign="Right" />
      </Columns>
    </asp:DataGrid>
  </asp:Panel>
  <asp:Panel id="Panel3" runat="server">
    <asp:DataGrid id="DataGrid2" runat="server" />
  </asp:Panel>
</form>
</body>
</html>
