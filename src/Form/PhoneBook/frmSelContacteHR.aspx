<%@ Page Language="VB" MasterPageFile="~/MasterPage/NewSite.Master" AutoEventWireup="false" Inherits="Form_frmSelContacteHR"
    CodeBehind="frmSelContacteHR.aspx.vb" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
<div style="padding-left:20px; padding-top:15px;">
    <asp:GridView ID="gvContact" runat="server" AutoGenerateColumns="False" DataKeyNames="staffid,contactno">
        <Columns>
            <asp:TemplateField>
                <ItemTemplate><asp:CheckBox ID="chkSelect" runat="server" /></ItemTemplate>
            </asp:TemplateField>
            <asp:BoundField DataField="staffid" HeaderText="Staff ID" />
            <asp:BoundField DataField="staffname" HeaderText="Name" />
            <asp:BoundField DataField="contactno" HeaderText="Contact No" />
        </Columns>
    </asp:GridView>
    <br />
    <asp:Button ID="btnAdd" runat="server" Text="Add" Height="28px" Width="60px" />
    <br />
    <asp:Label ID="lblErrMsg" runat="server" Font-Bold="True" ForeColor="Red"></asp:Label>
</div>
</asp:Content>
