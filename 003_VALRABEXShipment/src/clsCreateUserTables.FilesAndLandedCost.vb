' Defines three user tables in the SAP Business One company database for shipment containers: one
' for attached files, one for landed-cost lines, and one for landed costs tied to a container and
' a shipment number. Each private method first asks CreateTable to create its table and stops when
' that returns False. Only then does it add user fields one at a time, each through a freshly
' obtained UserFieldsMD object handed to oCommon.AddUDF. The file table method also registers a
' user-defined object through CreateUDO once its fields exist. Failures are caught per method and
' logged rather than thrown.
Imports SAPbobsCOM
Imports ArgentinaLocalization.GlobalFunctions


Partial Public Class clsCreateUserTables

#Region "CREATE TABLES"

    ''' <summary>
    ''' Creates the document-lines table for container files, with fields for name, type, two paths
    ''' and a one-character status, then registers the container UDO. The UDO step sits after the
    ''' field calls inside the same Try, so it is skipped both when CreateTable returns False and
    ''' when any earlier step throws.
    ''' </summary>
    Private Sub ContainerFile()
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Dim bIsCreated As Boolean

        Try
            ' The document-lines type makes this a child row table. The name passed here has no
            ' "@" prefix; the TableName set on each field below adds it, while cTable keeps the
            ' unprefixed form for AddUDF.
            bIsCreated = CreateTable("VALRABEX_CNTM_FILE", "Valrabex Container File", SAPbobsCOM.BoUTBTableType.bott_DocumentLines)
            If bIsCreated = False Then Exit Sub
            Dim cTable As String = "VALRABEX_CNTM_FILE"

            'Column Name,Description
            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' A new UserFieldsMD is fetched for every field rather than reused, so each AddUDF
            ' call receives an object configured only for that one field.
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_FILE"
                .Name = "File"
                .Description = "File Details"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_FILE"
                .Name = "FType"
                .Description = "File Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_FILE"
                .Name = "Path"
                .Description = "File Path"
                ' Memo fields take no Size, so paths longer than the 254-character alphanumeric
                ' fields above can be stored.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_FILE"
                .Name = "SrcPath"
                .Description = "Source File Path"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_FILE"
                .Name = "Status"
                .Description = "File Status"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' A size of 1 limits the status to a single-character code.
                .Size = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            '########## CREATE UDO ########
            Dim oCreateUDO As New CreateUDO
            ' Runs only after all five fields have been added, so the UDO is registered against a
            ' table that already has its columns.
            oCreateUDO.CreateContainer()
            oCreateUDO = Nothing
        Catch ex As Exception
            ' The method name is passed so the log identifies which table setup failed; the
            ' exception is not rethrown here.
            Util_GenErrorLog("ContainerFile", ex, , , True)
        Finally
            ' Cleared in Finally, which also runs on the early Exit Sub, so the last metadata
            ' object's reference is dropped on success, early exit and error alike.
            oUserFieldsMD = Nothing
        End Try
    End Sub

    'For Section Container 
    Private Sub ContainerLandedCost()
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Dim bIsCreated As Boolean

        Try
            ' Uses the same document-lines table type as the file table, but no UDO registration
            ' follows this method's fields.
            bIsCreated = CreateTable("VALRABEX_CNTM_OIPF", "Valrabex Landed Cost", SAPbobsCOM.BoUTBTableType.bott_DocumentLines)
            If bIsCreated = False Then Exit Sub
            Dim cTable As String = "VALRABEX_CNTM_OIPF"

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_OIPF"
                .Name = "Code"
                .Description = "LC Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' For these alphanumeric fields the length is set through EditSize instead of
                ' Size: Code allows two characters and OhType one.
                .EditSize = 2
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_OIPF"
                .Name = "OhType"
                .Description = "Allocation By"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .EditSize = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_OIPF"
                .Name = "CostSum"
                .Description = "Allocation By"
                ' CostSum uses the price subtype while Factor below uses the sum subtype, so SAP
                ' Business One applies its price and amount decimal settings to them respectively.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_OIPF"
                .Name = "Factor"
                .Description = "Factor"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)


            'For Customs Value
            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_CNTM_OIPF"
                .Name = "InCustCalc"
                .Description = "Include For Customs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' One-character flag marking whether this landed cost is included in the customs
                ' value calculation.
                .Size = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

        Catch ex As Exception
            Util_GenErrorLog("ContainerLandedCost", ex, , , True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates a stand-alone table that repeats the landed-cost columns (code, allocation type,
    ''' cost sum, factor, customs flag) and adds container and shipment numbers. Each row therefore
    ''' ties one landed cost to one container of one shipment.
    ''' </summary>
    Private Sub LandedCostByContainer()
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Dim bIsCreated As Boolean

        Try
            ' bott_NoObjectAutoIncrement leaves the table unbound to any UDO and gives its rows an
            ' automatically incremented key; no CreateUDO call follows here.
            bIsCreated = CreateTable("VALRABEX_LANDEDBYCNTM", "Valrabex Landed By Container", SAPbobsCOM.BoUTBTableType.bott_NoObjectAutoIncrement)
            If bIsCreated = False Then Exit Sub
            Dim cTable As String = "VALRABEX_LANDEDBYCNTM"

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "LandedCode"
                .Description = "LC Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .EditSize = 2
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "OhType"
                .Description = "Allocation By"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .EditSize = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "CostSum"
                .Description = "Cost Sum"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Price
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "Factor"
                .Description = "Factor"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "InCustCalc"
                .Description = "Include For Customs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                ' CntmNum and ShipNum are numeric with no size set. They are the two columns that
                ' set this table apart from the landed-cost lines table.
                .Name = "CntmNum"
                .Description = "Container Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

            oUserFieldsMD = Global.VALRABEX.Globals.GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "@VALRABEX_LANDEDBYCNTM"
                .Name = "ShipNum"
                .Description = "Shipment Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, cTable)

        Catch ex As Exception
            ' The exception is logged and not rethrown, so control returns to the caller normally
            ' even when the table or its fields were only partly created.
            Util_GenErrorLog("ContainerLandedCost", ex, , , True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
#End Region

End Class
