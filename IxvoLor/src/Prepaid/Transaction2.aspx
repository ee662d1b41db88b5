<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.Transaction2" %>
<html>
<head><meta charset="utf-8"><title>รายละเอียดการขาย</title></head>
<body>
<form id="Form1" runat="server">
  เลขที่ใบเสร็จ <asp:Label id="Label1" runat="server" />
  <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20"
      OnPageIndexChanged="pageDataBind" HeaderStyle-ForeColor="White">
    <Columns>
      <asp:BoundColumn DataField="ProductName" HeaderText="สินค้า" />
      <asp:BoundColumn DataField="SalePrice" HeaderText="ราคาขาย" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundColumn DataField="Amount" HeaderText="จำนวน" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundColumn DataField="TotalRetailPrice" HeaderText="ราคาปกติ" ItemStyle-HorizontalAlign="Right" />
    </Columns>
  </asp:DataGrid>
</form>
</body>
</html>
