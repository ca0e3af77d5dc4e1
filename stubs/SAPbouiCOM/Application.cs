// Stand-in for the ERP client's UI API (SAPbouiCOM): the application object the add-on talks to.
// It raises the client's events to the add-on's handlers, prints the status bar and message boxes
// to standard output, and keeps the menus and open forms. The client's own actions are in
// Client.cs, the session driver that plays the user in Session.cs.
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace SAPbouiCOM
{
    public class ApplicationClass : Application
    {
        /// <summary>The running client (one per process, as in the real client).</summary>
        public static ApplicationClass Current { get; private set; }

        internal readonly SAPbobsCOM.CompanyClass DI;
        internal readonly FormsClass FormList = new FormsClass();
        internal readonly MenusClass MenuRoot;
        internal readonly ClientActions Client;
        string lastBatch = "";

        /// <summary>Every status-bar and message-box text shown, in order.</summary>
        public List<string> Shown { get; } = new List<string>();

        public ApplicationClass()
        {
            Current = this;
            DI = new SAPbobsCOM.CompanyClass();
            MenuRoot = new MenusClass(null);
            Client = new ClientActions(this);
            Client.CreateStandardMenus();
            var lang = Environment.GetEnvironmentVariable("SBO_LANGUAGE");
            // The language comes from the SBO_LANGUAGE setting, or English when it is unset,
            // rather than from the language the real client was logged on in.
            Language = string.IsNullOrEmpty(lang) ? BoLanguages.ln_English : (BoLanguages)Enum.Parse(typeof(BoLanguages), lang.StartsWith("ln_") ? lang : "ln_" + lang, true);
            Company = new CompanyClass(this);
            StatusBar = new StatusBarClass(this);
        }

        public Forms Forms => FormList;
        public StatusBar StatusBar { get; }
        public Menus Menus => MenuRoot;
        public Company Company { get; }
        public Desktop Desktop { get; } = new DesktopClass();
        public BoLanguages Language { get; internal set; }

        internal void Print(string text)
        {
            Shown.Add(text);
            Console.WriteLine(text);
        }

        /// <summary>Shows the box and answers with its default button, or the answer the session chose.</summary>
        public int MessageBox(string Text, int DefaultBtn = 1, string Btn1Caption = "Ok", string Btn2Caption = "", string Btn3Caption = "")
        {
            var buttons = new[] { Btn1Caption, Btn2Caption, Btn3Caption }.Where(b => !string.IsNullOrEmpty(b)).ToList();
            int answer = Client.Answers.Count > 0 ? Client.Answers.Dequeue() : DefaultBtn;
            if (answer < 1 || answer > Math.Max(1, buttons.Count)) answer = 1;
            Print("MessageBox: " + Text + " [" + string.Join(" | ", buttons) + "] -> " + (buttons.Count >= answer ? buttons[answer - 1] : answer.ToString()));
            return answer;
        }

        /// <summary>
        /// Only these three object types are created here and every other type throws, whereas the
        /// real client also creates other objects, such as form creation parameters.
        /// </summary>
        public object CreateObject(BoCreatableObjectType Type)
        {
            switch (Type)
            {
                case BoCreatableObjectType.cot_MenuCreationParams: return new MenuCreationParamsClass();
                case BoCreatableObjectType.cot_ChooseFromListCreationParams: return new ChooseFromListCreationParamsClass();
                case BoCreatableObjectType.cot_Conditions: return new Conditions();
                default: throw new ArgumentException("Object type not supported: " + Type);
            }
        }

        /// <summary>Chooses a menu as the user would: the menu events and the client's own action.</summary>
        public void ActivateMenuItem(string MenuUID) => Client.Menu(MenuUID, false);

        /// <summary>
        /// Seconds is ignored here, unlike the real client, which keeps the message in the status
        /// bar for that long.
        /// </summary>
        public void SetStatusBarMessage(string Text, BoMessageTime Seconds = BoMessageTime.bmt_Medium, bool IsError = true) =>
            ((StatusBarClass)StatusBar).Show(Text, IsError ? BoStatusBarMessageType.smt_Error : BoStatusBarMessageType.smt_Warning);

        public void LoadBatchActions(string XmlStr) => lastBatch = Srf.Load(this, XmlStr);

        public string GetLastBatchResults() => lastBatch;

        /// <summary>
        /// The real client, once a filter is set, delivers only the event types and form types the
        /// filter lists.
        /// </summary>
        public void SetFilter(EventFilters Filters = null) { } // not enforced: every event is delivered

        public event _IApplicationEvents_MenuEventEventHandler MenuEvent;
        public event _IApplicationEvents_ItemEventEventHandler ItemEvent;
        public event _IApplicationEvents_AppEventEventHandler AppEvent;
        public event _IApplicationEvents_FormDataEventEventHandler FormDataEvent;
        public event _IApplicationEvents_RightClickEventEventHandler RightClickEvent;
        public event _IApplicationEvents_PrintEventEventHandler PrintEvent;
        public event _IApplicationEvents_StatusBarEventEventHandler StatusBarEvent;

        // Each handler runs as the client would run it: an exception that escapes one is reported
        // and the event goes on.
        internal bool Raise<T>(Delegate handlers, Func<Delegate, bool> call)
        {
            bool bubble = true;
            if (handlers == null) return true;
            foreach (var h in handlers.GetInvocationList())
            {
                try { if (!call(h)) bubble = false; }
                catch (Exception ex) { Print("Add-on exception: " + (ex.InnerException ?? ex).Message); }
            }
            return bubble;
        }

        internal bool RaiseMenu(MenuEventClass e) => Raise<MenuEvent>(MenuEvent, h =>
        {
            MenuEvent p = e; bool b = true; ((_IApplicationEvents_MenuEventEventHandler)h)(ref p, ref b); return b;
        });

        internal bool RaiseItem(ItemEventClass e) => Raise<ItemEvent>(ItemEvent, h =>
        {
            ItemEvent p = e; bool b = true; ((_IApplicationEvents_ItemEventEventHandler)h)(e.FormUID, ref p, ref b); return b;
        });

        internal bool RaiseFormData(BusinessObjectInfoClass e) => Raise<BusinessObjectInfo>(FormDataEvent, h =>
        {
            BusinessObjectInfo p = e; bool b = true; ((_IApplicationEvents_FormDataEventEventHandler)h)(ref p, ref b); return b;
        });

        internal bool RaiseRightClick(ContextMenuInfoClass e) => Raise<ContextMenuInfo>(RightClickEvent, h =>
        {
            ContextMenuInfo p = e; bool b = true; ((_IApplicationEvents_RightClickEventEventHandler)h)(ref p, ref b); return b;
        });

        internal void RaiseApp(BoAppEventTypes t) => Raise<object>(AppEvent, h => { ((_IApplicationEvents_AppEventEventHandler)h)(t); return true; });

        internal void RaiseStatusBar(string text, BoStatusBarMessageType type) =>
            Raise<object>(StatusBarEvent, h => { ((_IApplicationEvents_StatusBarEventEventHandler)h)(text, type); return true; });
    }

    /// <summary>The client's session company: the logged-on user, the installation, the data API.</summary>
    public class CompanyClass : Company
    {
        readonly ApplicationClass app;
        object di;
        internal CompanyClass(ApplicationClass app) { this.app = app; }
        /// <summary>The installation's ID, from the setting SBO_INSTALLATION_ID.</summary>
        public string InstallationId => Environment.GetEnvironmentVariable("SBO_INSTALLATION_ID") ?? "0000000000";
        /// <summary>
        /// This is the local machine's date, not the database server's date as in the real client.
        /// </summary>
        public string ServerDate => DateTime.Today.ToString(Fmt.DisplayDate, Fmt.Inv);
        public string UserName => app.DI.UserName;
        public string Name => app.DI.CompanyName;
        public object GetDICompany() => di ?? (di = app.DI);
    }

    /// <summary>
    /// Width and height are fixed at 1280 by 1024 here, whereas the real client reports the size of
    /// its desktop.
    /// </summary>
    public class DesktopClass : Desktop { public int Width => 1280; public int Height => 1024; }

    public class StatusBarClass : StatusBar
    {
        readonly ApplicationClass app;
        internal StatusBarClass(ApplicationClass app) { this.app = app; }

        /// <summary>
        /// Seconds is ignored here as well, while the real client uses it for how long the text
        /// stays.
        /// </summary>
        public void SetText(string Text, BoMessageTime Seconds = BoMessageTime.bmt_Medium, BoStatusBarMessageType Type = BoStatusBarMessageType.smt_Error) => Show(Text, Type);

        internal void Show(string text, BoStatusBarMessageType type)
        {
            string kind = type == BoStatusBarMessageType.smt_Error ? "Error" : type == BoStatusBarMessageType.smt_Success ? "Success" : type == BoStatusBarMessageType.smt_Warning ? "Warning" : "None";
            app.Print("StatusBar (" + kind + "): " + text);
            app.RaiseStatusBar(text, type);
        }

        public ProgressBar CreateProgressBar(string Text, int Maximum, bool Stoppable)
        {
            app.Print("ProgressBar: " + Text);
            return new ProgressBarClass { Text = Text, Maximum = Maximum };
        }
    }

    public class ProgressBarClass : ProgressBar
    {
        public int Value { get; set; }
        public int Maximum { get; set; }
        public string Text { get; set; } = "";
        /// <summary>
        /// Stop does nothing here, unlike the real client, where it closes the progress bar;
        /// setting Value shows nothing either.
        /// </summary>
        public void Stop() { }
    }

    // ---------------------------------------------------------------- menus

    public class MenuCreationParamsClass : MenuCreationParams
    {
        public BoMenuType Type { get; set; } = BoMenuType.mt_STRING;
        public string UniqueID { get; set; } = "";
        public string String { get; set; } = "";
        public bool Enabled { get; set; } = true;
        public bool Checked { get; set; }
        public int Position { get; set; } = -1;
        public string Image { get; set; } = "";
    }

    public class MenuItemClass : MenuItem
    {
        internal readonly MenusClass Parent;
        internal MenuItemClass(MenusClass parent, string uid, string caption, BoMenuType type)
        {
            Parent = parent; UID = uid; String = caption; Type = type;
            SubMenus = new MenusClass(this);
        }
        public string UID { get; }
        public string String { get; set; }
        public BoMenuType Type { get; }
        public bool Enabled { get; set; } = true;
        public bool Checked { get; set; }
        public string Image { get; set; } = "";
        public Menus SubMenus { get; }
    }

    public class MenusClass : MenuItems
    {
        internal readonly MenuItemClass Owner;
        internal readonly List<MenuItemClass> List = new List<MenuItemClass>();
        internal MenusClass(MenuItemClass owner) { Owner = owner; }
        public int Count => List.Count;

        /// <summary>Finds a menu anywhere below this collection (as the client's Menus.Item does).</summary>
        internal MenuItemClass Find(string uid)
        {
            foreach (var m in List)
            {
                if (m.UID == uid) return m;
                var sub = ((MenusClass)m.SubMenus).Find(uid);
                if (sub != null) return sub;
            }
            return null;
        }

        public MenuItem Item(object Index)
        {
            if (Index is string s) return Find(s) ?? throw new ArgumentException("Menu - Not found: " + s);
            return List[Convert.ToInt32(Index)];
        }

        public bool Exists(string MenuUID) => Find(MenuUID) != null;

        public MenuItem AddEx(MenuCreationParams oParams)
        {
            if (ApplicationClass.Current.MenuRoot.Find(oParams.UniqueID) != null || Find(oParams.UniqueID) != null)
                throw new ArgumentException("Menu - Already exists: " + oParams.UniqueID);
            var m = new MenuItemClass(this, oParams.UniqueID, oParams.String, oParams.Type) { Enabled = oParams.Enabled, Checked = oParams.Checked, Image = oParams.Image ?? "" };
            if (oParams.Position < 0 || oParams.Position > List.Count) List.Add(m); else List.Insert(oParams.Position, m);
            return m;
        }

        public void RemoveEx(string MenuUID)
        {
            foreach (var m in List.ToList())
            {
                if (m.UID == MenuUID) { List.Remove(m); return; }
                ((MenusClass)m.SubMenus).RemoveEx(MenuUID);
            }
        }

        public IEnumerator GetEnumerator() => List.GetEnumerator();
    }

    // ---------------------------------------------------------------- events

    public class MenuEventClass : MenuEvent
    {
        internal MenuEventClass(string uid, bool before, bool inner) { MenuUID = uid; BeforeAction = before; InnerEvent = inner; }
        public string MenuUID { get; }
        public bool BeforeAction { get; }
        public bool InnerEvent { get; }
    }

    /// <summary>An item event; for a choose-from-list it is also the choose-from-list event.</summary>
    public class ItemEventClass : IChooseFromListEvent, SBOItemEventArg
    {
        internal ItemEventClass(FormClass form, BoEventTypes type, bool before)
        {
            FormUID = form.UniqueID; FormTypeEx = form.TypeEx; FormType = form.Type;
            FormMode = (int)form.Mode; EventType = type; BeforeAction = before; ItemUID = ""; ColUID = ""; Row = -1;
            ActionSuccess = !before;
        }
        public string FormUID { get; }
        public string FormTypeEx { get; }
        public int FormType { get; }
        public int FormMode { get; }
        public string ItemUID { get; internal set; }
        public string ColUID { get; internal set; }
        public int Row { get; internal set; }
        public BoEventTypes EventType { get; }
        public bool BeforeAction { get; }
        public bool Before_Action => BeforeAction;
        public bool InnerEvent { get; internal set; }
        public bool ItemChanged { get; internal set; }
        public bool ActionSuccess { get; internal set; }
        public BoModifiersEnum Modifiers { get; internal set; }
        public int CharPressed { get; internal set; }
        public string ChooseFromListUID { get; internal set; } = "";
        public DataTable SelectedObjects { get; internal set; }
    }

    public class ContextMenuInfoClass : ContextMenuInfo
    {
        public string FormUID { get; internal set; } = "";
        public string ItemUID { get; internal set; } = "";
        public string ColUID { get; internal set; } = "";
        public int Row { get; internal set; } = -1;
        public bool BeforeAction { get; internal set; }
        public bool ActionSuccess { get; internal set; }
        public BoEventTypes EventType => BoEventTypes.et_RIGHT_CLICK;
    }

    public class BusinessObjectInfoClass : BusinessObjectInfo
    {
        public string FormUID { get; internal set; } = "";
        public string FormTypeEx { get; internal set; } = "";
        public BoEventTypes EventType { get; internal set; }
        public bool BeforeAction { get; internal set; }
        public bool ActionSuccess { get; internal set; }
        public string Type { get; internal set; } = "";
    }

    /// <summary>The add-on's event filter, created with New as the client's API allows.</summary>
    public class EventFilters
    {
        internal readonly List<EventFilter> List = new List<EventFilter>();
        public EventFilter Add(BoEventTypes EventType)
        {
            var f = new EventFilter(EventType);
            List.Add(f);
            return f;
        }
    }

    public class EventFilter
    {
        internal readonly List<string> FormTypes = new List<string>();
        internal EventFilter(BoEventTypes t) { EventType = t; }
        public BoEventTypes EventType { get; }
        public void AddEx(string FormType) => FormTypes.Add(FormType);
    }
}
