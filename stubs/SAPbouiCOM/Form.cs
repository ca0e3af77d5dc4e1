// Stand-in for the ERP client's UI API (SAPbouiCOM): forms, kept in memory. A form is built from
// the XML batch the add-on loads (see Srf.cs) and holds its items, data sources, choose-from-lists,
// context menu and per-form menu states.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace SAPbouiCOM
{
    public class FormsClass : Forms
    {
        internal readonly List<FormClass> List = new List<FormClass>();
        internal FormClass Active;
        int counter;

        public int Count => List.Count;
        public Form ActiveForm => Active ?? throw new InvalidOperationException("Form - No active form");

        public Form Item(object Index)
        {
            if (Index is string s)
                return Find(s) ?? throw new ArgumentException("Form - Invalid Form " + s);
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= List.Count) throw new ArgumentException("Form - Invalid index " + i);
            return List[i];
        }

        internal FormClass Find(string uid) => List.FirstOrDefault(f => f.UniqueID == uid);

        public Form GetForm(string Type, int Count)
        {
            var f = List.Where(x => x.TypeEx == Type).FirstOrDefault(x => x.TypeCount == Count);
            return f ?? throw new ArgumentException("Form - Invalid form type " + Type + " count " + Count);
        }

        internal string NewUid() => "F_" + (++counter);

        internal void Add(FormClass f)
        {
            f.TypeCount = List.Where(x => x.TypeEx == f.TypeEx).Select(x => x.TypeCount).DefaultIfEmpty(0).Max() + 1;
            List.Add(f);
            Active = f;
        }

        internal void Remove(FormClass f)
        {
            List.Remove(f);
            if (Active == f) Active = List.LastOrDefault();
        }

        public IEnumerator GetEnumerator() => List.ToList().GetEnumerator();
    }

    public class FormSettingsClass : FormSettings { public string MatrixUID { get; set; } = ""; public bool Enabled { get; set; } }
    public class DataBrowserClass : DataBrowser { public string BrowseBy { get; set; } = ""; }

    /// <summary>The form's business object.</summary>
    public class BusinessObjectClass : BusinessObject
    {
        readonly FormClass form;
        internal BusinessObjectClass(FormClass form, string type) { this.form = form; Type = type ?? ""; }
        public string Type { get; }
        public string Key { get; internal set; } = "";
    }

    public class ChooseFromListClass : ChooseFromList
    {
        Conditions conditions = new Conditions();
        internal ChooseFromListClass(string uid, string type, bool multi) { UniqueID = uid; ObjectType = type ?? ""; MultiSelection = multi; }
        public string UniqueID { get; }
        public string ObjectType { get; }
        public bool MultiSelection { get; }
        public void SetConditions(Conditions Conditions) => conditions = Conditions ?? new Conditions();
        internal Conditions Current => conditions;
    }

    public class ChooseFromListCreationParamsClass : ChooseFromListCreationParams
    {
        public string UniqueID { get; set; } = "";
        public string ObjectType { get; set; } = "";
        public bool MultiSelection { get; set; }
    }

    public class ChooseFromListCollectionClass : ChooseFromListCollection
    {
        internal readonly List<ChooseFromListClass> List = new List<ChooseFromListClass>();
        public int Count => List.Count;
        public ChooseFromList Item(object Index)
        {
            if (Index is string s) return List.FirstOrDefault(c => c.UniqueID == s) ?? throw new ArgumentException("Choose from list not found: " + s);
            return List[Convert.ToInt32(Index)];
        }
        public ChooseFromList Add(ChooseFromListCreationParams CreationParams)
        {
            if (List.Any(c => c.UniqueID == CreationParams.UniqueID)) throw new ArgumentException("Choose from list already exists: " + CreationParams.UniqueID);
            var c = new ChooseFromListClass(CreationParams.UniqueID, CreationParams.ObjectType, CreationParams.MultiSelection);
            List.Add(c);
            return c;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class FormClass : Form
    {
        internal readonly ItemsClass ItemsList;
        internal readonly DataSourcesClass DS;
        internal readonly Dictionary<string, bool> MenuStates = new Dictionary<string, bool>();
        internal readonly BusinessObjectClass BO;
        internal bool Closing;
        /// <summary>The UserFormBase the form was made for, if any.</summary>
        internal object Owner;
        BoFormMode mode = BoFormMode.fm_OK_MODE;

        internal FormClass(string uid, string type, string objectType)
        {
            UniqueID = uid;
            TypeEx = type;
            ItemsList = new ItemsClass(this);
            DS = new DataSourcesClass(this);
            BO = new BusinessObjectClass(this, objectType);
            Menu = new MenusClass(null);
        }

        public string UniqueID { get; }
        public string TypeEx { get; }
        public int Type => int.TryParse(TypeEx, out var t) ? t : -1;
        public int TypeCount { get; internal set; }
        public string Title { get; set; } = "";
        public Items Items => ItemsList;
        public DataSources DataSources => DS;
        public int PaneLevel { get; set; }
        public bool Visible { get; set; }
        public int Width { get; set; } = 400;
        public int Height { get; set; } = 300;
        public int Left { get; set; }
        public int Top { get; set; }
        public Menus Menu { get; }
        public ChooseFromListCollection ChooseFromLists { get; } = new ChooseFromListCollectionClass();
        public FormSettings Settings { get; } = new FormSettingsClass();
        public DataBrowser DataBrowser { get; } = new DataBrowserClass();
        public BusinessObject BusinessObject => BO;
        public string ActiveItem { get; set; } = "";
        public int SupportedModes { get; set; } = 15;
        public bool AutoManaged { get; set; }
        internal string DefaultButton = "";

        /// <summary>
        /// Setting the mode from code does what the client does: on a form of a user-defined
        /// object, Add and Find clear the record first.
        /// </summary>
        public BoFormMode Mode
        {
            get => mode;
            set
            {
                if (IsUdoForm && value != mode && (value == BoFormMode.fm_ADD_MODE || value == BoFormMode.fm_FIND_MODE))
                    ApplicationClass.Current.Client.ClearRecord(this, value == BoFormMode.fm_ADD_MODE);
                SetModeQuiet(value);
            }
        }

        internal void SetModeQuiet(BoFormMode m)
        {
            mode = m;
            // On an auto-managed form, a mode change enables each item as its rule for that mode says.
            if (AutoManaged) foreach (var it in ItemsList.List) it.ApplyAutoManaged();
        }

        /// <summary>The auto-managed mode (afm_...) the form's mode falls under.</summary>
        internal int AutoMode =>
            mode == BoFormMode.fm_ADD_MODE ? (int)BoAutoFormMode.afm_Add : mode == BoFormMode.fm_FIND_MODE ? (int)BoAutoFormMode.afm_Find
            : mode == BoFormMode.fm_OK_MODE || mode == BoFormMode.fm_UPDATE_MODE ? (int)BoAutoFormMode.afm_Ok : (int)BoAutoFormMode.afm_View;
        internal bool IsUdoForm => BO.Type != "";

        /// <summary>
        /// Freeze does nothing in this stub. In the client, freezing a form stops it from being
        /// redrawn until Freeze(false) is called.
        /// </summary>
        public void Freeze(bool newVal) { }
        public void EnableMenu(string MenuUID, bool EnableFlag) => MenuStates[MenuUID] = EnableFlag;
        public void Close() => ApplicationClass.Current.Client.CloseForm(this, false);
        public void Select() => ApplicationClass.Current.Client.Activate(this);
        /// <summary>
        /// Refresh does nothing here. In the client, it redraws the form.
        /// </summary>
        public void Refresh() { }
        public void Update() { }

        internal bool MenuEnabled(string uid) => !MenuStates.TryGetValue(uid, out var e) || e;

        // ------------------------------------------------------------ bindings

        internal string ReadBound(DataBindClass b, ItemClass item)
        {
            if (!b.DataBound) return item.OwnValue;
            if (string.IsNullOrEmpty(b.TableName))
            {
                var u = DS.User.Find(b.Alias);
                return u != null ? u.ValueEx : item.OwnValue;
            }
            var dt = DS.Tables.List.FirstOrDefault(t => t.UniqueID == b.TableName);
            if (dt != null)
            {
                int c = dt.ColIndex(b.Alias);
                return dt.Data.Count == 0 ? "" : Fmt.ToSource(dt.Data[0][c], dt.Cols[c].Type);
            }
            var db = DS.DB.Find(b.TableName);
            if (db != null && db.HasField(b.Alias)) return db.Current(b.Alias);
            return item.OwnValue;
        }

        internal void WriteBound(DataBindClass b, ItemClass item, string value)
        {
            value = value ?? "";
            string before = ReadBound(b, item);
            if (!b.DataBound) item.OwnValue = value;
            else if (string.IsNullOrEmpty(b.TableName))
            {
                var u = DS.User.Find(b.Alias);
                if (u != null) u.ValueEx = value; else item.OwnValue = value;
            }
            else
            {
                var dt = DS.Tables.List.FirstOrDefault(t => t.UniqueID == b.TableName);
                var db = DS.DB.Find(b.TableName);
                if (dt != null)
                {
                    if (dt.Data.Count == 0) dt.Data.Add(dt.NewRow());
                    dt.SetValue(b.Alias, 0, value);
                }
                else if (db != null && db.HasField(b.Alias)) db.SetCurrent(b.Alias, value);
                else item.OwnValue = value;
            }
            if (before != ReadBound(b, item)) OnItemChanged(item);
        }

        internal BoFieldsType KindOf(DataBindClass b)
        {
            if (!b.DataBound) return BoFieldsType.ft_AlphaNumeric;
            if (string.IsNullOrEmpty(b.TableName))
                return DS.User.Find(b.Alias)?.Kind ?? BoFieldsType.ft_AlphaNumeric;
            var dt = DS.Tables.List.FirstOrDefault(t => t.UniqueID == b.TableName);
            if (dt != null) return dt.Cols[dt.ColIndex(b.Alias)].Type;
            var db = DS.DB.Find(b.TableName);
            if (db != null && db.HasField(b.Alias)) return db.KindOf(b.Alias);
            return BoFieldsType.ft_AlphaNumeric;
        }

        /// <summary>An edited item in OK mode puts the form in Update mode, as in the client.</summary>
        internal void OnItemChanged(ItemClass item)
        {
            if (mode == BoFormMode.fm_OK_MODE && item.AffectsFormMode && ApplicationClass.Current.Client.LoadingDepth == 0
                && item.Type != BoFormItemTypes.it_GRID && item.Type != BoFormItemTypes.it_FOLDER)
                mode = BoFormMode.fm_UPDATE_MODE;
        }

    }
}
