<%@ Page Title="" Language="VB" MasterPageFile="~/Results.master" AutoEventWireup="false" CodeFile="RENVAREL_Documents.aspx.vb" Inherits="RENVAREL_Documents" %>
<%@ Register assembly="Telerik.Web.UI, Version=2017.3.913.45, Culture=neutral, PublicKeyToken=121fae78165ba3d4" namespace="Telerik.Web.UI" tagprefix="telerik" %>

<asp:Content ID="Content1" ContentPlaceHolderID="head" runat="server">
</asp:Content>
<asp:Content ID="Content2" ContentPlaceHolderID="ContentPlaceHolder1" Runat="Server">
    <style type="text/css">
            .myClass:hover
        {
            opacity:0.6;
            filter:alpha(opacity=60); 
        }
        .list
        {
            max-width: 900px;
        }
 
        .selected
        {
            position: absolute;
            top: 2px;
            cursor: pointer;
        }
 
        .demo-container 
        {
            max-width: 856px;
        }
        span.RadButton_Silk.rbSkinnedButton, span.RadButton_Silk.rbVerticalButton {
            margin-left: 7px;
        }
    </style>
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
        <script type="text/javascript">
            function pageLoad() {
                listView = $find("<%= RadListView1.ClientID %>");
            }

            var listView = null;
            function ToggleSelection(command, itemIndex) {
                listView.fireCommand(command, itemIndex);
            }
        </script>
    </telerik:RadCodeBlock>

    <div class="demo-container">
        <telerik:RadAjaxLoadingPanel ID="RadAjaxLoadingPanel1" runat="server" MinDisplayTime="200">
        </telerik:RadAjaxLoadingPanel>
        <telerik:RadButton runat="server" 
            ID="Button1" RenderMode="Lightweight" 
            Text="Download selected images" OnClick="Button1_Click" >
        </telerik:RadButton>
        <telerik:RadButton runat="server" 
            ID="Button2" RenderMode="Lightweight" 
            Text="Download all images" OnClick="Button2_Click" >
        </telerik:RadButton>
        <telerik:RadAjaxPanel runat="server" 
            ID="RadAjaxPanel1" 
            LoadingPanelID="RadAjaxLoadingPanel1" CssClass="list" >
            <br />
            <telerik:RadListView ID="RadListView1" runat="server" 
                AllowPaging="true" 
                AllowMultiItemSelection="True" PageSize="10" DataKeyNames="Id"
                OnNeedDataSource="RadListView1_NeedDataSource">
                <LayoutTemplate>
                    <div class="list">
                        <div style="clear: both;">
                        </div>
                        <asp:Panel runat="server" ID="itemPlaceholder">
                        </asp:Panel>
                        <div style="clear: both;">
                        </div>
                    </div>
                </LayoutTemplate>
                <ItemTemplate>
                    <div style="float: left; margin: 5px; padding: 2px; position: relative; background: #eeeeee;"
                        class="myClass" onclick='ToggleSelection("Select", "<%# Convert.ToString(Container.DataItemIndex, CultureInfo.CurrentCulture) %>");'>
                        <telerik:RadBinaryImage style="cursor: pointer; display: block;" runat="server" ID="RadBinaryImage1"
                            Height="200" Width="200" ResizeMode="Fit" DataValue='<%# Eval("Data") %>' AlternateText='<%# Convert.ToString(Eval("Name"), CultureInfo.CurrentCulture) %>'
                            ToolTip='<%# Convert.ToString(Eval("Name"), CultureInfo.CurrentCulture) %>' />
                    </div>
                </ItemTemplate>
                <SelectedItemTemplate>
                    <div style="float: left; margin: 5px; padding: 2px; position: relative; background: #eeeeee;"
                        onclick='ToggleSelection("Deselect","<%# Convert.ToString(Container.DataItemIndex, CultureInfo.CurrentCulture) %>");'>
                        <telerik:RadBinaryImage style="cursor: pointer; display: block;" runat="server" ID="RadBinaryImage1"
                            Height="200" Width="200" ResizeMode="Fit" DataValue='<%# Eval("Data") %>' AlternateText='<%# Convert.ToString(Eval("Name"), CultureInfo.CurrentCulture) %>'
                            ToolTip='<%# Convert.ToString(Eval("Name"), CultureInfo.CurrentCulture) %>' />
                        <asp:Image runat="server" ID="Image1" CssClass="selected" ImageUrl="~/IMAGES/selected_img.png" AlternateText="Selected item" />
 
                    </div>
                </SelectedItemTemplate>
            </telerik:RadListView>
        </telerik:RadAjaxPanel>
    </div>

</asp:Content>
