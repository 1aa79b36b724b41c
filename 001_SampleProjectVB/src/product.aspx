<%@ Page AutoEventWireup="false" Inherits="SampleProjectCSharp.product" %>
<html>
<head><title>Products</title></head>
<body>
<form runat="server">
<input type="hidden" id="hiddenRefresh" runat="server" value="0" />
<asp:Button id="btnNew" runat="server" Text="New" />
<asp:DataGrid id="datagrid" runat="server" AutoGenerateColumns="false" AllowPaging="true" PageSize="10">
<Columns>
<asp:TemplateColumn HeaderText="No." />
<asp:BoundColumn DataField="ProductID" HeaderText="ID" />
<asp:BoundColumn DataField="ProductName" HeaderText="Product Name" />
<asp:BoundColumn DataField="SupplierID" HeaderText="Supplier ID" />
<asp:BoundColumn DataField="CategoryID" HeaderText="Category ID" />
<asp:BoundColumn DataField="QuantityPerUnit" HeaderText="Quantity Per Unit" />
<asp:BoundColumn DataField="UnitPrice" HeaderText="Unit Price" />
<asp:BoundColumn DataField="UnitsInStock" HeaderText="Units In Stock" />
<asp:BoundColumn DataField="UnitsOnOrder" HeaderText="Units On Order" />
<asp:BoundColumn DataField="ReorderLevel" HeaderText="Reorder Level" />
<asp:ButtonColumn Text="Edit" />
<asp:ButtonColumn Text="Delete" CommandName="Delete" />
</Columns>
</asp:DataGrid>
</form>
</body>
</html>
