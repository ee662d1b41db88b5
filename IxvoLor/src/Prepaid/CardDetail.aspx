<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.CardDetail2" %>
<html>
<head><meta charset="utf-8"><title>รายการบัตรเงินสด</title>
<script type="text/javascript">
function MM_openBrWindow(theURL, winName, features) {
  window.open(theURL, winName, features);
}
</script>
</head>
<body>
<form id="Form1" runat="server">
  <table>
    <tr><td><asp:Label id="Label3" runat="server">ชื่อ</asp:Label></td><td><asp:Label id="lblName" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label4" runat="server">ที่อยู่</asp:Label></td><td><asp:Label id="lblAddress" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label5" runat="server">โทรศัพท์</asp:Label></td><td><asp:Label id="lblTel" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label6" runat="server">เลขที่บัตร</asp:Label></td><td><asp:Label id="lblCardID" runat="server" /></td></tr>
    <tr><td><asp:Label id="Label7" runat="server">วันหมดอายุ</asp:Label></td><td><asp:Label id="lblExpireDateTime" runat="server" /></td></tr>
  </table>
  <asp:Label id="Label8" runat="server" /><asp:Label id="lblPageCount" runat="server" />
  <asp:Label id="RecordCount" runat="server" />
  <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20"
      OnPageIndexChanged="pageDataGrid" HeaderStyle-ForeColor="White" PagerStyle-Mode="NumericPages">
    <Columns>
      <asp:BoundColumn DataField="HistoryDateTime" HeaderText="วันที่" />
      <asp:BoundColumn DataField="Transactionid1" HeaderText="เลขที่ใบเสร็จ" />
      <asp:BoundColumn DataField="Amount1" HeaderText="จำนวนเงิน" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundColumn DataField="StaffName" HeaderText="พนักงาน" />
    </Columns>
  </asp:DataGrid>
</form>
</body>
</html>
