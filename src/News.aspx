<%@ Page AutoEventWireup="false" CodeBehind="News.aspx.vb" Inherits="Feed_News" %>
<!DOCTYPE html>
<html>
<head runat="server">
    <meta charset="utf-8" />
    <title>News</title>
</head>
<body>
    <form id="form1" runat="server">
        <h2>News</h2>
        <p><a href="News_Add.aspx?Action=0">Add news</a></p>
        <asp:PlaceHolder ID="phNews" runat="server" />
    </form>
</body>
</html>
