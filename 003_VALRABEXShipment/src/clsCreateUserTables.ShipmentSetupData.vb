' Creates the user tables and user-defined fields that hold the shipment setup: mandatory item
' fields, document settings, UDF configuration and seasons. Each Sub first calls CreateTable for a
' master-data-lines table and adds fields only when that call returns True. Each field is built on
' a fresh UserFieldsMD from GlobalCompany.oCompany and passed to oCommon.AddUDF together with a
' caller name. ShipmentSetupDocSettings then creates the shipment setup UDO and, when
' ShipmentSetup_CheckRow reports no existing row, inserts one record so later reads find data.
' Errors are logged per method and not rethrown, so one failing table does not stop the caller
' from building the others.
Imports System.Windows.Forms
Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables

#Region "Initialization"

#End Region

#Region "Tables Creation"

#Region "Shipment Setup (included Seasons)"

    ''' <summary>
    ''' Builds the lines table listing item fields with a description, a database column name of up
    ''' to 30 characters and a Y/N mandatory flag.
    ''' </summary>
    Private Sub ShipmentSetupMandatoryFields()
        Dim sCallname As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD = Nothing
        Try
            ' The name is passed here without the "@" prefix, while the UserFieldsMD objects below
            ' use "@VALRABEX_APRTEX_SETUP1", which is how the DI API addresses user tables. When
            ' CreateTable returns False, no field is added.
            If Not CreateTable("VALRABEX_APRTEX_SETUP1", "Shipment-Textil Mandatory OITM", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) Then
                Exit Sub
            End If

            ' Passed with every AddUDF call in this method, so each field added here is reported
            ' under the same caller name.
            sCallname = "ShipmentSetupMandatoryFields"

            'item

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' A new UserFieldsMD is taken for every field, because each object describes exactly
            ' one column and is handed to AddUDF once it is filled.
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Desc"
                .Description = "Field Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "DBField"
                .Description = "DataBase Field"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Mdtory"
                .Description = "Mandatory"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' Each Value/Description pair is followed by Add, which limits the column to the
                ' codes Y and N; no DefaultValue is set, so new rows start without a value.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Mdtory"
                .Description = "Mandatory"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

        Catch ex As Exception
            ' The exception is logged under this method's name and swallowed, so any fields after
            ' the failing one are not added and the caller carries on.
            Call Util_GenErrorLog("ShipmentSetupMandatoryFields", ex)
        Finally
            ' Runs on both the success and the error path, dropping the last field definition
            ' object.
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the seasons lines table: a season code of up to 150 characters, a description of up
    ''' to 254 characters and a Y/N Current flag with no default value.
    ''' </summary>
    Private Sub ShipmentSetupSeasons()
        Dim sCallname As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD = Nothing
        Try
            ' Exits before any field is added when CreateTable returns False, just as the other
            ' setup tables do.
            If Not CreateTable("VALRABEX_APRTEX_SETUP4", "Shipment-Textil Anal. Seasons", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) Then
                Exit Sub
            End If

            sCallname = "ShipmentAnaliticsSeasons"

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "SCode"
                .Description = "Season Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "SDesc"
                .Description = "Season Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "Current"
                .Description = "Current"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

        Catch ex As Exception
            Call Util_GenErrorLog("ShipmentSetupSeasons", ex)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the document settings lines table, adds six Y/N flags in Block/Warning pairs,
    ''' registers the shipment setup UDO and makes sure one setup record exists. The UDO and
    ''' seed-record steps run only when CreateTable succeeds and every field call before them
    ''' completes without throwing.
    ''' </summary>
    Private Sub ShipmentSetupDocSettings()
        Dim sCallname As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD = Nothing
        Try
            If Not CreateTable("VALRABEX_APRTEX_SETUP2", "Shipment-Textil Doc Settings", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) Then
                Exit Sub
            End If

            sCallname = "ShipmentSetupDocSettings"

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' Document name and form unique ID are both free text of up to 150 characters.
                .Name = "Doc"
                .Description = "Document Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "FormUID"
                .Description = "Form Unique ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' This block and the five below share one shape: a one-character column restricted
                ' to Y or N with default N, so blocking and warning stay off on new rows until a
                ' user changes them.
                .Name = "BckDupIt"
                .Description = "Block Duplicated Items"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarDupIt"
                .Description = "Warning Duplicated Items"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' Customer purchase order numbers get the same Block/Warning pair as duplicated
                ' items.
                .Name = "BckDupPO"
                .Description = "Block Duplicated Cust Po NO"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarDupPO"
                .Description = "Warning Duplicated Cust Po NO"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' The last pair is for items that have no UPC.
                .Name = "BckWoUPC"
                .Description = "Block items without UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarWoUPC"
                .Description = "Warning items without UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            ' The UDO is created only after all SETUP2 fields have been added; the reference is
            ' then dropped.
            Dim oUDO As New clsCreateUserTables.CreateUDO
            oUDO.CreateShipmentSetup()
            oUDO = Nothing

            ' Only a False result leads to an insert. Because ShipmentSetup_CheckRow returns True
            ' when its query throws, a failed check never leads to a record being added.
            If ShipmentSetup_CheckRow() = False Then
                Dim ojbManUDO As New clsManageUDOdata()
                ' A 1 x 1 array describes one record line with one field.
                Dim ostUpdate(0, 0) As clsManageUDOdata.stRecordLine
                ' The field is set to the value "1" in the record's Name column.
                ostUpdate(0, 0).FiedName = "Name"
                ostUpdate(0, 0).FieldValue = "1"
                ' Adds one record of the VALRABEX_APRTEX_SETUP object, so later reads find a
                ' row.
                ojbManUDO.AddUDORecordMasterData("VALRABEX_APRTEX_SETUP", 1, ostUpdate)
                ojbManUDO = Nothing
            End If
        Catch ex As Exception
            Call Util_GenErrorLog("ShipmentSetupDocSettings", ex)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds the UDF configuration lines table, which has the same description and 30-character
    ''' database field columns as the mandatory table but a Y/N Updatable flag in place of the
    ''' Mandatory flag.
    ''' </summary>
    Private Sub ShipmentSetupUDFFields()
        Dim sCallname As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD = Nothing
        Try
            If Not CreateTable("VALRABEX_APRTEX_SETUP3", "Shipment-Textil UDF Config", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) Then
                Exit Sub
            End If

            sCallname = "ShipmentUDFConfig"

            'item

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP3"
                .Name = "Desc"
                .Description = "Field Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP3"
                .Name = "DBField"
                .Description = "DataBase Field"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_APRTEX_SETUP3"
                ' Y/N is allowed here with no default value, just as for the Mandatory and Current
                ' flags.
                .Name = "Updtable"
                .Description = "Updatable"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sCallname)

        Catch ex As Exception
            Call Util_GenErrorLog("ShipmentSetupMandatoryFields", ex)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether at least one shipment setup row already exists. The resource query Q16 is
    ''' filled in with the company database name, and the first column of the first result row is
    ''' read as a count. For example, 0 gives False and 1 or more gives True.
    ''' </summary>
    Private Function ShipmentSetup_CheckRow() As Boolean
        Dim owrks As SAPbobsCOM.Recordset = Nothing
        Dim osql As SAPbobsCOM.Recordset = Nothing
        Try
            owrks = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            ' String.Format puts CompanyDB into the query's first placeholder, so the same
            ' resource text can be used for any company database.
            owrks.DoQuery(String.Format(DbRes.GetString("Q16"), GlobalCompany.oCompany.CompanyDB))
            ' The comparison only works when the query returns at least one row whose first column
            ' can be compared with 1.
            If (owrks.Fields.Item(0).Value) < 1 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Call Util_GenErrorLog("ShipmentSetup_CheckRow", ex)
            ' When the query or the read fails, the error is logged and True is returned, so the
            ' caller treats the row as present and inserts nothing.
            Return True
        Finally
            ' The recordset is released in Finally, so it is freed on every return path, the error
            ' path included.
            Call Util_ReleaseObject(owrks)
        End Try
    End Function

#End Region

#End Region
#Region "Misc Methods"


#End Region


End Class
