<%@ Page Language="C#" %>
<%@ Import Namespace="Infragistics.Web.UI.ListControls" %>
<script runat="server">
	void Page_Load(object sender, EventArgs e)
	{
		if (IsPostBack)
		{
			posted.Text = Server.HtmlEncode(string.Format("Date: {0:yyyy-MM-dd}; text: {1}", chooser.Value, text.Text));
			return;
		}
		var pictures = new[] { new { Url = "a.gif" }, new { Url = "b.gif" } };
		((ImageItemBinding)viewer.ItemBinding).ImageUrlField = "Url";
		viewer.DataSource = grid.DataSource = pictures;
		viewer.DataBind();
		grid.DataBind();
		tree.Nodes.Add("Root").Nodes.Add("Leaf");
	}
</script>
<html>
<head runat="server"><title>Web controls</title></head>
<body>
<form id="form1" runat="server">
	<asp:ScriptManager ID="manager" runat="server"/>
	<ig:WebDateChooser ID="chooser" runat="server"/>
	<ig:WebCombo ID="combo" runat="server"/>
	<ig:WebTextEdit ID="text" runat="server"/>
	<ig:UltraWebListbar ID="listbar" runat="server">
		<Groups><ig:Group Text="Mail"><Items><ig:Item Text="Inbox"/><ig:Item Text="Sent"/></Items></ig:Group></Groups>
	</ig:UltraWebListbar>
	<ig:WebImageViewer ID="viewer" runat="server"/>
	<ig:WebDataGrid ID="grid" runat="server"/>
	<ig:WebDataTree ID="tree" runat="server"/>
	<ig:WebSlider ID="slider" runat="server"/>
	<ig:WebSplitter ID="splitter" runat="server"><Panes>
		<ig:SplitterPane><Template>left</Template></ig:SplitterPane>
		<ig:SplitterPane><Template>right</Template></ig:SplitterPane>
	</Panes></ig:WebSplitter>
	<ig:WebDialogWindow ID="dialog" runat="server"><ContentPane><Template>dialog</Template></ContentPane></ig:WebDialogWindow>
	<asp:Button ID="send" runat="server" Text="Post back"/>
	<asp:Label ID="posted" runat="server"/>
</form>
</body>
</html>
