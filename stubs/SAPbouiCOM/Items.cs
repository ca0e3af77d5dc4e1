// Stand-in for the ERP client's UI API (SAPbouiCOM): a form's items and the objects behind
// Item.Specific. Values live in what an item is bound to (a DBDataSource at its offset, a
// UserDataSource, a DataTable column) or, unbound, in the item itself.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace SAPbouiCOM
{
    /// <summary>Where one value lives: an item's binding or a matrix cell.</summary>
    internal interface ISlot
    {
        string Get();
        void Set(string value);
        BoFieldsType Kind { get; }
    }

    public class ItemsClass : Items
    {
        readonly FormClass form;
        internal readonly List<ItemClass> List = new List<ItemClass>();
        internal ItemsClass(FormClass form) { this.form = form; }
        public int Count => List.Count;
        [System.Runtime.CompilerServices.IndexerName("Default")]
        public Item this[object Index] => Item(Index);
        public Item Item(object Index)
        {
            if (Index is string s)
                return Find(s) ?? throw new ArgumentException("Item - Invalid item " + s + " on form " + form.UniqueID);
            int i = Convert.ToInt32(Index);
            if (i < 0 || i >= List.Count) throw new ArgumentException("Item - Invalid index " + i);
            return List[i];
        }
        internal ItemClass Find(string uid) => List.FirstOrDefault(i => i.UniqueID == uid);
        public Item Add(string UniqueID, BoFormItemTypes Type)
        {
            if (Find(UniqueID) != null) throw new ArgumentException("Item - Already exists: " + UniqueID);
            var item = new ItemClass(form, UniqueID, Type);
            List.Add(item);
            return item;
        }
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class DataBindClass : DataBind
    {
        readonly Action changed;
        internal DataBindClass(Action changed = null) { this.changed = changed; }
        public bool DataBound { get; private set; }
        public string TableName { get; private set; } = "";
        public string Alias { get; private set; } = "";
        public void Bind(string UID, string Alias) => SetBound(true, UID, Alias);
        public void UnBind() { DataBound = false; TableName = ""; Alias = ""; changed?.Invoke(); }
        public void SetBound(bool Bound, string TableName = "", string Alias = "")
        {
            DataBound = Bound;
            this.TableName = TableName ?? "";
            this.Alias = Alias ?? "";
            changed?.Invoke();
        }
    }

    public class ItemClass : Item, ISlot
    {
        internal readonly FormClass Form;
        internal readonly DataBindClass Bind = new DataBindClass();
        internal string OwnValue = "";
        internal readonly Dictionary<int, BoModeVisualBehavior> EditableByMode = new Dictionary<int, BoModeVisualBehavior>();
        object specific;

        internal ItemClass(FormClass form, string uid, BoFormItemTypes type)
        {
            Form = form;
            UniqueID = uid;
            Type = type;
            AffectsFormMode = true;
            Width = 80; Height = 14;
        }

        public string UniqueID { get; }
        public BoFormItemTypes Type { get; }
        public int Top { get; set; }
        public int Left { get; set; }
        public int Width { get; set; }
        public int Height { get; set; }
        public bool Visible { get; set; } = true;
        public bool Enabled { get; set; } = true;
        public bool AffectsFormMode { get; set; }
        public int FromPane { get; set; }
        public int ToPane { get; set; }
        public bool DisplayDesc { get; set; }
        public bool RightJustified { get; set; }
        public int FontSize { get; set; }
        public int TextStyle { get; set; }
        public string LinkTo { get; set; } = "";
        public string Description { get; set; } = "";

        public object Specific => specific ?? (specific = CreateSpecific());

        internal T As<T>() where T : class => Specific as T;

        object CreateSpecific()
        {
            switch (Type)
            {
                case BoFormItemTypes.it_EDIT:
                case BoFormItemTypes.it_EXTEDIT: return new EditTextClass(this, this, Bind);
                case BoFormItemTypes.it_STATIC: return new StaticTextClass(this);
                case BoFormItemTypes.it_BUTTON: return new ButtonClass(this);
                case BoFormItemTypes.it_COMBO_BOX:
                case BoFormItemTypes.it_PANE_COMBO_BOX: return new ComboBoxClass(this, this, Bind, new ValidValuesClass());
                case BoFormItemTypes.it_BUTTON_COMBO: return new ButtonComboClass(this);
                case BoFormItemTypes.it_CHECK_BOX: return new CheckBoxClass(this, this, Bind);
                case BoFormItemTypes.it_OPTION_BUTTON: return new OptionBtnClass(this);
                case BoFormItemTypes.it_FOLDER: return new FolderClass(this);
                case BoFormItemTypes.it_LINKED_BUTTON: return new LinkedButtonClass(this);
                case BoFormItemTypes.it_PICTURE: return new PictureBoxClass(this);
                case BoFormItemTypes.it_ACTIVE_X: return new ActiveXClass(this);
                case BoFormItemTypes.it_MATRIX: return new MatrixClass(this);
                case BoFormItemTypes.it_GRID: return new GridClass(this);
                default: return new RectangleClass(this);
            }
        }

        /// <summary>The client's Click: the same events and action as the user's click.</summary>
        public void Click(BoCellClickType ClickType = BoCellClickType.ct_Regular) => ApplicationClass.Current.Client.ClickItem(Form, this, ClickType);

        public void SetAutoManagedAttribute(BoAutoManagedAttr Attribute, int AutoFormMode, BoModeVisualBehavior Value)
        {
            // Only the editable attribute is kept in this stub. Any other attribute, such as
            // visibility, returns here with no effect. The client applies each auto-managed
            // attribute according to the form's mode.
            if (Attribute != BoAutoManagedAttr.ama_Editable) return;
            foreach (BoAutoFormMode m in new[] { BoAutoFormMode.afm_Ok, BoAutoFormMode.afm_Add, BoAutoFormMode.afm_Find, BoAutoFormMode.afm_View })
                if (AutoFormMode == -1 || (AutoFormMode & (int)m) != 0) EditableByMode[(int)m] = Value;
            if (Form.AutoManaged) ApplyAutoManaged();
        }

        /// <summary>On an auto-managed form: enabled as the item's rule for the form's mode says, if it has one.</summary>
        internal void ApplyAutoManaged()
        {
            if (EditableByMode.TryGetValue(Form.AutoMode, out var rule)) Enabled = rule == BoModeVisualBehavior.mvb_True;
        }

        /// <summary>Whether the user can change the item in the form's current mode.</summary>
        internal bool Editable
        {
            get
            {
                if (!Enabled || !Visible) return false;
                int m;
                switch (Form.Mode)
                {
                    case BoFormMode.fm_OK_MODE: case BoFormMode.fm_UPDATE_MODE: m = (int)BoAutoFormMode.afm_Ok; break;
                    case BoFormMode.fm_ADD_MODE: m = (int)BoAutoFormMode.afm_Add; break;
                    case BoFormMode.fm_FIND_MODE: m = (int)BoAutoFormMode.afm_Find; break;
                    default: m = (int)BoAutoFormMode.afm_View; break;
                }
                return !EditableByMode.TryGetValue(m, out var v) || v != BoModeVisualBehavior.mvb_False;
            }
        }

        // ISlot: the item's own value through its binding
        public BoFieldsType Kind => Form.KindOf(Bind);
        string ISlot.Get() => Form.ReadBound(Bind, this);
        void ISlot.Set(string value) => Form.WriteBound(Bind, this, value);
        internal string Value { get => ((ISlot)this).Get(); set => ((ISlot)this).Set(value); }
    }

    public class EditTextClass : EditText
    {
        internal readonly ISlot Slot;
        internal EditTextClass(Item item, ISlot slot, DataBind bind) { Item = item; Slot = slot; DataBind = bind; }
        public Item Item { get; }
        public DataBind DataBind { get; }
        public string Value { get => Slot.Get(); set => Slot.Set(value); }
        public string String { get => Fmt.Display(Slot.Get(), Slot.Kind); set => Slot.Set(value); }
        public bool Active { get; set; }
        public bool IsPassword { get; set; }
        public string ChooseFromListUID { get; set; } = "";
        public string ChooseFromListAlias { get; set; } = "";
        public override string ToString() => Value;
    }

    public class StaticTextClass : StaticText
    {
        internal StaticTextClass(Item item) { Item = item; }
        public Item Item { get; }
        public string Caption { get; set; } = "";
    }

    public class ButtonClass : Button
    {
        internal ButtonClass(Item item) { Item = item; }
        public Item Item { get; }
        public string Caption { get; set; } = "";
        public string Image { get; set; } = "";
        public string ChooseFromListUID { get; set; } = "";
        public event _IButtonEvents_PressedBeforeEventHandler PressedBefore;
        public event _IButtonEvents_ClickAfterEventHandler ClickAfter;

        internal bool RaisePressed(SBOItemEventArg e)
        {
            bool bubble = true;
            if (e.BeforeAction) PressedBefore?.Invoke(this, e, ref bubble);
            return bubble;
        }

        internal bool RaiseClick(SBOItemEventArg e)
        {
            bool bubble = true;
            if (!e.BeforeAction) ClickAfter?.Invoke(this, e);
            return bubble;
        }
    }

    public class ValidValueClass : ValidValue
    {
        internal ValidValueClass(string v, string d) { Value = v; Description = d; }
        public string Value { get; }
        public string Description { get; }
    }

    public class ValidValuesClass : ValidValues
    {
        internal readonly List<ValidValueClass> List = new List<ValidValueClass>();
        public int Count => List.Count;
        public ValidValue Add(string Value, string Description)
        {
            Value = Value ?? ""; Description = Description ?? "";
            if (List.Any(v => v.Value == Value)) throw new ArgumentException("Valid value already exists: " + Value);
            var vv = new ValidValueClass(Value, Description);
            List.Add(vv);
            return vv;
        }
        public ValidValue Item(object Index)
        {
            if (Index is string s) return List.FirstOrDefault(v => v.Value == s) ?? throw new ArgumentException("Valid value not found: " + s);
            return List[Convert.ToInt32(Index)];
        }
        internal ValidValueClass Find(object value, BoSearchKey key)
        {
            switch (key)
            {
                case BoSearchKey.psk_Index:
                    int i = Convert.ToInt32(value);
                    if (i < 0 || i >= List.Count) throw new ArgumentException("Valid value index out of range: " + i);
                    return List[i];
                case BoSearchKey.psk_ByDescription:
                    return List.FirstOrDefault(v => v.Description == Convert.ToString(value)) ?? throw new ArgumentException("Valid value not found: " + value);
                default:
                    return List.FirstOrDefault(v => v.Value == Convert.ToString(value)) ?? throw new ArgumentException("Valid value not found: " + value);
            }
        }
        public void Remove(object Index, BoSearchKey SearchKey = BoSearchKey.psk_Index) => List.Remove(Find(Index, SearchKey));
        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    public class ComboBoxClass : ComboBox
    {
        internal readonly ISlot Slot;
        internal readonly ValidValuesClass Values;
        internal ComboBoxClass(Item item, ISlot slot, DataBind bind, ValidValuesClass values)
        {
            Item = item; Slot = slot; DataBind = bind; Values = values;
        }
        public Item Item { get; }
        public DataBind DataBind { get; }
        public ValidValues ValidValues => Values;
        public string Value => Slot.Get();
        public ValidValue Selected => Values.List.FirstOrDefault(v => v.Value == Slot.Get());
        public BoExpandType ExpandType { get; set; }
        public bool Active { get; set; }
        public void Select(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue) => Slot.Set(Values.Find(Value, SearchKey).Value);
        public void SelectExclusive(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue) => Select(Value, SearchKey);
    }

    public class ButtonComboClass : ButtonCombo
    {
        readonly ItemClass item;
        internal readonly ValidValuesClass Values = new ValidValuesClass();
        internal ButtonComboClass(ItemClass item) { this.item = item; }
        public Item Item => item;
        public DataBind DataBind => item.Bind;
        public string Caption { get; set; } = "";
        public ValidValues ValidValues => Values;
        public ValidValue Selected => Values.List.FirstOrDefault(v => v.Value == item.Value);
        public BoExpandType ExpandType { get; set; }
        public void Select(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue) => item.Value = Values.Find(Value, SearchKey).Value;
        public void SelectExclusive(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue) => Select(Value, SearchKey);
    }

    public class CheckBoxClass : CheckBox
    {
        internal readonly ISlot Slot;
        internal CheckBoxClass(Item item, ISlot slot, DataBind bind) { Item = item; Slot = slot; DataBind = bind; }
        public Item Item { get; }
        public DataBind DataBind { get; }
        public string Caption { get; set; } = "";
        public string ValOn { get; set; } = "Y";
        public string ValOff { get; set; } = "N";
        public bool Checked
        {
            get => Slot.Get() == ValOn;
            set => Slot.Set(value ? ValOn : ValOff);
        }
        public string Value => Slot.Get();
    }

    public class OptionBtnClass : OptionBtn
    {
        readonly ItemClass item;
        internal readonly List<OptionBtnClass> Group;
        bool own;
        internal OptionBtnClass(ItemClass item) { this.item = item; Group = new List<OptionBtnClass> { this }; }
        public Item Item => item;
        public DataBind DataBind => item.Bind;
        public string Caption { get; set; } = "";
        public string ValOn { get; set; } = "";
        public string ValOff { get; set; } = "";
        public bool Selected
        {
            get => item.Bind.DataBound ? item.Value == ValOn : own;
            set
            {
                if (!value) { if (!item.Bind.DataBound) own = false; return; }
                foreach (var o in Group) o.own = false;
                own = true;
                if (item.Bind.DataBound) item.Value = ValOn;
            }
        }
        public void GroupWith(string ItemUID)
        {
            var other = item.Form.ItemsList.Find(ItemUID)?.Specific as OptionBtnClass;
            if (other == null || other.Group == Group) return;
            foreach (var o in other.Group.ToList()) { Group.Add(o); }
            foreach (var o in Group) o.ReplaceGroup(Group);
        }
        void ReplaceGroup(List<OptionBtnClass> g)
        {
            if (Group == g) return;
            Group.Clear();
            Group.AddRange(g);
        }
    }

    public class FolderClass : Folder
    {
        readonly ItemClass item;
        internal FolderClass(ItemClass item) { this.item = item; }
        public Item Item => item;
        public DataBind DataBind => item.Bind;
        public string Caption { get; set; } = "";
        public string ValOn { get; set; } = "Y";
        public string ValOff { get; set; } = "N";
        public int Pane { get; set; }
        public bool Selected { get; internal set; }
        /// <summary>
        /// Grouping does nothing in this stub. In the client, folders grouped together select one
        /// another exclusively. Here, Select instead clears the Selected flag of every folder item
        /// on the form, grouped or not.
        /// </summary>
        public void GroupWith(string ItemUID) { }
        /// <summary>Selects the folder: its pane becomes the form's pane level.</summary>
        public void Select()
        {
            foreach (var f in item.Form.ItemsList.List.Where(i => i.Type == BoFormItemTypes.it_FOLDER))
                ((FolderClass)f.Specific).Selected = false;
            Selected = true;
            if (Pane > 0) item.Form.PaneLevel = Pane;
        }
    }

    public class LinkedButtonClass : LinkedButton
    {
        internal LinkedButtonClass(Item item) { Item = item; }
        public Item Item { get; }
        public BoLinkedObject LinkedObject { get; set; } = BoLinkedObject.lf_None;
        public string LinkedObjectType { get; set; } = "";
    }

    public class PictureBoxClass : PictureBox
    {
        internal PictureBoxClass(Item item) { Item = item; }
        public Item Item { get; }
        public string Picture { get; set; } = "";
    }

    public class RectangleClass
    {
        internal RectangleClass(Item item) { Item = item; }
        public Item Item { get; }
    }

    /// <summary>
    /// An ActiveX item: setting ClassID creates the class registered under that ProgId, as COM
    /// would, from the classes of the add-on's folder that carry a ProgId attribute.
    /// </summary>
    public class ActiveXClass : ActiveX
    {
        string classId = "";
        internal ActiveXClass(Item item) { Item = item; }
        public Item Item { get; }
        public object Object { get; private set; }
        public string ClassID
        {
            get => classId;
            set
            {
                classId = value ?? "";
                var type = ProgIds.Find(classId) ?? throw new ArgumentException("Class not registered: " + classId);
                Object = Activator.CreateInstance(type);
            }
        }

        /// <summary>What the control shows: the texts of the control and of the controls in it.</summary>
        internal string Shown()
        {
            var texts = new List<string>();
            void Walk(object c)
            {
                if (c == null) return;
                var text = c.GetType().GetProperty("Text")?.GetValue(c) as string;
                if (!string.IsNullOrEmpty(text)) texts.Add(text.Replace("\r\n", "\n").TrimEnd());
                if (c.GetType().GetProperty("Controls")?.GetValue(c) is IEnumerable children)
                    foreach (var child in children) Walk(child);
            }
            Walk(Object);
            return string.Join("\n", texts);
        }
    }

    internal static class ProgIds
    {
        internal static Type Find(string progId)
        {
            var dir = AppDomain.CurrentDomain.BaseDirectory;
            foreach (var dll in System.IO.Directory.GetFiles(dir, "*.dll"))
            {
                try { System.Reflection.Assembly.LoadFrom(dll); } catch { }
            }
            foreach (var asm in AppDomain.CurrentDomain.GetAssemblies())
            {
                Type[] types;
                try { types = asm.GetTypes(); } catch (System.Reflection.ReflectionTypeLoadException ex) { types = ex.Types.Where(t => t != null).ToArray(); }
                foreach (var t in types)
                {
                    var attr = t.GetCustomAttributes(typeof(System.Runtime.InteropServices.ProgIdAttribute), false)
                        .Cast<System.Runtime.InteropServices.ProgIdAttribute>().FirstOrDefault();
                    if (attr != null && string.Equals(attr.Value, progId, StringComparison.OrdinalIgnoreCase)) return t;
                }
            }
            return null;
        }
    }
}
