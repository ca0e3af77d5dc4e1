// Stand-in for the ERP client's UI API (SAPbouiCOM): the API types, as interfaces with the members
// the add-on calls. Each has a public concrete class (FormClass, ItemClass ...) in the other files,
// whose members are public because the add-on also binds late to them.
using System.Collections;

namespace SAPbouiCOM
{
    /// <summary>
    /// BubbleEvent is passed by ref in this stub, whereas the UI API gives it to these handlers as
    /// out. A handler here therefore sees the value the caller passed in and may return without
    /// assigning it, and a handler declared with out bool BubbleEvent does not match this delegate.
    /// The same holds for the item, form data, right-click and print event handlers below.
    /// </summary>
    public delegate void _IApplicationEvents_MenuEventEventHandler(ref MenuEvent pVal, ref bool BubbleEvent);
    public delegate void _IApplicationEvents_ItemEventEventHandler(string FormUID, ref ItemEvent pVal, ref bool BubbleEvent);
    public delegate void _IApplicationEvents_AppEventEventHandler(BoAppEventTypes EventType);
    public delegate void _IApplicationEvents_FormDataEventEventHandler(ref BusinessObjectInfo BusinessObjectInfo, ref bool BubbleEvent);
    public delegate void _IApplicationEvents_RightClickEventEventHandler(ref ContextMenuInfo eventInfo, ref bool BubbleEvent);
    public delegate void _IApplicationEvents_PrintEventEventHandler(ref PrintEventInfo eventInfo, ref bool BubbleEvent);
    public delegate void _IApplicationEvents_StatusBarEventEventHandler(string Text, BoStatusBarMessageType MessageType);
    /// <summary>
    /// As with the application events, BubbleEvent is taken by ref here, where the UI API's
    /// PressedBefore handlers take it as out.
    /// </summary>
    public delegate void _IButtonEvents_PressedBeforeEventHandler(object sboObject, SBOItemEventArg pVal, ref bool BubbleEvent);
    public delegate void _IButtonEvents_ClickAfterEventHandler(object sboObject, SBOItemEventArg pVal);

    public interface Application
    {
        Forms Forms { get; }
        StatusBar StatusBar { get; }
        Menus Menus { get; }
        Company Company { get; }
        Desktop Desktop { get; }
        BoLanguages Language { get; }
        int MessageBox(string Text, int DefaultBtn = 1, string Btn1Caption = "Ok", string Btn2Caption = "", string Btn3Caption = "");
        object CreateObject(BoCreatableObjectType Type);
        void ActivateMenuItem(string MenuUID);
        void SetStatusBarMessage(string Text, BoMessageTime Seconds = BoMessageTime.bmt_Medium, bool IsError = true);
        void LoadBatchActions(string XmlStr);
        string GetLastBatchResults();
        void SetFilter(EventFilters Filters = null);
        event _IApplicationEvents_MenuEventEventHandler MenuEvent;
        event _IApplicationEvents_ItemEventEventHandler ItemEvent;
        event _IApplicationEvents_AppEventEventHandler AppEvent;
        event _IApplicationEvents_FormDataEventEventHandler FormDataEvent;
        event _IApplicationEvents_RightClickEventEventHandler RightClickEvent;
        event _IApplicationEvents_PrintEventEventHandler PrintEvent;
        event _IApplicationEvents_StatusBarEventEventHandler StatusBarEvent;
    }

    public interface Company
    {
        string InstallationId { get; }
        string ServerDate { get; }
        string UserName { get; }
        string Name { get; }
        object GetDICompany();
    }

    public interface Desktop { int Width { get; } int Height { get; } }

    public interface StatusBar
    {
        void SetText(string Text, BoMessageTime Seconds = BoMessageTime.bmt_Medium, BoStatusBarMessageType Type = BoStatusBarMessageType.smt_Error);
        ProgressBar CreateProgressBar(string Text, int Maximum, bool Stoppable);
    }

    public interface ProgressBar { int Value { get; set; } int Maximum { get; set; } string Text { get; set; } void Stop(); }

    public interface Forms : IEnumerable
    {
        Form Item(object Index);
        Form ActiveForm { get; }
        Form GetForm(string Type, int Count);
        int Count { get; }
    }

    public interface Form
    {
        string UniqueID { get; }
        string TypeEx { get; }
        int Type { get; }
        int TypeCount { get; }
        string Title { get; set; }
        Items Items { get; }
        DataSources DataSources { get; }
        BoFormMode Mode { get; set; }
        int PaneLevel { get; set; }
        bool Visible { get; set; }
        int Width { get; set; }
        int Height { get; set; }
        int Left { get; set; }
        int Top { get; set; }
        Menus Menu { get; }
        ChooseFromListCollection ChooseFromLists { get; }
        FormSettings Settings { get; }
        DataBrowser DataBrowser { get; }
        BusinessObject BusinessObject { get; }
        string ActiveItem { get; set; }
        int SupportedModes { get; set; }
        bool AutoManaged { get; set; }
        void Freeze(bool newVal);
        void EnableMenu(string MenuUID, bool EnableFlag);
        void Close();
        void Select();
        void Refresh();
        void Update();
    }

    public interface Items : IEnumerable
    {
        Item Item(object Index);
        [System.Runtime.CompilerServices.IndexerName("Default")]
        Item this[object Index] { get; }
        Item Add(string UniqueID, BoFormItemTypes Type);
        int Count { get; }
    }

    public interface Item
    {
        string UniqueID { get; }
        BoFormItemTypes Type { get; }
        object Specific { get; }
        int Top { get; set; }
        int Left { get; set; }
        int Width { get; set; }
        int Height { get; set; }
        bool Visible { get; set; }
        bool Enabled { get; set; }
        bool AffectsFormMode { get; set; }
        int FromPane { get; set; }
        int ToPane { get; set; }
        bool DisplayDesc { get; set; }
        bool RightJustified { get; set; }
        int FontSize { get; set; }
        int TextStyle { get; set; }
        string LinkTo { get; set; }
        string Description { get; set; }
        void Click(BoCellClickType ClickType = BoCellClickType.ct_Regular);
        void SetAutoManagedAttribute(BoAutoManagedAttr Attribute, int AutoFormMode, BoModeVisualBehavior Value);
    }

    public interface DataBind
    {
        bool DataBound { get; }
        string TableName { get; }
        string Alias { get; }
        void Bind(string UID, string Alias);
        void UnBind();
        void SetBound(bool Bound, string TableName = "", string Alias = "");
    }

    public interface EditText
    {
        string Value { get; set; }
        string String { get; set; }
        bool Active { get; set; }
        bool IsPassword { get; set; }
        string ChooseFromListUID { get; set; }
        string ChooseFromListAlias { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
    }

    public interface StaticText { string Caption { get; set; } Item Item { get; } }

    public interface Button
    {
        string Caption { get; set; }
        string Image { get; set; }
        string ChooseFromListUID { get; set; }
        Item Item { get; }
        event _IButtonEvents_PressedBeforeEventHandler PressedBefore;
        event _IButtonEvents_ClickAfterEventHandler ClickAfter;
    }

    public interface ButtonCombo
    {
        string Caption { get; set; }
        ValidValues ValidValues { get; }
        ValidValue Selected { get; }
        BoExpandType ExpandType { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
        void Select(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue);
        void SelectExclusive(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue);
    }

    public interface ComboBox
    {
        string Value { get; }
        ValidValues ValidValues { get; }
        ValidValue Selected { get; }
        BoExpandType ExpandType { get; set; }
        bool Active { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
        void Select(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue);
        void SelectExclusive(object Value, BoSearchKey SearchKey = BoSearchKey.psk_ByValue);
    }

    public interface CheckBox
    {
        bool Checked { get; set; }
        string Caption { get; set; }
        string ValOn { get; set; }
        string ValOff { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
    }

    public interface OptionBtn
    {
        bool Selected { get; set; }
        string Caption { get; set; }
        string ValOn { get; set; }
        string ValOff { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
        void GroupWith(string ItemUID);
    }

    public interface Folder
    {
        string Caption { get; set; }
        string ValOn { get; set; }
        string ValOff { get; set; }
        int Pane { get; set; }
        DataBind DataBind { get; }
        Item Item { get; }
        void GroupWith(string ItemUID);
        void Select();
    }

    public interface LinkedButton { BoLinkedObject LinkedObject { get; set; } string LinkedObjectType { get; set; } Item Item { get; } }
    public interface PictureBox { string Picture { get; set; } Item Item { get; } }
    public interface ActiveX { string ClassID { get; set; } object Object { get; } Item Item { get; } }

    public interface ValidValues : IEnumerable
    {
        int Count { get; }
        ValidValue Add(string Value, string Description);
        ValidValue Item(object Index);
        void Remove(object Index, BoSearchKey SearchKey = BoSearchKey.psk_Index);
    }

    public interface ValidValue { string Value { get; } string Description { get; } }

    public interface Matrix
    {
        Columns Columns { get; }
        int RowCount { get; }
        int VisualRowCount { get; }
        BoMatrixSelect SelectionMode { get; set; }
        CommonSetting CommonSetting { get; }
        Item Item { get; }
        object GetCellSpecific(object ColumnUID, int RowNumber);
        void LoadFromDataSource();
        void LoadFromDataSourceEx(bool RowsOnly = false);
        void FlushToDataSource();
        int GetNextSelectedRow(int StartRow = 0, BoOrderType Order = BoOrderType.ot_SelectionOrder);
        bool IsRowSelected(int RowNumber);
        void SelectRow(int RowNumber, bool Select, bool MultiSelect);
        void AddRow(int RowCount = 1, int Position = -1);
        void DeleteRow(int RowNumber);
        void Clear();
        void AutoResizeColumns();
        void GetLineData(int RowNumber);
        void SetLineData(int RowNumber);
    }

    public interface CommonSetting { bool EnableArrowKey { get; set; } }

    public interface Columns : IEnumerable
    {
        int Count { get; }
        Column Item(object Index);
        Column Add(string UniqueID, BoFormItemTypes Type);
        void Remove(object Index);
    }

    public interface Column
    {
        string UniqueID { get; }
        BoFormItemTypes Type { get; }
        Cells Cells { get; }
        ColumnTitle TitleObject { get; }
        DataBind DataBind { get; }
        ValidValues ValidValues { get; }
        BoExpandType ExpandType { get; set; }
        bool Editable { get; set; }
        bool Visible { get; set; }
        int Width { get; set; }
        bool DisplayDesc { get; set; }
        bool AffectsFormMode { get; set; }
        bool RightJustified { get; set; }
        string Description { get; set; }
        string ChooseFromListUID { get; set; }
        string ChooseFromListAlias { get; set; }
        string ValOn { get; set; }
        string ValOff { get; set; }
        object ExtendedObject { get; }
    }

    public interface ColumnTitle { string Caption { get; set; } }
    public interface Cells { int Count { get; } Cell Item(object Index); }
    public interface Cell { object Specific { get; } void Click(BoCellClickType ClickType = BoCellClickType.ct_Regular, int Modifiers = 0); }

    public interface Grid
    {
        DataTable DataTable { get; set; }
        GridColumns Columns { get; }
        GridRows Rows { get; }
        int CollapseLevel { get; set; }
        BoMatrixSelect SelectionMode { get; set; }
        CommonSetting CommonSetting { get; }
        Item Item { get; }
        int GetDataTableRowIndex(int RowIndex);
        void AutoResizeColumns();
    }

    public interface GridColumns : IEnumerable { int Count { get; } GridColumn Item(object Index); }

    public interface GridColumn
    {
        string UniqueID { get; }
        BoGridColumnType Type { get; set; }
        bool Editable { get; set; }
        bool Visible { get; set; }
        bool RightJustified { get; set; }
        bool AffectsFormMode { get; set; }
        int TextStyle { get; set; }
        int FontSize { get; set; }
        int Width { get; set; }
        string Description { get; set; }
        string ChooseFromListUID { get; set; }
        string ChooseFromListAlias { get; set; }
        ColumnTitle TitleObject { get; }
    }

    public interface EditTextColumn : GridColumn { string LinkedObjectType { get; set; } }
    public interface ComboBoxColumn : GridColumn { ValidValues ValidValues { get; } BoComboDisplayType DisplayType { get; set; } }
    public interface CheckBoxColumn : GridColumn { }

    public interface GridRows
    {
        int Count { get; }
        SelectedRows SelectedRows { get; }
        bool IsLeaf(int RowIndex);
        bool IsSelected(int RowIndex);
    }

    public interface SelectedRows
    {
        int Count { get; }
        int Item(object Index, BoOrderType Order = BoOrderType.ot_SelectionOrder);
        void Add(int RowIndex);
        void Remove(int RowIndex);
        void Clear();
    }

    public interface DataSources { DataTables DataTables { get; } DBDataSources DBDataSources { get; } UserDataSources UserDataSources { get; } }

    public interface DataTables : IEnumerable { int Count { get; } DataTable Item(object Index); DataTable Add(string UniqueID); }

    public interface IDataTable
    {
        string UniqueID { get; }
        DataRows Rows { get; }
        DataColumns Columns { get; }
        object GetValue(object Column, int rowIndex);
        void SetValue(object Column, int rowIndex, object Value);
        void ExecuteQuery(string QueryStr);
        void Clear();
        void CopyFrom(DataTable DataTable);
    }

    public interface DataTable : IDataTable { }

    public interface DataRows { int Count { get; } void Add(int Count = 1); void Clear(); void Remove(int RowIndex); }

    public interface DataColumns : IEnumerable
    {
        int Count { get; }
        DataColumn Item(object Index);
        DataColumn Add(string UniqueID, BoFieldsType ColFieldType, int MaxLength = 0);
    }

    public interface DataColumn { string Name { get; } BoFieldsType Type { get; } int MaxLength { get; } }

    public interface DBDataSources : IEnumerable { int Count { get; } DBDataSource Item(object Index); DBDataSource Add(string TableName); }

    public interface DBDataSource
    {
        string TableName { get; }
        int Size { get; }
        Fields Fields { get; }
        string GetValue(object Index, int RecordNumber);
        void SetValue(object Index, int RecordNumber, string NewVal);
        void InsertRecord(int RecordNumber);
        void RemoveRecord(int RecordNumber);
        void Query(Conditions Conditions = null);
        void Clear();
    }

    public interface Fields : IEnumerable { int Count { get; } Field Item(object Index); }
    public interface Field { string Name { get; } BoFieldsType Type { get; } int Size { get; } }

    public interface UserDataSources : IEnumerable
    {
        int Count { get; }
        UserDataSource Item(object Index);
        UserDataSource Add(string UID, BoDataType DataType, int Length = 0);
    }

    public interface UserDataSource { string UID { get; } BoDataType DataType { get; } int Length { get; } string Value { get; set; } string ValueEx { get; set; } }

    public interface ItemEvent
    {
        string FormUID { get; }
        string FormTypeEx { get; }
        int FormType { get; }
        int FormMode { get; }
        string ItemUID { get; }
        string ColUID { get; }
        int Row { get; }
        BoEventTypes EventType { get; }
        bool BeforeAction { get; }
        bool Before_Action { get; }
        bool InnerEvent { get; }
        bool ItemChanged { get; }
        bool ActionSuccess { get; }
        BoModifiersEnum Modifiers { get; }
        int CharPressed { get; }
    }

    public interface IChooseFromListEvent : ItemEvent { string ChooseFromListUID { get; } DataTable SelectedObjects { get; } }

    public interface MenuEvent { string MenuUID { get; } bool BeforeAction { get; } bool InnerEvent { get; } }

    public interface ContextMenuInfo
    {
        string FormUID { get; }
        string ItemUID { get; }
        string ColUID { get; }
        int Row { get; }
        bool BeforeAction { get; }
        bool ActionSuccess { get; }
        BoEventTypes EventType { get; }
    }

    public interface BusinessObjectInfo
    {
        string FormUID { get; }
        string FormTypeEx { get; }
        BoEventTypes EventType { get; }
        bool BeforeAction { get; }
        bool ActionSuccess { get; }
        string Type { get; }
    }

    public interface BusinessObject { string Type { get; } string Key { get; } }

    public interface PrintEventInfo { string FormUID { get; } bool BeforeAction { get; } }

    public interface SBOItemEventArg
    {
        string FormUID { get; }
        string ItemUID { get; }
        string ColUID { get; }
        int Row { get; }
        BoEventTypes EventType { get; }
        bool BeforeAction { get; }
        bool ActionSuccess { get; }
    }

    public interface Menus : IEnumerable
    {
        int Count { get; }
        MenuItem Item(object Index);
        MenuItem AddEx(MenuCreationParams oParams);
        void RemoveEx(string MenuUID);
        bool Exists(string MenuUID);
    }

    public interface MenuItem
    {
        string UID { get; }
        string String { get; set; }
        BoMenuType Type { get; }
        bool Enabled { get; set; }
        bool Checked { get; set; }
        string Image { get; set; }
        Menus SubMenus { get; }
    }

    public interface MenuItems : Menus { }

    public interface MenuCreationParams
    {
        BoMenuType Type { get; set; }
        string UniqueID { get; set; }
        string String { get; set; }
        bool Enabled { get; set; }
        bool Checked { get; set; }
        int Position { get; set; }
        string Image { get; set; }
    }

    public interface ChooseFromListCollection : IEnumerable
    {
        int Count { get; }
        ChooseFromList Item(object Index);
        ChooseFromList Add(ChooseFromListCreationParams CreationParams);
    }

    public interface ChooseFromList
    {
        string UniqueID { get; }
        string ObjectType { get; }
        bool MultiSelection { get; }
        void SetConditions(Conditions Conditions);
    }

    public interface ChooseFromListCreationParams { string UniqueID { get; set; } string ObjectType { get; set; } bool MultiSelection { get; set; } }
    public interface FormSettings { string MatrixUID { get; set; } bool Enabled { get; set; } }
    public interface DataBrowser { string BrowseBy { get; set; } }
}
