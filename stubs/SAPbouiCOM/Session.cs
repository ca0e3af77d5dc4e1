// Stand-in for the ERP client: the session driver. It plays the user of the client, one command a
// line (from a session script or standard input), and raises for each what the client raises.
// The same commands are public methods, for tests. Commands (forms by UID or by type):
//   menu <MenuUID>                          choose a menu (also a user table's window 512xx)
//   set <form> <item> <value>               type a value into an item (combo: pick it) and leave it
//   cell <form> <item> <col> <row> <value>  type into a matrix cell (row from 1) or a grid cell (from 0)
//   press <form> <item>                     press a button, folder, check box or option button
//   click <form> <item> [<col> <row>]       click an item or a cell
//   dblclick <form> <item> [<col> <row>]    double-click
//   select <form> <item> <row> [add]        select a matrix or grid row (add: keep the others)
//   cfl <form> <item> <key> [<key>...]      choose these objects in the item's choose-from-list
//   cflcell <form> <item> <col> <row> <key> [<key>...]   the same for a matrix or grid column
//   link <form> <item> <col> <row>          press a link arrow in a matrix or grid
//   rclick <form> [<item> [<row> [<col>]]]  right-click, then the menu entries shown are listed
//   key <form> <item> <char>                press a key in an item
//   resize <form> <width> <height>          resize a form
//   activate <form> / close <form>          bring a form to the front / close it
//   answer <n>                              answer the next message box with button n
//   file [<path>]                           answer the next file or folder dialog with this path (none: cancel it)
//   lang <language>                         change the client's language (e.g. Spanish); its menu is reloaded
//   show <form>                             print the form: mode, items, values, matrix rows
//   echo <text>                             print a line
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;

namespace SAPbouiCOM
{
    public class Session
    {
        readonly ApplicationClass app;
        public Session(Application application) { app = (ApplicationClass)application; }

        ClientActions Client => app.Client;

        /// <summary>Runs every command of a script; a command that fails is reported and the next runs.</summary>
        public void Run(TextReader script)
        {
            string line;
            while ((line = script.ReadLine()) != null) Execute(line);
        }

        internal static List<string> Split(string line)
        {
            var parts = new List<string>();
            var sb = new StringBuilder();
            bool quoted = false, any = false;
            foreach (char ch in line)
            {
                if (ch == '"') { quoted = !quoted; any = true; continue; }
                if (char.IsWhiteSpace(ch) && !quoted)
                {
                    if (sb.Length > 0 || any) { parts.Add(sb.ToString()); sb.Clear(); any = false; }
                    continue;
                }
                sb.Append(ch);
            }
            if (sb.Length > 0 || any) parts.Add(sb.ToString());
            return parts;
        }

        public void Execute(string line)
        {
            if (string.IsNullOrWhiteSpace(line) || line.TrimStart().StartsWith("#")) return;
            var p = Split(line.Trim());
            string cmd = p[0].ToLowerInvariant();
            string Arg(int i) => i < p.Count ? p[i] : throw new ArgumentException("Missing argument " + i + " in: " + line);
            int Num(int i) => int.Parse(Arg(i), CultureInfo.InvariantCulture);
            try
            {
                switch (cmd)
                {
                    case "menu": Menu(Arg(1)); break;
                    case "set": case "combo": Set(Arg(1), Arg(2), Arg(3)); break;
                    case "cell": Cell(Arg(1), Arg(2), Arg(3), Num(4), Arg(5)); break;
                    case "press": Press(Arg(1), Arg(2)); break;
                    case "click": if (p.Count > 3) ClickCell(Arg(1), Arg(2), Arg(3), Num(4)); else Click(Arg(1), Arg(2)); break;
                    case "dblclick": DoubleClick(Arg(1), Arg(2), p.Count > 3 ? Arg(3) : "", p.Count > 4 ? Num(4) : -1); break;
                    case "select": Select(Arg(1), Arg(2), Num(3), p.Count > 4 && p[4] == "add"); break;
                    case "cfl": ChooseFromList(Arg(1), Arg(2), "", -1, p.Skip(3).ToArray()); break;
                    case "cflcell": ChooseFromList(Arg(1), Arg(2), Arg(3), Num(4), p.Skip(5).ToArray()); break;
                    case "link": Link(Arg(1), Arg(2), Arg(3), Num(4)); break;
                    case "rclick": RightClick(Arg(1), p.Count > 2 ? p[2] : "", p.Count > 3 ? Num(3) : -1, p.Count > 4 ? p[4] : ""); break;
                    case "key": Key(Arg(1), Arg(2), Arg(3)); break;
                    case "resize": Resize(Arg(1), Num(2), Num(3)); break;
                    case "activate": Activate(Arg(1)); break;
                    case "close": Close(Arg(1)); break;
                    case "answer": Answer(Num(1)); break;
                    case "file": FileDialog(p.Count > 1 ? p[1] : ""); break;
                    case "lang": Language(Arg(1)); break;
                    case "show": app.Print(Show(Arg(1))); break;
                    case "echo": app.Print(line.Trim().Substring(4).Trim()); break;
                    default: app.Print("Unknown command: " + p[0]); break;
                }
            }
            catch (Exception ex)
            {
                app.Print("Session error in '" + line.Trim() + "': " + (ex.InnerException ?? ex).Message);
            }
        }

        // ------------------------------------------------------------ lookups

        /// <summary>A form by unique ID, or else the newest form of that type.</summary>
        public Form Form(string form)
        {
            var f = app.FormList.Find(form) ?? app.FormList.List.LastOrDefault(x => x.TypeEx == form);
            if (f == null && form == "active") f = app.FormList.Active;
            return f ?? throw new ArgumentException("Form not open: " + form);
        }

        FormClass F(string form) => (FormClass)Form(form);
        ItemClass I(FormClass f, string item) => f.ItemsList.Find(item) ?? throw new ArgumentException("Item not found: " + item + " on " + f.UniqueID);

        /// <summary>An item's value as the client shows it (a matrix cell when col and row are given).</summary>
        public string Value(string form, string item, string col = null, int row = 0)
        {
            var it = I(F(form), item);
            if (col != null)
            {
                if (it.Specific is MatrixClass m) return m.Get((ColumnClass)m.Columns.Item(col), row);
                var g = (GridClass)it.Specific;
                int r = g.GetDataTableRowIndex(row);
                return r < 0 ? "" : Convert.ToString(g.DataTable.GetValue(col, r), CultureInfo.InvariantCulture);
            }
            switch (it.Specific)
            {
                case StaticTextClass s: return s.Caption;
                case ButtonClass b: return b.Caption;
                case FolderClass fo: return fo.Caption;
                case CheckBoxClass c: return c.Checked ? c.ValOn : c.ValOff;
                case OptionBtnClass o: return o.Selected ? "selected" : "";
                case MatrixClass m: return m.RowCount.ToString(CultureInfo.InvariantCulture);
                case GridClass g: return g.Rows.Count.ToString(CultureInfo.InvariantCulture);
                case ActiveXClass ax: return ax.Shown();
                default: return it.Value;
            }
        }

        // ------------------------------------------------------------ commands

        public void Menu(string menuUid) => Client.Menu(menuUid, true);
        public void Set(string form, string item, string value) { var f = F(form); Client.SetValue(f, I(f, item), value); }

        public void Cell(string form, string item, string col, int row, string value)
        {
            var f = F(form);
            var it = I(f, item);
            if (it.Specific is GridClass g) Client.SetGridCell(f, g, (GridColumnClass)g.Columns.Item(col), row, value);
            else { var m = (MatrixClass)it.Specific; Client.SetCell(f, m, (ColumnClass)m.Columns.Item(col), row, value); }
        }

        public void Press(string form, string item) { var f = F(form); Client.Press(f, I(f, item)); }
        public void Click(string form, string item) { var f = F(form); Client.Activate(f); Client.ClickItem(f, I(f, item), BoCellClickType.ct_Regular); }

        public void ClickCell(string form, string item, string col, int row)
        {
            var f = F(form);
            Client.Activate(f);
            var m = (MatrixClass)I(f, item).Specific;
            Client.ClickCell((ColumnClass)m.Columns.Item(col), row, BoCellClickType.ct_Regular, 0);
        }

        public void DoubleClick(string form, string item, string col = "", int row = -1)
        {
            var f = F(form);
            Client.Activate(f);
            var it = I(f, item);
            if (it.Specific is MatrixClass m && col != "") Client.ClickCell((ColumnClass)m.Columns.Item(col), row, BoCellClickType.ct_Double, 0);
            else { var e = Client.Ev(f, BoEventTypes.et_DOUBLE_CLICK, true, item, col, row); if (Client.Raise(e)) Client.Raise(Client.Ev(f, BoEventTypes.et_DOUBLE_CLICK, false, item, col, row)); }
        }

        public void Select(string form, string item, int row, bool add = false)
        {
            var f = F(form);
            Client.Activate(f);
            var it = I(f, item);
            if (it.Specific is GridClass g) Client.SelectGridRow(f, g, row, add);
            else
            {
                var m = (MatrixClass)it.Specific;
                var col = m.Cols.FirstOrDefault(c => c.UniqueID == "#") ?? m.Cols.First();
                Client.ClickCell(col, row, BoCellClickType.ct_Regular, add ? (int)BoModifiersEnum.mt_CTRL : 0);
                if (!m.IsRowSelected(row)) m.SelectRow(row, true, add);
            }
        }

        public void ChooseFromList(string form, string item, string col, int row, params string[] keys) { var f = F(form); Client.ChooseFromList(f, I(f, item), col, row, keys); }
        public void Link(string form, string item, string col, int row) { var f = F(form); Client.Link(f, I(f, item), col, row); }
        public void RightClick(string form, string item = "", int row = -1, string col = "") => Client.RightClick(F(form), item, row, col);

        public void Key(string form, string item, string ch)
        {
            var f = F(form);
            int code = ch.Length == 1 ? ch[0] : int.Parse(ch, CultureInfo.InvariantCulture);
            var e = Client.Ev(f, BoEventTypes.et_KEY_DOWN, true, item);
            e.CharPressed = code;
            if (Client.Raise(e)) { var a = Client.Ev(f, BoEventTypes.et_KEY_DOWN, false, item); a.CharPressed = code; Client.Raise(a); }
        }

        public void Resize(string form, int width, int height)
        {
            var f = F(form);
            f.Width = width; f.Height = height;
            Client.Raise(Client.Ev(f, BoEventTypes.et_FORM_RESIZE, false));
        }

        public void Activate(string form) => Client.Activate(F(form));
        public void Close(string form) => Client.CloseForm(F(form), true);
        public void Answer(int button) => Client.Answers.Enqueue(button);

        /// <summary>
        /// Answers the next file or folder dialog the add-on opens (a WinForms dialog on a thread of
        /// its own, so it needs a display): types the path as the file name (a folder dialog: selects
        /// the folder) and accepts it, or cancels the dialog when the path is empty. Gives up when no
        /// dialog opens within a minute.
        /// </summary>
        public void FileDialog(string path)
        {
            var watcher = new System.Threading.Thread(() =>
            {
                for (var until = DateTime.Now.AddMinutes(1); DateTime.Now < until; System.Threading.Thread.Sleep(100))
                {
                    System.Windows.Forms.Form dialog;
                    try { dialog = System.Windows.Forms.Application.OpenForms.Cast<System.Windows.Forms.Form>().FirstOrDefault(f => f.GetType().Name.Contains("DialogForm") && f.Visible && f.IsHandleCreated); }
                    catch (InvalidOperationException) { continue; }
                    if (dialog == null) continue;
                    dialog.BeginInvoke((Action)(() =>
                    {
                        app.Print("File dialog -> " + (path == "" ? "Cancel" : path));
                        if (path == "") { dialog.DialogResult = System.Windows.Forms.DialogResult.Cancel; dialog.Close(); return; }
                        // Mono's folder dialog has a folder tree, which holds the dialog whose folder OK returns.
                        var tree = dialog.Controls.OfType<System.Windows.Forms.TreeView>().FirstOrDefault();
                        if (tree != null) ((System.Windows.Forms.FolderBrowserDialog)tree.GetType().GetField("parentDialog", System.Reflection.BindingFlags.NonPublic | System.Reflection.BindingFlags.Instance).GetValue(tree)).SelectedPath = path;
                        else dialog.Controls.OfType<System.Windows.Forms.ComboBox>().First(c => c.GetType() == typeof(System.Windows.Forms.ComboBox) && c.DropDownStyle == System.Windows.Forms.ComboBoxStyle.DropDown).Text = path;
                        ((System.Windows.Forms.Button)dialog.AcceptButton).PerformClick();
                    }));
                    return;
                }
                app.Print("No file dialog was opened");
            }) { IsBackground = true };
            watcher.Start();
        }

        public void Language(string language)
        {
            app.Language = (BoLanguages)Enum.Parse(typeof(BoLanguages), language.StartsWith("ln_") ? language : "ln_" + language, true);
            // The client reloads its menu in the new language: the menus add-ons added are gone.
            app.MenuRoot.List.Clear();
            Client.CreateStandardMenus();
            app.RaiseApp(BoAppEventTypes.aet_LanguageChanged);
        }

        /// <summary>The form as text: title, mode, pane, each item with its value, matrix and grid rows.</summary>
        public string Show(string form)
        {
            var f = F(form);
            var sb = new StringBuilder();
            sb.Append("Form ").Append(f.UniqueID).Append(" (").Append(f.TypeEx).Append(") \"").Append(f.Title).Append("\" mode=")
              .Append(f.Mode.ToString().Replace("fm_", "").Replace("_MODE", "")).Append(" pane=").Append(f.PaneLevel).AppendLine();
            foreach (var it in f.ItemsList.List)
            {
                string kind = it.Type.ToString().Replace("it_", "").ToLowerInvariant();
                sb.Append("  ").Append(it.UniqueID).Append(" [").Append(kind).Append(it.Enabled ? "" : ", disabled").Append(it.Visible ? "" : ", hidden").Append("]");
                switch (it.Specific)
                {
                    case MatrixClass m:
                        sb.Append(" ").Append(m.RowCount).AppendLine(" rows");
                        for (int r = 1; r <= m.RowCount; r++)
                            sb.Append("    ").Append(r).Append(": ").AppendLine(string.Join("; ", m.Cols.Where(c => c.Visible).Select(c => c.UniqueID + "=" + m.Get(c, r))));
                        continue;
                    case GridClass g:
                        sb.Append(" ").Append(g.Rows.Count).AppendLine(" rows");
                        for (int r = 0; r < g.Rows.Count; r++)
                        {
                            int d = g.GetDataTableRowIndex(r);
                            var dt = (DataTableClass)g.DataTable;
                            sb.Append("    ").Append(r).Append(": ").AppendLine(d < 0 ? "(group)" : string.Join("; ", dt.Cols.Select((c, i) => c.Name + "=" + Convert.ToString(dt.Data[d][i], CultureInfo.InvariantCulture))));
                        }
                        continue;
                    case ActiveXClass ax:
                        string shown = ax.Shown();
                        sb.AppendLine();
                        if (shown != "") sb.AppendLine(string.Join(Environment.NewLine, shown.Split('\n').Select(l => "    " + l)));
                        continue;
                    case RectangleClass _: case PictureBoxClass _: case LinkedButtonClass _:
                        sb.AppendLine();
                        continue;
                }
                sb.Append(" = ").AppendLine(Value(f.UniqueID, it.UniqueID));
            }
            return sb.ToString().TrimEnd();
        }
    }
}
