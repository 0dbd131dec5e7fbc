<%@ Page Inherits="Inventory_SummaryPrefinishDocument" %>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>Summary Material</title>
</head>
<body>
    <form id="form1" runat="server">
        <h3><asp:Label ID="lbHeader" runat="server" /></h3>
        <asp:HiddenField ID="hdfDocumentID" runat="server" />
        <asp:HiddenField ID="hdfDocumentShopID" runat="server" />
        <table>
            <tr>
                <th><asp:Label ID="lh5" runat="server" /></th>
                <th><asp:Label ID="lh6" runat="server" /></th>
                <th><asp:Label ID="lh7" runat="server" /></th>
                <th colspan="2"><asp:Label ID="lh9" runat="server" /></th>
            </tr>
            <asp:Label ID="tr2" runat="server" />
        </table>
    </form>
</body>
</html>
