// Stand-in for the ERP client's UI API (SAPbouiCOM): what the client itself does around the
// add-on's events. It raises the events in the client's order (before, its own action, after) and
// does its own part: the form modes, the Add/Update/Find/browse/remove of a form bound to a
// user-defined object (on that object's tables), the browsing of its own document forms, a user
// table's own window, row menus, choose-from-lists, folders, check boxes and closing forms.
using System;
using System.Collections.Generic;
using System.Linq;

namespace SAPbouiCOM
{
    internal class ClientActions
    {
        readonly ApplicationClass app;
        /// <summary>Above zero while the client itself loads data into a form.</summary>
        internal int LoadingDepth;
        /// <summary>Answers the user chose for the next message boxes (see Session: answer).</summary>
        internal readonly Queue<int> Answers = new Queue<int>();

        static readonly string[] SystemFields = { "DocEntry", "Period", "Instance", "Series", "Handwrtten", "Canceled", "Object", "LogInst", "UserSign", "Transfered", "Status", "CreateDate", "CreateTime", "UpdateDate", "UpdateTime", "DataSource", "RequestStatus", "Creator", "LineId", "VisOrder" };

        /// <summary>The client's document forms, opened by their menus (form files in ClientForms).</summary>
        internal static readonly Dictionary<string, string> ClientFormMenus = new Dictionary<string, string>
        {
            { "2050", "139" },  // Sales Order
            { "2305", "142" },  // Purchase Order
            { "2306", "143" },  // Goods Receipt PO
            { "2310", "992" },  // Landed Costs
            { "2563", "651" },  // Activity
        };

        internal ClientActions(ApplicationClass app) { this.app = app; }

        internal void CreateStandardMenus()
        {
            var root = app.MenuRoot;
            var modules = (MenusClass)root.AddEx(new MenuCreationParamsClass { UniqueID = "43520", String = "Modules", Type = BoMenuType.mt_POPUP }).SubMenus;
            foreach (var m in ClientFormMenus)
                modules.AddEx(new MenuCreationParamsClass { UniqueID = m.Key, String = "Form " + m.Value });
            var data = (MenusClass)root.AddEx(new MenuCreationParamsClass { UniqueID = "1280", String = "Data", Type = BoMenuType.mt_POPUP }).SubMenus;
            foreach (var m in new[] { ("1281", "Find"), ("1282", "Add"), ("1283", "Remove"), ("1284", "Cancel"), ("1286", "Close"), ("1288", "Next Record"), ("1289", "Previous Record"), ("1290", "First Record"), ("1291", "Last Record"), ("1292", "Add Row"), ("1293", "Delete Row") })
                data.AddEx(new MenuCreationParamsClass { UniqueID = m.Item1, String = m.Item2 });
            root.AddEx(new MenuCreationParamsClass { UniqueID = "1300", String = "Window Layout" });  // nothing to redo: the stand-in keeps no window layout
            root.AddEx(new MenuCreationParamsClass { UniqueID = "51200", String = "User-Defined Windows", Type = BoMenuType.mt_POPUP });
        }

        // ------------------------------------------------------------ events

        internal ItemEventClass Ev(FormClass f, BoEventTypes t, bool before, string item = "", string col = "", int row = -1)
            => new ItemEventClass(f, t, before) { ItemUID = item ?? "", ColUID = col ?? "", Row = row };

        /// <summary>Raises one item event, and a b1f button's own events; false when cancelled.</summary>
        internal bool Raise(ItemEventClass e)
        {
            bool ok = app.RaiseItem(e);
            var form = app.FormList.Find(e.FormUID);
            if (form?.Owner != null && e.ItemUID != "" && form.ItemsList.Find(e.ItemUID)?.Specific is ButtonClass b)
            {
                if (e.EventType == BoEventTypes.et_ITEM_PRESSED) ok &= b.RaisePressed(e);
                if (e.EventType == BoEventTypes.et_CLICK) ok &= b.RaiseClick(e);
            }
            return ok;
        }

        bool Pair(FormClass f, BoEventTypes t, string item, string col, int row, Func<bool> action, Action<ItemEventClass> init = null)
        {
            var before = Ev(f, t, true, item, col, row);
            init?.Invoke(before);
            if (!Raise(before)) return false;
            bool ok = action == null || action();
            if (app.FormList.Find(f.UniqueID) == null) return ok;
            var after = Ev(f, t, false, item, col, row);
            init?.Invoke(after);
            after.ActionSuccess = ok;
            Raise(after);
            return ok;
        }

        internal bool FormData(FormClass f, BoEventTypes t, bool before, bool success = true)
        {
            return app.RaiseFormData(new BusinessObjectInfoClass { FormUID = f.UniqueID, FormTypeEx = f.TypeEx, EventType = t, BeforeAction = before, ActionSuccess = success, Type = f.BO.Type });
        }

        // ------------------------------------------------------------ forms

        internal void Opened(FormClass form, int mode)
        {
            app.FormList.Add(form);
            if (form.IsUdoForm) { ClearRecord(form, true); form.SetModeQuiet(BoFormMode.fm_ADD_MODE); }
            else form.SetModeQuiet(mode >= 0 ? (BoFormMode)mode : BoFormMode.fm_OK_MODE);
            app.Print("Form opened: " + form.UniqueID + " (" + form.TypeEx + ")");
            // The client's own (numbered) forms are announced before they load as well, so an
            // add-on can change them first.
            if (form.TypeEx.All(char.IsDigit)) Raise(Ev(form, BoEventTypes.et_FORM_LOAD, true));
            Raise(Ev(form, BoEventTypes.et_FORM_LOAD, false));
        }

        internal void Activate(FormClass f)
        {
            var old = app.FormList.Active;
            if (old == f) return;
            // The form is the active one from here, so selecting it again from these events does nothing.
            app.FormList.Active = f;
            if (old != null && app.FormList.List.Contains(old)) Raise(Ev(old, BoEventTypes.et_FORM_DEACTIVATE, false));
            Raise(Ev(f, BoEventTypes.et_FORM_ACTIVATE, false));
        }

        internal void CloseForm(FormClass f, bool byUser)
        {
            if (f.Closing || !app.FormList.List.Contains(f)) return;
            f.Closing = true;
            try
            {
                if (!Raise(Ev(f, BoEventTypes.et_FORM_CLOSE, true)) && byUser) return;
                app.FormList.Remove(f);
                app.Print("Form closed: " + f.UniqueID);
                Raise(Ev(f, BoEventTypes.et_FORM_CLOSE, false));
                Raise(Ev(f, BoEventTypes.et_FORM_UNLOAD, false));
            }
            finally { f.Closing = false; }
        }

        /// <summary>Opens one of the client's own forms from ClientForms/&lt;type&gt;.srf.</summary>
        internal FormClass OpenClientForm(string type)
        {
            string path = System.IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "ClientForms", type + ".srf");
            // Only forms with a file under ClientForms open here, whereas the real client opens
            // every one of its own forms.
            if (!System.IO.File.Exists(path)) { app.Print("The client's form " + type + " is not part of the stand-in"); return null; }
            var doc = new System.Xml.XmlDocument();
            doc.Load(path);
            var el = (System.Xml.XmlElement)doc.SelectSingleNode("//form");
            var form = Srf.Build(app, el, app.FormList.NewUid());
            // The client shows the lists of its form (matrices over its data tables) as it opens.
            foreach (var m in form.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_MATRIX).Select(i => (MatrixClass)i.Specific))
                if (m.Cols.Any(c => c.Bind.DataBound && form.DS.Tables.List.Any(t => t.UniqueID == c.Bind.TableName))) m.LoadFromDataSource();
            return form;
        }

        // ------------------------------------------------------------ menus

        internal void Menu(string uid, bool byUser)
        {
            var f = app.FormList.Active;
            var menu = app.MenuRoot.Find(uid) ?? ((MenusClass)f?.Menu)?.Find(uid);
            string udt = UserTableOfMenu(uid);
            if (menu == null && udt == null)
            {
                if (byUser) { app.Print("Menu not found: " + uid); return; }
                throw new ArgumentException("Menu - Not found: " + uid);
            }
            // An entry of the context menu last shown is chosen as shown, whatever its after-event switched.
            bool shown = byUser && f != null && shownContext.Item1 == f && shownContext.Item2.Contains(uid);
            if (byUser) shownContext = (null, null);
            if (!shown && ((menu != null && !menu.Enabled) || (f != null && !f.MenuEnabled(uid))))
            {
                app.Print("Menu disabled: " + uid);
                return;
            }
            if (!app.RaiseMenu(new MenuEventClass(uid, true, !byUser))) return;
            bool ok = true;
            f = app.FormList.Active;
            if (udt != null) OpenUserTable(udt);
            else if (ClientFormMenus.TryGetValue(uid, out var type)) OpenClientForm(type);
            else if (f != null) ok = FormMenu(f, uid);
            if (ok) app.RaiseMenu(new MenuEventClass(uid, false, !byUser));
        }

        bool FormMenu(FormClass f, string uid)
        {
            switch (uid)
            {
                case "1281": if (f.IsUdoForm) { ClearRecord(f, false); f.SetModeQuiet(BoFormMode.fm_FIND_MODE); } return true;
                case "1282": if (f.IsUdoForm) { ClearRecord(f, true); f.SetModeQuiet(BoFormMode.fm_ADD_MODE); } return true;
                case "1288": case "1289": case "1290": case "1291": if (f.IsUdoForm) Browse(f, uid); return true;
                case "1292":
                    var m = ActiveMatrix(f);
                    if (m != null) { m.AddRow(); f.OnItemChanged(m.Owner); }
                    return true;
                case "1293":
                    var dm = ActiveMatrix(f);
                    int row = dm?.GetNextSelectedRow() ?? -1;
                    if (dm != null && row > 0) { dm.DeleteRow(row); f.OnItemChanged(dm.Owner); }
                    return true;
                case "1283": return f.IsUdoForm && RemoveRecord(f);
                case "1284": return f.IsUdoForm && SetStatus(f, "Canceled", "Y");
                case "1286": return f.IsUdoForm && SetStatus(f, "Status", "C");
            }
            return true;
        }

        MatrixClass ActiveMatrix(FormClass f)
        {
            var active = f.ItemsList.Find(f.ActiveItem);
            if (active?.Specific is MatrixClass am) return am;
            if (f.Settings.MatrixUID != "" && f.ItemsList.Find(f.Settings.MatrixUID)?.Specific is MatrixClass sm) return sm;
            return f.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_MATRIX).Select(i => (MatrixClass)i.Specific).FirstOrDefault();
        }

        /// <summary>The user table whose window the menu opens: the user tables with their own window
        /// (no object) in the client's menu order 51201, 51202 ...</summary>
        string UserTableOfMenu(string uid)
        {
            if (!uid.StartsWith("51") || uid.Length != 5) return null;
            var tables = app.DI.Select("SELECT \"TableName\" FROM \"OUTB\" WHERE \"ObjectType\" = 0 ORDER BY \"TableName\"");
            for (int i = 1; i <= tables.Rows.Count; i++)
                if (Convert.ToString(51200 + i) == uid) return Convert.ToString(tables.Rows[i - 1][0]);
            return null;
        }

        // ------------------------------------------------------------ user-defined objects

        internal class Udo
        {
            internal string Code, Table;
            internal bool Document;
            internal List<string> Children = new List<string>();
            /// <summary>The column that ties each child table's rows to the header.</summary>
            internal Dictionary<string, string> ChildKey = new Dictionary<string, string>(StringComparer.OrdinalIgnoreCase);
            internal string KeyColumn;
            internal string Key => KeyColumn ?? (Document ? "DocEntry" : "Code");
            /// <summary>The column the child rows are in order by.</summary>
            internal string LineOrder = "LineId";
            /// <summary>A document of the client's own (its forms show and browse it; the client adds it).</summary>
            internal bool Client;
        }

        bool HasColumn(string table, string column) =>
            app.DI.Select("PRAGMA table_info(" + Fmt.Quote(table) + ")").Rows.Cast<System.Data.DataRow>()
                .Any(r => string.Equals(Convert.ToString(r["name"]), column, StringComparison.OrdinalIgnoreCase));

        internal Udo UdoOf(FormClass f)
        {
            var h = app.DI.Select("SELECT \"Code\", \"TableName\", \"TYPE\" FROM \"OUDO\" WHERE \"Code\" = ?", f.BO.Type);
            if (h.Rows.Count == 0 && f.TypeEx.All(char.IsDigit))
            {
                // One of the client's own document forms: its header table by the object type, its
                // lines the form's other data sources.
                var t = ObjectTable(f.BO.Type);
                var d = new Udo { Code = f.BO.Type, Table = t.Item1, KeyColumn = t.Item2, Document = true, LineOrder = "LineNum", Client = true };
                foreach (var ds in f.DS.DB.List.Where(x => !x.TableName.Equals(d.Table, StringComparison.OrdinalIgnoreCase)))
                {
                    d.Children.Add(ds.TableName);
                    d.ChildKey[ds.TableName] = "DocEntry";
                }
                return d;
            }
            if (h.Rows.Count == 0) throw new InvalidOperationException("User-defined object not found: " + f.BO.Type);
            var u = new Udo { Code = f.BO.Type, Table = "@" + h.Rows[0][1], Document = Convert.ToString(h.Rows[0][2]) == "3" };
            foreach (System.Data.DataRow r in app.DI.Select("SELECT \"TableName\" FROM \"UDO1\" WHERE \"Code\" = ? ORDER BY \"SonNum\"", f.BO.Type).Rows)
            {
                string child = "@" + r[0];
                u.Children.Add(child);
                // A child's rows belong to the header by DocEntry where the child has it, else by Code.
                u.ChildKey[child] = u.Document && HasColumn(child, "DocEntry") ? "DocEntry" : "Code";
            }
            return u;
        }

        /// <summary>Empties the form's record: Add mode gets one new record with the default values.</summary>
        internal void ClearRecord(FormClass f, bool add)
        {
            var u = UdoOf(f);
            LoadingDepth++;
            try
            {
                var head = f.DS.DB.Find(u.Table);
                if (head != null) { head.Rows.Clear(); head.Rows.Add(head.EmptyRow(add)); head.offset = 0; }
                // A new record's lines start as one empty line, as the client's matrices do.
                foreach (var ds in u.Children.Select(c => f.DS.DB.Find(c)).Where(d => d != null))
                {
                    ds.Clear();
                    if (add) ds.Rows.Add(ds.EmptyRow(true));
                }
                ReloadMatrices(f, u);
                f.BO.Key = "";
            }
            finally { LoadingDepth--; }
        }

        void ReloadMatrices(FormClass f, Udo u)
        {
            foreach (var m in f.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_MATRIX).Select(i => (MatrixClass)i.Specific))
                if (m.Cols.Any(c => c.Bind.DataBound && (u.Children.Contains(c.Bind.TableName, StringComparer.OrdinalIgnoreCase) || string.Equals(c.Bind.TableName, u.Table, StringComparison.OrdinalIgnoreCase))))
                    m.LoadFromDataSource();
        }

        internal void LoadRecord(FormClass f, string key)
        {
            var u = UdoOf(f);
            f.BO.Key = key;
            if (!FormData(f, BoEventTypes.et_FORM_DATA_LOAD, true)) return;
            LoadingDepth++;
            try
            {
                var head = f.DS.DB.Find(u.Table);
                head?.Load(app.DI.Select("SELECT * FROM " + Fmt.Quote(u.Table) + " WHERE " + Fmt.Quote(u.Key) + " = ?", key));
                foreach (var c in u.Children)
                    f.DS.DB.Find(c)?.Load(app.DI.Select("SELECT * FROM " + Fmt.Quote(c) + " WHERE " + Fmt.Quote(u.ChildKey[c]) + " = ? ORDER BY " + Fmt.Quote(u.LineOrder), key));
                ReloadMatrices(f, u);
                f.SetModeQuiet(BoFormMode.fm_OK_MODE);
                foreach (var it in f.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_MATRIX || i.Type == BoFormItemTypes.it_GRID).ToList())
                    Raise(Ev(f, BoEventTypes.et_MATRIX_LOAD, false, it.UniqueID));
            }
            finally { LoadingDepth--; }
            FormData(f, BoEventTypes.et_FORM_DATA_LOAD, false);
        }

        List<string> Keys(Udo u) =>
            app.DI.Select("SELECT " + Fmt.Quote(u.Key) + " FROM " + Fmt.Quote(u.Table) + " ORDER BY " + Fmt.Quote(u.Key)).Rows
                .Cast<System.Data.DataRow>().Select(r => Convert.ToString(r[0], Fmt.Inv)).ToList();

        void Browse(FormClass f, string uid)
        {
            var u = UdoOf(f);
            var keys = Keys(u);
            if (u.Document) keys = keys.OrderBy(k => int.TryParse(k, out var n) ? n : 0).ToList();
            if (keys.Count == 0) return;
            int at = keys.IndexOf(f.BO.Key);
            int next;
            switch (uid)
            {
                case "1288": next = at < 0 ? 0 : Math.Min(at + 1, keys.Count - 1); break;
                case "1289": next = at < 0 ? keys.Count - 1 : Math.Max(at - 1, 0); break;
                case "1290": next = 0; break;
                default: next = keys.Count - 1; break;
            }
            LoadRecord(f, keys[next]);
        }

        /// <summary>The values of one data-source row to write, by column (system columns left out).</summary>
        Dictionary<string, object> RowValues(DBDataSourceClass ds, int row, bool header, Udo u)
        {
            var v = new Dictionary<string, object>();
            foreach (var field in ds.FieldList)
            {
                if (SystemFields.Contains(field.Name, StringComparer.OrdinalIgnoreCase)) continue;
                if (field.Name.Equals("Code", StringComparison.OrdinalIgnoreCase) && !(header && !u.Document)) continue;
                if (field.Name.Equals("DocNum", StringComparison.OrdinalIgnoreCase) && ds.Rows[row][ds.FieldIndex("DocNum")] == "") continue;
                v[field.Name] = Fmt.ToDb(ds.Rows[row][ds.FieldIndex(field.Name)], field.Type);
            }
            return v;
        }

        void Insert(string table, Dictionary<string, object> values)
        {
            var names = values.Keys.ToList();
            app.DI.Execute("INSERT INTO " + Fmt.Quote(table) + " (" + string.Join(", ", names.Select(Fmt.Quote)) + ") VALUES (" + string.Join(", ", names.Select(n => "?")) + ")",
                names.Select(n => values[n]).ToArray());
        }

        void WriteChildren(FormClass f, Udo u, object key)
        {
            foreach (var c in u.Children)
            {
                var ds = f.DS.DB.Find(c);
                if (ds == null) continue;
                app.DI.Execute("DELETE FROM " + Fmt.Quote(c) + " WHERE " + Fmt.Quote(u.ChildKey[c]) + " = ?", Convert.ToString(key, Fmt.Inv));
                for (int i = 0; i < ds.Size; i++)
                {
                    var v = RowValues(ds, i, false, u);
                    v[u.ChildKey[c]] = u.ChildKey[c] == "Code" ? (object)Convert.ToString(key, Fmt.Inv) : key;
                    v["LineId"] = i + 1;
                    if (ds.HasField("VisOrder")) v["VisOrder"] = i;
                    if (ds.HasField("Object")) v["Object"] = u.Code;
                    Insert(c, v);
                }
            }
        }

        void FlushMatrices(FormClass f)
        {
            foreach (var m in f.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_MATRIX).Select(i => (MatrixClass)i.Specific))
                if (m.Cols.Any(c => c.Bind.DataBound && f.DS.DB.Find(c.Bind.TableName) != null)) m.FlushToDataSource();
        }

        /// <summary>Writes as one unit through the data API; on failure the client shows why and nothing is written.</summary>
        bool Write(Action work)
        {
            try { app.DI.Atomic(work); return true; }
            catch (Exception ex)
            {
                ((StatusBarClass)app.StatusBar).Show(ex.Message, BoStatusBarMessageType.smt_Error);
                return false;
            }
        }

        bool AddRecord(FormClass f)
        {
            var u = UdoOf(f);
            // The real client adds and updates its own documents from these forms; here they are
            // refused with a printed line and the action fails.
            if (u.Client) { app.Print("The client's own documents are not added or updated through the stand-in's forms"); return false; }
            FlushMatrices(f);
            if (!FormData(f, BoEventTypes.et_FORM_DATA_ADD, true)) return false;
            var head = f.DS.DB.Find(u.Table);
            object key = null;
            if (!Write(() =>
            {
                var v = RowValues(head, 0, true, u);
                // DocEntry is the table's highest plus one, and an empty DocNum takes the same
                // number, whereas the real client draws both from its object numbering and
                // document series.
                int entry = Convert.ToInt32(app.DI.Select("SELECT COALESCE(MAX(\"DocEntry\"), 0) + 1 FROM " + Fmt.Quote(u.Table)).Rows[0][0]);
                v["DocEntry"] = entry;
                if (head.HasField("Object")) v["Object"] = u.Code;
                if (head.HasField("Canceled")) v["Canceled"] = "N";
                if (head.HasField("CreateDate")) v["CreateDate"] = DateTime.Today.ToString("yyyy-MM-dd");
                if (u.Document)
                {
                    if (!v.ContainsKey("DocNum") && head.HasField("DocNum")) v["DocNum"] = entry;
                    if (head.HasField("Status")) v["Status"] = "O";
                    if (head.HasField("Code")) v["Code"] = entry.ToString(Fmt.Inv);
                    key = entry;
                }
                else
                {
                    key = v.TryGetValue("Code", out var code) ? Convert.ToString(code) : "";
                    if ((string)key == "") throw new InvalidOperationException("Enter a code");
                    if (app.DI.Select("SELECT 1 FROM " + Fmt.Quote(u.Table) + " WHERE \"Code\" = ?", key).Rows.Count > 0)
                        throw new InvalidOperationException("This entry already exists in the following table: " + u.Table);
                    if (!v.ContainsKey("Name") || Convert.ToString(v["Name"]) == "") v["Name"] = key;
                }
                Insert(u.Table, v);
                WriteChildren(f, u, key);
            }))
            {
                FormData(f, BoEventTypes.et_FORM_DATA_ADD, false, false);
                return false;
            }
            f.BO.Key = Convert.ToString(key, Fmt.Inv);
            FormData(f, BoEventTypes.et_FORM_DATA_ADD, false, true);
            ((StatusBarClass)app.StatusBar).Show("Operation completed successfully", BoStatusBarMessageType.smt_Success);
            ClearRecord(f, true);
            f.SetModeQuiet(BoFormMode.fm_ADD_MODE);
            return true;
        }

        bool UpdateRecord(FormClass f)
        {
            var u = UdoOf(f);
            if (u.Client) { app.Print("The client's own documents are not added or updated through the stand-in's forms"); return false; }
            FlushMatrices(f);
            if (!FormData(f, BoEventTypes.et_FORM_DATA_UPDATE, true)) return false;
            var head = f.DS.DB.Find(u.Table);
            string key = head.GetValue(u.Key, 0).Trim();
            if (!Write(() =>
            {
                var v = RowValues(head, 0, true, u);
                v.Remove("Code");
                if (head.HasField("UpdateDate")) v["UpdateDate"] = DateTime.Today.ToString("yyyy-MM-dd");
                var names = v.Keys.ToList();
                app.DI.Execute("UPDATE " + Fmt.Quote(u.Table) + " SET " + string.Join(", ", names.Select(n => Fmt.Quote(n) + " = ?")) + " WHERE " + Fmt.Quote(u.Key) + " = ?",
                    names.Select(n => v[n]).Concat(new object[] { key }).ToArray());
                WriteChildren(f, u, u.Document ? (object)Convert.ToInt32(key) : key);
            }))
            {
                FormData(f, BoEventTypes.et_FORM_DATA_UPDATE, false, false);
                return false;
            }
            FormData(f, BoEventTypes.et_FORM_DATA_UPDATE, false, true);
            ((StatusBarClass)app.StatusBar).Show("Operation completed successfully", BoStatusBarMessageType.smt_Success);
            LoadRecord(f, key);
            return true;
        }

        bool FindRecord(FormClass f)
        {
            var u = UdoOf(f);
            var head = f.DS.DB.Find(u.Table);
            var where = new List<string>();
            var args = new List<object>();
            var bound = f.ItemsList.List.Where(i => i.Bind.DataBound && string.Equals(i.Bind.TableName, u.Table, StringComparison.OrdinalIgnoreCase)).Select(i => i.Bind.Alias).Distinct();
            foreach (var alias in bound)
            {
                if (!head.HasField(alias)) continue;
                string val = head.Current(alias).Trim();
                if (val == "") continue;
                var kind = head.KindOf(alias);
                if (kind == BoFieldsType.ft_AlphaNumeric || kind == BoFieldsType.ft_Text)
                {
                    where.Add(Fmt.Quote(alias) + " LIKE ?");
                    args.Add(val.Replace('*', '%'));
                }
                else
                {
                    where.Add(Fmt.Quote(alias) + " = ?");
                    args.Add(Fmt.ToDb(val, kind));
                }
            }
            var found = app.DI.Select("SELECT " + Fmt.Quote(u.Key) + " FROM " + Fmt.Quote(u.Table) + (where.Count > 0 ? " WHERE " + string.Join(" AND ", where) : "") + " ORDER BY " + Fmt.Quote(u.Key), args.ToArray());
            if (found.Rows.Count == 0)
            {
                ((StatusBarClass)app.StatusBar).Show("No matching records found", BoStatusBarMessageType.smt_Warning);
                return false;
            }
            // When several records match, the real client lists them for the user to choose from;
            // here the first by key is loaded.
            LoadRecord(f, Convert.ToString(found.Rows[0][0], Fmt.Inv));
            return true;
        }

        bool RemoveRecord(FormClass f)
        {
            var u = UdoOf(f);
            if (f.BO.Key == "") return false;
            if (app.MessageBox("Remove the record?", 1, "Yes", "No") != 1) return false;
            foreach (var c in u.Children) app.DI.Execute("DELETE FROM " + Fmt.Quote(c) + " WHERE " + Fmt.Quote(u.ChildKey[c]) + " = ?", f.BO.Key);
            app.DI.Execute("DELETE FROM " + Fmt.Quote(u.Table) + " WHERE " + Fmt.Quote(u.Key) + " = ?", f.BO.Key);
            ClearRecord(f, true);
            f.SetModeQuiet(BoFormMode.fm_ADD_MODE);
            return true;
        }

        bool SetStatus(FormClass f, string column, string value)
        {
            var u = UdoOf(f);
            if (f.BO.Key == "" || !u.Document) return false;
            app.DI.Execute("UPDATE " + Fmt.Quote(u.Table) + " SET " + Fmt.Quote(column) + " = ? WHERE \"DocEntry\" = ?", value, f.BO.Key);
            LoadRecord(f, f.BO.Key);
            return true;
        }

        /// <summary>The form's button "1": Add, Update, Find or OK, by the form's mode.</summary>
        bool OkButton(FormClass f)
        {
            if (f.TypeEx.StartsWith("UDT_")) return SaveUserTable(f);
            if (f.TypeEx == "992" && f.Mode == BoFormMode.fm_ADD_MODE) return AddLandedCost(f);
            if (f.TypeEx == "651" && f.Mode == BoFormMode.fm_ADD_MODE) return AddActivity(f);
            switch (f.Mode)
            {
                case BoFormMode.fm_ADD_MODE: return !f.IsUdoForm || AddRecord(f);
                case BoFormMode.fm_UPDATE_MODE:
                    if (f.IsUdoForm) return UpdateRecord(f);
                    f.SetModeQuiet(BoFormMode.fm_OK_MODE);
                    return true;
                case BoFormMode.fm_FIND_MODE: return !f.IsUdoForm || FindRecord(f);
                case BoFormMode.fm_OK_MODE: CloseForm(f, true); return true;
            }
            return true;
        }

        /// <summary>
        /// The landed costs form's Add: a landed cost over every line of the goods receipt with the
        /// number in "6" (of the vendor in "3"), with the costs of matrix "54" that have an amount.
        /// </summary>
        bool AddLandedCost(FormClass f)
        {
            var m = (MatrixClass)f.ItemsList.Find("54").Specific;
            m.FlushToDataSource();
            string card = f.ItemsList.Find("3").Value.Trim(), number = f.ItemsList.Find("6").Value.Trim();
            var status = (StatusBarClass)app.StatusBar;
            var lines = app.DI.Select("SELECT l.\"DocEntry\", l.\"LineNum\" FROM \"PDN1\" l JOIN \"OPDN\" h ON h.\"DocEntry\" = l.\"DocEntry\" WHERE CAST(h.\"DocNum\" AS TEXT) = ? AND h.\"CardCode\" = ? ORDER BY l.\"LineNum\"", number, card);
            if (lines.Rows.Count == 0) { status.Show("Goods receipt PO " + number + " of vendor " + card + " not found", BoStatusBarMessageType.smt_Error); return false; }
            var costs = (DataTableClass)f.DS.DataTables.Item("Costs");
            var service = (SAPbobsCOM.LandedCostsService)app.DI.GetCompanyService().GetBusinessService(SAPbobsCOM.ServiceTypes.LandedCostsService);
            var lc = (SAPbobsCOM.LandedCost)service.GetDataInterface(SAPbobsCOM.LandedCostsServiceDataInterfaces.lcsLandedCost);
            foreach (System.Data.DataRow r in lines.Rows)
            {
                var il = lc.LandedCost_ItemLines.Add();
                il.BaseDocumentType = SAPbobsCOM.LandedCostBaseDocumentTypeEnum.asGoodsReceiptPO;
                il.BaseEntry = Convert.ToInt32(r[0]);
                il.BaseLine = Convert.ToInt32(r[1]);
            }
            for (int i = 0; i < costs.Data.Count; i++)
            {
                double amount = Fmt.ParseNumber(costs.GetValue("CostSum", i));
                if (amount == 0) continue;
                var cl = lc.LandedCost_CostLines.Add();
                cl.LandedCostCode = Convert.ToString(costs.GetValue("AlcCode", i));
                cl.amount = amount;
                cl.AllocationBy = (SAPbobsCOM.LandedCostAllocationByEnum)"FCQWVA".IndexOf(Convert.ToString(costs.GetValue("OhType", i)));
            }
            if (lc.LandedCost_CostLines.Count == 0) { status.Show("Enter the amount of a landed cost", BoStatusBarMessageType.smt_Error); return false; }
            try { service.AddLandedCost(lc); }
            catch (Exception ex) { status.Show(ex.Message, BoStatusBarMessageType.smt_Error); return false; }
            status.Show("Operation completed successfully", BoStatusBarMessageType.smt_Success);
            f.SetModeQuiet(BoFormMode.fm_OK_MODE);
            return true;
        }

        /// <summary>The activity form's Add: an activity (OCLG) of the form's values, numbered by the client.</summary>
        bool AddActivity(FormClass f)
        {
            var v = RowValues(f.DS.DB.Find("OCLG"), 0, true, UdoOf(f));
            v.Remove("ClgCode");
            if (!Write(() => Insert("OCLG", v))) return false;
            ((StatusBarClass)app.StatusBar).Show("Operation completed successfully", BoStatusBarMessageType.smt_Success);
            ClearRecord(f, true);
            return true;
        }

        // ------------------------------------------------------------ user tables' own window

        internal FormClass OpenUserTable(string table)
        {
            string uid = "UDT_" + table;
            var open = app.FormList.Find(uid);
            if (open != null) { Activate(open); return open; }
            var f = new FormClass(uid, uid, "") { Title = table };
            app.FormList.Add(f);
            var ds = (DBDataSourceClass)f.DS.DBDataSources.Add("@" + table);
            f.ItemsList.Add("1", BoFormItemTypes.it_BUTTON);
            f.ItemsList.Add("2", BoFormItemTypes.it_BUTTON);
            var m = (MatrixClass)((ItemClass)f.ItemsList.Add("3", BoFormItemTypes.it_MATRIX)).Specific;
            m.Columns.Add("#", BoFormItemTypes.it_EDIT).Editable = false;
            foreach (var field in ds.FieldList)
            {
                var c = (ColumnClass)m.Columns.Add(field.Name, BoFormItemTypes.it_EDIT);
                c.TitleObject.Caption = field.Name;
                c.Bind.SetBound(true, "@" + table, field.Name);
            }
            LoadUserTable(f);
            app.Print("Form opened: " + uid + " (" + table + ")");
            return f;
        }

        void LoadUserTable(FormClass f)
        {
            var ds = f.DS.DB.List[0];
            var m = (MatrixClass)f.ItemsList.Find("3").Specific;
            LoadingDepth++;
            try
            {
                ds.Load(app.DI.Select("SELECT * FROM " + Fmt.Quote(ds.TableName) + " ORDER BY \"Code\""));
                m.LoadFromDataSource();
                m.AddRow();
                f.SetModeQuiet(BoFormMode.fm_OK_MODE);
            }
            finally { LoadingDepth--; }
        }

        bool SaveUserTable(FormClass f)
        {
            if (f.Mode != BoFormMode.fm_UPDATE_MODE) { if (f.Mode == BoFormMode.fm_OK_MODE) CloseForm(f, true); return true; }
            var ds = f.DS.DB.List[0];
            var m = (MatrixClass)f.ItemsList.Find("3").Specific;
            m.FlushToDataSource();
            if (!Write(() =>
            {
                var codes = new List<string>();
                for (int i = 0; i < ds.Size; i++)
                {
                    string code = ds.GetValue("Code", i).Trim();
                    if (code == "") continue;
                    codes.Add(code);
                    var v = ds.FieldList.ToDictionary(x => x.Name, x => Fmt.ToDb(ds.Rows[i][ds.FieldIndex(x.Name)], x.Type));
                    if (Convert.ToString(v["Name"]) == "") v["Name"] = code;
                    app.DI.Execute("DELETE FROM " + Fmt.Quote(ds.TableName) + " WHERE \"Code\" = ?", code);
                    Insert(ds.TableName, v);
                }
                foreach (System.Data.DataRow r in app.DI.Select("SELECT \"Code\" FROM " + Fmt.Quote(ds.TableName)).Rows)
                    if (!codes.Contains(Convert.ToString(r[0])))
                        app.DI.Execute("DELETE FROM " + Fmt.Quote(ds.TableName) + " WHERE \"Code\" = ?", r[0]);
            })) return false;
            ((StatusBarClass)app.StatusBar).Show("Operation completed successfully", BoStatusBarMessageType.smt_Success);
            LoadUserTable(f);
            return true;
        }

        // ------------------------------------------------------------ items

        internal bool CanEdit(FormClass f, ItemClass item)
        {
            if (item.Editable) return true;
            app.Print("Item " + item.UniqueID + " on " + f.UniqueID + " cannot be changed now");
            return false;
        }

        internal bool Press(FormClass f, ItemClass item)
        {
            Activate(f);
            if (!item.Enabled || !item.Visible) { app.Print("Item " + item.UniqueID + " on " + f.UniqueID + " is not enabled"); return false; }
            if (!Pair(f, BoEventTypes.et_CLICK, item.UniqueID, "", -1, null)) return false;
            return Pair(f, BoEventTypes.et_ITEM_PRESSED, item.UniqueID, "", -1, () =>
            {
                switch (item.Specific)
                {
                    case ButtonClass _:
                        if (item.UniqueID == "1") return OkButton(f);
                        if (item.UniqueID == "2") { CloseForm(f, true); return true; }
                        return true;
                    case FolderClass fo: fo.Select(); return true;
                    case CheckBoxClass cb: cb.Checked = !cb.Checked; return true;
                    case OptionBtnClass ob: ob.Selected = true; return true;
                }
                return true;
            });
        }

        internal void ClickItem(FormClass f, ItemClass item, BoCellClickType type)
        {
            if (item.Specific is ButtonClass || item.Specific is FolderClass || item.Specific is CheckBoxClass || item.Specific is OptionBtnClass) { Press(f, item); return; }
            f.ActiveItem = item.UniqueID;
            Pair(f, type == BoCellClickType.ct_Double ? BoEventTypes.et_DOUBLE_CLICK : BoEventTypes.et_CLICK, item.UniqueID, "", -1, null);
        }

        internal void ClickCell(ColumnClass c, int row, BoCellClickType type, int modifiers)
        {
            var m = c.Matrix;
            var f = m.Form;
            f.ActiveItem = m.Owner.UniqueID;
            bool clicked = Pair(f, type == BoCellClickType.ct_Double ? BoEventTypes.et_DOUBLE_CLICK : BoEventTypes.et_CLICK, m.Owner.UniqueID, c.UniqueID, row, () =>
            {
                if (m.SelectionMode != BoMatrixSelect.ms_None && (c.UniqueID == "#" || !c.Editable || m.SelectionMode == BoMatrixSelect.ms_Single))
                    m.SelectRow(row, true, (modifiers & (int)BoModifiersEnum.mt_CTRL) != 0 && m.SelectionMode == BoMatrixSelect.ms_Auto);
                return true;
            }, e => e.Modifiers = (BoModifiersEnum)modifiers);
            // The mouse released on the cell: the client reports the press too, and an editable
            // check-box cell changes.
            if (clicked && type == BoCellClickType.ct_Regular && app.FormList.Find(f.UniqueID) != null)
                Pair(f, BoEventTypes.et_ITEM_PRESSED, m.Owner.UniqueID, c.UniqueID, row, () =>
                {
                    if (c.Type == BoFormItemTypes.it_CHECK_BOX && c.Editable && m.Owner.Editable) { var cb = (CheckBoxClass)((CellClass)c.Cells.Item(row)).Specific; cb.Checked = !cb.Checked; }
                    return true;
                }, e => e.Modifiers = (BoModifiersEnum)modifiers);
        }

        /// <summary>The user types a value into an item and leaves it.</summary>
        internal bool SetValue(FormClass f, ItemClass item, string value)
        {
            Activate(f);
            if (!CanEdit(f, item)) return false;
            f.ActiveItem = item.UniqueID;
            if (item.Specific is ComboBoxClass combo)
                return Pair(f, BoEventTypes.et_COMBO_SELECT, item.UniqueID, "", -1, () => { combo.Select(value, BoSearchKey.psk_ByValue); return true; }, e => e.ItemChanged = true);
            if (item.Specific is ButtonComboClass bcombo)
                return Pair(f, BoEventTypes.et_COMBO_SELECT, item.UniqueID, "", -1, () => { bcombo.Select(value, BoSearchKey.psk_ByValue); return true; }, e => e.ItemChanged = true);
            if (item.Specific is CheckBoxClass || item.Specific is OptionBtnClass) return Press(f, item);
            Raise(Ev(f, BoEventTypes.et_GOT_FOCUS, false, item.UniqueID));
            bool changed = item.Value != Fmt.ToSource(value, item.Kind);
            item.Value = value;
            bool ok = Pair(f, BoEventTypes.et_VALIDATE, item.UniqueID, "", -1, null, e => e.ItemChanged = changed);
            if (!ok) app.Print("Validation refused the value of " + item.UniqueID);
            Raise(Ev(f, BoEventTypes.et_LOST_FOCUS, false, item.UniqueID));
            return ok;
        }

        /// <summary>The user types a value into a matrix cell and leaves it.</summary>
        internal bool SetCell(FormClass f, MatrixClass m, ColumnClass c, int row, string value)
        {
            Activate(f);
            if (!m.Owner.Editable || !c.Editable) { app.Print("Column " + c.UniqueID + " of " + m.Owner.UniqueID + " cannot be changed now"); return false; }
            f.ActiveItem = m.Owner.UniqueID;
            var cell = (CellClass)c.Cells.Item(row);
            string item = m.Owner.UniqueID;
            if (c.Type == BoFormItemTypes.it_COMBO_BOX)
                return Pair(f, BoEventTypes.et_COMBO_SELECT, item, c.UniqueID, row, () => { ((ComboBoxClass)cell.Specific).Select(value, BoSearchKey.psk_ByValue); return true; }, e => e.ItemChanged = true);
            if (c.Type == BoFormItemTypes.it_CHECK_BOX)
                return Pair(f, BoEventTypes.et_CLICK, item, c.UniqueID, row, null) && Pair(f, BoEventTypes.et_ITEM_PRESSED, item, c.UniqueID, row, () => { var cb = (CheckBoxClass)cell.Specific; cb.Checked = value == c.ValOn || (value != c.ValOff && !cb.Checked); return true; });
            Raise(Ev(f, BoEventTypes.et_GOT_FOCUS, false, item, c.UniqueID, row));
            bool changed = cell.Get() != Fmt.ToSource(value, c.Kind);
            cell.Set(value);
            bool ok = Pair(f, BoEventTypes.et_VALIDATE, item, c.UniqueID, row, null, e => e.ItemChanged = changed);
            if (!ok) app.Print("Validation refused the value of " + c.UniqueID + " row " + row);
            Raise(Ev(f, BoEventTypes.et_LOST_FOCUS, false, item, c.UniqueID, row));
            return ok;
        }

        /// <summary>The user edits a grid cell (row is the grid's row, 0-based).</summary>
        internal bool SetGridCell(FormClass f, GridClass g, GridColumnClass c, int row, string value)
        {
            Activate(f);
            if (!g.Owner.Editable || !c.Editable) { app.Print("Column " + c.UniqueID + " of " + g.Owner.UniqueID + " cannot be changed now"); return false; }
            int dtRow = g.GetDataTableRowIndex(row);
            if (dtRow < 0) { app.Print("Row " + row + " of " + g.Owner.UniqueID + " is a group row"); return false; }
            var dt = (DataTableClass)g.DataTable;
            string item = g.Owner.UniqueID;
            // The user's edit of a grid cell puts a form in OK mode into Update mode.
            if (f.Mode == BoFormMode.fm_OK_MODE && g.Owner.AffectsFormMode && c.AffectsFormMode) f.SetModeQuiet(BoFormMode.fm_UPDATE_MODE);
            if (c.Type == BoGridColumnType.gct_CheckBox)
                return Pair(f, BoEventTypes.et_ITEM_PRESSED, item, c.UniqueID, row, () => { dt.SetValue(c.UniqueID, dtRow, value); return true; });
            if (c.Type == BoGridColumnType.gct_ComboBox)
                return Pair(f, BoEventTypes.et_COMBO_SELECT, item, c.UniqueID, row, () => { dt.SetValue(c.UniqueID, dtRow, value); return true; }, e => e.ItemChanged = true);
            dt.SetValue(c.UniqueID, dtRow, value);
            return Pair(f, BoEventTypes.et_VALIDATE, item, c.UniqueID, row, null, e => e.ItemChanged = true);
        }

        internal void SelectGridRow(FormClass f, GridClass g, int row, bool add)
        {
            Activate(f);
            Pair(f, BoEventTypes.et_CLICK, g.Owner.UniqueID, "RowsHeader", row, () =>
            {
                if (!add || g.SelectionMode != BoMatrixSelect.ms_Auto) g.Selection.Clear();
                if (!g.Selection.Contains(row)) g.Selection.Add(row);
                return true;
            });
        }

        internal void Link(FormClass f, ItemClass item, string col, int row)
        {
            Activate(f);
            Pair(f, BoEventTypes.et_MATRIX_LINK_PRESSED, item.UniqueID, col, row, null);
        }

        /// <summary>The user opens an item's choose-from-list and picks the rows with these keys.</summary>
        internal void ChooseFromList(FormClass f, ItemClass item, string col, int row, string[] keys)
        {
            Activate(f);
            string cflUid, alias;
            if (item.Specific is MatrixClass m) { var c = (ColumnClass)m.Columns.Item(col); cflUid = c.ChooseFromListUID; alias = c.ChooseFromListAlias; }
            else if (item.Specific is GridClass g) { var c = (GridColumnClass)g.Columns.Item(col); cflUid = c.ChooseFromListUID; alias = c.ChooseFromListAlias; }
            else if (item.Specific is EditTextClass e) { cflUid = e.ChooseFromListUID; alias = e.ChooseFromListAlias; }
            else if (item.Specific is ButtonClass b) { cflUid = b.ChooseFromListUID; alias = ""; }
            else { app.Print("Item " + item.UniqueID + " has no choose-from-list"); return; }
            var cfl = (ChooseFromListClass)f.ChooseFromLists.Item(cflUid);
            var before = Ev(f, BoEventTypes.et_CHOOSE_FROM_LIST, true, item.UniqueID, col, row);
            before.ChooseFromListUID = cflUid;
            if (!Raise(before)) return;

            // The real client opens the list window for the user to pick from; here the selection
            // is the rows with the given keys that also meet the list's conditions.
            var (table, key) = ObjectTable(cfl.ObjectType);
            var args = new List<object>(keys);
            string cond = cfl.Current.ToSql(args);
            var result = app.DI.Select("SELECT * FROM " + Fmt.Quote(table) + " WHERE " + Fmt.Quote(key) + " IN (" + string.Join(", ", keys.Select(k => "?")) + ")" + (cond == "" ? "" : " AND (" + cond + ")"), args.ToArray());
            DataTableClass selected = null;
            if (result.Rows.Count > 0)
            {
                selected = new DataTableClass("CFL_" + cflUid, f);
                foreach (System.Data.DataColumn dc in result.Columns) selected.Cols.Add(new DataColumnClass(dc.ColumnName, Fmt.FromClr(dc.DataType), 254));
                foreach (System.Data.DataRow dr in result.Rows) selected.Data.Add(selected.Cols.Select((c, i) => Fmt.Typed(dr[i], c.Type)).ToArray());
                if (!cfl.MultiSelection && selected.Data.Count > 1) selected.Data.RemoveRange(1, selected.Data.Count - 1);
                if (alias != "" && result.Columns.Contains(alias))
                {
                    string v = Convert.ToString(result.Rows[0][alias], Fmt.Inv);
                    if (item.Specific is MatrixClass mm) ((CellClass)((ColumnClass)mm.Columns.Item(col)).Cells.Item(row)).Set(v);
                    else if (item.Specific is EditTextClass) item.Value = v;
                }
            }
            else app.Print("No matching records found for " + string.Join(", ", keys));
            var after = Ev(f, BoEventTypes.et_CHOOSE_FROM_LIST, false, item.UniqueID, col, row);
            after.ChooseFromListUID = cflUid;
            after.SelectedObjects = selected;
            after.ActionSuccess = selected != null;
            Raise(after);
        }

        /// <summary>The table and key column of an object type a choose-from-list lists.</summary>
        internal (string, string) ObjectTable(string objectType)
        {
            switch (objectType)
            {
                case "2": return ("OCRD", "CardCode");
                case "4": return ("OITM", "ItemCode");
                case "12": return ("OUSR", "USER_CODE");
                case "15": return ("ODLN", "DocEntry");
                case "17": return ("ORDR", "DocEntry");
                case "33": return ("OCLG", "ClgCode");
                case "20": return ("OPDN", "DocEntry");
                case "22": return ("OPOR", "DocEntry");
                case "64": return ("OWHS", "WhsCode");
                case "205": return ("OPKG", "PkgCode");
            }
            var h = app.DI.Select("SELECT \"TableName\", \"TYPE\" FROM \"OUDO\" WHERE \"Code\" = ?", objectType);
            if (h.Rows.Count == 0) throw new ArgumentException("Choose from list object not supported: " + objectType);
            return ("@" + h.Rows[0][0], Convert.ToString(h.Rows[0][1]) == "3" ? "DocEntry" : "Code");
        }

        /// <summary>The form and entries of the context menu last shown, until the user chooses a menu.</summary>
        (FormClass, HashSet<string>) shownContext;

        internal void RightClick(FormClass f, string item, int row, string col)
        {
            Activate(f);
            var info = new ContextMenuInfoClass { FormUID = f.UniqueID, ItemUID = item ?? "", Row = row, ColUID = col ?? "", BeforeAction = true };
            if (!app.RaiseRightClick(info)) return;
            var entries = ((MenusClass)f.Menu).List.Concat(((MenusClass)app.MenuRoot.Find("1280").SubMenus).List.Where(m => !m.UID.StartsWith("12")))
                .Where(m => m.Enabled && f.MenuEnabled(m.UID)).ToList();
            shownContext = (f, new HashSet<string>(entries.Select(m => m.UID)));
            app.Print("Context menu: " + string.Join(", ", entries.Select(m => m.UID + " \"" + m.String + "\"")));
            app.RaiseRightClick(new ContextMenuInfoClass { FormUID = f.UniqueID, ItemUID = item ?? "", Row = row, ColUID = col ?? "", BeforeAction = false, ActionSuccess = true });
        }
    }
}
