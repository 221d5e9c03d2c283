<%@ Page AutoEventWireup="false" CodeBehind="News_AddGroup.aspx.vb" Inherits="Feed_News_AddGroup" %>
<!DOCTYPE html>
<html>
<head id="Head1" runat="server"><meta charset="utf-8" /><title>News groups</title></head>
<body>
<form id="form1" runat="server">
<asp:ScriptManager ID="ScriptManager1" runat="server" />
<asp:UpdatePanel ID="UpdatePanel1" runat="server"><ContentTemplate>
<asp:Label ID="Label1" runat="server" Text="News groups" /><br />
Name <asp:TextBox ID="txtName" runat="server" />
<asp:RequiredFieldValidator ID="RequiredFieldValidator7" runat="server" ControlToValidate="txtName" ErrorMessage="*" /><br />
Description <asp:TextBox ID="txtDescript" runat="server" /><br />
<asp:Button ID="btnSave" runat="server" Text="Save" />
<asp:Button ID="btnUpdate" runat="server" Text="Update" Visible="false" />
<asp:Button ID="btnCancel" runat="server" Text="Cancel" Visible="false" CausesValidation="false" />
<input id="Hidden1" type="hidden" runat="server" />
<asp:GridView ID="gvResult" runat="server" AutoGenerateColumns="false" DataKeyNames="SectionID">
<Columns>
<asp:TemplateField><ItemTemplate>
<asp:LinkButton ID="lnkEdit" runat="server" CommandName="cmEdit" CausesValidation="false" Text="Edit" />
<asp:LinkButton ID="lnkDeleted" runat="server" CommandName="cmDeleted" CausesValidation="false" Text="Delete" />
</ItemTemplate></asp:TemplateField>
<asp:BoundField DataField="SectionTitle" HeaderText="Name" />
<asp:BoundField DataField="SectionDescription" HeaderText="Description" />
</Columns>
</asp:GridView>
</ContentTemplate></asp:UpdatePanel>
</form>
</body>
</html>
