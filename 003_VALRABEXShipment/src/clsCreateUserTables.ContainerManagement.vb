' Sets up a document-type user table for container management and adds its user-defined fields one
' after another. ContainerMngmnt first calls CreateTable and stops if that returns False, so
' fields are added only when the table step reports success. Each field is described on a newly
' fetched UserFieldsMD object, which is then passed with the bare table name to oCommon.AddUDF.
' Any exception ends the sequence and is logged through Util_GenErrorLog, and the fields after the
' failing one are not added.
Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables
#Region "Container Management"
    ''' <summary>
    ''' Builds the VALRABEX_CNTM table and its fields in a fixed order. It takes no input, returns
    ''' nothing and reports failures only through the error log.
    ''' </summary>
    Private Sub ContainerMngmnt()
        Dim sTableName As String
        Dim oUserFields As SAPbobsCOM.UserFieldsMD
        Try
            ' bott_Document makes this a document-type user table. A False result ends the method
            ' before any field is defined, so AddUDF is never reached for a table that CreateTable
            ' did not accept.
            If CreateTable("VALRABEX_CNTM", "Valrabex Container Management", SAPbobsCOM.BoUTBTableType.bott_Document) = False Then
                Exit Sub
            End If

            ' AddUDF receives this bare name, without the @ prefix, while the field objects below
            ' use the @-prefixed name. If the table is renamed, both spellings must change
            ' together.
            sTableName = "VALRABEX_CNTM"

            'Add User Fields
            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                ' This must be the name passed to CreateTable with @ in front, or the field would
                ' be attached to a different table.
                .TableName = "@VALRABEX_CNTM"
                ' SAP Business One stores user fields with a U_ prefix, so this one becomes
                ' U_Shipment in the table.
                .Name = "Shipment"
                .Description = "Shipment #"
                .Size = 50
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
            End With
            ' AddUDF receives the filled metadata object and the bare table name. Its outcome is
            ' not checked here, and the next field is defined regardless.
            oCommon.AddUDF(oUserFields, sTableName)

            ' A new UserFieldsMD is fetched for every field instead of reusing the previous one.
            ' This keeps properties set for an earlier field, such as a SubType or LinkedTable,
            ' from carrying over.
            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Broker"
                .Description = "Broker ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Status"
                .Description = "Status"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
                ' Links Status to the user table VALRABEX_CNTM_STATUS, so its values refer to
                ' entries of that table. The linked name is given without the @ prefix.
                .LinkedTable = "VALRABEX_CNTM_STATUS"
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "ShipVia"
                .Description = "ShipVia"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "ESD"
                .Description = "Est. Shipped Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                ' Date fields take no length, so Size is 0 here and in the five date fields that
                ' follow.
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "EDA"
                .Description = "Est. Date Of Arrival"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "EDW"
                .Description = "Est. Date on Warehouse"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "ASD"
                .Description = "Actual Shipment Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "ADA"
                .Description = "Actual Date Of Arrival"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "ADW"
                .Description = "Actual Date on Warehouse"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
                .Size = 0
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Quantity"
                .Description = "Total Unit(Qty.)"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                ' Float fields get no Size. The subtype sets the kind of number and so its decimal
                ' handling: a quantity here, a sum for Amount, and measurements for Weight, Volume
                ' and Carton.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Amount"
                .Description = "Amount"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Weight"
                .Description = "Weight"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "Volume"
                .Description = "Volume"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                ' Carton is stored as a measurement float rather than a whole number, so
                ' fractional values are accepted.
                .Name = "Carton"
                .Description = "Carton"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "POE"
                .Description = "Port Of Entry"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                ' UserTxt1 to UserTxt4 are four free 100-character text fields that are defined
                ' the same way.
                .Name = "UserTxt1"
                .Description = "User Text 1"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "UserTxt2"
                .Description = "User Text 2"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "UserTxt3"
                .Description = "User Text 3"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                .Name = "UserTxt4"
                .Description = "User Text 4"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFields, sTableName)

            oUserFields = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFields
                .TableName = "@VALRABEX_CNTM"
                ' ObjType holds up to 50 characters of text. Only its description ties it to the
                ' document the record is based on.
                .Name = "ObjType"
                .Description = "Doc.Based On"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFields, sTableName)
        Catch ex As Exception
            ' If an exception is caught here, the remaining fields were not added, while the
            ' fields added earlier stay in place. The True flag and the two Nothing values are
            ' passed to the logger as they stand.
            Call Util_GenErrorLog("ContainerMngmnt", ex, Nothing, Nothing, True)
        Finally
            ' Clears the last field object reference, whether the method ended normally, left
            ' early after CreateTable, or went through the catch.
            oUserFields = Nothing
        End Try
    End Sub
#End Region


End Class
