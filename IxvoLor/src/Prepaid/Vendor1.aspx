<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.Vendor1" %>
<html>
<head><meta charset="utf-8"><title>รายงานเอกสารตามผู้จำหน่าย</title></head>
<body>
<form id="Form1" runat="server">
  <asp:Panel id="Panel1" runat="server">
    <table>
      <tr><td><asp:Label id="Label1" runat="server">กลุ่มผู้จำหน่าย</asp:Label></td>
          <td><asp:DropDownList id="DropDownList1" runat="server" AutoPostBack="True" OnSelectedIndexChanged="mySelectGroup" /></td></tr>
      <tr><td><asp:Label id="Label2" runat="server">ผู้จำหน่าย</asp:Label></td>
          <td><asp:ListBox id="ListBox1" runat="server" SelectionMode="Multiple" Rows="5" /></td></tr>
      <tr><td><asp:Label id="Label5" runat="server">ระดับสินค้า</asp:Label></td>
          <td><asp:ListBox id="ListBox2" runat="server" SelectionMode="Multiple" Rows="3" /></td></tr>
      <tr><td><asp:Label id="Label3" runat="server">ตั้งแต่วันที่</asp:Label></td>
          <td><asp:TextBox id="txtSelectStart" runat="server" /> <asp:Button id="btnSelectStart" runat="server" Text="..." />
              <asp:Panel id="Panel2" runat="server"><asp:Calendar id="Calendar1" runat="server" /></asp:Panel></td></tr>
      <tr><td><asp:Label id="Label4" runat="server">ถึงวันที่</asp:Label></td>
          <td><asp:TextBox id="txtSelectEnd" runat="server" /> <asp:Button id="btnSelectEnd" runat="server" Text="..." />
              <asp:Panel id="Panel3" runat="server"><asp:Calendar id="Calendar2" runat="server" /></asp:Panel></td></tr>
    </table>
    <asp:Button id="btnOK" runat="server" Text="ตกลง" /> <asp:Button id="btnCancel" runat="server" Text="ยกเลิก" />
    <asp:Label id="Label6" runat="server" />
  </asp:Panel>
  <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" HeaderStyle-ForeColor="White">
    <Columns>
      <asp:BoundColumn DataField="myDate" HeaderText="วันที่" />
      <asp:BoundColumn DataField="VendorName" HeaderText="ผู้จำหน่าย" />
      <asp:BoundColumn DataField="RecieptNo" HeaderText="เลขที่เอกสาร" />
      <asp:BoundColumn DataField="Price" HeaderText="จำนวนเงิน" ItemStyle-HorizontalAlign="Right" />
    </Columns>
  </asp:DataGrid>
</form>
</body>
</html>
