<%@ Page Language="VB" MasterPageFile="~/MasterPage/NewSite.Master" AutoEventWireup="false" Inherits="Form_frmImport"
    CodeBehind="frmImport.aspx.vb" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
<div style="padding-left:20px; padding-top:15px;">
    <asp:Label ID="lblFile" runat="server" Text="Excel File (numbers in the first column) :" CssClass="lblLabel"></asp:Label>
    <br />
    <asp:FileUpload ID="fuExcel" runat="server" Width="400px" />
    <br /><br />
    <asp:Button ID="btnImport" runat="server" Text="Import" Height="28px" Width="60px" />
    <br />
    <asp:Label ID="lblErrMsg" runat="server" Font-Bold="True" ForeColor="Red"></asp:Label>
</div>
</asp:Content>
