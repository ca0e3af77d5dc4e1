// Stand-in for the ERP client's UI API (SAPbouiCOM): the matrix and the grid. A matrix keeps its
// own rows of cell values and copies them from and to its columns' data sources; a grid shows a
// DataTable, grouped by its first columns when CollapseLevel is set.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace SAPbouiCOM
{
    public class CommonSettingClass : CommonSetting { public bool EnableArrowKey { get; set; } }
    public class ColumnTitleClass : ColumnTitle { public string Caption { get; set; } = ""; }

    public class MatrixClass : Matrix
    {
        internal readonly ItemClass Owner;
        internal readonly List<ColumnClass> Cols = new List<ColumnClass>();
        internal readonly List<Dictionary<string, string>> Rows = new List<Dictionary<string, string>>();
        internal readonly List<int> Selection = new List<int>();

        internal MatrixClass(ItemClass owner)
        {
            Owner = owner;
            Columns = new ColumnsClass(this);
        }

        public Item Item => Owner;
        public Columns Columns { get; }
        public int RowCount => Rows.Count;
        public int VisualRowCount => Rows.Count;
        public BoMatrixSelect SelectionMode { get; set; } = BoMatrixSelect.ms_Auto;
        public CommonSetting CommonSetting { get; } = new CommonSettingClass();

        internal FormClass Form => Owner.Form;

        void CheckRow(int row)
        {
            if (row < 1 || row > Rows.Count) throw new ArgumentOutOfRangeException("RowNumber", "Row - Invalid row " + row + " in matrix " + Owner.UniqueID);
        }

        internal string Get(ColumnClass c, int row)
        {
            CheckRow(row);
            if (!c.Bind.DataBound && c.UniqueID == "#") return row.ToString();
            return Rows[row - 1].TryGetValue(c.UniqueID, out var v) ? v : "";
        }

        internal void Set(ColumnClass c, int row, string value)
        {
            CheckRow(row);
            Rows[row - 1][c.UniqueID] = Fmt.ToSource(value, c.Kind);
            Form.OnItemChanged(Owner);
        }

        public object GetCellSpecific(object ColumnUID, int RowNumber) => ((ColumnClass)Columns.Item(ColumnUID)).Cells.Item(RowNumber).Specific;

        /// <summary>The number of rows of the data the columns are bound to, or -1 if unbound.</summary>
        int SourceRows()
        {
            foreach (var c in Cols.Where(c => c.Bind.DataBound))
            {
                var db = Form.DS.DB.Find(c.Bind.TableName);
                if (db != null) return db.Size;
            }
            foreach (var c in Cols.Where(c => c.Bind.DataBound))
            {
                var dt = Form.DS.Tables.List.FirstOrDefault(t => t.UniqueID == c.Bind.TableName);
                if (dt != null) return dt.Data.Count;
            }
            return -1;
        }

        public void LoadFromDataSource() => LoadFromDataSourceEx();

        public void LoadFromDataSourceEx(bool RowsOnly = false)
        {
            int n = SourceRows();
            if (n < 0) n = Rows.Count;
            var old = Rows.ToList();
            Rows.Clear();
            for (int i = 0; i < n; i++)
            {
                var r = new Dictionary<string, string>();
                foreach (var c in Cols)
                {
                    string v = i < old.Count && old[i].TryGetValue(c.UniqueID, out var o) ? o : "";
                    if (c.Bind.DataBound)
                    {
                        var db = Form.DS.DB.Find(c.Bind.TableName);
                        var dt = Form.DS.Tables.List.FirstOrDefault(t => t.UniqueID == c.Bind.TableName);
                        if (db != null && i < db.Size) v = db.GetValue(c.Bind.Alias, i);
                        else if (dt != null && i < dt.Data.Count) v = Fmt.ToSource(dt.GetValue(c.Bind.Alias, i), dt.Cols[dt.ColIndex(c.Bind.Alias)].Type);
                    }
                    r[c.UniqueID] = v;
                }
                Rows.Add(r);
            }
            Selection.RemoveAll(s => s > Rows.Count);
        }

        public void FlushToDataSource()
        {
            foreach (var db in Cols.Where(c => c.Bind.DataBound).Select(c => Form.DS.DB.Find(c.Bind.TableName)).Where(d => d != null).Distinct())
            {
                while (db.Rows.Count < Rows.Count) db.Rows.Add(db.EmptyRow(true));
                while (db.Rows.Count > Rows.Count) db.Rows.RemoveAt(db.Rows.Count - 1);
            }
            foreach (var dt in Cols.Where(c => c.Bind.DataBound).Select(c => Form.DS.Tables.List.FirstOrDefault(t => t.UniqueID == c.Bind.TableName)).Where(d => d != null).Distinct())
            {
                while (dt.Data.Count < Rows.Count) dt.Data.Add(dt.NewRow());
                while (dt.Data.Count > Rows.Count) dt.Data.RemoveAt(dt.Data.Count - 1);
            }
            for (int i = 0; i < Rows.Count; i++)
                foreach (var c in Cols.Where(c => c.Bind.DataBound))
                {
                    string v = Get(c, i + 1);
                    var db = Form.DS.DB.Find(c.Bind.TableName);
                    if (db != null) { if (db.HasField(c.Bind.Alias)) db.Rows[i][db.FieldIndex(c.Bind.Alias)] = Fmt.ToSource(v, db.KindOf(c.Bind.Alias)); continue; }
                    var dt = Form.DS.Tables.List.FirstOrDefault(t => t.UniqueID == c.Bind.TableName);
                    if (dt != null) dt.Data[i][dt.ColIndex(c.Bind.Alias)] = Fmt.Typed(v, dt.Cols[dt.ColIndex(c.Bind.Alias)].Type);
                    var uds = Form.DS.User.Find(c.Bind.Alias);
                    if (uds != null && c.Bind.TableName == "") uds.ValueEx = v;
                }
        }

        public int GetNextSelectedRow(int StartRow = 0, BoOrderType Order = BoOrderType.ot_SelectionOrder)
        {
            if (Order == BoOrderType.ot_RowOrder)
            {
                var next = Selection.Where(r => r > StartRow).OrderBy(r => r).ToList();
                return next.Count > 0 ? next[0] : -1;
            }
            if (StartRow <= 0) return Selection.Count > 0 ? Selection[0] : -1;
            int p = Selection.IndexOf(StartRow);
            return p >= 0 && p + 1 < Selection.Count ? Selection[p + 1] : -1;
        }

        public bool IsRowSelected(int RowNumber) => Selection.Contains(RowNumber);

        public void SelectRow(int RowNumber, bool Select, bool MultiSelect)
        {
            CheckRow(RowNumber);
            if (!Select) { Selection.Remove(RowNumber); return; }
            if (!MultiSelect || SelectionMode == BoMatrixSelect.ms_Single) Selection.Clear();
            if (!Selection.Contains(RowNumber)) Selection.Add(RowNumber);
        }

        public void AddRow(int RowCount = 1, int Position = -1)
        {
            for (int i = 0; i < RowCount; i++)
            {
                var r = Cols.ToDictionary(c => c.UniqueID, c => "");
                if (Position < 0 || Position > Rows.Count) Rows.Add(r); else Rows.Insert(Position + i, r);
            }
        }

        public void DeleteRow(int RowNumber)
        {
            CheckRow(RowNumber);
            Rows.RemoveAt(RowNumber - 1);
            Selection.Remove(RowNumber);
            for (int i = 0; i < Selection.Count; i++) if (Selection[i] > RowNumber) Selection[i]--;
        }

        public void Clear() { Rows.Clear(); Selection.Clear(); }

        /// <summary>
        /// This is empty in this stub, so column widths stay as they were set. The client resizes
        /// the columns to fit their content.
        /// </summary>
        public void AutoResizeColumns() { }

        /// <summary>Copies a row's cells to the current record of the data sources they are bound to.</summary>
        public void GetLineData(int RowNumber)
        {
            CheckRow(RowNumber);
            foreach (var c in Cols.Where(c => c.Bind.DataBound))
            {
                var db = Form.DS.DB.Find(c.Bind.TableName);
                if (db != null && db.HasField(c.Bind.Alias)) db.SetCurrent(c.Bind.Alias, Get(c, RowNumber));
            }
        }

        /// <summary>Copies the current record of the bound data sources into a row's cells.</summary>
        public void SetLineData(int RowNumber)
        {
            CheckRow(RowNumber);
            foreach (var c in Cols.Where(c => c.Bind.DataBound))
            {
                var db = Form.DS.DB.Find(c.Bind.TableName);
                if (db != null && db.HasField(c.Bind.Alias)) Set(c, RowNumber, db.Current(c.Bind.Alias));
            }
        }
    }

    public class ColumnsClass : Columns
    {
        readonly MatrixClass m;
        internal ColumnsClass(MatrixClass m) { this.m = m; }
        public int Count => m.Cols.Count;
        public Column Item(object Index)
        {
            if (Index is string s)
                return m.Cols.FirstOrDefault(c => c.UniqueID == s) ?? throw new ArgumentException("Column - Invalid column " + s + " in matrix " + m.Owner.UniqueID);
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= m.Cols.Count) throw new ArgumentException("Column - Invalid index " + i);
            return m.Cols[i];
        }
        public Column Add(string UniqueID, BoFormItemTypes Type)
        {
            if (m.Cols.Any(c => c.UniqueID == UniqueID)) throw new ArgumentException("Column - Already exists: " + UniqueID);
            var c = new ColumnClass(m, UniqueID, Type);
            m.Cols.Add(c);
            foreach (var r in m.Rows) r[UniqueID] = "";
            return c;
        }
        public void Remove(object Index)
        {
            var c = (ColumnClass)Item(Index);
            m.Cols.Remove(c);
            foreach (var r in m.Rows) r.Remove(c.UniqueID);
        }
        public IEnumerator GetEnumerator() => m.Cols.GetEnumerator();
    }

    public class ColumnClass : Column
    {
        internal readonly MatrixClass Matrix;
        internal readonly DataBindClass Bind = new DataBindClass();
        internal readonly ValidValuesClass Values = new ValidValuesClass();
        LinkedButtonClass link;

        internal ColumnClass(MatrixClass m, string uid, BoFormItemTypes type)
        {
            Matrix = m;
            UniqueID = uid;
            Type = type;
            Cells = new CellsClass(this);
        }

        public string UniqueID { get; }
        public BoFormItemTypes Type { get; }
        public Cells Cells { get; }
        public ColumnTitle TitleObject { get; } = new ColumnTitleClass();
        public DataBind DataBind => Bind;
        public ValidValues ValidValues => Values;
        public BoExpandType ExpandType { get; set; }
        public bool Editable { get; set; } = true;
        public bool Visible { get; set; } = true;
        public int Width { get; set; } = 80;
        public bool DisplayDesc { get; set; }
        public bool AffectsFormMode { get; set; } = true;
        public bool RightJustified { get; set; }
        public string Description { get; set; } = "";
        public string ChooseFromListUID { get; set; } = "";
        public string ChooseFromListAlias { get; set; } = "";
        public string ValOn { get; set; } = "Y";
        public string ValOff { get; set; } = "N";
        public object ExtendedObject => link ?? (link = new LinkedButtonClass(Matrix.Owner));
        internal BoFieldsType Kind => Matrix.Form.KindOf(Bind);
    }

    public class CellsClass : Cells
    {
        readonly ColumnClass c;
        internal CellsClass(ColumnClass c) { this.c = c; }
        public int Count => c.Matrix.Rows.Count;
        public Cell Item(object Index)
        {
            int row = Convert.ToInt32(Index);
            if (row < 1 || row > c.Matrix.Rows.Count) throw new ArgumentException("Cell - Invalid row " + row + " in column " + c.UniqueID);
            return new CellClass(c, row);
        }
    }

    public class CellClass : Cell, ISlot
    {
        internal readonly ColumnClass Column;
        internal readonly int Row;
        internal CellClass(ColumnClass c, int row) { Column = c; Row = row; }

        public object Specific
        {
            get
            {
                switch (Column.Type)
                {
                    case BoFormItemTypes.it_COMBO_BOX: return new ComboBoxClass(Column.Matrix.Owner, this, Column.Bind, Column.Values);
                    case BoFormItemTypes.it_CHECK_BOX: return new CheckBoxClass(Column.Matrix.Owner, this, Column.Bind) { ValOn = Column.ValOn, ValOff = Column.ValOff };
                    default: return new EditTextClass(Column.Matrix.Owner, this, Column.Bind);
                }
            }
        }

        /// <summary>The client's click on the cell: focus and, on the row header, row selection.</summary>
        public void Click(BoCellClickType ClickType = BoCellClickType.ct_Regular, int Modifiers = 0) =>
            ApplicationClass.Current.Client.ClickCell(Column, Row, ClickType, Modifiers);

        public BoFieldsType Kind => Column.Kind;
        public string Get() => Column.Matrix.Get(Column, Row);
        public void Set(string value) => Column.Matrix.Set(Column, Row, value);
    }

    // ---------------------------------------------------------------- Grid

    public class GridClass : Grid
    {
        internal readonly ItemClass Owner;
        DataTableClass table;
        internal readonly List<GridColumnClass> Cols = new List<GridColumnClass>();
        internal readonly List<int> Selection = new List<int>();
        int collapse;

        internal GridClass(ItemClass owner)
        {
            Owner = owner;
            Columns = new GridColumnsClass(this);
            Rows = new GridRowsClass(this);
        }

        public Item Item => Owner;
        public GridColumns Columns { get; }
        public GridRows Rows { get; }
        public BoMatrixSelect SelectionMode { get; set; } = BoMatrixSelect.ms_Auto;
        public CommonSetting CommonSetting { get; } = new CommonSettingClass();
        public int CollapseLevel { get => collapse; set { collapse = value; } }

        public DataTable DataTable
        {
            get => table;
            set
            {
                if (table != null) table.Changed -= Rebuild;
                table = (DataTableClass)value;
                if (table != null) table.Changed += Rebuild;
                Rebuild();
            }
        }

        void Rebuild()
        {
            var names = table == null ? new List<string>() : table.Cols.Select(c => c.Name).ToList();
            if (!names.SequenceEqual(Cols.Select(c => c.UniqueID)))
            {
                Cols.Clear();
                foreach (var n in names) Cols.Add(new GridColumnClass(this, n));
            }
            Selection.RemoveAll(r => r >= Visual().Count);
        }

        /// <summary>The grid's rows: a DataTable row index, or -1 for a group header row.</summary>
        internal List<int> Visual()
        {
            var rows = new List<int>();
            if (table == null) return rows;
            int level = Math.Min(collapse, table.Cols.Count);
            object[] prev = null;
            for (int i = 0; i < table.Data.Count; i++)
            {
                if (level > 0)
                {
                    int changed = level;
                    for (int k = 0; k < level; k++)
                        if (prev == null || !Equals(prev[k], table.Data[i][k])) { changed = k; break; }
                    for (int k = changed; k < level; k++) rows.Add(-1);
                    prev = table.Data[i];
                }
                rows.Add(i);
            }
            return rows;
        }

        public int GetDataTableRowIndex(int RowIndex)
        {
            var v = Visual();
            if (RowIndex < 0 || RowIndex >= v.Count) return -1;
            return v[RowIndex];
        }

        /// <summary>
        /// This is empty in this stub, so grid column widths stay as they were set. The client
        /// resizes the columns to fit their content.
        /// </summary>
        public void AutoResizeColumns() { }
    }

    public class GridColumnsClass : GridColumns
    {
        readonly GridClass g;
        internal GridColumnsClass(GridClass g) { this.g = g; }
        public int Count => g.Cols.Count;
        public GridColumn Item(object Index)
        {
            if (Index is string s) return g.Cols.FirstOrDefault(c => c.UniqueID == s) ?? throw new ArgumentException("Grid column not found: " + s);
            return g.Cols[Convert.ToInt32(Index)];
        }
        public IEnumerator GetEnumerator() => g.Cols.GetEnumerator();
    }

    /// <summary>One grid column; its Type decides which of the column interfaces it is used as.</summary>
    public class GridColumnClass : EditTextColumn, ComboBoxColumn, CheckBoxColumn
    {
        internal readonly GridClass Grid;
        internal readonly ValidValuesClass Values = new ValidValuesClass();
        internal GridColumnClass(GridClass g, string uid) { Grid = g; UniqueID = uid; ((ColumnTitleClass)TitleObject).Caption = uid; }
        public string UniqueID { get; }
        public BoGridColumnType Type { get; set; } = BoGridColumnType.gct_EditText;
        public bool Editable { get; set; } = true;
        public bool Visible { get; set; } = true;
        public bool RightJustified { get; set; }
        public bool AffectsFormMode { get; set; } = true;
        public int TextStyle { get; set; }
        public int FontSize { get; set; }
        public int Width { get; set; } = 80;
        public string Description { get; set; } = "";
        public string ChooseFromListUID { get; set; } = "";
        public string ChooseFromListAlias { get; set; } = "";
        public ColumnTitle TitleObject { get; } = new ColumnTitleClass();
        public string LinkedObjectType { get; set; } = "";
        public ValidValues ValidValues => Values;
        public BoComboDisplayType DisplayType { get; set; }
    }

    public class GridRowsClass : GridRows
    {
        readonly GridClass g;
        internal GridRowsClass(GridClass g) { this.g = g; SelectedRows = new SelectedRowsClass(g); }
        public int Count => g.Visual().Count;
        public SelectedRows SelectedRows { get; }
        public bool IsLeaf(int RowIndex) => g.GetDataTableRowIndex(RowIndex) >= 0;
        public bool IsSelected(int RowIndex) => g.Selection.Contains(RowIndex);
    }

    public class SelectedRowsClass : SelectedRows
    {
        readonly GridClass g;
        internal SelectedRowsClass(GridClass g) { this.g = g; }
        public int Count => g.Selection.Count;
        public int Item(object Index, BoOrderType Order = BoOrderType.ot_SelectionOrder)
        {
            var list = Order == BoOrderType.ot_RowOrder ? g.Selection.OrderBy(r => r).ToList() : g.Selection;
            return list[Convert.ToInt32(Index)];
        }
        public void Add(int RowIndex) { if (!g.Selection.Contains(RowIndex)) g.Selection.Add(RowIndex); }
        public void Remove(int RowIndex) => g.Selection.Remove(RowIndex);
        public void Clear() => g.Selection.Clear();
    }
}
