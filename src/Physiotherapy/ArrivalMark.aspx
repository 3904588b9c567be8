<%@ Page Language="vb" AutoEventWireup="false" EnableSessionState="True"
    CodeBehind="ArrivalMark.aspx.vb" Inherits="Radiology_ArrivalMark" %>

<%@ Register Src="./../UserControl/Navigation.ascx" TagName="Navigation" TagPrefix="UcNaviagation" %>
<%@ Register Src="./../UserControl/footer.ascx" TagName="footer" TagPrefix="UcFooter" %>
<%@ Register Src="./../UserControl/ManageHeaders.ascx" TagName="Header" TagPrefix="UcHeader" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <meta charset="utf-8" />
    <title>Ellíder Physiotherapy Management System</title>
    <!-- <meta name="viewport" content="width=device-width, initial-scale=1.0" />-->
    <meta name="description" content="Ellíder CAS - Centralised Appointment System" />
    <meta name="author" content="Contoso Systems" />
    <link href='../CSS/bluestyle.css' rel="stylesheet" />
    <link href="../CSS/StyleForms.css" type="text/css" rel="stylesheet" />
    <link href="../css/EMRPatientRecord.css" rel="stylesheet" type="text/css" />
    <link href="../css/EMRStyle.css" rel="stylesheet" type="text/css" />
    <!-- Fav and touch icons -->
    <link rel="shortcut icon" href="../img/favicon.ico" />
    <link rel="stylesheet" href="../jqueryui/css/cupertino/jquery-ui-1.10.0.custom.css" />
    <script src="../Scripts/ArrivalMark.js" type="text/javascript"></script>
</head>
<body>
    <form id="form1" runat="server">
    <asp:ScriptManager ID="ScriptManager2" runat="server">
    </asp:ScriptManager>
    <asp:UpdateProgress ID="divLoadMessage" runat="server">
        <ProgressTemplate>
            <div class="divNormalMessage">
                Processing.. Please Wait...</div>
        </ProgressTemplate>
    </asp:UpdateProgress>
    <div id="divMessage" class="divNormalMessage" style="display: none">
    </div>
    <asp:UpdatePanel ID="UpdatePanel2" runat="server">
        <ContentTemplate>
            <div id="AppLeftDiv" style="width: 94%; height: 90%; padding: 2%;">
                
                    <h1 id="lblPatientID" runat="server" visible="true" class="AppStatus " style="padding-left: 15px; margin-top: 10px;">
                        </h1>
                    <div class="clear">
                    </div>
                <table width="100%" border="0" cellspacing="0" cellpadding="0" style="margin-top: 0px">
                    <tr>
                        <td>
                            <div id="AppLeftWeeks">
                                <table border="0" cellpadding="0" cellspacing="0" class="visitDetails">
                                    <tr>
                                        <td colspan="4">
                                            <b style=" font-size: 13px; margin-left: 8px;">Appointment No  : <asp:Label
                                                ID="txtName" runat="server"></asp:Label> </b>
                                        </td>
                                        <td style="text-align: left;">
                                        </td>
                                    </tr>
                                    <tr>
                                        <td style="width: 10%;text-align:right">
                                            Procedure :
                                        </td>
                                        <td>
                                            <asp:Label ID="txtProcName" runat="server"></asp:Label>
                                        </td>
                                        <td style="text-align: right; width: 10%;">
                                            Time Slot :
                                        </td>
                                        <td>
                                            <asp:Label ID="txtSlot" runat="server"></asp:Label>
                                        </td>
                                        <td></td>
                                    </tr>
                                    <tr>
                                        <td style="text-align:right">
                                            Doctor :
                                        </td>
                                        <td>
                                            <asp:Label ID="txtDoctor" runat="server"></asp:Label>
                        </td>
                    </tr>
                </table>
                <div class="clear">
                </div>
                <input type="hidden" id="hidPtno" runat="server" />
                <input type="hidden" id="hidappno" runat="server" />
                <input type="hidden" id="hidmachcode" runat="server"/>
                <input type="hidden" id="hidproccode" runat="server"/>
                <input type="hidden" id="hiddocode" runat="server" />
                            </div>
                        </td>
                    </tr>
                    <tr>
                        <td>
                            <div style=" float:left; width:100%; margin-top:5px;">
                            <div style="float:left;width:24%; font-size:larger; margin-top:7px;">ENTER BILL NO: </div><input type="text" class="txtbox" id="txtbillno" runat="server" style="width:33%;float:left;"/>
                        </td>
                        <td>&nbsp;</td>
                        <td><asp:Button CssClass = "WhiteButton" ID="BtnShowbill" Text="View Bill" runat="server" 
                                Style="float: none;" /></td>
                    </tr>
                    
                </table>
                <asp:Repeater ID="RptBillinginfo" runat="server">
                    <HeaderTemplate>
                        
                    </HeaderTemplate>
                    <ItemTemplate>
                        <tr style="background-color: #F7F7F7;">
                            <td style="width: 2%;">
                                <%#Container.DataItem("SLNO")%>
                            </td>
                            <td style="width: 35%;">
                                <%#Container.DataItem("PROCNAME")%>
                            </td>
                            <td style="width: 7%;text-align:center;">
                                <input type="checkbox" id="chksel" class="checkselect" onclick="mutex(this);" runat="server" />
                            </td>
                            <td style="width: 25%;">
                                <%#Container.DataItem("BILLNO")%>
                            </td>
                            <td style="width: 31%;">
                                <%#Container.DataItem("BILLDATE")%>
                                <input id="hidProCode" type="hidden" value='<%#Container.DataItem("PROCCODE")%>' runat="server" />
                                <input id="hidbillno" type="hidden" value='<%#Container.DataItem("BILLNO")%>' runat="server" />
                                <input id="hidBmcCnt" type="hidden" value='<%#Container.DataItem("BMC_CNT")%>' runat="server" />
                            </td>
                        </tr>
                    </ItemTemplate>
                    <FooterTemplate>
                        </table>
                    </FooterTemplate>
                </asp:Repeater>
                <div style="margin-top: 15%; text-align: center;">
                <div style="float:left;"><input id="chkemergency" type="checkbox" runat="server" />&nbsp;<label for="chkemergency"><strong>Emergency</strong></label></div>
                    <input id="hdnMode" type="hidden" runat="server" />
                    <asp:Button CssClass = "WhiteButton" ID="btnSaveArrived" Text="Mark As Arrived" runat="server" 
                        Style="float: none;" />
                </div>
            </div>
        </ContentTemplate>
    </asp:UpdatePanel>
    </form>
</body>
</html>
