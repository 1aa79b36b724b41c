<%@ Page AutoEventWireup="false" Inherits="SampleProjectCSharp.product2" %>
<html>
<head><title>Product</title></head>
<body>
<form runat="server">
<h3><asp:Label id="lblHeader" runat="server" /></h3>
<table>
<tr><td><asp:Label id="Label1" runat="server" Text="Product Name" /></td><td><asp:TextBox id="txtProductName" runat="server" /></td></tr>
<tr><td><asp:Label id="Label2" runat="server" Text="Supplier ID" /></td><td><asp:TextBox id="txtSupplierID" runat="server" /></td></tr>
<tr><td><asp:Label id="Label3" runat="server" Text="Category ID" /></td><td><asp:TextBox id="txtCategoryID" runat="server" /></td></tr>
<tr><td><asp:Label id="Label4" runat="server" Text="Quantity Per Unit" /></td><td><asp:TextBox id="txtQtyPerUnit" runat="server" /></td></tr>
<tr><td><asp:Label id="Label5" runat="server" Text="Unit Price" /></td><td><asp:TextBox id="txtUnitPrice" runat="server" /></td></tr>
<tr><td><asp:Label id="Label6" runat="server" Text="Units In Stock" /></td><td><asp:TextBox id="txtOnHand" runat="server" /></td></tr>
<tr><td><asp:Label id="Label7" runat="server" Text="Units On Order" /></td><td><asp:TextBox id="txtOnOrder" runat="server" /></td></tr>
<tr><td><asp:Label id="Label8" runat="server" Text="Reorder Level" /></td><td><asp:TextBox id="txtReOrderLevel" runat="server" /></td></tr>
<tr><td><asp:Label id="Label9" runat="server" Text="Discontinued" /></td><td><input type="checkbox" id="chkDiscontinued" runat="server" /></td></tr>
</table>
<asp:Button id="btnSave" runat="server" Text="Save" />
<asp:Button id="btnCancel" runat="server" Text="Cancel" />
</form>
</body>
</html>
