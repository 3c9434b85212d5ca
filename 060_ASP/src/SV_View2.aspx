<%@ Page Language="VB" AutoEventWireup="false" CodeFile="SV_View2.aspx.vb" Inherits="BelnoRen_SV_View2" %>
<%@ Import Namespace="Microsoft.VisualBasic" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.1//EN" "http://www.w3.org/TR/xhtml11/DTD/xhtml11.dtd">
<html xmlns='http://www.w3.org/1999/xhtml'>
<head id="Head1" runat="server">

    <script type="text/javascript" src="../Scripts/JQuery/jquery-1.7.2.min.js"></script>

    <title>BelnoRen</title>
    <style type="text/css">
        #lblBelnoRen
        {
            color: #384e73;
            font-family: Arial;
            font-size: x-large;
            font-weight: bold;
            margin-left: 0px;
        }
        #lblRecordInfo
        {
            color: #384e73;
            font-size: large;
            margin-left: 0px;
        }
    </style>
</head>
<body>
    <form id="form1" runat="server">
        <telerik:RadScriptManager ID="RadScriptManager1" runat="server">
        </telerik:RadScriptManager>
        <telerik:RadFormDecorator ID="QsfFromDecorator" runat="server" DecoratedControls="All"
            EnableRoundedCorners="false" />
        <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">

            <script type="text/javascript">
                var uploadedFilesCount = 0;
                var isEditMode;
                function validateRadUpload(source, e) {
                    // When the RadGrid is in Edit mode the user is not obliged to upload file.
                    if (isEditMode == null || isEditMode == undefined) {
                        e.IsValid = false;

                        if (uploadedFilesCount > 0) {
                            e.IsValid = true;
                        }
                    }
                    isEditMode = null;
                }

                function OnClientFileUploaded(sender, args) {
                    uploadedFilesCount++;

                    var txbName = document.getElementById(window['txbName']);
                    if (txbName.value.length == 0) {
                        txbName.value = args.get_fileName();
                    }
                    var txbDescription = document.getElementById(window['txbDescription']);
                    if (txbDescription.value.length == 0) {
                        txbDescription.value = document.getElementById('lblRecordInfo').innerText;
                    }
                }

             
            </script>

        </telerik:RadCodeBlock>
        <div id="divHeader">
            <asp:Label ID="lblBelnoRen" runat="server" Text="BelnoRen Documents"></asp:Label><br />
            <br />
            <asp:Label ID="lblRecordInfo" runat="server" Text=""></asp:Label><br />
            <br />
        </div>
        <div runat="server" id="divCredentials">
            <asp:Label ID="lblCredentials" runat="server" Text="Login credentials required"></asp:Label><br />
            <br />
            <table>
                <tr>
                    <td>
                        <asp:Label ID="lblSVEmail" runat="server" Text="BelnoRen Email"></asp:Label>
                    </td>
                    <td>
                        <asp:TextBox ID="txtSVEmail" runat="server" Text=""></asp:TextBox>
                    </td>
                </tr>
                <tr>
                    <td>
                        <asp:Label ID="lblSVPin" runat="server" Text="BelnoRen PIN"></asp:Label>
                    </td>
                    <td>
                        <asp:TextBox ID="txtSVPin" runat="server" Text=""></asp:TextBox>
                    </td>
                    <td>
                        <asp:Button ID="cmdGetPin" runat="server" Text="Get PIN for above EMail Address" />
                    </td>
                </tr>
                <tr>
                    <td>
                        <asp:Button ID="CmdGo" runat="server" Text="Save and Proceed" CssClass="GoButton"
                            Height="26px" />
                    </td>
                    <td>
                    </td>
                </tr>
            </table>
        </div>
        <div runat="server" id="divMain">
            <div>
                <telerik:RadGrid ID="RadGrid1" runat="server" AllowPaging="False"
                    AllowSorting="True" AutoGenerateColumns="False" ShowStatusBar="true" GridLines="None"
                    OnItemCreated="RadGrid1_ItemCreated" OnInsertCommand="RadGrid1_InsertCommand"
                    OnNeedDataSource="RadGrid1_NeedDataSource" OnDeleteCommand="RadGrid1_DeleteCommand"
                    OnUpdateCommand="RadGrid1_UpdateCommand" OnItemCommand="RadGrid1_ItemCommand">
                    <ClientSettings EnablePostBackOnRowClick="True" />
                    <MasterTableView Width="100%" CommandItemDisplay="Top" DataKeyNames="Name,DownloadUri,DavUri">
                        <Columns>
                            <telerik:GridEditCommandColumn ButtonType="ImageButton" Visible="False">
                                <HeaderStyle Width="36px"></HeaderStyle>
                            </telerik:GridEditCommandColumn>
                            <telerik:GridButtonColumn ImageUrl="~/Images/openfile.gif" ButtonType="ImageButton"
                                CommandName="SVOpen">
                                <HeaderStyle Width="36px"></HeaderStyle>
                            </telerik:GridButtonColumn>
                            <telerik:GridTemplateColumn HeaderText="Name" UniqueName="Name" SortExpression="Name">
                                <ItemTemplate>
                                    <asp:Label ID="lblName" runat="server" Text='<%# Eval("Name") %>'></asp:Label>
                                </ItemTemplate>
                                <EditItemTemplate>
                                    <telerik:RadTextBox ID="txbName" runat="server" Text='<%# Eval("Name") %>'
                                        Width="200px">
                                    </telerik:RadTextBox>
                                    <asp:RequiredFieldValidator ID="Requiredfieldvalidator1" runat="server"
                                        ControlToValidate="txbName" ErrorMessage="Please enter a name" Display="Dynamic"
                                        SetFocusOnError="true" ForeColor="Red" />
                                </EditItemTemplate>
                                <HeaderStyle Width="20%" />
                            </telerik:GridTemplateColumn>
                            <telerik:GridTemplateColumn HeaderText="Description" UniqueName="Description" DataField="Description"
                                SortExpression="Description">
                                <ItemTemplate>
                                    <asp:Label ID="lblDescription" runat="server" Text='<%# TrimDescription(IIf(Eval("Description") IsNot DBNull.Value, Eval("Description"), String.Empty)) %>'></asp:Label>
                                </ItemTemplate>
                                <EditItemTemplate>
                                    <telerik:RadTextBox ID="txbDescription" runat="server" Text='<%# Eval("Description") %>'
                                        Width="300px" TextMode="MultiLine" Height="150px"></telerik:RadTextBox>
                                    <asp:RequiredFieldValidator ID="RequiredfieldvalidatorDescription" runat="server"
                                        ControlToValidate="txbDescription" ErrorMessage="Please enter a description"
                                        Display="Dynamic" SetFocusOnError="true" ForeColor="Red" />
                                </EditItemTemplate>
                                <HeaderStyle Width="50%" />
                                <ItemStyle VerticalAlign="Top" />
                            </telerik:GridTemplateColumn>
                            <telerik:GridTemplateColumn HeaderText="Size" UniqueName="Size" DataField="Size"
                                SortExpression="Size">
                                <ItemTemplate>
                                    <asp:Label ID="lblSize" runat="server" Text='<%# Eval("Size") %>'></asp:Label>
                                </ItemTemplate>
                                <HeaderStyle Width="125px" />
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn HeaderText="Uploaded" UniqueName="CreatedOn" DataField="CreatedOn"
                                DataFormatString="{0:g}" ReadOnly="True">
                                <HeaderStyle Width="125px" />
                                <ItemStyle Wrap="False" />
                            </telerik:GridBoundColumn>
                            <telerik:GridTemplateColumn HeaderText="File" UniqueName="Upload" Visible="False"
                                DataField="Data">
                                <EditItemTemplate>
                                    <telerik:RadAsyncUpload ID="AsyncUpload1" runat="server"
                                        MultipleFileSelection="Disabled" MaxFileInputsCount="1" OnFileUploaded="AsyncUpload1_FileUploaded">
                                    </telerik:RadAsyncUpload>
                                </EditItemTemplate>
                            </telerik:GridTemplateColumn>
                            <telerik:GridBoundColumn HeaderText="DownloadUri" UniqueName="DownloadUri" ReadOnly="True"
                                Visible="False" DataField="DownloadUri">
                            </telerik:GridBoundColumn>
                            <telerik:GridBoundColumn HeaderText="DavUri" UniqueName="DavUri" ReadOnly="True" Visible="False"
                                DataField="DavUri">
                            </telerik:GridBoundColumn>
                            <telerik:GridButtonColumn Text="Delete" CommandName="Delete" ButtonType="ImageButton">
                                <HeaderStyle Width="36px"></HeaderStyle>
                            </telerik:GridButtonColumn>
                        </Columns>
                        <EditFormSettings>
                            <EditColumn ButtonType="ImageButton">
                            </EditColumn>
                        </EditFormSettings>
                        <PagerStyle AlwaysVisible="True"></PagerStyle>
                    </MasterTableView>
                </telerik:RadGrid>
            </div>
        </div>
    </form>
</body>
</html>
