<%@ Page Language="VB" AutoEventWireup="false" MasterPageFile="~/CRM/CRMHome.master"
    CodeBehind="CRMHoliday.aspx.vb" Inherits="CRM_CRMHoliday" trace="false" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="Server" EnableViewState="true">

</asp:Content>
<asp:Content ID="Content2" runat="server" ContentPlaceHolderID="ContentPlaceHolder1"
    EnableViewState="true">
     
       <asp:UpdatePanel ID="UpdatePanel1" runat="server">
            <ContentTemplate>
        <div class="crmcontent">
            <table class="crmtable" >
                <tr>
                    <td class="crmtd1">
                        Hospital
                    </td>
                    <td style="width: 15%;">
                     <asp:DropDownList ID="ddlClinic" runat="server" CssClass="Mandatory" AutoPostBack="True"  Style="width: 90%;">                    </asp:DropDownList>
                          
             </td>
        <td class=" crmtd1 " style="width:10%">
            Year
        </td><td style="width:10%">
                  <asp:DropDownList ID="ddlyear" runat="server" CssClass="Mandatory" AutoPostBack="True"  Style="width: 90%;">
                    </asp:DropDownList>
              
                    </td>
                    <td class="  " style="width: 25%; text-align: right">
                        <asp:ImageButton ID="imbtnback" runat="server" ImageUrl="img/MoveBack.png" CssClass=" NewButton CrmMoveBack  " />
                    </td>
                </tr>
                <tr>
                    <td colspan="5">
                        <div id="CRMHolidayDtls" class="crmtablediv " runat="server"></div>
                        </td>
                    </tr>
                </table>
                <div id="divBackground" class="BGDiv" style="display: none; height: 690px; margin-top: -50%" runat="server">
                </div>


                <div id="AddHolidayDiv"  class="LGShadow LGBorder crmaddeptdiv  EntryDiv" runat="server">
                    <div id="DivRightCloseButton1" class="DivRightCloseBtn ">
                        <img src="../Img/whiteclose.png" id="btnDialogClose" class="DialogClosebtn " title="Close" />
                    </div>
                    <div class='crmtitle CRMColor ' id="divTitle" runat="server">
                       Add Hospital Holidays
                    </div>
                        <table style="margin: auto; width: 100%;height: 220px;">
                            <tr>
                                <td>
                                    Hospital
                                </td>
                                <td>
                                    <asp:DropDownList ID="ddlhospital" runat="server" CssClass="Mandatory"  Style="width: 90%;">
                                    </asp:DropDownList>
                                </td>
                              
                            </tr>
                           
                            <tr>
                                <td>
                                 Date
                                </td>
                             
                                <td>
                                    <input type="text" class=" Mandatory" id="txtdate" runat="server"  style="width: 90%" maxlength="200" />
                                     
                                </td>
                            </tr>
                            <tr>
                                <td>
                                    Description
                                </td>
                                <td>
                                    <textarea style="width: 90%;" id="txtHolidayDesc" runat="server" maxlength="250" class=" "></textarea>
                                </td>
                            </tr>
                           
                            <tr style="text-align: right">
                                <td>
                                    <input type="hidden" id="hdnhocdatemode" runat="server" value="0">
                                          <input type="hidden" id="hdhocdescmode" runat="server" value="0">
                                    <input type="hidden" id="hdflag" runat="server" value="0">
 <input type="hidden" id="hddefaulthocode" runat="server" value="">

                                </td>
                                <td>
                                    <asp:Button ID="btnSave" runat="server"  CssClass="NewButton" Style="margin-right: 5px; width: 60px;" Text=" Save " ToolTip="Save" />
                                    <asp:Button ID="btClose" runat="server"  CssClass="NewButton" Style="margin-right: 5px; width: 60px;" Text="Close" ToolTip="Close" />

                                </td>

                            </tr>

                        </table>
                        <input type="button" id="BTedit" runat="server" class="NewButton" title="Edit" style="margin-right: 5px; width: 60px; display: none" />
   <input type="button" id="BTdelete" runat="server" class="NewButton" title="Delete" style="margin-right: 5px; width: 60px; display: none" />

                    </div>


                </div>


                </div>


                    </table> 
                </ContentTemplate>
        </asp:UpdatePanel>
          </div> 
</asp:Content>
