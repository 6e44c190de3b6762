<%@ Page Language="C#" AutoEventWireup="false" Inherits="CustomerPaging.dg5Sort" %>
<html>
<head><title>Sort</title></head>
<body>
<form id="Form1" runat="server">
<asp:ListBox id="lstSortColumns" runat="server" Rows="6" />
<asp:Button id="btnAdd" runat="server" Text="Add" />
<asp:Panel id="pnlSequence" runat="server" Visible="False">
<asp:DataGrid id="dgrdSortOrders" runat="server" AutoGenerateColumns="False">
<Columns>
<asp:BoundColumn DataField="ID" HeaderText="ID" />
<asp:BoundColumn DataField="SortColumn" HeaderText="Column" />
<asp:TemplateColumn HeaderText="Order">
<ItemTemplate>
<asp:DropDownList id="dropSortOrder" runat="server" AutoPostBack="True" OnSelectedIndexChanged="dropSortOrder_SelectedIndexChanged">
<asp:ListItem Value="Asc">Asc</asp:ListItem>
<asp:ListItem Value="Desc">Desc</asp:ListItem>
</asp:DropDownList>
</ItemTemplate>
</asp:TemplateColumn>
<asp:ButtonColumn CommandName="Delete" Text="Delete" />
</Columns>
</asp:DataGrid>
</asp:Panel>
<asp:Button id="btnApply" runat="server" Text="Apply" />
<asp:Button id="btnClose" runat="server" Text="Close" />
</form>
</body>
</html>
