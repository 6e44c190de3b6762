<%@ Page Language="C#" AutoEventWireup="false" Inherits="CustomerPaging.PagedGridPage" %>
<html>
<head><title>Customers</title></head>
<body>
<form id="Form1" runat="server">
<asp:Button id="btnFirst" runat="server" Text="First" CommandName="first" OnCommand="Navigation_Command" />
<asp:Button id="btnPrevious" runat="server" Text="Previous" CommandName="prev" OnCommand="Navigation_Command" />
<asp:DropDownList id="dropPages" runat="server" AutoPostBack="True" />
<asp:Label id="Label1" runat="server" Text="of" />
<asp:TextBox id="txtPages" runat="server" ReadOnly="True" Columns="3" />
<asp:Button id="btnNext" runat="server" Text="Next" CommandName="next" OnCommand="Navigation_Command" />
<asp:Button id="btnLast" runat="server" Text="Last" CommandName="last" OnCommand="Navigation_Command" />
<asp:Button id="Navigation" runat="server" Visible="False" />
<asp:DataGrid id="DataGrid1" runat="server" AllowSorting="True" AllowPaging="True" PageSize="10" AutoGenerateColumns="False">
<Columns>
<asp:BoundColumn DataField="CustomerID" HeaderText="CustomerID" SortExpression="CustomerID" />
<asp:BoundColumn DataField="CompanyName" HeaderText="CompanyName" SortExpression="CompanyName" />
<asp:BoundColumn DataField="ContactName" HeaderText="ContactName" SortExpression="ContactName" />
<asp:BoundColumn DataField="ContactTitle" HeaderText="ContactTitle" SortExpression="ContactTitle" />
<asp:BoundColumn DataField="Phone" HeaderText="Phone" SortExpression="Phone" />
<asp:BoundColumn DataField="Ken" HeaderText="Ken" SortExpression="Ken" />
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
