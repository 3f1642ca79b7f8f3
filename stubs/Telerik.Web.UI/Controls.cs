// Stand-in for Telerik UI for ASP.NET AJAX (third-party, not served by any registry): buttons, text box, tool
// bar, tree, the AJAX manager's alert, and the containers that the web console's pages declare. They render
// plain HTML; a click is an ordinary postback. The grid is in Grid.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    public class RadButton : Button { }

    public class RadTextBox : TextBox { }

    /// <summary>An AJAX control; this one has no AJAX, and its alert shows when the page loads.</summary>
    public class RadAjaxControl : WebControl
    {
        public void Alert(string message)
        {
            Page.ClientScript.RegisterStartupScript(typeof(RadAjaxControl), "alert", "alert(" + HttpUtility.JavaScriptStringEncode(message, true) + ");", true);
        }
    }

    public class RadAjaxManager : RadAjaxControl
    {
        protected override void OnInit(EventArgs e)
        {
            base.OnInit(e);
            Page.Items[typeof(RadAjaxManager)] = this;
        }

        /// <summary>The page's AJAX manager, or null.</summary>
        public static RadAjaxManager GetCurrent(Page page)
        {
            return (RadAjaxManager)page.Items[typeof(RadAjaxManager)];
        }

        protected override void Render(HtmlTextWriter writer) { }
    }

    // Containers and helpers that the pages declare but that take no part in a job here.
    public class RadAjaxManagerProxy : WebControl { }
    public class RadAjaxLoadingPanel : WebControl { }
    public class RadCodeBlock : WebControl { }
    public class RadFormDecorator : WebControl { }
    public class RadSplitter : WebControl { }
    public class RadPane : WebControl { }
    public class RadSplitBar : WebControl { }
    public class RadWindowManager : WebControl { }
    /// <summary>
    /// Telerik's RadWindow is a popup that stays hidden until script opens it or VisibleOnPageLoad
    /// is set. This one adds nothing to a plain WebControl: it has neither property and no popup
    /// behaviour.
    /// </summary>
    public class RadWindow : WebControl { }
    /// <summary>
    /// Telerik's RadMultiPage shows only the page view at its SelectedIndex. This one has no
    /// SelectedIndex and chooses no view.
    /// </summary>
    public class RadMultiPage : WebControl { }
    public class RadPageView : WebControl { }
    /// <summary>
    /// Telerik's RadTabStrip holds tabs and switches the RadMultiPage named by its MultiPageID.
    /// This one has neither tabs nor MultiPageID, so it switches nothing.
    /// </summary>
    public class RadTabStrip : WebControl { }
    /// <summary>
    /// Telerik's RadContextMenu opens on a right-click over its targets and raises ItemClick with a
    /// RadMenuEventArgs. This one has no items, targets or events.
    /// </summary>
    public class RadContextMenu : WebControl { }

    public class RadMenuItem
    {
        public string Value { get; set; }
    }

    public class RadMenuEventArgs : EventArgs
    {
        public RadMenuItem Item { get; set; }
    }

    public class RadToolBarItem : WebControl { }

    /// <summary>A tool bar button: a link to NavigateUrl, or a postback that raises the tool bar's ButtonClick.</summary>
    public class RadToolBarButton : RadToolBarItem
    {
        public string Text { get { return (string)ViewState["Text"] ?? ""; } set { ViewState["Text"] = value; } }
        public string NavigateUrl { get { return (string)ViewState["NavigateUrl"] ?? ""; } set { ViewState["NavigateUrl"] = value; } }
        public string Target { get { return (string)ViewState["Target"] ?? ""; } set { ViewState["Target"] = value; } }
        public string CommandName { get { return (string)ViewState["CommandName"] ?? ""; } set { ViewState["CommandName"] = value; } }
        public string CommandArgument { get { return (string)ViewState["CommandArgument"] ?? ""; } set { ViewState["CommandArgument"] = value; } }
    }

    public class RadToolBarEventArgs : EventArgs
    {
        public RadToolBarEventArgs(RadToolBarItem item) { Item = item; }
        public RadToolBarItem Item { get; private set; }
    }

    public delegate void RadToolBarEventHandler(object sender, RadToolBarEventArgs e);

    /// <summary>A row of buttons, its child controls.</summary>
    [ParseChildren(false), PersistChildren(true)]
    public class RadToolBar : WebControl, IPostBackEventHandler
    {
        public event RadToolBarEventHandler ButtonClick;

        IEnumerable<RadToolBarButton> Buttons { get { return Controls.OfType<RadToolBarButton>(); } }

        public void RaisePostBackEvent(string eventArgument)
        {
            RadToolBarButton button = Buttons.FirstOrDefault(b => b.ID == eventArgument);
            if (button != null && button.Enabled && ButtonClick != null) ButtonClick(this, new RadToolBarEventArgs(button));
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page.ClientScript.GetPostBackEventReference(this, "");
        }

        /// <summary>The address of a link: "~/" is the application's folder (Mono's ResolveUrl leaves an address
        /// with a colon in its query as it is).</summary>
        internal static string Resolve(Control control, string url)
        {
            return url.StartsWith("~/") ? HttpRuntime.AppDomainAppVirtualPath.TrimEnd('/') + url.Substring(1) : control.ResolveUrl(url);
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<div class=\"RadToolBar\">");
            foreach (RadToolBarButton button in Buttons.Where(b => b.Visible))
            {
                string href = button.NavigateUrl != "" ? Resolve(this, button.NavigateUrl) : "javascript:" + Page.ClientScript.GetPostBackEventReference(this, button.ID);
                if (!button.Enabled)
                    writer.Write("<span class=\"disabled\">{0}</span> ", HttpUtility.HtmlEncode(button.Text));
                else
                    writer.Write("<a id=\"{0}\" href=\"{1}\"{2}>{3}</a> ", button.ClientID, HttpUtility.HtmlAttributeEncode(href),
                        button.Target == "" ? "" : " target=\"" + HttpUtility.HtmlAttributeEncode(button.Target) + "\"", HttpUtility.HtmlEncode(button.Text));
            }
            writer.Write("</div>");
        }
    }

    public class RadTreeNode
    {
        internal RadTreeNode Parent;

        public RadTreeNode()
        {
            Nodes = new RadTreeNodeCollection(this);
        }

        public string Text { get; set; } = "";
        public string Value { get; set; } = "";
        public string NavigateUrl { get; set; } = "";
        public bool Expanded { get; set; }
        public bool Selected { get; set; }
        public RadTreeNodeCollection Nodes { get; private set; }

        /// <summary>The texts of the node and its parents, from the top: "Jobs/Payroll/Nightly".</summary>
        public string FullPath { get { return Parent == null ? Text : Parent.FullPath + "/" + Text; } }

        public void ExpandParentNodes()
        {
            for (RadTreeNode node = Parent; node != null; node = node.Parent) node.Expanded = true;
        }

        internal IEnumerable<RadTreeNode> SelfAndDescendants()
        {
            return new[] { this }.Concat(Nodes.SelectMany(n => n.SelfAndDescendants()));
        }

        // The node with its children, as view state keeps it.
        internal object Save()
        {
            return new object[] { Text, Value, NavigateUrl, Expanded, Selected, Nodes.Select(n => n.Save()).ToArray() };
        }

        internal static RadTreeNode Load(object state)
        {
            var fields = (object[])state;
            var node = new RadTreeNode { Text = (string)fields[0], Value = (string)fields[1], NavigateUrl = (string)fields[2], Expanded = (bool)fields[3], Selected = (bool)fields[4] };
            foreach (object child in (object[])fields[5]) node.Nodes.Add(Load(child));
            return node;
        }
    }

    public class RadTreeNodeCollection : IEnumerable<RadTreeNode>
    {
        readonly RadTreeNode owner;
        readonly List<RadTreeNode> nodes = new List<RadTreeNode>();

        internal RadTreeNodeCollection(RadTreeNode owner)
        {
            this.owner = owner;
        }

        public void Add(RadTreeNode node)
        {
            node.Parent = owner;
            nodes.Add(node);
        }

        public IEnumerator<RadTreeNode> GetEnumerator() { return nodes.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return nodes.GetEnumerator(); }
    }

    public class RadTreeNodeEventArgs : EventArgs
    {
        public RadTreeNodeEventArgs(RadTreeNode node) { Node = node; }
        public RadTreeNode Node { get; private set; }
    }

    public delegate void RadTreeViewEventHandler(object sender, RadTreeNodeEventArgs e);

    /// <summary>A tree of links: a node goes to its NavigateUrl, or posts back, is selected and raises NodeClick.
    /// The nodes are kept in view state, so they are built once.</summary>
    public class RadTreeView : WebControl, IPostBackEventHandler
    {
        readonly RadTreeNode root = new RadTreeNode();

        public RadTreeNodeCollection Nodes { get { return root.Nodes; } }

        public RadTreeNode SelectedNode { get { return Nodes.SelectMany(n => n.SelfAndDescendants()).FirstOrDefault(n => n.Selected); } }

        public event RadTreeViewEventHandler NodeClick;

        // A node's place: the positions of it and its parents among their siblings, "0_2_1".
        static string PathOf(RadTreeNode node)
        {
            return node.Parent.Parent == null ? node.Parent.Nodes.ToList().IndexOf(node).ToString() : PathOf(node.Parent) + "_" + node.Parent.Nodes.ToList().IndexOf(node);
        }

        public void RaisePostBackEvent(string eventArgument)
        {
            RadTreeNode node = root;
            foreach (string position in eventArgument.Split('_')) node = node.Nodes.ElementAt(int.Parse(position));
            foreach (RadTreeNode other in root.SelfAndDescendants()) other.Selected = false;
            node.Selected = true;
            if (NodeClick != null) NodeClick(this, new RadTreeNodeEventArgs(node));
        }

        protected override object SaveViewState()
        {
            return new Pair(base.SaveViewState(), root.Save());
        }

        protected override void LoadViewState(object savedState)
        {
            var pair = (Pair)savedState;
            base.LoadViewState(pair.First);
            foreach (RadTreeNode node in RadTreeNode.Load(pair.Second).Nodes.ToList()) Nodes.Add(node);
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page.ClientScript.GetPostBackEventReference(this, "");
        }

        protected override void Render(HtmlTextWriter writer)
        {
            writer.Write("<div id=\"{0}\" class=\"RadTreeView\">", ClientID);
            RenderNodes(writer, Nodes);
            writer.Write("</div>");
        }

        void RenderNodes(HtmlTextWriter writer, RadTreeNodeCollection nodes)
        {
            if (!nodes.Any()) return;
            writer.Write("<ul>");
            foreach (RadTreeNode node in nodes)
            {
                string href = node.NavigateUrl != "" ? RadToolBar.Resolve(this, node.NavigateUrl) : "javascript:" + Page.ClientScript.GetPostBackEventReference(this, PathOf(node));
                writer.Write("<li><a href=\"{0}\"{1}>{2}</a>", HttpUtility.HtmlAttributeEncode(href), node.Selected ? " class=\"selected\"" : "", HttpUtility.HtmlEncode(node.Text));
                RenderNodes(writer, node.Nodes);
                writer.Write("</li>");
            }
            writer.Write("</ul>");
        }
    }
}
