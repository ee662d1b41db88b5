<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.BankDetail" %>
<html>
<head><meta charset="utf-8"><title>รายละเอียดตามธนาคาร</title></head>
<body>
<form id="Form1" runat="server">
  <asp:Label id="lblCard" runat="server" /><br>
  <asp:Label id="lblBankName" runat="server" />
  <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" HeaderStyle-ForeColor="White">
    <Columns>
      <asp:BoundColumn DataField="TransactionNo" HeaderText="เลขที่ใบเสร็จ" />
      <asp:BoundColumn DataField="TransactionID" HeaderText="TransactionID" />
      <asp:BoundColumn DataField="ComputerID" HeaderText="ComputerID" />
      <asp:BoundColumn DataField="BankName" HeaderText="ธนาคาร" />
      <asp:BoundColumn DataField="Amount" HeaderText="จำนวนเงิน" ItemStyle-HorizontalAlign="Right" />
    </Columns>
  </asp:DataGrid>
</form>
</body>
</html>
