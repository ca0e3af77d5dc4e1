' Sets up SAP Business One user tables through the DI API and adds user-defined fields to each
' one. Every routine follows the same steps: call CreateTable, then for each field get a fresh
' UserFieldsMD from the company connection, fill it in, and pass it to oCommon.AddUDF. If
' CreateTable returns False, the routine exits before any field is touched. Any exception is
' logged under the routine's name, and the Finally block drops the field object on every exit
' path. ContainerMaster alone also registers a UDO through the nested CreateUDO class, and it does
' so only after all of its fields have been added.
Imports System.IO
Imports VALRABEX.ActiveXProjects
Imports VALRABEX.Globals
Imports FileDialog

Partial Public Class clsCreateUserTables

#Region "Table Creations"

#Region "Other Tables"

#Region "Non Productive Hours Master"
    ''' <summary>
    ''' Creates a table not tied to any registered object (bott_NoObject) and adds a single numeric
    ''' Time field to it.
    ''' </summary>
    Private Sub NonProductiveMaster()
        Dim sTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD
        ' oUDF is set to Nothing before the Try so the Finally block can reset it even when
        ' CreateTable throws before the first field object exists.
        oUDF = Nothing
        Try
            ' CreateTable takes the bare table name, without "@". Exit Sub still runs the Finally
            ' block.
            If CreateTable("VALRABEX_NONPTIME", "Valrabex Non Productive Times", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            sTable = "VALRABEX_NONPTIME"

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                ' TableName needs the "@" prefix that SAP Business One gives user tables, unlike
                ' the bare name passed to CreateTable above.
                .TableName = "@VALRABEX_NONPTIME"
                .Name = "Time"
                .Description = "Time"
                ' Time is stored as a decimal with the Sum subtype, not as a date or time-of-day
                ' type.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
            End With
            ' If AddUDF throws, control goes to the Catch below and no later step of this routine
            ' runs.
            oCommon.AddUDF(oUDF, sTable)
        Catch ex As Exception
            Util_GenErrorLog("NonProductiveMaster", ex, Nothing, Nothing, True)
        Finally
            ' Runs after a normal finish, after Exit Sub and after the Catch block.
            oUDF = Nothing
        End Try
    End Sub
#End Region

#End Region

#Region "BOM Tables"
    ''' <summary>
    ''' Creates the container setup table with nine fields: dimensions, volume, comments and two
    ''' product group and quantity pairs. It then registers the table as a master-data UDO.
    ''' </summary>
    Private Sub ContainerMaster()
        Dim sTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD
        ' CreateUDO is a nested class of clsCreateUserTables. It is created only for the single
        ' registration call below.
        Dim oCreateUDO As clsCreateUserTables.CreateUDO
        oUDF = Nothing
        Try
            ' A master-data table type lets the container types be registered as the master-data
            ' UDO further down. When CreateTable returns False, the method exits before any field
            ' is added or the UDO is registered.
            If CreateTable("VALRABEX_CPKG", "Valrabex Container Setup", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False Then Exit Sub
            sTable = "VALRABEX_CPKG"

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Length"
                .Description = "Length"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                ' Length, Width, Height and Volume all use the Measurement subtype of db_Float, so
                ' each holds a decimal measure.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Width"
                .Description = "Width"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Height"
                .Description = "Height"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Volume"
                .Description = "Volume"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            ' Volume is its own stored field, and nothing in this routine derives it from Length,
            ' Width and Height.
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Comments"
                .Description = "Comments"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' For db_Alpha fields, Size caps the stored text at that many characters, here
                ' 100.
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                ' PGroup and PGroup2 share the description "Product Group", so users can tell them
                ' apart only by field name, U_PGroup or U_PGroup2.
                .Name = "PGroup"
                .Description = "Product Group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Quantity"
                .Description = "Quantity"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                ' Quantity and Quantity2 use the Quantity subtype of db_Float and share the
                ' description "Quantity". Each one pairs with the product group field added just
                ' before it.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "PGroup2"
                .Description = "Product Group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_CPKG"
                .Name = "Quantity2"
                .Description = "Quantity"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDO Registration: Container Master
            oCreateUDO = New clsCreateUserTables.CreateUDO
            oCreateUDO.CreateContainerMaster()
            ' Releases the helper right after its one call. The Finally block clears only oUDF.
            oCreateUDO = Nothing
        Catch ex As Exception
            Util_GenErrorLog("ContainerMaster", ex, Nothing, Nothing, True)
        Finally
            oUDF = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the UPC label types table with a free-text file name and a one-letter print method
    ''' chosen from a fixed list.
    ''' </summary>
    Private Sub UPC_Labels()
        Dim sTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD
        oUDF = Nothing
        Try
            If CreateTable("VALRABEX_UPCLABEL", "Valrabex UPC Label Types", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            ' sTable is only handed to AddUDF. The table each field lands on is set by TableName
            ' inside the With block.
            sTable = "UPC_Labels"

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_UPCLABEL"
                .Name = "FileName"
                .Description = "File Name"
                ' db_Memo holds text longer than the alpha limits, so no Size is set for the file
                ' name.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_UPCLABEL"
                .Name = "Print"
                .Description = "Print"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' A size of 1 fits each single-letter code listed below: D, C, Z, P and B.
                .Size = 1
                .ValidValues.Value = "D"
                .ValidValues.Description = "Default"
                ' Add() saves the Value and Description pair set just before it as a new entry.
                ' The next pair must therefore be set after this call, or Add() would save a
                ' duplicate of this one.
                .ValidValues.Add()
                .ValidValues.Value = "C"
                .ValidValues.Description = "Shipment Print Report"
                .ValidValues.Add()
                .ValidValues.Value = "Z"
                .ValidValues.Description = "Zebra"
                .ValidValues.Add()
                .ValidValues.Value = "P"
                .ValidValues.Description = "PDF"
                .ValidValues.Add()
                .ValidValues.Value = "B"
                .ValidValues.Description = "BarTender"
                .ValidValues.Add()
                ' The default "D" matches the first valid value added above, so new rows start as
                ' "Default".
                .DefaultValue = "D"
            End With
            oCommon.AddUDF(oUDF, sTable)

        Catch ex As Exception
            Util_GenErrorLog("UPC_Labels", ex, Nothing, Nothing, True)
        Finally
            oUDF = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the underscore UPC table with one row per item. Its fields hold item code, price,
    ''' model, color, scale, size, ship window dates, division and season links, collection, brand
    ''' and the UPC itself.
    ''' </summary>
    Private Sub UPC_Underscore()
        Dim sTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD
        oUDF = Nothing
        Try
            If CreateTable("VALRABEX_USCORE_UPC", "Valrabex Underscore UPC", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            ' As with the label table, sTable is a label given to AddUDF. The target table comes
            ' from TableName.
            sTable = "UPC_Underscore"

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "ItemCode"
                .Description = "Item Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Most text fields in this table allow up to 254 characters.
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "Price"
                .Description = "Price"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                ' The Price subtype stores the value as a decimal price amount.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "MODEL"
                .Description = "Model"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "MOD_DESC"
                .Description = "Model description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "COLOR"
                .Description = "Color"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "COLORDESC"
                .Description = "Color Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "SCL"
                .Description = "Scale"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "SIZE"
                .Description = "Size"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "VAR"
                .Description = "Variable"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "SHIP_SD"
                .Description = "Ship Start Date"
                ' Date fields need no Size or SubType, so only Type is set.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "SHIP_CD"
                .Description = "Ship Cancel Date"
                ' The start and cancel dates are separate fields, and nothing here checks that the
                ' cancel date comes after the start date.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "DIVISION"
                .Description = "Division"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The size limits how long a Division value stored here can be, while the
                ' value itself points into VALRABEX_DIV.
                .Size = 8
                ' LinkedTable takes the user table name without the "@" prefix, the same form
                ' passed to CreateTable. This method does not create VALRABEX_DIV, so that
                ' table must already exist when the field is added.
                .LinkedTable = "VALRABEX_DIV"
            End With
            ' This field depends on the VALRABEX_DIV table. If this call throws, the Catch skips
            ' SEASON, COLLECTION, BRAND and UPC.
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "SEASON"
                .Description = "Season"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
                ' The season values are looked up in VALRABEX_SEASON, which is not created in
                ' this method and must already exist.
                .LinkedTable = "VALRABEX_SEASON"
            End With
            ' Same dependency as DIVISION, but on VALRABEX_SEASON. Both link fields use a size of
            ' 8.
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "COLLECTION"
                .Description = "Product Collection"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Collection and Brand are free text capped at 100 characters and are not linked
                ' to any table.
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "BRAND"
                .Description = "Product Brand"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUDF, sTable)

            ''UDFs
            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UPC"
                .Name = "UPC"
                .Description = "UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            ' UPC is added last. A failure in any earlier field step means this field is not
            ' created.
            oCommon.AddUDF(oUDF, sTable)

        Catch ex As Exception
            Util_GenErrorLog("UPC_Underscore", ex, Nothing, Nothing, True)
        Finally
            oUDF = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the underscore UCC table with one delivery number field.
    ''' </summary>
    Private Sub UCC_Underscore()
        Dim sTable As String
        Dim oUDF As SAPbobsCOM.UserFieldsMD
        oUDF = Nothing
        Try
            If CreateTable("VALRABEX_USCORE_UCC", "Valrabex Underscore UCC", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            ' sTable is passed to AddUDF. The field's table comes from TableName
            ' "@VALRABEX_USCORE_UCC".
            sTable = "UCC_Underscore"

            oUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUDF
                .TableName = "@VALRABEX_USCORE_UCC"
                .Name = "DelNro"
                .Description = "Delivery Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The delivery number is stored as text up to 10 characters, not as a number, so
                ' any digits or leading zeros are kept as written.
                .Size = 10
            End With
            oCommon.AddUDF(oUDF, sTable)
        Catch ex As Exception
            ' The routine name in the log marks which table's setup failed, since all routines
            ' here share the same logging call.
            Util_GenErrorLog("UCC_Underscore", ex, Nothing, Nothing, True)
        Finally
            oUDF = Nothing
        End Try
    End Sub

#End Region

#End Region

End Class
