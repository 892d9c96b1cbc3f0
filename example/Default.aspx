<%@ Page %>
<%@ Register TagPrefix="RalleRia" Namespace="RalleRia.DHTMLTabs" Assembly="RalleRia" %>
<%@ Register TagPrefix="RalleRia" Namespace="RalleRia" Assembly="RalleRia" %>
<!DOCTYPE html>
<html>
<head>
    <title>RalleRia example</title>
</head>
<body>
    <form id="Form1" runat="server">
        <RalleRia:Tabs ID="Tabs1" runat="server">
            <RalleRia:TabPage Caption="Progress" runat="server">
                Build progress:
                <RalleRia:PercentageBar ID="Bar1" runat="server" Percentage="75" Width="120" Height="8" ForegroundColour="#3366cc" />
            </RalleRia:TabPage>
            <RalleRia:TabPage Caption="About" runat="server">
                RalleRia is a library of ASP.NET Web Forms server controls.
            </RalleRia:TabPage>
            <RalleRia:TabPage Caption="Contact" runat="server">
                Choose a tab, then press Submit: the page comes back on that tab.
            </RalleRia:TabPage>
        </RalleRia:Tabs>
        <asp:Button ID="Submit" runat="server" Text="Submit" />
    </form>
</body>
</html>
