<%@ Page Language="VB" AutoEventWireup="false" CodeFile="ActivityMassUpdate.aspx.vb" Inherits="ActivityMassUpdate" %>
<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">
<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title>Mass Update</title>
    <style type="text/css">
        html, body, form
        {
            height: 100%;
            margin: 0px;
            padding: 0px:;
        }
        /** Columns */
        .rsbHeader ul,
        .rsbListItem ul {
            margin: 0;
            padding: 0;
            width: 100%;
            display: inline-block;
            list-style-type: none;
        }
 
        .rsbHeader ul {
            padding-left:5px;
        }
 
        .col1,
        .col2 {
            margin: 0;
            padding: 0 5px 0 0;
            width: 110px;
            line-height: 14px;
            float: left;
        }
    </style>
    <script type="text/javascript" language="javascript">
        function getRadWindow() {
            var oWindow = null;
            if (window.radWindow) {
                oWindow = window.radWindow;
            } else if (window.frameElement.radWindow) {
                oWindow = window.frameElement.radWindow;
            }
            return oWindow;
        }
        function closeWindow() {
            getRadWindow().Close();
        }
    </script>
</head>
<body>
     <form id="form1" runat="server">
         <asp:HiddenField ID="hfAssignedTo" runat="server" />
         <asp:HiddenField ID="hfProject" runat="server" />
         <asp:HiddenField ID="hfVendor" runat="server" />
         <asp:HiddenField ID="hfPOClass" runat="server" />
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server">
        </telerik:RadScriptManager>
        <asp:Label ID="Label1" runat="server" Text="Selected Activities" />
        <telerik:RadSplitter Height="80%" ID="RadSplitter1" runat="server" Width="99%">
            <telerik:RadPane ID="RadPane1" runat="server" Width="40%">
                <telerik:RadGrid ID="RadGrid1" runat="server">
                </telerik:RadGrid>
            </telerik:RadPane>
            <telerik:RadSplitBar ID="RadSplitBar1" runat="server">
            </telerik:RadSplitBar>
            <telerik:RadPane ID="RadPane2" runat="server" Width="60%">
                <table cellspacing="2" cellpadding="1" border="0" style="padding-bottom:30px">
                    <tr>
                        <td align="right" class="ValroRixText" nowrap="nowrap">
                            Assigned To:
                        </td>
                        <td>
                            <telerik:RadSearchBox ID="RadSearchBoxAssignedTo" runat="server" DataSourceID="SqlAssignedToSource" 
                                DataTextField="FullName" DataValueField="UserID"
                                EmptyMessage="Type here to search for an Assigned To containing..." MaxResultCount="50"
                                MinFilterLength="2" ResolvedRenderMode="Classic" EnableAutoComplete="true" 
                                Width="300px" OnClientSearch="onAssignedToSearch">
                            </telerik:RadSearchBox>
                        </td>
                    </tr>
                    <tr>
                        <td nowrap="nowrap" class="ValroRixText" align="right">
                            Start Date/Time:
                        </td>
                        <td>
                            <telerik:RadDateTimePicker ID="dtpStartDateTime" runat="server" Width="300px">
                                <TimeView ID="TimeView1" Interval="00:15:00">
                                </TimeView>
                            </telerik:RadDateTimePicker>
                        </td>
                    </tr>
                    <tr>
                        <td align="right" class="ValroRixText" nowrap="nowrap">
                            Project/Opp:
                        </td>
                        <td>
                            <telerik:RadSearchBox ID="RadSearchBoxProject" runat="server" 
                                DataSourceID="SqlProjectSource" DataTextField="Code" DataValueField="Code" 
                                EmptyMessage="Type here to search for a Project containing..." MaxResultCount="50"
                                MinFilterLength="2" ResolvedRenderMode="Classic" EnableAutoComplete="true"
                                Width="300px" OnClientSearch="onProjectSearch">
                            </telerik:RadSearchBox>
                        </td>
                    </tr>
                    <tr>
                        <td></td>
                        <td></td>
                    </tr>
                </table>
                <div id="divPO" runat="server" Visible="false">
                    <fieldset>
                        <legend>Create PO from Activities</legend>
                        <table cellspacing="2" cellpadding="1" border="0" >
                            <tr>
                            <td><asp:Label ID="lblWarnAlreadyConverted" runat="server" style="color: red;" 
                                    Text="The following Activities have already been converted to a Purchase Order: "/>
                            </td>
                            </tr>
                            <tr>
                            <td><asp:Label ID="lblWarnAssignedTo" runat="server" style="color: red;" 
                                    Text="The selected Activities have different AssignedTo values"/>
                            </td>
                            </tr>
                            <tr>
                            <td><asp:Label ID="lblWarnProject" runat="server" style="color: red;" 
                                    Text="The selected Activities have different Projects"/>
                            </td>
                            </tr>
                            <tr>
                            <td><asp:CheckBox ID="cbxCreatePO" runat="server" Checked="false" 
                                    Text="Create one PO from all the activities." Enabled="False" /></td>
                            </tr>
                        </table>
                        <table cellspacing="2" cellpadding="1" border="0" >
                            <tr>
                                <td align="right" class="ValroRixText" nowrap="nowrap">
                                    Make it for Vendor:
                                </td>
                                <td>
                                    <telerik:RadSearchBox ID="RadSearchBoxVendor" runat="server" 
                                        DataSourceID="SqlPOVendorSource" DataTextField="DisplayName" DataValueField="ContactID" 
                                        EmptyMessage="Type here to search for a Vendor containing..." MaxResultCount="50"
                                        MinFilterLength="2" ResolvedRenderMode="Classic" EnableAutoComplete="true"
                                        Width="300px" Enabled="True" OnClientSearch="onVendorSearch">
                                        <DropDownSettings Height="400px">
                                            <HeaderTemplate>
                                            <ul>
                                                <li class="col1">ContactID</li>
                                                <li class="col2">DisplayName</li>
                                            </ul>
                                        </HeaderTemplate>
                                        <ItemTemplate>
                                            <ul>
                                                <li class="col1">
                                                    <%# DataBinder.Eval(Container.DataItem, "ContactID") %></li>
                                                <li class="col2">
                                                    <%# DataBinder.Eval(Container.DataItem, "DisplayName") %></li>
                                            </ul>
                                        </ItemTemplate>
                                        </DropDownSettings>
                                    </telerik:RadSearchBox>
                                </td>
                            </tr>
                            <tr>
                                <td align="right" class="ValroRixText" nowrap="nowrap">
                                    Class:
                                </td>
                                <td>
                                    <telerik:RadSearchBox ID="RadSearchBoxPOClass" runat="server" 
                                        DataSourceID="SqlPOClassSource" DataTextField="ClassDescription" DataValueField="ClassCode" 
                                        EmptyMessage="Type here to search for a Class containing..." MaxResultCount="50"
                                        MinFilterLength="2" ResolvedRenderMode="Classic" EnableAutoComplete="true"
                                        Width="300px" OnClientSearch="onPOClassSearch">
                                    </telerik:RadSearchBox>
                                </td>
                            </tr>
                        </table>
                        
                    </fieldset>
                </div>
            </telerik:RadPane>
        </telerik:RadSplitter>
        <table cellspacing="2" cellpadding="1" border="0" width="99%">
            <tr>
                <td style="width: 40%;">
                    <asp:Label ID="lblMessage" runat="server" />
                </td>
                <td align="right" style="width: 60%;">
                    <asp:Button ID="btnUpdate" runat="server" Text="Update All Selected Activities" 
                        OnClientClick="confirmAspButton(this); return false;" OnClick="btnUpdate_Click" />
                    <telerik:RadButton ID="btnClose" runat="server" Text="Close" 
                        OnClientClicked="closeWindow" AutoPostBack="false" UseSubmitBehavior="False" 
                        CausesValidation="False" RegisterWithScriptManager="False">
                    </telerik:RadButton>
                </td>
            </tr>
        </table>
        <asp:SqlDataSource ID="SqlPOVendorSource" runat="server" 
            SelectCommand="SELECT ContactID, DisplayName FROM Results_Contacts">
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="SqlPOClassSource" runat="server" 
            SelectCommand="SELECT ClassCode, ClassDescription FROM Lookup_Class">
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="SqlAssignedToSource" runat="server" 
            SelectCommand="SELECT UserID, FullName,IncludeInLookupList FROM SecUsers WHERE (IncludeInLookupList = 'Y') ORDER By UserID">
        </asp:SqlDataSource>
        <asp:SqlDataSource ID="SqlProjectSource" runat="server" 
            SelectCommand="SELECT Code FROM Results_Projects WHERE ExcludeFromList = 'N'">
        </asp:SqlDataSource>
        <telerik:RadWindowManager ID="RadWindowManager1" runat="server" EnableShadow="True">
        </telerik:RadWindowManager>
    </form>
</body>
</html>
