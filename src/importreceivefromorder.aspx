<%@ Page Language="C#" AutoEventWireup="false" CodeBehind="importreceivefromorder.aspx.vb" Inherits="Inventory_ImportReceiveFromOrder" %>
<%-- Language is C# because Mono has no Visual Basic page compiler; the markup holds no code and the page runs its VB code-behind from bin/App.dll. --%>
<!DOCTYPE html>
<html>
<head>
    <meta charset="utf-8" />
    <title>Import Receive From Order</title>
</head>
<body>
    <form id="form1" runat="server">
        <asp:FileUpload ID="FileUpload1" runat="server" />
        <asp:CheckBox ID="ckb_validate_vendor" runat="server" Text="Validate vendor" />
        <asp:Button ID="BtnUpload" runat="server" Text="Upload" />
        <div id="resultdata" runat="server"></div>
    </form>
</body>
</html>
