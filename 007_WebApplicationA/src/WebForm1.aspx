<%@ Page Language="C#" AutoEventWireup="false" Inherits="WebApplicationA.WebForm1" %>
<!DOCTYPE html>
<html>
<head>
    <title>WebForm1</title>
</head>
<body>
    <form id="Form1" method="post" runat="server">
        <p><asp:Label id="lblServerTime" runat="server" /></p>
        <p>
            <asp:Button id="btnPostBack" runat="server" Text="Postback" />
            <asp:Button id="btnLongRequest" runat="server" Text="Long request" />
            <asp:Button id="btnEvenLongerRequest" runat="server" Text="Even longer request" />
            <asp:Button id="btnDivideByZero" runat="server" Text="Divide by zero" />
            <asp:Button id="btnFormat" runat="server" Text="Format" />
        </p>
    </form>
</body>
</html>
