<%@ Page Language="C#" AutoEventWireup="false" Inherits="Prepaid.CreditCard" %>
<html>
<head><meta charset="utf-8"><title>รายงานการชำระด้วยบัตรเครดิต</title></head>
<body>
<form id="Form1" runat="server">
  <asp:Panel id="Panel1" runat="server">
    <table>
      <tr><td><asp:Label id="Label4" runat="server">ชนิดบัตร</asp:Label></td>
          <td><asp:DropDownList id="DropDownList3" runat="server">
                <asp:ListItem>กรุณาเลือก</asp:ListItem><asp:ListItem>All</asp:ListItem>
              </asp:DropDownList></td></tr>
      <tr><td><asp:RadioButton id="RadioButton1" runat="server" GroupName="BankView" Checked="True" AutoPostBack="True"
                  OnCheckedChanged="SelectBank1" Text="ธนาคาร (รายการ)" /></td>
          <td><asp:DropDownList id="DropDownList1" runat="server">
                <asp:ListItem>กรุณาเลือก</asp:ListItem><asp:ListItem>All</asp:ListItem>
              </asp:DropDownList></td></tr>
      <tr><td><asp:RadioButton id="RadioButton2" runat="server" GroupName="BankView" AutoPostBack="True"
                  OnCheckedChanged="SelectBank2" Text="ธนาคาร (ยอดรวม)" /></td>
          <td><asp:DropDownList id="DropDownList2" runat="server" Enabled="False">
                <asp:ListItem>กรุณาเลือก</asp:ListItem><asp:ListItem>All</asp:ListItem>
              </asp:DropDownList></td></tr>
      <tr><td><asp:Label id="Label14" runat="server">ตั้งแต่วันที่</asp:Label></td>
          <td><asp:TextBox id="txtSelectStart" runat="server" /> <asp:Button id="btnStart" runat="server" Text="..." />
              <asp:Panel id="Panel3" runat="server"><asp:Calendar id="Calendar1" runat="server" /></asp:Panel></td></tr>
      <tr><td>ถึงวันที่</td>
          <td><asp:TextBox id="txtSelectEnd" runat="server" /> <asp:Button id="btnEnd" runat="server" Text="..." />
              <asp:Panel id="Panel4" runat="server"><asp:Calendar id="Calendar2" runat="server" /></asp:Panel></td></tr>
    </table>
    <asp:Button id="btnGo" runat="server" Text="แสดงรายงาน" />
  </asp:Panel>
  <asp:Panel id="Panel5" runat="server" Visible="False">
    <asp:DataGrid id="DataGrid1" runat="server" AutoGenerateColumns="False" AllowPaging="True" PageSize="20"
        OnPageIndexChanged="pageDataGrid" HeaderStyle-ForeColor="White" PagerStyle-Mode="NumericPages">
      <Columns>
        <asp:BoundColumn DataField="saledate" HeaderText="วันที่ขาย" />
        <asp:BoundColumn DataField="CreditCardNo" HeaderText="เลขที่บัตร" />
        <asp:BoundColumn DataField="ccExpire" HeaderText="หมดอายุ" />
        <asp:BoundColumn DataField="CreditCardType" HeaderText="ชนิดบัตร" />
        <asp:BoundColumn DataField="bankname" HeaderText="ธนาคาร" />
        <asp:BoundColumn DataField="Amount" HeaderText="จำนวนเงิน" ItemStyle-HorizontalAlign="Right" />
      </Columns>
    </asp:DataGrid>
  </asp:Panel>
  <asp:Panel id="Panel6" runat="server" Visible="False">
    <asp:DataGrid id="DataGrid2" runat="server" AutoGenerateColumns="False" HeaderStyle-ForeColor="White">
      <Columns>
        <asp:BoundColumn DataField="CreditCardType" HeaderText="ชนิดบัตร" />
        <asp:TemplateColumn HeaderText="ธนาคาร"><ItemTemplate><asp:HyperLink runat="server" Text='<%# Eval("bankname") %>' Visible='<%# Eval("bankname").ToString().Trim() != "" %>'
            NavigateUrl='<%# "BankDetail.aspx?CreditCardType=" + Server.UrlEncode(Eval("CreditCardType").ToString()) + "&BankName=" + Server.UrlEncode(Eval("bankname").ToString()) %>' /></ItemTemplate></asp:TemplateColumn>
        <asp:BoundColumn DataField="Amount" HeaderText="จำนวนเงิน" ItemStyle-HorizontalAlign="Right" />
      </Columns>
    </asp:DataGrid>
  </asp:Panel>
</form>
</body>
</html>
