<%@ Page AutoEventWireup="false" CodeBehind="News_Add.aspx.vb" Inherits="Feed_News_Add" ValidateRequest="false" %>
<%@ Register Assembly="AjaxControlToolkit" Namespace="AjaxControlToolkit" TagPrefix="cc1" %>
<%@ Register Assembly="FredCK.FCKeditorV2" Namespace="FredCK.FCKeditorV2" TagPrefix="FCKeditorV2" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server">
    <meta charset="utf-8" />
    <title>News</title>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager1" runat="server" />
    <asp:UpdatePanel ID="UpdatePanel1" runat="server">
        <ContentTemplate>
            <h2><asp:Label ID="HeaderText" runat="server" /></h2>
            <table>
                <tr><td>Title</td><td><asp:TextBox ID="txtNewsName" runat="server" Width="400" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator6" runat="server" ControlToValidate="txtNewsName" ErrorMessage="*" /></td></tr>
                <tr><td>Shops</td><td><asp:CheckBoxList ID="ckShop" runat="server" RepeatDirection="Horizontal" />
                    <asp:Panel ID="Panel1" runat="server"><asp:Label ID="lbValidShop" runat="server" ForeColor="Red" /></asp:Panel></td></tr>
                <tr><td>Description</td><td><asp:TextBox ID="txtNewsTitle" runat="server" TextMode="MultiLine" Width="400" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="txtNewsTitle" ErrorMessage="*" /></td></tr>
                <tr><td>Section</td><td><asp:DropDownList ID="ddlSection1" runat="server" AutoPostBack="true" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator4" runat="server" ControlToValidate="ddlSection1" InitialValue="-1" ErrorMessage="*" /></td></tr>
                <tr><td>Category</td><td><asp:DropDownList ID="ddlCategory" runat="server" />
                    <asp:RequiredFieldValidator ID="RequiredFieldValidator5" runat="server" ControlToValidate="ddlCategory" InitialValue="-1" ErrorMessage="*" /></td></tr>
                <tr><td>Start</td><td><asp:TextBox ID="txtStartDate" runat="server" />
                    <asp:Image ID="ImStartDate" runat="server" AlternateText="dd/MM/yyyy" />
                    <cc1:CalendarExtender ID="CalendarExtender1" runat="server" TargetControlID="txtStartDate" PopupButtonID="ImStartDate" Format="dd/MM/yyyy" /></td></tr>
                <tr><td>End</td><td><asp:TextBox ID="txtEndDate" runat="server" />
                    <asp:Image ID="ImEndDate" runat="server" AlternateText="dd/MM/yyyy" />
                    <cc1:CalendarExtender ID="CalendarExtender2" runat="server" TargetControlID="txtEndDate" PopupButtonID="ImEndDate" Format="dd/MM/yyyy" /></td></tr>
                <tr><td>Published</td><td><asp:RadioButtonList ID="rdoActivate" runat="server" RepeatDirection="Horizontal">
                    <asp:ListItem Value="1" Text="Yes" Selected="True" /><asp:ListItem Value="0" Text="No" /></asp:RadioButtonList></td></tr>
                <tr><td>Detail</td><td><FCKeditorV2:FCKeditor ID="FCKeditor1" runat="server" /></td></tr>
            </table>
            <asp:UpdateProgress ID="UpdateProgress1" runat="server" AssociatedUpdatePanelID="UpdatePanel1">
                <ProgressTemplate>Please wait...</ProgressTemplate>
            </asp:UpdateProgress>
            <asp:Button ID="btSaveNews" runat="server" Text="Save" />
            <asp:Button ID="btnUpdate" runat="server" Text="Update" />
            <asp:Button ID="btCancel" runat="server" Text="Cancel" CausesValidation="false" />
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
