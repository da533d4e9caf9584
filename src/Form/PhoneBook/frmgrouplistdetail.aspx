<%@ Page Language="VB" MasterPageFile="~/MasterPage/NewSite.Master" AutoEventWireup="false" Inherits="Form_frmgrouplistdetail"
    CodeBehind="frmgrouplistdetail.aspx.vb" %>

<%@ Register assembly="AjaxControlToolkit" namespace="AjaxControlToolkit" tagprefix="cc1" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" runat="Server">
<div style="padding-left:70px; padding-top:25px;">
 
        <div>
            <table style="height: 224px; width: 683px">
                <tr>
                    <td style="width: 121px" class="tdLabel20">
                    <asp:UpdatePanel ID="UpdatePanel5" runat="server">
                        <ContentTemplate>
                            <asp:Label ID="lblGroupName" runat="server" Text="Group Name :" 
                                    CssClass="lblLabel"></asp:Label>
                            </ContentTemplate>
                            </asp:UpdatePanel>
                        </td>
                    <td style="text-align: left">
                       <asp:TextBox ID="txtGroupName" runat="server" Height="24px" Width="312px"></asp:TextBox>
                    </td>
                    <td>
                    &nbsp;<asp:Button ID="btnSearch" runat="server" Text="Search" 
                            Visible="False" /></td>
                </tr>
                <tr>
                    <td class="tdLabel20">
                    <asp:UpdatePanel ID="UpdatePanel7" runat="server">
                        <ContentTemplate>
                            <asp:Label ID="lblNetwork" runat="server" Text="Network :" 
                                     CssClass="lblLabel"></asp:Label>
                                     </ContentTemplate>
                            </asp:UpdatePanel>
                        </td>
                    <td style="text-align: left">
                                    <asp:DropDownList ID="ddlNetwork" 
                                        runat="server" Height="22px" Width="255px" 
                            AutoPostBack="True" OnSelectedIndexChanged="ddlNetwork_SelectedIndexChanged" ></asp:DropDownList>
                    </td>
                    <td>
                    &nbsp;</td>
                </tr>
                <tr>
                    <td class="tdLabel20">&nbsp;</td>
                    <td style="text-align: left">
                    
                        &nbsp;</td>
                    <td>
                    &nbsp;</td>
                </tr>
                <tr>
                    <td colspan="3" 
                        
                        
                        style="border: 1px solid #E6E2D8; border-top-style: solid; border-right-style: solid; border-bottom-style: solid; border-left-style: solid; background-color: #E8F4FF;">
                        <asp:Panel ID="Panel1" runat="server" Style="text-align: left">
                        
                           <asp:UpdatePanel ID="UpdatePanel8" runat="server">
                        <ContentTemplate>
                        <table style="height: 88px; width: 891px">
                            <tr>
                                <td>
                                    
                                            <asp:Label ID="lblNumber" runat="server" Text="Phone Number : " 
                                                CssClass="lblLabel"></asp:Label>
                                        </td>
                                        <td>
                                           
                                            
                                                    <asp:Label ID="lblNetworkPick" runat="server"></asp:Label>
                                               </ContentTemplate>
                            </asp:UpdatePanel> 
                        </td>
                                        <td> 
                                            <asp:TextBox ID="txtNumber" runat="server" Height="22px" Width="225px"></asp:TextBox>
                                            <cc1:FilteredTextBoxExtender ID="FilteredTextBoxExtender1" runat="server" 
                                                FilterType="Custom, Numbers" TargetControlID="txtNumber" ValidChars="()/+">
                                            </cc1:FilteredTextBoxExtender>
                                        </td>
                                        <td>
                                            <asp:Label ID="lblExample" runat="server" Text="Example: 1234567890" 
                                                Font-Bold="True"></asp:Label>
                                        </td>
                                        <td>
                                            <asp:Button ID="btnAddList" runat="server" Text="Add List" Height="25px" 
                                                Width="72px" />
                                        </td>
                                        </tr>
                                        </table>
                               
                        </asp:Panel>
                        </td>
                </tr>
                 
               <tr>
                    <td><asp:UpdatePanel ID="UpdatePanel1" runat="server">
                        <ContentTemplate>
                         <asp:Label ID="lblContactList" runat="server" Text="Contact List :" 
                                CssClass="lblLabel"></asp:Label>
                               </ContentTemplate>
                            </asp:UpdatePanel>
                    </td>
                    <td colspan="2">
                        <asp:Panel ID="Panel3" runat="server" Height="250px" 
                                     Width="567px">
                                        <asp:ListBox ID="lstContactList" runat="server" Height="223px" 
                                            SelectionMode="Single" Width="271px"></asp:ListBox>
                                            <br />
                                            <asp:Button 
                                            ID="btnRemove" runat="server" Text="Remove" /><br />
                                            <asp:Label ID="lblCountList" runat="server" Text="" Font-Bold="True"></asp:Label>
                                        </asp:Panel>
                        </td>
                </tr>
                
               <tr>
                    <td>
                    </td>
                    <td colspan="2" >
                            
                    <asp:Panel ID="Panel2" runat="server">
                    <asp:UpdatePanel ID="UpdatePanel2" runat="server">
                        <ContentTemplate>
                            <asp:Button ID="btnImport" runat="server" Text="Import" 
                                Style="  font-size: 12px; font-family: Arial narrow; width: 60px; height: 32px;" />
                            <asp:Button ID="btnEHR" runat="server" Text="eHR" Height="32px" Width="60px" />
                            <asp:Button ID="btnTPWBBS" runat="server" Text="BBS" Width="60px" 
                                Height="32px" />
                                </ContentTemplate>
                            </asp:UpdatePanel>
                        </asp:Panel>
                    </td>
                </tr>
                <tr>
                    <td >
                   
                    </td>
                    <td  colspan="2">
                            
                     &nbsp;</td>
                </tr>
               <tr>
                    <td >
                        &nbsp;</td>
                    <td  colspan="2" >
                            
                       <asp:Button ID="btnNew" runat="server" Text="New" Height="28px" Width="60px" />
                        <asp:Button ID="btnAdd" runat="server" Text="Save" Height="28px" Width="60px" />
                        <asp:Button ID="btnDelete" runat="server" Text="Delete" Height="28px" 
                            Width="60px" />
                            <asp:Button ID="btnCancel" runat="server" Text="Cancel" Width="60px" 
                            Height="28px" OnClick="btnCancel_Click" />
                    </td>
                </tr>
                <tr>
                    <td >
                        </td>
                    <td  colspan="2">
                            <asp:UpdatePanel ID="UpdatePanel4" runat="server">
                            <ContentTemplate>
                                 <asp:Label ID="lblErrMsg" runat="server" Font-Bold="True" ForeColor="Red"></asp:Label>
                                <br />
                                 <asp:Label ID="lblSuccessMsg" runat="server" Font-Bold="True" 
                                    ForeColor="#0066FF"></asp:Label>
                        </ContentTemplate>
                            </asp:UpdatePanel>
                        </td>
                </tr>
            </table>
            </div>
            </div>
            
    <script type="text/javascript">

var prm = Sys.WebForms.PageRequestManager.getInstance();
prm.add_endRequest(function(sender, args) {

    var tgl = $("input[type='checkbox']");
    $(tgl).each(function(i){
        if($(this).is(':checked')){
            $('#tr_dtl'+i).css('background','#E9FB92');
        }else{
            $('#tr_dtl' +i).css('background','');
        }
    });

    $(document).ready(function() {
      var tgl = $("input[type='checkbox']");
      $(tgl).click(function(e){
          var i = this.id.replace('tgl','');

          if($(this).is(':checked')){
            $('#tr_dtl'+i).css('background','#E9FB92');
          }else{
            $('#tr_dtl' + i).css('background','');
          }
      });          

    });

});

</script>
</asp:Content>
