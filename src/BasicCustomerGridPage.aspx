<%@ Page Language="C#" AutoEventWireup="false" Inherits="CustomerPaging.BasicCustomerGridPage" %>
<html>
<head><title>Customers</title></head>
<body>
<form id="Form1" runat="server">
<asp:DataGrid id="DataGrid1" runat="server" AllowSorting="True" AutoGenerateColumns="False">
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
