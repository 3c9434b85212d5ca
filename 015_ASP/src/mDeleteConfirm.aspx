<%@ Register TagPrefix="ComponentArt" Namespace="ComponentArt.Web.UI" Assembly="ComponentArt.Web.UI, Version=4.5.2004.119, Culture=neutral, PublicKeyToken=6e9a1c1840de4d4b" %>
<%@ Register TagPrefix="ComponentArt" Namespace="ComponentArt.Web.UI" Assembly="ComponentArt.Web.UI, Version=4.5.2004.119, Culture=neutral, PublicKeyToken=6e9a1c1840de4d4b" %>
<%@ Page Language="VB" CodeFile="mDeleteConfirm.aspx.vb" Inherits="Mobile_mDeleteConfirm" AutoEventWireup="false" EnableEventValidation="false" validateRequest="true" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
	
<head>
    <title></title>
</head>
<body>
    	<!-- Popup -->
		<div data-role="dialog" id="dlgConfirmation">
			<div data-role="header" data-theme="e">
				<h1>Delete Confirmation</h1>
			</div>
			<div data-role="content" data-theme="d">
				<h3>Are you sure you want to delete this item?</h3>
                <div class="ui-grid-a" style="text-align: center;">
                    <div class="ui-block-a">
                        <a href="#" data-role="button" data-rel="back" onClick="executeDelete()" data-theme="b">Delete</a>
                    </div>
                    <div class="ui-block-b">
                        <a href="#" data-role="button" data-rel="back" data-theme="c">Cancel</a>
                    </div>
                </div>
		    </div>
        </div>
		<!-- /Popup -->
</body>
</html>
