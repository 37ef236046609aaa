<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="loggedout.aspx.vb" Inherits="loggedout" ViewStateEncryptionMode="Always" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<%@ Register Assembly="Telerik.Web.UI" Namespace="Telerik.Web.UI" TagPrefix="telerik" %>

<html xmlns="http://www.w3.org/1999/xhtml">
<head id="Head1" runat="server">
<link href="~/images/favicon.ico" rel="shortcut icon" type="image/x-icon" />
<link href="~/App_Themes/stylesheet-8000.css" rel="stylesheet" type="text/css" />
<title></title>
    <asp:Literal ID="litHead" runat="server" />
    <telerik:RadCodeBlock ID="RadCodeBlock1" runat="server">
<script type="text/javascript">

    function pageLoad() {
        var myURL = '';
        var RemoteSiteLocationLogout = '<% =Session("RemoteSiteLocationLogout") %>';
          
        if (/\S/.test(RemoteSiteLocationLogout)) {
            myURL = RemoteSiteLocationLogout;
        }
        else {
            myURL = "<%= ResolveUrl("~/Login.aspx")%>";   
        }

        setTimeout(function () {
            window.top.location = myURL;
        }, 1000);

        return false;
    }
           
</script>
    </telerik:RadCodeBlock>
</head>
<body class="BaseColor">
    <form id="form1" runat="server">
    <telerik:RadScriptManager ID="RadScriptManager1" runat="server" AsyncPostBackTimeout="3600"></telerik:RadScriptManager>
    <!-- Animation Effects on the RadWindowManager caused fonts in IE to be a bit blurry, so I've had to remove - don't add back -->
    <telerik:RadWindowManager ID="PopupWindow" runat="server" Skin="Metro" VisibleStatusbar="false" Modal="false" 
                Behaviors="Resize, Move" VisibleTitlebar="true" 
                    ReloadOnShow="false" DestroyOnClose="True" ShowContentDuringLoad="false" 
                    KeepInScreenBounds="True">
    </telerik:RadWindowManager>
        
    <div>
    
    </div>
    </form>
</body>
</html>
