// Stand-in for the ERP client's data API (SAPbobsCOM): the API types, as interfaces named as the SDK
// names them. Each has a public concrete class (XxxClass) whose members are public, because the
// add-on binds late and finds members on the runtime class.
using System;

namespace SAPbobsCOM
{
    /// <summary>
    /// The SDK's Recordset has more members than this stub declares, among them BoF, MoveLast and
    /// MovePrevious. Only the members listed here can be reached through this stub.
    /// </summary>
    public interface Recordset
    {
        Fields Fields { get; }
        void DoQuery(string QueryStr);
        bool EoF { get; }
        void MoveNext();
        void MoveFirst();
        int RecordCount { get; }
    }

    public interface Fields
    {
        Field Item(object Index);
        int Count { get; }
    }

    public interface Field
    {
        object Value { get; set; }
        string Name { get; }
    }

    public interface UserFieldsMD
    {
        string TableName { get; set; }
        string Name { get; set; }
        string Description { get; set; }
        BoFieldTypes Type { get; set; }
        BoFldSubTypes SubType { get; set; }
        int Size { get; set; }
        int EditSize { get; set; }
        string DefaultValue { get; set; }
        string LinkedTable { get; set; }
        int FieldID { get; }
        ValidValuesMD ValidValues { get; }
        bool GetByKey(string TableName, int FieldID);
        int Add();
        int Update();
        int Remove();
    }

    public interface ValidValuesMD
    {
        string Value { get; set; }
        string Description { get; set; }
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
    }

    public interface UserTablesMD
    {
        string TableName { get; set; }
        string TableDescription { get; set; }
        BoUTBTableType TableType { get; set; }
        bool GetByKey(string TableName);
        int Add();
    }

    public interface UserObjectsMD
    {
        string Code { get; set; }
        string Name { get; set; }
        string TableName { get; set; }
        BoUDOObjType ObjectType { get; set; }
        BoYesNoEnum CanCancel { get; set; }
        BoYesNoEnum CanClose { get; set; }
        BoYesNoEnum CanCreateDefaultForm { get; set; }
        BoYesNoEnum CanDelete { get; set; }
        BoYesNoEnum CanFind { get; set; }
        BoYesNoEnum CanLog { get; set; }
        BoYesNoEnum CanYearTransfer { get; set; }
        UserObjectMD_FindColumns FindColumns { get; }
        UserObjectMD_ChildTables ChildTables { get; }
        bool GetByKey(string Code);
        int Add();
        int Update();
    }

    public interface UserObjectMD_ChildTables
    {
        string TableName { get; set; }
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
    }

    public interface UserObjectMD_FindColumns
    {
        string ColumnAlias { get; set; }
        string ColumnDescription { get; set; }
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
    }

    public interface UserKeysMD
    {
        string TableName { get; set; }
        string KeyName { get; set; }
        BoYesNoEnum Unique { get; set; }
        UserKeysMD_Elements Elements { get; }
        int Add();
    }

    public interface UserKeysMD_Elements
    {
        string ColumnAlias { get; set; }
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
    }

    public interface UserPermissionTree
    {
        string PermissionID { get; set; }
        string Name { get; set; }
        BoUPTOptions Options { get; set; }
        string ParentID { get; set; }
        UserPermissionForms UserPermissionForms { get; }
        bool GetByKey(string PermissionID);
        int Add();
    }

    public interface UserPermissionForms
    {
        string FormType { get; set; }
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
    }

    public interface UserTables
    {
        UserTable Item(object Index);
    }

    public interface UserTable
    {
        string TableName { get; }
        string Code { get; set; }
        string Name { get; set; }
        UserFields UserFields { get; }
        bool GetByKey(string Code);
        int Add();
        int Update();
        int Remove();
    }

    public interface UserFields
    {
        Fields Fields { get; }
    }

    public interface Documents
    {
        int DocEntry { get; }
        int DocNum { get; }
        string CardCode { get; set; }
        string CardName { get; set; }
        DateTime DocDate { get; set; }
        DateTime DocDueDate { get; set; }
        string DocCurrency { get; set; }
        string Comments { get; set; }
        double DocTotal { get; }
        Document_Lines Lines { get; }
        DocumentPackages Packages { get; }
        UserFields UserFields { get; }
        bool GetByKey(int DocEntry);
        int Add();
        int Update();
    }

    public interface Document_Lines
    {
        int Count { get; }
        void SetCurrentLine(int LineNum);
        void Add();
        int LineNum { get; }
        string ItemCode { get; set; }
        string ItemDescription { get; set; }
        double Quantity { get; set; }
        double Price { get; set; }
        string Currency { get; set; }
        double Rate { get; set; }
        double LineTotal { get; set; }
        double RemainingOpenQuantity { get; }
        BoStatus LineStatus { get; set; }
        string WarehouseCode { get; set; }
        int UoMEntry { get; set; }
        int ShippingMethod { get; set; }
        string ShipToCode { get; set; }
        string ShipToDescription { get; set; }
        DateTime ShipDate { get; set; }
        int BaseType { get; set; }
        int BaseEntry { get; set; }
        int BaseLine { get; set; }
        UserFields UserFields { get; }
    }

    public interface DocumentPackages
    {
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
        int Number { get; set; }
        string Type { get; set; }
        int Units { get; set; }
        double TotalWeight { get; set; }
        DocumentPackageItems Items { get; }
    }

    public interface DocumentPackageItems
    {
        int Count { get; }
        void Add();
        void SetCurrentLine(int LineNum);
        string ItemCode { get; set; }
        double Quantity { get; set; }
        double UnitsOfMeasurement { get; set; }
    }

    public interface CompanyService
    {
        GeneralService GetGeneralService(string pServiceCode);
        object GetBusinessService(ServiceTypes serviceType);
        CompanyInfo GetCompanyInfo();
        AdminInfo GetAdminInfo();
    }

    public interface CompanyInfo
    {
        string CompanyName { get; }
        int Version { get; }
    }

    public interface AdminInfo
    {
        string CompanyName { get; }
        int CompanyColor { get; }
    }

    public interface GeneralService
    {
        object GetDataInterface(GeneralServiceDataInterfaces Interface);
        GeneralDataParams Add(GeneralData Data);
        GeneralData GetByParams(GeneralDataParams DataParams);
        void Update(GeneralData Data);
        void Delete(GeneralDataParams DataParams);
        void Cancel(GeneralDataParams DataParams);
        void Close(GeneralDataParams DataParams);
    }

    public interface GeneralData
    {
        void SetProperty(string Name, object Value);
        GeneralDataCollection Child(string Name);
    }

    public interface GeneralDataCollection
    {
        int Count { get; }
        GeneralData Add();
        GeneralData Item(object Index);
        void Remove(object Index);
    }

    public interface GeneralDataParams
    {
        void SetProperty(string Name, object Value);
    }

    public interface LandedCostsService
    {
        object GetDataInterface(LandedCostsServiceDataInterfaces Interface);
        LandedCostParams AddLandedCost(LandedCost pLandedCost);
    }

    public interface LandedCost
    {
        int LandedCostNumber { get; }
        string DocumentCurrency { get; set; }
        LandedCost_ItemLines LandedCost_ItemLines { get; }
        LandedCost_CostLines LandedCost_CostLines { get; }
    }

    public interface LandedCost_ItemLines
    {
        int Count { get; }
        LandedCost_ItemLine Add();
        LandedCost_ItemLine Item(object Index);
    }

    public interface LandedCost_ItemLine
    {
        LandedCostBaseDocumentTypeEnum BaseDocumentType { get; set; }
        int BaseEntry { get; set; }
        int BaseLine { get; set; }
    }

    public interface LandedCost_CostLines
    {
        int Count { get; }
        LandedCost_CostLine Add();
        LandedCost_CostLine Item(object Index);
    }

    public interface LandedCost_CostLine
    {
        string LandedCostCode { get; set; }
        double amount { get; set; }
        LandedCostAllocationByEnum AllocationBy { get; set; }
    }

    public interface LandedCostParams
    {
        int LandedCostNumber { get; set; }
    }

    public interface SBObob
    {
        /// <summary>
        /// The SDK's SBObob object offers many more helper methods than these two. Only
        /// GetLocalCurrency and Format_StringToDate exist in this stub.
        /// </summary>
        Recordset GetLocalCurrency();
        Recordset Format_StringToDate(string Date);
    }
}
