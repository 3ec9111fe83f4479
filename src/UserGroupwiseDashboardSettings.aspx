<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="UserGroupwiseDashboardSettings.aspx.vb"
    Inherits="Radiology_UserGroupwiseDashboardSettings" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
    <link rel="shortcut icon" href="../Img/favicon.ico" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <link href="../CSS/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/NSStyle.css" rel="stylesheet" type="text/css" />
    <link href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" rel="stylesheet" />
    <script type="text/javascript">
        function ShowError(type, text) {
            alert(type + ': ' + text);
        }
        function CheckAll(chk) {
            var boxes = document.getElementsByClassName('chkclass');
            for (var i = 0; i < boxes.length; i++) boxes[i].checked = chk.checked;
        }
    </script>
</head>
    <body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="scripmanager1" runat="server">
    </asp:ScriptManager>
                  <asp:UpdatePanel ID="UpdParameter" runat="server">
        <ContentTemplate>
            <div id="Conatiner" style="width: 100%; height: 100%; text-align: center; vertical-align: bottom; background-repeat: repeat-x">
                <br />
                <div align="center" id="Header" style="width: 98%; height: auto;">
                
                </div>
                <div class="imag" style="display: none">
                </div>
                <div align="center" id="TitleBar" style="width: 97.5%; height: 6%; color: Black;
                    vertical-align: middle; text-align: center;">
                    <div style="width: 25.3%; height: 100%; float: left;">
                        <table style="width: 100%; height: 100%">
                            <tr>
                            </tr>
                            <tr style="line-height: 25px">
                                <td align="right" style="width:50%;">
                                    <b>Users:</b>
                                    <asp:DropDownList ID="cmbUsers" runat="server" AutoPostBack="true" TabIndex="1">
                                    </asp:DropDownList>
                                </td>
                            </tr>
                        </table>
                    </div>
                </div>
                           <div id="tblHeaderdiv" runat="server" style="width: 97.5%; height:5%; color: Black; margin-left:0.7%;margin-top:1%;display:none; ">
                                    <table style="width: 100%; height: 100%">
                                        <tr>
                                        <td style="width: 5%;"></td>
                                            <td style="width: 69.9%;">
                                            <b>Group</b>
                                                </td>
                                            <td style="width: 10.5%;">
                                                <b>Dash Type</b>
                                            </td>
                                             <td style="width: 10.5%;">
                                               <b>Dimension</b>
                                            </td>
                                            <td style="width: 10.5%;">
                                                <b>Order</b> 
                                            </td>
                                            <td style="width: 7%;text-align: left;padding-left: 5px;">
                                                <input type="checkbox" id="chkAll" runat="server" onclick="CheckAll(this);" />&nbsp;<b>Active</b>
                                        </td>
                                    </tr>
                                </table>
                </div>
                      <div style="width: 98%; height: 94%; padding-left:2%; color: Black; margin-top: 1%; display:none;" id="divDash" runat="server">
                    <div style="width: 98%; max-height: 90%; overflow-y: auto; color: Black;">
                  
                       
 <asp:Repeater ID="RptDasboard" runat="server">
                            <HeaderTemplate>
                                
                            </HeaderTemplate>
                            <ItemTemplate>
                                <div style="width: 98%; margin-top: 12px;height:auto;color:#000;" class="LGShadow LGBorder">
                                    <table width="100%" border="0" cellpadding="0" cellspacing="0" style="text-align:center;font-size:15px;">
                                        <tr>
                                          <td style="width: 5%;">
                                                <%# Container.ItemIndex + 1%>
                                            </td>
                                             <td style="width: 44.5%;white-space: pre-line;" align="left">
                                            <span class="spnDisplayName"><%# Container.DataItem("DBC_DISPLAYNAME")%></span>
                                            <span class="spnDashNotes"><%# Container.DataItem("DBC_DASHBOARDNOTE")%></span>
                                                <input type="hidden" id="hiddbslno" runat="server" value='<%# Container.DataItem("DB_CODE")%>' />
                                            </td>
                                            <td style="width: 20.5%;">
                                                <select id="cmbType" runat="server" style="width:50%;">
                                                <option value="CO">Column Chart</option>
                                                <option value="PI">Pie Chart</option>
                                                <option value="DO">Doughnut Chart</option>
                                                </select>
                                            </td>
                                                <td style="width: 10.5%;">
                                                <select id="cmbDimension" runat="server">
                                                <option value="2D">2D</option>
                                                <option value="3D">3D</option>
                                                </select>
                                            </td>
                                          <td style="width: 10.5%;">
                                                <input type="text" id="txtOrder" runat="server" value='<%# Container.DataItem("DISPLAYORDER")%>'
                                                    style="width: 10%;text-align:right;" />
                                            </td>
                                           <td style="width: 7%;text-align: left;padding-left: 5px;">
                                                <input type="checkbox" class="chkclass" id="chkActive" runat="server" />
                                            </td>
                                        </tr>
                                    </table>
                                </div>
                            </ItemTemplate>
                            <FooterTemplate>
                            </FooterTemplate>
                        </asp:Repeater>
                               </div>
                        </div>
                <br />
                <br />
                <div id="Div1" style="width: 98%; height: auto; vertical-align: bottom;
                    text-align: center; margin-left: 1%;">
                    <div>
                      <input type="button" id="btnReset" runat="server" value=" Reset to Default " class="NewButton"
                            style="padding: 8px;
                        height: 37px; width: 110px;display:none;" />
                  <input type="button" id="btnSave" runat="server" value=" Save[Alt+S]  " class="NewButton" accesskey="S"
                            style="padding: 8px;
                        height: 37px; width: 110px;" />        
                                                     <input type="button" id="btnClose" runat="server" onclick="window.close();" accesskey="O" style="padding: 8px;
                        height: 37px; width: 110px;" value="Close [Alt+O]" class="NewButton" />
                                                                                   </div>
                </div>
                         </div>
                     </div>
                </div>
            </ContentTemplate>
        </asp:UpdatePanel>
     </form>
</body>
</html>
