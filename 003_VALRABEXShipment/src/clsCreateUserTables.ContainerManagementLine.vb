' Creates the document-lines user table for container shipment management in SAP Business One and
' defines its user-defined fields through the DI API. ContainerMngmntLine calls CreateTable first
' and adds fields only when that call returns True. For each field it takes a fresh UserFieldsMD
' object from the shared company connection in oGlobal.oCompany, fills in the definition, and
' passes it to oCommon.AddUDF along with the table name. Fields are added in a fixed order inside
' one Try, so an exception skips every field after the one that failed and is handed to
' Util_GenErrorLog.
Imports SAPbobsCOM
Imports oGlobal = VALRABEX.Globals.GlobalCompany

Partial Public Class clsCreateUserTables

#Region "Container Ship Mgt - Line"
    ''' <summary>
    ''' Builds the child-row table for container records. It covers source-document links, item
    ''' data, shipping dates, business partner, item attributes, free text and local-currency cost
    ''' columns. Each field block follows the same pattern: get an object, set its properties, call
    ''' AddUDF. Inserting a new field means copying one whole block, including the GetBusinessObject
    ''' call.
    ''' </summary>
    Private Sub ContainerMngmntLine()

        ' Holds the bare table name for AddUDF, while each UserFieldsMD.TableName needs the "@"
        ' prefix that SAP uses for user tables. The two must name the same table.
        Dim strTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD

        Try
            ' The bott_DocumentLines type makes this a document-lines table, the kind that holds
            ' the rows under a header document. When CreateTable returns False, the method exits
            ' before defining any field, and the Finally block still runs.
            If Not CreateTable("VALRABEX_CNTM_LINE", "Valrabex Container Line", SAPbobsCOM.BoUTBTableType.bott_DocumentLines) Then Exit Sub

            strTable = "VALRABEX_CNTM_LINE"

            ' Each field gets its own UserFieldsMD object. Properties set for one field, such as
            ' SubType or ValidValues, therefore never carry over into the next definition.
            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' The base-document reference fields (BaseEntry, BaseDocNo, BaseLine) are stored
                ' as 20-character text, not numbers. Code that compares or joins them with numeric
                ' document keys must convert them.
                .Name = "BaseEntry"
                .Description = "BaseEntry"
                .Type = BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "BaseDocNo"
                .Description = "Base Doc Number"
                .Type = BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "BaseLine"
                .Description = "Base Row"
                .Type = BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "ItemCode"
                .Description = "ItemCode"
                .Type = BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "ItemName"
                .Description = "ItemName"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Warehouse code is limited to 8 characters, so longer codes written to this
                ' column will not fit.
                .Name = "WhsCode"
                .Description = "Warehouse"
                .Type = BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "UoM"
                .Description = "UoM"
                .Type = BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Date fields set Size to 0 because a date column has no character length. The
                ' field name ESD is described as the actual shipment date, whereas EDA is the
                ' estimated arrival date.
                .Name = "ESD"
                .Description = "Actual Shipment Date"
                .Type = BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "EDA"
                .Description = "Estimated Day of Arrival"
                .Type = BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' A float with the st_Price subtype takes no Size. SAP formats and rounds it with
                ' the company's price precision, and the three cost fields further down use the
                ' same setting.
                .Name = "Price"
                .Description = "Price"
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Restricts the column to two codes: 17 for sales orders and 22 for purchase
                ' orders, matching SAP object type numbers. Size 2 fits both codes exactly, so any
                ' third document type would need another Value, Description and Add entry here.
                .Name = "ObjType"
                .Description = "Document Type"
                .Type = BoFieldTypes.db_Alpha
                .Size = 2
                ' Each valid value is set on the current entry and then committed with Add before
                ' the next one is filled in. Setting Value again without calling Add would
                ' overwrite the previous entry.
                .ValidValues.Value = "17"
                .ValidValues.Description = "Sales Order"
                .ValidValues.Add()
                .ValidValues.Value = "22"
                .ValidValues.Description = "Purchase Order"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Line status accepts only "O" (Open) and "C" (Close). The two-character size
                ' leaves room beyond the one-letter codes.
                .Name = "LineStatus"
                .Description = "Line Status"
                .Type = BoFieldTypes.db_Alpha
                .Size = 2
                .ValidValues.Value = "O"
                .ValidValues.Description = "Open"
                .ValidValues.Add()
                .ValidValues.Value = "C"
                .ValidValues.Description = "Close"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' CardCode is 15 characters wide, the same length as SAP's business partner code.
                .Name = "CardCode"
                .Description = "CardCode"
                .Type = BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "CardName"
                .Description = "Name"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' These attribute fields carry a VALRABEX_ prefix in their own names. The DI API
                ' stores user fields with a U_ prefix, so this column is read as U_VALRABEX_MOD.
                .Name = "VALRABEX_MOD"
                .Description = "Model"
                .Type = BoFieldTypes.db_Alpha
                ' SubType is set explicitly to st_None for the attribute fields. They are plain
                ' text with no special formatting.
                .SubType = BoFldSubTypes.st_None
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "VALRABEX_COL"
                .Description = "Color"
                .Type = BoFieldTypes.db_Alpha
                .SubType = BoFldSubTypes.st_None
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "VALRABEX_SIZE"
                .Description = "Size"
                .Type = BoFieldTypes.db_Alpha
                .SubType = BoFldSubTypes.st_None
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' ItemGroup is stored as 20-character text rather than a numeric group key.
                .Name = "ItemGroup"
                .Description = "ItemGroup"
                .Type = BoFieldTypes.db_Alpha
                .SubType = BoFldSubTypes.st_None
                .Size = 20
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Season allows 30 characters, unlike the 254-character model, color and size
                ' fields.
                .Name = "VALRABEX_SEASON"
                .Description = "Season"
                .Type = BoFieldTypes.db_Alpha
                .SubType = BoFldSubTypes.st_None
                .Size = 30
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' Four generic 100-character text fields (UserTxt1 to UserTxt4) are added with
                ' identical settings. They differ only in name and description.
                .Name = "UserTxt1"
                .Description = "User Text 1"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "UserTxt2"
                .Description = "User Text 2"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "UserTxt3"
                .Description = "User Text 3"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "UserTxt4"
                .Description = "User Text 4"
                .Type = BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' ShipTo is 50 characters of free text and is not tied to any address list.
                .Name = "ShipTo"
                .Description = "Ship To"
                .Type = BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                ' LCUnitCost, TotalLC and ProjCost are all price-subtype floats. No code in this
                ' method computes their values; this method only defines the columns.
                .Name = "LCUnitCost"
                .Description = "LC Cost / Unit"
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "TotalLC"
                .Description = "Total (LC)"
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUDF, strTable)

            oUDF = oGlobal.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CNTM_LINE"
                .Name = "ProjCost"
                .Description = "Projected Cost"
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUDF, strTable)

        Catch ex As Exception
            ' The method name is passed so the log shows where the failure happened. Fields added
            ' before the exception stay in place, so a later run starts from a partly built table.
            Util_GenErrorLog("ContainerMngmntLine", ex, Nothing, Nothing, True)
        Finally
            ' Drops the reference to the last UserFieldsMD object. This runs on every exit path:
            ' normal completion, the early exit after CreateTable, or an exception.
            oUDF = Nothing
        End Try
    End Sub
#End Region
End Class
