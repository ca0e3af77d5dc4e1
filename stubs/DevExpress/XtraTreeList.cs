// Stand-in for the DevExpress tree grid (DevExpress.XtraTreeList): a plain control that draws its
// columns and nodes as a grid, with only the members 001 calls. Nodes come from AppendNode or, once
// DataSource is set, from the rows of the bound DataView; each cell's colours come from the
// NodeCellStyle handlers, pictures (byte[] or Image values) are drawn squeezed into their cell.
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Data;
using System.Drawing;
using System.IO;
using System.Linq;
using System.Windows.Forms;
using DevExpress.Utils;
using DevExpress.XtraTreeList.Columns;
using DevExpress.XtraTreeList.Nodes;

namespace DevExpress.XtraTreeList
{
    /// <summary>
    /// Nodes are drawn one per row, with no indent, expand button or lines, and children of
    /// appended nodes are always shown, whereas DevExpress draws a collapsible tree. Scroll
    /// visibility, scroll step, print options, AutoWidth and the tooltip controller are stored but
    /// ignored.
    /// </summary>
    public enum ScrollVisibility { Never, Always, Auto }

    public enum HitInfoType { None, Cell, Column, Empty }

    public delegate void GetCustomNodeCellStyleEventHandler(object sender, GetCustomNodeCellStyleEventArgs e);

    public class GetCustomNodeCellStyleEventArgs : EventArgs
    {
        public GetCustomNodeCellStyleEventArgs(TreeListColumn column, TreeListNode node, AppearanceObject appearance)
        {
            Column = column;
            Node = node;
            Appearance = appearance;
        }

        public TreeListColumn Column { get; private set; }
        public TreeListNode Node { get; private set; }
        public AppearanceObject Appearance { get; private set; }
    }

    public class TreeListHitInfo
    {
        public TreeListColumn Column { get; internal set; }
        public TreeListNode Node { get; internal set; }
        public HitInfoType HitInfoType { get; internal set; }
    }

    public class TreeListAppearanceCollection
    {
        public AppearanceObject Empty { get; } = new AppearanceObject();
        public AppearanceObject HeaderPanel { get; } = new AppearanceObject();
    }

    public class TreeListOptionsView
    {
        public bool AutoWidth { get; set; } = true;
    }

    public class TreeListOptionsPrint
    {
        public bool AutoWidth { get; set; } = true;
    }

    public class TreeList : ScrollableControl, ISupportInitialize
    {
        private const int HeaderHeight = 20;
        private readonly List<TreeListNode> appendedNodes = new List<TreeListNode>();
        private object dataSource;

        public TreeList()
        {
            Columns = new TreeListColumnCollection(this);
            SetStyle(ControlStyles.OptimizedDoubleBuffer | ControlStyles.AllPaintingInWmPaint | ControlStyles.UserPaint | ControlStyles.ResizeRedraw, true);
            BackColor = Color.White;
        }

        public TreeListColumnCollection Columns { get; private set; }
        public TreeListAppearanceCollection Appearance { get; } = new TreeListAppearanceCollection();
        public TreeListOptionsView OptionsView { get; } = new TreeListOptionsView();
        public TreeListOptionsPrint OptionsPrint { get; } = new TreeListOptionsPrint();
        public ToolTipController ToolTipController { get; set; }
        public ScrollVisibility HorzScrollVisibility { get; set; }
        public ScrollVisibility VertScrollVisibility { get; set; }
        public int HorzScrollStep { get; set; }
        public int RowHeight { get; set; } = 18;

        public event GetCustomNodeCellStyleEventHandler NodeCellStyle;

        /// <summary>
        /// A DataView (or DataTable) whose rows become the nodes; columns read the field named by
        /// their FieldName.
        /// </summary>
        public object DataSource
        {
            get { return dataSource; }
            set { dataSource = value; Relayout(); }
        }

        /// <summary>All nodes in display order: bound rows, or the appended nodes depth first.</summary>
        IList<TreeListNode> AllNodes
        {
            get
            {
                DataView view = dataSource as DataView ?? (dataSource as DataTable)?.DefaultView;
                if (view != null)
                    return view.Cast<DataRowView>().Select(r => new TreeListNode(this, r, null)).ToList();
                List<TreeListNode> all = new List<TreeListNode>();
                foreach (TreeListNode node in appendedNodes.Where(n => n.ParentNode == null))
                    AddWithChildren(node, all);
                return all;
            }
        }

        private void AddWithChildren(TreeListNode node, List<TreeListNode> all)
        {
            all.Add(node);
            foreach (TreeListNode child in node.Nodes)
                AddWithChildren(child, all);
        }

        public void BeginInit()
        {
        }

        public void EndInit()
        {
            Relayout();
        }

        /// <summary>
        /// Does nothing here; DevExpress resizes the columns to fit their contents.
        /// </summary>
        public void BestFitColumns()
        {
        }

        public void ClearNodes()
        {
            appendedNodes.Clear();
            Relayout();
        }

        public TreeListNode AppendNode(object nodeData, TreeListNode parentNode)
        {
            TreeListNode node = new TreeListNode(this, (object[])nodeData, parentNode);
            appendedNodes.Add(node);
            if (parentNode != null)
                parentNode.Nodes.Add(node);
            Relayout();
            return node;
        }

        public TreeListHitInfo CalcHitInfo(Point pt)
        {
            TreeListHitInfo info = new TreeListHitInfo { HitInfoType = HitInfoType.None };
            int x = pt.X - AutoScrollPosition.X;
            int y = pt.Y - AutoScrollPosition.Y;
            int left = 0;
            foreach (TreeListColumn column in VisibleColumns())
            {
                if (x >= left && x < left + column.Width)
                    info.Column = column;
                left += column.Width;
            }
            if (info.Column == null)
                return info;
            if (y < HeaderHeight)
            {
                info.HitInfoType = HitInfoType.Column;
                return info;
            }
            IList<TreeListNode> nodes = AllNodes;
            int row = (y - HeaderHeight) / RowHeight;
            if (row < nodes.Count)
            {
                info.Node = nodes[row];
                info.HitInfoType = HitInfoType.Cell;
            }
            else
                info.HitInfoType = HitInfoType.Empty;
            return info;
        }

        internal void Relayout()
        {
            AutoScrollMinSize = new Size(VisibleColumns().Sum(c => c.Width), HeaderHeight + AllNodes.Count * RowHeight);
            Invalidate();
        }

        private IEnumerable<TreeListColumn> VisibleColumns()
        {
            return Columns.Where(c => c.Visible && c.VisibleIndex >= 0).OrderBy(c => c.VisibleIndex);
        }

        protected override void OnPaint(PaintEventArgs e)
        {
            Graphics g = e.Graphics;
            g.Clear(Appearance.Empty.Options.UseBackColor ? Appearance.Empty.BackColor : BackColor);
            g.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y);
            Font headerFont = Appearance.HeaderPanel.Font ?? Font;
            IList<TreeListNode> nodes = AllNodes;
            int left = 0;
            foreach (TreeListColumn column in VisibleColumns())
            {
                Rectangle header = new Rectangle(left, 0, column.Width, HeaderHeight);
                g.FillRectangle(SystemBrushes.Control, header);
                g.DrawRectangle(SystemPens.ControlDark, header);
                // Headers use only the HeaderPanel font; the panel's colours and each column's
                // AppearanceHeader, which DevExpress applies, are ignored.
                TextRenderer.DrawText(g, column.Caption, headerFont, header, ForeColor,
                    TextFormatFlags.HorizontalCenter | TextFormatFlags.VerticalCenter | TextFormatFlags.EndEllipsis);
                for (int i = 0; i < nodes.Count; i++)
                {
                    Rectangle cell = new Rectangle(left, HeaderHeight + i * RowHeight, column.Width, RowHeight);
                    AppearanceObject appearance = new AppearanceObject { BackColor = Color.White, ForeColor = Color.Black };
                    NodeCellStyle?.Invoke(this, new GetCustomNodeCellStyleEventArgs(column, nodes[i], appearance));
                    using (SolidBrush back = new SolidBrush(appearance.BackColor))
                        g.FillRectangle(back, cell);
                    // The column's ColumnEdit item has no say in drawing: any Image or byte[]
                    // value is drawn as a picture and any other value as wrapped text.
                    DrawValue(g, nodes[i][column], cell, appearance.ForeColor);
                    g.DrawRectangle(SystemPens.ControlLight, cell);
                }
                left += column.Width;
            }
        }

        private void DrawValue(Graphics g, object value, Rectangle cell, Color foreColor)
        {
            Image image = value as Image;
            byte[] bytes = value as byte[];
            if (bytes != null && bytes.Length > 0)
            {
                try { image = Image.FromStream(new MemoryStream(bytes)); }
                catch (ArgumentException) { image = null; }
            }
            if (image != null)
            {
                // Squeeze: shrink to fit the cell, keeping the aspect ratio, never enlarge.
                float scale = Math.Min(1f, Math.Min((float)(cell.Width - 4) / image.Width, (float)(cell.Height - 4) / image.Height));
                int w = (int)(image.Width * scale), h = (int)(image.Height * scale);
                g.DrawImage(image, cell.X + (cell.Width - w) / 2, cell.Y + (cell.Height - h) / 2, w, h);
            }
            else if (bytes == null && value != null && value != DBNull.Value)
            {
                Rectangle text = Rectangle.Inflate(cell, -3, -2);
                TextRenderer.DrawText(g, value.ToString(), Font, text, foreColor, TextFormatFlags.WordBreak | TextFormatFlags.Left | TextFormatFlags.Top);
            }
        }
    }
}

namespace DevExpress.XtraTreeList.Nodes
{
    public class TreeListNode
    {
        private readonly TreeList owner;
        private readonly object[] values;
        private readonly DataRowView row;

        internal TreeListNode(TreeList owner, object[] values, TreeListNode parent)
        {
            this.owner = owner;
            this.values = values;
            ParentNode = parent;
        }

        internal TreeListNode(TreeList owner, DataRowView row, TreeListNode parent)
        {
            this.owner = owner;
            this.row = row;
            ParentNode = parent;
        }

        public TreeListNode ParentNode { get; private set; }
        public List<TreeListNode> Nodes { get; } = new List<TreeListNode>();

        public object this[TreeListColumn column]
        {
            get { return this[column.FieldName]; }
        }

        /// <summary>
        /// The value of the named field: a bound row's column, or for an appended node the value at
        /// the index of the column with that FieldName. Unknown names give null.
        /// </summary>
        public object this[string fieldName]
        {
            get
            {
                if (row != null)
                    return row.Row.Table.Columns.Contains(fieldName) ? row[fieldName] : null;
                int index = owner.Columns.FindIndex(c => c.FieldName == fieldName);
                return index >= 0 && index < values.Length ? values[index] : null;
            }
        }
    }
}

namespace DevExpress.XtraTreeList.Columns
{
    public class TreeListOptionsColumn
    {
        /// <summary>
        /// Only stored: the stub neither sorts on a header click nor edits cells.
        /// </summary>
        public bool AllowSort { get; set; } = true;
        public bool AllowEdit { get; set; } = true;
    }

    public class TreeListColumn
    {
        public string Caption { get; set; } = "";
        public string FieldName { get; set; } = "";
        public string Name { get; set; } = "";
        public int Width { get; set; } = 75;
        public int VisibleIndex { get; set; } = -1;
        public bool Visible { get; set; } = true;
        public DevExpress.XtraEditors.Repository.RepositoryItem ColumnEdit { get; set; }
        public DevExpress.XtraTreeList.Data.UnboundColumnType UnboundType { get; set; }
        public TreeListOptionsColumn OptionsColumn { get; } = new TreeListOptionsColumn();
        public AppearanceObject AppearanceHeader { get; } = new AppearanceObject();
    }

    public class TreeListColumnCollection : List<TreeListColumn>
    {
        private readonly TreeList owner;

        internal TreeListColumnCollection(TreeList owner)
        {
            this.owner = owner;
        }

        /// <summary>
        /// Only AddRange and Clear lay the grid out again; Add, Remove, and changes to a column's
        /// width or visibility do not repaint until something else calls Relayout, whereas
        /// DevExpress updates at once.
        /// </summary>
        public new void AddRange(IEnumerable<TreeListColumn> columns)
        {
            base.AddRange(columns);
            owner.Relayout();
        }

        public new void Clear()
        {
            base.Clear();
            owner.Relayout();
        }
    }
}

namespace DevExpress.XtraTreeList.Data
{
    public enum UnboundColumnType { Bound, Integer, Decimal, DateTime, String, Boolean, Object }
}
