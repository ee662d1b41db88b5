<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.OrderDetail11" %>
<html>
<head><meta charset="utf-8"><title>ใบเสร็จ</title></head>
<body>
<form id="Form1" runat="server">
  <asp:Label id="Label1" runat="server" /><br>
  <asp:Label id="Label2" runat="server" />
  <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" ShowFooter="True" AllowPaging="True" PageSize="20"
      OnItemDataBound="KeepRunningSum" OnPageIndexChanged="pageDataGrid" HeaderStyle-ForeColor="White" FooterStyle-ForeColor="White">
    <Columns>
      <asp:BoundColumn DataField="productname" HeaderText="สินค้า" />
      <asp:BoundColumn DataField="amount" HeaderText="จำนวน" ItemStyle-HorizontalAlign="Right" />
      <asp:BoundColumn DataField="SalePrice" HeaderText="ราคา" ItemStyle-HorizontalAlign="Right" />
    </Columns>
  </asp:DataGrid>
</form>
</body>
</html>
