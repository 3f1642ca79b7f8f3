// Stand-in for Telerik's grid: a table of bound columns over a data source. A click on a row posts back the
// command "RowClick" with the row. The rows (their text, data keys and selection) are kept in view state, so a
// grid that is bound once shows its rows on every postback.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Web;
using System.Web.UI;
using System.Web.UI.WebControls;

namespace Telerik.Web.UI
{
    public abstract class GridColumn
    {
        string uniqueName;

        public string HeaderText { get; set; } = "";
        public bool Visible { get; set; } = true;
        public string UniqueName { get { return uniqueName ?? DefaultName; } set { uniqueName = value; } }
        internal abstract string DefaultName { get; }
        internal abstract string Format(object dataItem);
    }

    /// <summary>A column that shows a field of each data item, formatted, HTML-encoded when HtmlEncode is set.</summary>
    public class GridBoundColumn : GridColumn
    {
        public string DataField { get; set; } = "";
        public string DataFormatString { get; set; } = "{0}";
        public bool HtmlEncode { get; set; }

        internal override string DefaultName { get { return DataField; } }

        internal override string Format(object dataItem)
        {
            object value = DataBinder.Eval(dataItem, DataField);
            string text = value == null ? "" : string.Format(DataFormatString, value);
            return HtmlEncode ? HttpUtility.HtmlEncode(text) : text;
        }
    }

    public class GridColumnCollection : Collection<GridColumn>
    {
        public GridColumn FindByUniqueName(string name)
        {
            return this.FirstOrDefault(c => c.UniqueName == name);
        }
    }

    public class GridItem
    {
        internal string[] Cells;
        bool selected;

        public int ItemIndex { get; internal set; }
        public GridTableView OwnerTableView { get; internal set; }

        /// <summary>One row at a time is selected: selecting a row clears the others.</summary>
        public bool Selected
        {
            get { return selected; }
            set
            {
                if (value) foreach (GridDataItem other in OwnerTableView.Items) other.selected = false;
                selected = value;
            }
        }
    }

    public class GridEditableItem : GridItem
    {
        public object GetDataKeyValue(string keyName)
        {
            return OwnerTableView.DataKeyValues[ItemIndex][keyName];
        }
    }

    public class GridDataItem : GridEditableItem { }

    public class GridDataItemCollection : IEnumerable<GridDataItem>
    {
        internal readonly List<GridDataItem> Items = new List<GridDataItem>();

        public int Count { get { return Items.Count; } }
        public GridDataItem this[int index] { get { return Items[index]; } }
        public IEnumerator<GridDataItem> GetEnumerator() { return Items.GetEnumerator(); }
        IEnumerator IEnumerable.GetEnumerator() { return Items.GetEnumerator(); }
    }

    /// <summary>The grid's rows and, for each row, its data keys by name.</summary>
    public class GridTableView
    {
        public GridDataItemCollection Items { get; } = new GridDataItemCollection();
        public List<Hashtable> DataKeyValues { get; } = new List<Hashtable>();
    }

    public class GridCommandEventArgs : EventArgs
    {
        public GridCommandEventArgs(GridItem item, string commandName)
        {
            Item = item;
            CommandName = commandName;
        }

        public GridItem Item { get; private set; }
        public string CommandName { get; private set; }
    }

    public delegate void GridCommandEventHandler(object sender, GridCommandEventArgs e);

    [ParseChildren(true), PersistChildren(false)]
    public class RadGrid : WebControl, IPostBackEventHandler
    {
        public object DataSource { get; set; }
        /// <summary>The data fields, separated by commas, that each row keeps as its keys.</summary>
        public string DataKeyNames { get; set; } = "";
        [PersistenceMode(PersistenceMode.InnerProperty)]
        public GridColumnCollection Columns { get; } = new GridColumnCollection();
        public GridTableView MasterTableView { get; } = new GridTableView();
        public GridDataItemCollection Items { get { return MasterTableView.Items; } }
        public List<GridDataItem> SelectedItems { get { return Items.Where(i => i.Selected).ToList(); } }
        /// <summary>
        /// Gives the indexes as ints; Telerik's SelectedIndexes holds them as strings.
        /// </summary>
        public List<int> SelectedIndexes { get { return SelectedItems.Select(i => i.ItemIndex).ToList(); } }

        public event GridCommandEventHandler ItemCommand;

        /// <summary>
        /// The key names come from one comma-separated string on the grid, split and trimmed here;
        /// Telerik takes DataKeyNames as a string array on the MasterTableView.
        /// </summary>
        string[] KeyNames { get { return DataKeyNames.Split(new[] { ',' }, StringSplitOptions.RemoveEmptyEntries).Select(k => k.Trim()).ToArray(); } }

        public override void DataBind()
        {
            OnDataBinding(EventArgs.Empty);
            Clear();
            if (DataSource == null) return;
            foreach (object dataItem in (IEnumerable)DataSource)
            {
                var keys = new Hashtable();
                foreach (string key in KeyNames) keys[key] = DataBinder.Eval(dataItem, key);
                Add(Columns.Select(c => c.Format(dataItem)).ToArray(), keys, false);
            }
        }

        void Clear()
        {
            Items.Items.Clear();
            MasterTableView.DataKeyValues.Clear();
        }

        void Add(string[] cells, Hashtable keys, bool selected)
        {
            Items.Items.Add(new GridDataItem { Cells = cells, ItemIndex = Items.Count, OwnerTableView = MasterTableView, Selected = selected });
            MasterTableView.DataKeyValues.Add(keys);
        }

        public void RaisePostBackEvent(string eventArgument)
        {
            string[] parts = eventArgument.Split('$');
            int index = int.Parse(parts[1]);
            if (index < Items.Count && ItemCommand != null) ItemCommand(this, new GridCommandEventArgs(Items[index], parts[0]));
        }

        protected override object SaveViewState()
        {
            object rows = Items.Select(i => new object[] { i.Cells, MasterTableView.DataKeyValues[i.ItemIndex], i.Selected }).ToArray();
            return new Triplet(base.SaveViewState(), rows, Columns.Select(c => c.Visible).ToArray());
        }

        protected override void LoadViewState(object savedState)
        {
            var state = (Triplet)savedState;
            base.LoadViewState(state.First);
            Clear();
            foreach (object[] row in (object[])state.Second) Add((string[])row[0], (Hashtable)row[1], (bool)row[2]);
            bool[] visible = (bool[])state.Third;
            for (int i = 0; i < visible.Length && i < Columns.Count; i++) Columns[i].Visible = visible[i];
        }

        protected override void OnPreRender(EventArgs e)
        {
            base.OnPreRender(e);
            Page.ClientScript.GetPostBackEventReference(this, "");
        }

        protected override void Render(HtmlTextWriter writer)
        {
            List<int> shown = Enumerable.Range(0, Columns.Count).Where(i => Columns[i].Visible).ToList();
            // Renders one plain table with the grid's ClientID; Telerik's RadGrid wraps its table
            // in a div with that ID and adds client script.
            writer.Write("<table id=\"{0}\" class=\"RadGrid\"><tr>", ClientID);
            foreach (int i in shown) writer.Write("<th>{0}</th>", HttpUtility.HtmlEncode(Columns[i].HeaderText));
            writer.Write("</tr>");
            foreach (GridDataItem item in Items)
            {
                // Every row here posts back RowClick when clicked; RadGrid does so only when
                // ClientSettings.EnablePostBackOnRowClick is set.
                writer.Write("<tr{0} onclick=\"{1}\">", item.Selected ? " class=\"selected\"" : "",
                    HttpUtility.HtmlAttributeEncode(Page.ClientScript.GetPostBackEventReference(this, "RowClick$" + item.ItemIndex)));
                foreach (int i in shown) writer.Write("<td>{0}</td>", item.Cells[i]);
                writer.Write("</tr>");
            }
            if (Items.Count == 0) writer.Write("<tr><td colspan=\"{0}\">No records to display.</td></tr>", Math.Max(shown.Count, 1));
            writer.Write("</table>");
        }
    }
}
