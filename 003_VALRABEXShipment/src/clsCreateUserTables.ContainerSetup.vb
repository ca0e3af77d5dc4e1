' Adds user tables and their user-defined fields to the SAP Business One company schema through
' the DI API. Each method follows the same sequence. It first calls CreateTable and returns at
' once if that returns False. For each field it then fetches a new UserFieldsMD object from
' GlobalCompany.oCompany, fills in its properties and hands it to oCommon.AddUDF. All of them rely
' on the shared GlobalCompany connection and on oCommon. Errors are logged through
' GlobalFunctions.Util_GenErrorLog rather than raised to the caller.
Imports VALRABEX.Globals
Partial Public Class clsCreateUserTables
    Private Sub ShipmentUserLicenses()

        Dim strTable As String
        Dim oFields As SAPbobsCOM.UserFieldsMD

        Try
            ' CreateTable receives the table name without the "@" prefix, while each field's
            ' TableName uses it, because the DI API addresses user tables as "@" plus the name. If
            ' CreateTable returns False, no field is attempted.
            If CreateTable("VALRABEX_APPUSRLIC", "App.-Textil User Licenses", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False Then Exit Sub
            strTable = "UsrLicenses"

            ' A new metadata object is fetched for every field, so properties set for an earlier
            ' field, such as Size or ValidValues, cannot leak into the next one.
            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_APPUSRLIC"
                .Name = "UsrCode"
                .Description = "User Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_APPUSRLIC"
                .Name = "LicCode"
                .Description = "License Code"
                ' A memo field is given no Size, unlike the alpha fields, which all set one
                ' explicitly.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_APPUSRLIC"
                .Name = "Licensed"
                .Description = "Licensed"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
                ' Each Value and Description pair is entered into the valid-values list by the Add
                ' call that follows it. This gives the field the two allowed codes "N" and "A".
                .ValidValues.Value = "N"
                .ValidValues.Description = "None"
                .ValidValues.Add()
                .ValidValues.Value = "A"
                .ValidValues.Description = "Shipment"
                .ValidValues.Add()
                ' The default has to be one of the codes defined just above, or the field
                ' definition would not match its own list.
                .DefaultValue = "N"
            End With

            oCommon.AddUDF(oFields, strTable)

        Catch ex As Exception
            ' An exception from any field leaves the Try block. Fields defined after the failing
            ' one are not attempted during this run, and the error is only logged.
            GlobalFunctions.Util_GenErrorLog("ShipmentUserLicenses", ex, Nothing, Nothing, True)
        Finally
            ' Clears the reference to the last metadata object on both the success and the error
            ' path.
            oFields = Nothing
        End Try

    End Sub
    Private Sub ContainerSetup()
        Dim strTable As String
        Dim oFields As SAPbobsCOM.UserFieldsMD

        Try
            ' This is created as a no-object table, unlike the master-data licence table above.
            ' Its fields are therefore plain columns, not tied to a registered business object.
            If CreateTable("VALRABEX_CNTM_SETUP", "Valrabex Container Setup", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            strTable = "VALRABEX_CNTM_SETUP"

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_SETUP"
                .Name = "RateFrom"
                .Description = "Exchange Rate From"
                ' Every setup field is a one-character alpha column, so each can hold only a
                ' single code character.
                .Size = 1
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_SETUP"
                .Name = "Invoice"
                .Description = "Reserver Invoice"
                .Size = 1
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_SETUP"
                .Name = "DlvDate"
                .Description = "Update Delivery Date"
                .Size = 1
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_SETUP"
                .Name = "SplitPO"
                .Description = "Split Purchase Order"
                .Size = 1
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_SETUP"
                .Name = "LandCost"
                .Description = "LandedCost"
                .Size = 1
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ContainerSetup", ex, Nothing, Nothing, True)
        Finally
            oFields = Nothing
        End Try
    End Sub

    Private Sub ContainerPortOfEntry()
        Dim strTable As String
        Dim oFields As SAPbobsCOM.UserFieldsMD

        Try
            ' This table receives only one extra field, a 100-character description, alongside the
            ' columns the table type provides.
            If CreateTable("VALRABEX_CNTM_PORT", "Valrabex Port Of Entry", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            strTable = "VALRABEX_CNTM_PORT"

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_PORT"
                .Name = "Description"
                .Description = "Description"
                .Size = 100
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ContainerPortOfEntry", ex, Nothing, Nothing, True)
        Finally
            oFields = Nothing
        End Try
    End Sub

    Private Sub ContainerStatus()
        Dim strTable As String
        Dim oFields As SAPbobsCOM.UserFieldsMD

        Try
            If CreateTable("VALRABEX_CNTM_STATUS", "Valrabex Container Status", SAPbobsCOM.BoUTBTableType.bott_NoObject) = False Then Exit Sub
            strTable = "VALRABEX_CNTM_STATUS"

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_STATUS"
                .Name = "Description"
                .Description = "Description"
                .Size = 254
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

            oFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)

            With oFields
                .TableName = "@VALRABEX_CNTM_STATUS"
                .Name = "OrderBy"
                .Description = "Visual Order"
                ' The order value is stored as two-character text, so any sorting on it is
                ' textual. For example, "10" sorts before "9" unless values are written
                ' zero-padded as "09".
                .Size = 2
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With

            oCommon.AddUDF(oFields, strTable)

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ContainerStatus", ex, Nothing, Nothing, True)
        Finally
            oFields = Nothing
        End Try
    End Sub
End Class
