<%@ Page Language="VB" MasterPageFile="~/MasterPage/NewSite.Master" AutoEventWireup="false" Inherits="Form_frmGroupList"
    CodeBehind="frmGroupList.aspx.vb" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
<div style="padding-left:70px; padding-top:25px;">
    <asp:Label ID="lblGroupList" runat="server" Text="Contact Groups :" CssClass="lblLabel" Font-Bold="True"></asp:Label>
    <asp:Repeater ID="rptGroupList" runat="server">
        <HeaderTemplate><ul></HeaderTemplate>
        <ItemTemplate>
            <li><asp:HyperLink ID="lnkGroup" runat="server" Text='<%# HttpUtility.HtmlEncode(Eval("groupname")) %>'
                NavigateUrl='<%# "frmgrouplistdetail.aspx?name=" & HttpUtility.UrlEncode(Eval("groupname")) %>'></asp:HyperLink></li>
        </ItemTemplate>
        <FooterTemplate></ul></FooterTemplate>
    </asp:Repeater>
    <asp:HyperLink ID="lnkNewGroup" runat="server" NavigateUrl="frmgrouplistdetail.aspx?name=" Text="New Group"></asp:HyperLink>
    <br />
    <asp:Label ID="lblErrMsg" runat="server" Font-Bold="True" ForeColor="Red"></asp:Label>
</div>
</asp:Content>
