// Stand-in for the ERP client's UI API (SAPbouiCOM): reads the XML batches the add-on loads
// (LoadBatchActions: its .srf/.b1f form files and its menu file) in the client's documented batch
// format, and builds the forms and menus they describe.
using System;
using System.Collections.Generic;
using System.Linq;
using System.Xml;

namespace SAPbouiCOM
{
    /// <summary>
    /// Turns a batch XML document into client state. Each Menu under a Menus element is removed
    /// when its action type is remove; otherwise it is added under the menu named by FatherUID, or
    /// under the root, and any nested Menus are added beneath the new entry. Each form inside an
    /// add action is built with its data sources, choose-from-lists, items and matrix columns, then
    /// passed to the client's Opened. Failures while adding a menu or building a form are collected
    /// instead of thrown, and Load returns them escaped as error elements of a result document,
    /// while attributes that are missing or unparsable fall back to defaults.
    /// </summary>
    internal static class Srf
    {
        static string A(XmlNode n, params string[] names)
        {
            foreach (var name in names)
            {
                var a = n.Attributes?[name];
                if (a != null) return a.Value;
            }
            return null;
        }

        static int I(XmlNode n, string name, int dflt = 0) => int.TryParse(A(n, name), out var v) ? v : dflt;
        static bool B(XmlNode n, string name, bool dflt) { var s = A(n, name); return s == null ? dflt : s == "1" || s.Equals("true", StringComparison.OrdinalIgnoreCase) || s == "Y"; }

        static IEnumerable<XmlElement> Actions(XmlNode parent, string child)
        {
            if (parent == null) yield break;
            foreach (XmlNode a in parent.ChildNodes)
                if (a is XmlElement ae && ae.Name == "action" && (A(ae, "type") ?? "add") == "add")
                    foreach (XmlNode c in ae.ChildNodes)
                        if (c is XmlElement ce && ce.Name == child) yield return ce;
        }

        static XmlElement Child(XmlNode n, string name) => n?.ChildNodes.OfType<XmlElement>().FirstOrDefault(e => e.Name.Equals(name, StringComparison.OrdinalIgnoreCase));

        /// <summary>Runs a batch; returns the batch result XML.</summary>
        internal static string Load(ApplicationClass app, string xml)
        {
            var doc = new XmlDocument();
            doc.LoadXml(xml);
            var root = doc.DocumentElement;
            var errors = new List<string>();
            foreach (var menus in root.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "Menus"))
                LoadMenus(app, menus, null, errors);
            var forms = Child(root, "forms");
            if (forms != null)
                foreach (var f in Actions(forms, "form"))
                {
                    try { Build(app, f, null); }
                    catch (Exception ex) { errors.Add(ex.Message); }
                }
            return "<result><errors>" + string.Concat(errors.Select(e => "<error description=\"" + System.Security.SecurityElement.Escape(e) + "\"/>")) + "</errors></result>";
        }

        static void LoadMenus(ApplicationClass app, XmlElement menus, MenusClass under, List<string> errors)
        {
            foreach (XmlElement action in menus.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "action"))
            {
                string type = A(action, "type") ?? "add";
                foreach (XmlElement m in action.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "Menu"))
                {
                    string uid = A(m, "UniqueID");
                    if (type == "remove") { app.MenuRoot.RemoveEx(uid); continue; }
                    MenusClass parent = under;
                    string father = A(m, "FatherUID");
                    if (parent == null && !string.IsNullOrEmpty(father))
                        parent = (MenusClass)(app.MenuRoot.Find(father)?.SubMenus);
                    if (parent == null) parent = app.MenuRoot;
                    MenuItemClass item;
                    try
                    {
                        item = (MenuItemClass)parent.AddEx(new MenuCreationParamsClass
                        {
                            UniqueID = uid,
                            String = A(m, "String") ?? "",
                            Type = (BoMenuType)I(m, "Type", 1),
                            Enabled = B(m, "Enabled", true),
                            Checked = B(m, "Checked", false),
                            Position = I(m, "Position", -1),
                            Image = A(m, "Image") ?? ""
                        });
                    }
                    catch (Exception ex) { errors.Add(ex.Message); continue; }
                    var sub = Child(m, "Menus");
                    if (sub != null) LoadMenus(app, sub, (MenusClass)item.SubMenus, errors);
                }
            }
        }

        /// <summary>Builds one form; uid gives the form's unique ID when the caller chooses it.</summary>
        internal static FormClass Build(ApplicationClass app, XmlElement f, string uid)
        {
            uid = uid ?? A(f, "uid", "UniqueID");
            if (string.IsNullOrEmpty(uid)) uid = app.FormList.NewUid();
            if (app.FormList.Find(uid) != null) throw new InvalidOperationException("Form - Already exists [" + uid + "]");
            string type = A(f, "FormType", "TypeEx") ?? uid;
            var form = new FormClass(uid, type, A(f, "ObjectType") ?? "");
            form.Title = A(f, "title") ?? "";
            form.Width = I(f, "width", 400); form.Height = I(f, "height", 300);
            form.Left = I(f, "left"); form.Top = I(f, "top");
            form.PaneLevel = I(f, "pane");
            form.Visible = B(f, "visible", true);
            form.AutoManaged = B(f, "AutoManaged", false);
            form.SupportedModes = I(f, "SupportedModes", 15);
            form.DefaultButton = A(f, "default_button") ?? "";

            var ds = Child(f, "datasources");
            foreach (var d in Actions(Child(ds, "dbdatasources"), "datasource"))
                form.DS.DBDataSources.Add(A(d, "tablename"));
            foreach (var d in Actions(Child(ds, "userdatasources"), "datasource"))
                form.DS.UserDataSources.Add(A(d, "uid"), (BoDataType)I(d, "type", 9), I(d, "size"));
            var tables = Child(ds, "DataTables");
            if (tables != null)
                foreach (var t in tables.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "DataTable"))
                {
                    var dt = (DataTableClass)form.DS.DataTables.Add(A(t, "Uid", "uid"));
                    var cols = Child(t, "Columns");
                    if (cols != null)
                        foreach (var c in cols.ChildNodes.OfType<XmlElement>().Where(e => e.Name == "Column"))
                            dt.Columns.Add(A(c, "Uid", "uid"), (BoFieldsType)I(c, "Type", 1), I(c, "MaxLength"));
                    var q = Child(t, "Query");
                    if (q != null && q.InnerText.Trim() != "") dt.ExecuteQuery(q.InnerText);
                }

            var cfls = Child(f, "ChooseFromListCollection");
            foreach (var c in Actions(cfls, "ChooseFromList"))
                form.ChooseFromLists.Add(new ChooseFromListCreationParamsClass { UniqueID = A(c, "UniqueID"), ObjectType = A(c, "ObjectType"), MultiSelection = B(c, "MultiSelection", false) });

            foreach (var it in Actions(Child(f, "items"), "item"))
                BuildItem(form, it);

            var browser = Child(f, "DataBrowser");
            if (browser != null) form.DataBrowser.BrowseBy = A(browser, "BrowseBy") ?? "";
            var settings = Child(f, "Settings");
            if (settings != null) { form.Settings.Enabled = B(settings, "Enabled", false); form.Settings.MatrixUID = A(settings, "MatrixUID") ?? ""; }

            app.Client.Opened(form, I(f, "mode", -1));
            return form;
        }

        static void Bind(DataBindClass b, XmlElement spec)
        {
            var db = Child(spec, "databind");
            if (db != null && B(db, "databound", false)) b.SetBound(true, A(db, "table") ?? "", A(db, "alias") ?? "");
        }

        static void Values(ValidValuesClass vv, XmlElement spec)
        {
            foreach (var v in Actions(Child(spec, "ValidValues"), "ValidValue"))
                vv.Add(A(v, "value") ?? "", A(v, "description") ?? "");
        }

        static void BuildItem(FormClass form, XmlElement it)
        {
            var item = (ItemClass)form.Items.Add(A(it, "uid"), (BoFormItemTypes)I(it, "type", 16));
            item.Left = I(it, "left"); item.Top = I(it, "top"); item.Width = I(it, "width", 80); item.Height = I(it, "height", 14);
            item.Visible = B(it, "visible", true); item.Enabled = B(it, "enabled", true);
            item.FromPane = I(it, "from_pane"); item.ToPane = I(it, "to_pane");
            item.DisplayDesc = B(it, "disp_desc", false); item.RightJustified = B(it, "right_just", false);
            item.Description = A(it, "description") ?? ""; item.LinkTo = A(it, "linkto") ?? "";
            item.AffectsFormMode = B(it, "AffectsFormMode", true);
            item.TextStyle = I(it, "text_style"); item.FontSize = I(it, "font_size");
            var spec = Child(it, "specific");
            if (spec == null) return;
            Bind(item.Bind, spec);
            string caption = A(spec, "caption") ?? "";
            switch (item.Specific)
            {
                case EditTextClass e:
                    e.ChooseFromListUID = A(spec, "ChooseFromListUID") ?? ""; e.ChooseFromListAlias = A(spec, "ChooseFromListAlias") ?? "";
                    e.IsPassword = B(spec, "IsPassword", false);
                    break;
                case StaticTextClass s: s.Caption = caption; break;
                case ButtonClass b: b.Caption = caption; b.ChooseFromListUID = A(spec, "ChooseFromListUID") ?? ""; break;
                case ComboBoxClass c: Values(c.Values, spec); break;
                case ButtonComboClass bc: bc.Caption = caption; Values(bc.Values, spec); break;
                case CheckBoxClass cb: cb.Caption = caption; cb.ValOn = A(spec, "val_on") ?? "Y"; cb.ValOff = A(spec, "val_off") ?? "N"; break;
                case OptionBtnClass o: o.Caption = caption; o.ValOn = A(spec, "val_on") ?? ""; o.ValOff = A(spec, "val_off") ?? ""; break;
                case FolderClass fo: fo.Caption = caption; fo.Pane = I(spec, "pane"); break;
                case LinkedButtonClass l:
                    if (int.TryParse(A(spec, "linkedObject"), out var lo)) l.LinkedObject = (BoLinkedObject)lo;
                    l.LinkedObjectType = A(spec, "LinkedObjectType", "linkedObject") ?? "";
                    break;
                case PictureBoxClass p: p.Picture = A(spec, "picture") ?? ""; break;
                case ActiveXClass ax: var cls = A(spec, "ClassID"); if (!string.IsNullOrEmpty(cls)) ax.ClassID = cls; break;
                case MatrixClass m:
                    if (int.TryParse(A(spec, "SelectionMode"), out var sm)) m.SelectionMode = (BoMatrixSelect)sm;
                    foreach (var c in Actions(Child(spec, "columns"), "column"))
                    {
                        var col = (ColumnClass)m.Columns.Add(A(c, "uid"), (BoFormItemTypes)I(c, "type", 16));
                        col.TitleObject.Caption = A(c, "title") ?? "";
                        col.Description = A(c, "description") ?? "";
                        col.Visible = B(c, "visible", true); col.Editable = B(c, "editable", true);
                        col.Width = I(c, "width", 80); col.DisplayDesc = B(c, "disp_desc", false);
                        col.AffectsFormMode = B(c, "AffectsFormMode", true); col.RightJustified = B(c, "right_just", false);
                        col.ValOn = A(c, "val_on") ?? "Y"; col.ValOff = A(c, "val_off") ?? "N";
                        col.ChooseFromListUID = A(c, "ChooseFromListUID") ?? ""; col.ChooseFromListAlias = A(c, "ChooseFromListAlias") ?? "";
                        Bind(col.Bind, c);
                        Values(col.Values, c);
                        var ext = Child(c, "ExtendedObject");
                        if (ext != null)
                        {
                            var link = (LinkedButtonClass)col.ExtendedObject;
                            if (int.TryParse(A(ext, "linkedObject"), out var elo)) link.LinkedObject = (BoLinkedObject)elo;
                            link.LinkedObjectType = A(ext, "LinkedObjectType", "linkedObject") ?? "";
                        }
                    }
                    break;
                case GridClass g:
                    if (int.TryParse(A(spec, "SelectionMode"), out var gsm)) g.SelectionMode = (BoMatrixSelect)gsm;
                    string dtUid = A(spec, "DataTable") ?? A(Child(spec, "DataTable") ?? spec, "Uid");
                    if (!string.IsNullOrEmpty(dtUid)) g.DataTable = form.DS.DataTables.Item(dtUid);
                    g.CollapseLevel = I(spec, "CollapseLevel");
                    break;
            }
        }
    }
}
