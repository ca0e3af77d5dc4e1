// Stand-in for the ERP client's data API (SAPbobsCOM): the enumerations the add-on uses, with the
// numbers the client's SDK documents (the add-on compares some of them with plain integers).
namespace SAPbobsCOM
{
    /// <summary>
    /// Only a few of the SDK's object types appear here; the SDK's own enumeration has many more
    /// members.
    /// </summary>
    public enum BoObjectTypes
    {
        oDeliveryNotes = 15, oOrders = 17, oPurchaseDeliveryNotes = 20, oPurchaseOrders = 22,
        oUserFields = 152, oUserTables = 153, oUserKeysMD = 151, oUserObjectsMD = 206, oUserPermissionTree = 214,
        BoRecordset = 300, BoBridge = 305
    }

    public enum BoFieldTypes { db_Alpha = 0, db_Memo = 1, db_Numeric = 2, db_Date = 3, db_Float = 4 }

    public enum BoFldSubTypes
    {
        st_None = 0, st_Address = 63, st_Phone = 35, st_Time = 84, st_Rate = 82, st_Sum = 83, st_Price = 80,
        st_Quantity = 81, st_Percentage = 37, st_Measurement = 77, st_Link = 66, st_Image = 73, st_Checkbox = 67
    }

    public enum BoUTBTableType
    {
        bott_NoObject = 0, bott_MasterData = 1, bott_MasterDataLines = 2, bott_Document = 3, bott_DocumentLines = 4,
        bott_NoObjectAutoIncrement = 5
    }

    public enum BoYesNoEnum { tNO = 0, tYES = 1 }

    public enum BoUDOObjType { boud_MasterData = 1, boud_Document = 3 }

    public enum BoUPTOptions { bou_FullNone = 0, bou_FullReadNone = 1 }

    public enum BoWfTransOpt { wf_Commit = 0, wf_RollBack = 1 }

    public enum BoStatus { bost_Open = 0, bost_Close = 1 }

    public enum GeneralServiceDataInterfaces { gsGeneralData = 0, gsGeneralDataParams = 1 }

    public enum LandedCostsServiceDataInterfaces { lcsLandedCost = 0, lcsLandedCostParams = 1 }

    public enum ServiceTypes { LandedCostsService = 51 }

    public enum LandedCostAllocationByEnum
    {
        asCashValueBeforeCustoms = 0, asCashValueAfterCustoms = 1, asQuantity = 2, asWeight = 3, asVolume = 4, asEqual = 5
    }

    public enum LandedCostBaseDocumentTypeEnum
    {
        asDefault = 0, asEmpty = 1, asGoodsReceiptPO = 2, asLandedCosts = 3, asPurchaseInvoice = 4
    }
}
