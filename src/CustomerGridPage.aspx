<%@ Page Language="C#" AutoEventWireup="false" Inherits="CustomerPaging.CustomerGridPage" %>
<html>
<head><title>Customers</title></head>
<body>
<form id="frmMain" runat="server">
<asp:ImageButton id="ibtnSort" runat="server" ImageUrl="images/sort.gif" AlternateText="Sort" Width="16" Height="16" BorderWidth="1" />
<asp:Label id="lblRows" runat="server" Text="Rows" />
<asp:TextBox id="txtRows" runat="server" ReadOnly="True" Columns="4" />
<asp:DataGrid id="dgrdCustomers" runat="server">
<SelectedItemStyle BackColor="Yellow" />
<Columns>
<asp:TemplateColumn>
<ItemTemplate><a name="<%# GetBookMarkID() %>"></a><asp:LinkButton id="lbtnSelect" runat="server" CommandName="Select" Text="Select" /></ItemTemplate>
</asp:TemplateColumn>
</Columns>
</asp:DataGrid>
<asp:TextBox id="txtMessage" runat="server" Columns="60" />
<asp:Button id="btnRefresh" runat="server" Text="Refresh" />
</form>
</body>
</html>
