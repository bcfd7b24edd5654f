<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="transactiondetails.aspx.vb" Inherits="PharmacyStore_TransactionDetails" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <title>Transaction Details</title>
    <script type="text/javascript">
        function ShowError(title, message) {
            document.getElementById('divError').textContent = title + ': ' + message;
        }
    </script>
</head>
<body>
    <form id="form1" runat="server">
        <asp:ScriptManager ID="ScriptManager1" runat="server" />
        <div id="divError" style="color:maroon;"></div>
        <asp:DropDownList ID="DRPQryItem" runat="server">
            <asp:ListItem Value="0" Text="--Select--" />
            <asp:ListItem Value="1" Text="Purchase Order History" />
        </asp:DropDownList>
        From <input type="text" id="txtFrmDate" runat="server" />
        To <input type="text" id="txtToDate" runat="server" />
        <asp:Button ID="btnShow" runat="server" Text="Show" />
        <input type="hidden" id="hidItem" runat="server" />
        <div id="divBckg" runat="server"></div>
        <div id="DivPotitle" runat="server" visible="false">Purchase Orders</div>
        <asp:Repeater ID="grdPOresult" runat="server">
            <HeaderTemplate><table border="1"><tr><th>Supplier Code</th><th>Supplier Name</th><th>Order Qty</th><th>Free Qty</th><th>Pending Qty</th><th>Pending Free</th></tr></HeaderTemplate>
            <ItemTemplate><tr><td><%# Eval("Supplier Code") %></td><td><%# Eval("Supplier Name") %></td><td><%# Eval("Order Qty") %></td><td><%# Eval("Free Qty") %></td><td><%# Eval("Pending Qty") %></td><td><%# Eval("Pending Free") %></td></tr></ItemTemplate>
            <FooterTemplate></table></FooterTemplate>
        </asp:Repeater>
        <div id="DivPurchasetitle" runat="server" visible="false">Purchases</div>
        <asp:Repeater ID="grdPurchaseResult" runat="server">
            <HeaderTemplate><table border="1"><tr><th>Supplier Code</th><th>Supplier Name</th><th>Purchase Qty</th><th>Free Qty</th></tr></HeaderTemplate>
            <ItemTemplate><tr><td><%# Eval("Supplier Code") %></td><td><%# Eval("Supplier Name") %></td><td><%# Eval("Purchase Qty") %></td><td><%# Eval("Free Qty") %></td></tr></ItemTemplate>
            <FooterTemplate></table></FooterTemplate>
        </asp:Repeater>
        <div id="DivReturntitle" runat="server" visible="false">Purchase Returns</div>
        <asp:Repeater ID="grdReturnResult" runat="server">
            <HeaderTemplate><table border="1"><tr><th>Supplier Code</th><th>Supplier Name</th><th>Return Qty</th></tr></HeaderTemplate>
            <ItemTemplate><tr><td><%# Eval("Supplier Code") %></td><td><%# Eval("Supplier Name") %></td><td><%# Eval("Return Qty") %></td></tr></ItemTemplate>
            <FooterTemplate></table></FooterTemplate>
        </asp:Repeater>
        <div id="DivIssueReturntitle" runat="server" visible="false">Outlet Issues and Returns</div>
        <asp:Repeater ID="grdIssueReturnResult" runat="server">
            <HeaderTemplate><table border="1"><tr><th>Outlet Code</th><th>Outlet Name</th><th>Issued Qty</th><th>Returned Qty</th></tr></HeaderTemplate>
            <ItemTemplate><tr><td><%# Eval("Outlet Code") %></td><td><%# Eval("Outlet Name") %></td><td><%# Eval("Issued Qty") %></td><td><%# Eval("Returned Qty") %></td></tr></ItemTemplate>
            <FooterTemplate></table></FooterTemplate>
        </asp:Repeater>
    </form>
</body>
</html>
