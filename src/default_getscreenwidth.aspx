<%@ Page Language="VB" AutoEventWireup="false" CodeBehind="default_getscreenwidth.aspx.vb" Inherits="hosts_default_getscreenwidth" ViewStateEncryptionMode="Always" EnableViewStateMac="true" EnableSessionState="True" %>

<!DOCTYPE html PUBLIC "-//W3C//DTD XHTML 1.0 Transitional//EN" "http://www.w3.org/TR/xhtml1/DTD/xhtml1-transitional.dtd">

<html xmlns="http://www.w3.org/1999/xhtml">
<head runat="server">
    <title></title>
<asp:Literal ID="litHead" runat="server" />
    <script type="text/javascript" language="javascript">

        function GetScreenWidth() {
            var HostID = '<%= HttpUtility.JavaScriptStringEncode(Convert.ToString(Session("HostID")))%>';
            var HostFolder = '<%= HttpUtility.JavaScriptStringEncode(Convert.ToString(Session("HostFolder")))%>';
            var sortSeed = '<%= HttpUtility.JavaScriptStringEncode(Request.QueryString("SortSeed"))%>';
            var hostName = '<%= HttpUtility.JavaScriptStringEncode(Convert.ToString(Session("HostNameForTab")))%>';

            if (sortSeed != "") {
                // get the position that user may have been in prior to moving record
                var currentRow = window.opener.parent.document.getElementById(sortSeed).rowIndex;
                var windowSize = 60; // default value
                
                if (window.opener.document.body.scrollHeight == window.opener.document.documentElement.clientHeight)
                    var windowSize = 43; 

                var centerRow = Math.floor(windowSize / 2);

                // if the replace row is already within our scroll view, then do no more, otherwise, replace it two rows down to fit within view
                if ((currentRow == 0) || ((currentRow + centerRow) > (16 + windowSize))) {
                    // we want to move 3 rows down so that the moved record is in our view space, before we try scrolling to the moved record ID value.
                    window.opener.location.href = "default.aspx?rbHostsDefault=1&rbHostsDefault=0&ScrollPosition=hosts&MoveRowDown=" + (centerRow + 3);
                }
                else {
                    // else just refresh, as there is no scrolling required to get the moved record into view
                    window.opener.location.href = "default.aspx?rbHostsDefault=1&rbHostsDefault=0&ScrollPosition=hosts";
                }
            }
            else {
                if (hostName == "") {
                    if (HostFolder == "True") {
                        window.opener.location.href = "default.aspx?rbHostsDefault=1&HostID=" + HostID + "&HostFolderID=" + HostID + "&HostFolder=True" + "&ScreenWidth=" + screen.width + "&ScrollPosition=hosts";
                    }
                    else {
                        window.opener.location.href = "default.aspx?rbHostsDefault=0&HostID=" + HostID + "&HostFolder=False" + "&ScreenWidth=" + screen.width + "&ScrollPosition=hosts";
                    }
                }
                else {
                    if (HostFolder == "True") {
                        window.opener.location.href = "default.aspx?rbHostsDefault=1&HostID=" + HostID + "&HostFolderID=" + HostID + "&HostFolder=True" + "&ScreenWidth=" + screen.width + "&TabLink=" + HostID + "&ScrollPosition=hosts";
                    }
                    else {
                        window.opener.location.href = "default.aspx?rbHostsDefault=0&HostID=" + HostID + "&HostFolder=False" + "&ScreenWidth=" + screen.width + "&TabLink=" + HostID + "&ScrollPosition=hosts";
                    }
                }
            }

            if (('<%= HttpUtility.JavaScriptStringEncode(Request.QueryString("ViewHostFolder"))%>') == "true") {

            }

            self.close();
        }
    </script>
</head>
<body onload="GetScreenWidth()">
    <form id="form1" runat="server">
    <div>
    
    </div>
    </form>
</body>
</html>
