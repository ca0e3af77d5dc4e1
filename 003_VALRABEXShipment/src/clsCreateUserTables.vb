' Builds the add-on's user tables and fields in SAP Business One through the DI API and then loads
' their default data. CreateTables calls one routine per table group in a fixed order and posts a
' status-bar message before most groups. Each routine shown here asks CreateTable for a table,
' builds one UserFieldsMD object per field from GlobalCompany.oCompany, and passes each to the
' shared oCommon.AddUDF. For the header-and-lines pairs here, the lines routine also registers the
' object through CreateUDO. Each routine catches and logs its own exceptions with
' Util_GenErrorLog, so a failure in one of them does not stop CreateTables from going on to the
' next.
Imports VALRABEX.Globals
Imports SAPbobsCOM

Partial Public Class clsCreateUserTables
    ''' <summary>
    ''' Shared helper used by every field-adding routine below. It exists only between the start and
    ''' end of CreateTables, so those routines must run from inside CreateTables or they hit a
    ''' Nothing reference.
    ''' </summary>
    Private oCommon As clsCommonCreate

#Region "Public Function"
    'This zone will contain the structure for the User Tables creation
    Public Sub CreateTables()
        ' Created first, but only used after the tables it fills exist: once right after the
        ' report tables, and again at the end for the default data.
        Dim oInserts As New clsInserts
        'Common Class
        oCommon = New clsCommonCreate
        '__________________________________
        ' Create structure for User Table
        '__________________________________
        Call ShipmentLicenses()
        Call ShipmentUserLicenses()
        'Shipment
        'Setup
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Design Integration Tools", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Shipment And Footwear Setup", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        ' Shipment setup group: the main table first, then its related setup tables.
        Call ShipmentSetup()
        Call ShipmentSetupMandatoryFields()
        Call ShipmentSetupUDFFields()
        Call ShipmentSetupSeasons()
        Call ShipmentSetupDocSettings()
        'Log
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Log", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        Call Log()
        'Reports
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Reporting Service And Crystal Report", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        ' The header table is created before its parameter lines, because
        ' CrystalReportSetupParameters registers the object over both tables.
        Call CrystalReportSetup()
        Call CrystalReportSetupParameters()
        Call ReportingServiceSetup()
        ' Runs only after both Crystal Report tables exist, because it writes the mandatory setup
        ' rows into them.
        Call oInserts.SetupMandatoryCRSetup()
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". UPC Blocks", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        'UPC Blocks
        Call AddUPCBlock()
        Call AddUPCBlockLines()
        'Security
        Call Security()
        Call SecurityUser()
        'Containers
        Call ContainerSetup()
        Call ContainerStatus()
        Call ContainerPortOfEntry()
        'Container Status
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Container Status", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

        ' The progress message posted before this call names the group shown in the preceding
        ' comment, so each message label is one step behind the call that follows it.
        Call ContainerMngmnt()
        'Container Management
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Container Management", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

        Call ContainerMngmntLine()
        'Container Management Line
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Container Management Line", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        Call ContainerPacking()
        'Container Management Packing
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Container Management Packing", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        Call ContainerPackingLine()
        Call ContainerContainers()
        Call ContainerContainerLines()
        'End of Container Management Packing
        Call ContainerLandedCost()
        Call LandedCostByContainer()
        Call ContainerMaster()
        Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckdbo") & ". Container Management Packing Details", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
        Call ContainerFile()

        Call NonProductiveMaster()

        'Apparel and textil setup
        Call ApparelAndTextilSetup()
        Call ApparelAndTextilSetupMandatoryFields()
        Call ApparelAndTextilSetupUDFFields()
        Call ApparelAndTextilSetupSeasons()
        Call ApparelAndTextilSetupDocSettings()
        'Insert Data
        Call oInserts.SetupMandatoryOITM()
        Call oInserts.InsertContainerStatus()
        Call oInserts.InsertContainerSetup()
        Call oInserts.SetupDocSettings()
        'Dispose
        oInserts = Nothing
        oCommon = Nothing
    End Sub
#End Region

#Region "UPC block"

    ''' <summary>
    ''' Creates the UPC block master-data table with an expiration date and an EAN type field.
    ''' </summary>
    Private Sub AddUPCBlock()
        Dim tableName As String
        Dim uDef As UserFieldsMD

        Try
            ' A False result from CreateTable ends the routine without adding any fields. The
            ' Finally block still runs on this Exit Sub.
            If (CreateTable("VALRABEX_UPCBLK", "Valrabex UPC Block", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False) Then
                Exit Sub
            End If
            tableName = "VALRABEX_UPCBLK"
            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                ' The metadata object takes the table name with the "@" prefix that SAP Business
                ' One uses for user tables, while CreateTable above gets the name without it.
                .TableName = "@VALRABEX_UPCBLK"
                .Name = "ExpDate"
                .Description = "Expiration Date"
                ' A date field needs no Size.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_UPCBLK"
                .Name = "EAN"
                .Description = "EAN type"
                ' A 20-character alphanumeric field.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20
            End With
            Call oCommon.AddUDF(uDef, tableName)

        Catch ex As Exception
            Util_GenErrorLog("AddUPCBlock", ex, Nothing, Nothing, True)
        Finally
            uDef = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the UPC block lines table, then registers the UPC block object over the header table
    ''' and these lines.
    ''' </summary>
    Private Sub AddUPCBlockLines()
        Dim tableName As String
        Dim uDef As UserFieldsMD


        Try
            ' The lines table type lets the rows hang under a master-data header such as the UPC
            ' block table.
            If (CreateTable("VALRABEX_UPCBLK_LIN", "Valrabex UPC Block Lines", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False) Then
                Exit Sub
            End If
            tableName = "VALRABEX_UPCBLK_LIN"
            'Available Sequence 
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_UPCBLK_LIN"
                .Name = "AvalSeq"
                .Description = "Available Seq. Number"
                ' Float with the st_Sum subtype stores the available sequence as an amount-style
                ' number instead of text.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
            End With
            Call oCommon.AddUDF(uDef, tableName)
            'Full code
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_UPCBLK_LIN"
                .Name = "FullCode"
                .Description = "UPC Full Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Create A new Way to Create UDO
            Dim oCreateUDO As New CreateUDO
            Call oCreateUDO.CreateUPCBlock()
            oCreateUDO = Nothing

        Catch ex As Exception
            ' The log label here is "UPCBlockLines", not the method name, which matters when
            ' searching the error log.
            Util_GenErrorLog("UPCBlockLines", ex, Nothing, Nothing, True)

        Finally
            uDef = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the Crystal Report setup table, which holds the report, its form or menu, and the
    ''' active, type, apparel and context-menu settings.
    ''' </summary>
    Private Sub CrystalReportSetup()
        Dim tableName As String
        Dim uDef As UserFieldsMD

        Try
            If (CreateTable("VALRABEX_CRSETUP", "Valrabex Crystal Setup", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False) Then
                Exit Sub
            End If
            ' AddUDF gets "CrystalReportSetup" as its second argument, while the field itself goes
            ' to @VALRABEX_CRSETUP through TableName.
            tableName = "CrystalReportSetup"

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "Report"
                .Description = "Report"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "FormUID"
                .Description = "FormUID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "MenuUID"
                .Description = "MenuUID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Active Yes/No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "Active"
                .Description = "Active"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' Each Value and Description pair is committed with ValidValues.Add(); without
                ' that call the pair would be overwritten by the next assignment. The
                ' one-character size fits the "Y" and "N" codes.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' New rows get "Y", so a report counts as active unless it is set to "No".
                .DefaultValue = "Y"
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Report Type 
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "Type"
                .Description = "Report Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The size is 19 even though the stored codes are "1" for Form and "2" for Menu.
                .Size = 19
                .ValidValues.Value = "1"
                .ValidValues.Description = "Form"
                .ValidValues.Add()
                .ValidValues.Value = "2"
                .ValidValues.Description = "Menu"
                .ValidValues.Add()
                ' Rows default to "1", the Form report type.
                .DefaultValue = "1"
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "ApparelRep"
                .Description = "Apparel Report"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The flag holds "Y" or "N" in a 19-character field, and rows default to "N".
                .Size = 19
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUP"
                .Name = "IDMnuCtxt"
                .Description = "IDMnuCtxt"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)

        Catch ex As Exception
            Util_GenErrorLog("CrystalReportSetup", ex, Nothing, Nothing, True)
        Finally
            uDef = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the parameter lines for the Crystal Report setup, then registers the report setup
    ''' object over the header and these lines.
    ''' </summary>
    Private Sub CrystalReportSetupParameters()
        Dim tableName As String
        Dim uDef As UserFieldsMD

        Try
            ' If CreateTable returns False, the object registration at the end is skipped as well
            ' as the fields.
            If (CreateTable("VALRABEX_CRSETUPPAR", "Valrabex Crystal Params Setup", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False) Then
                Exit Sub
            End If
            ' AddUDF gets "CrystalReportSetupParameters" as its second argument, while the fields
            ' go to @VALRABEX_CRSETUPPAR.
            tableName = "CrystalReportSetupParameters"
            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUPPAR"
                .Name = "ParName"
                .Description = "Parameter Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)
            'Mandatory: No
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_CRSETUPPAR"
                .Name = "ParDesc"
                .Description = "Parameter Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Created new Way TO Create UDO
            Dim oCreateUDO As New CreateUDO
            ' Runs only after both report setup tables and their fields exist.
            Call oCreateUDO.CreateCrystalReportSetup()
            oCreateUDO = Nothing
        Catch ex As Exception
            Util_GenErrorLog("CrystalReportSetupParameters", ex, Nothing, Nothing, True)
        Finally
            uDef = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Creates the reporting-service report table and its parameter lines, which the reports path
    ''' form writes and the reporting-service form reads: name, form, service, active flag, type and
    ''' report file; each parameter's name, description, fixed flag and source table and field.
    ''' </summary>
    Private Sub ReportingServiceSetup()
        ' Each CreateTable result is tested with a positive If instead of Exit Sub, so a False
        ' result for the header table still lets the parameter table be processed.
        Try
            If CreateTable("VALRABEX_REPSERV", "Valrabex Reporting Service", SAPbobsCOM.BoUTBTableType.bott_MasterData) Then
                ' Each array is {name, description, size}. For example, {"Service", "Service",
                ' "1"} gives a one-character field U_Service, and {"CrstPath", "Crystal Report
                ' Path", "254"} gives a 254-character one.
                AddAlphaFields("@VALRABEX_REPSERV", {"Report", "Report", "254"}, {"FormUID", "FormUID", "254"}, {"Service", "Service", "1"}, {"Active", "Active", "1"}, {"Type", "Report Type", "1"}, {"CrstPath", "Crystal Report Path", "254"})
            End If
            ' The lines table type places the parameters under a reporting-service header.
            If CreateTable("VALRABEX_REPSERVPAR", "Valrabex Rep. Service Params", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) Then
                AddAlphaFields("@VALRABEX_REPSERVPAR", {"ParName", "Parameter Name", "254"}, {"ParDesc", "Parameter Description", "254"}, {"Fixed", "Fixed", "1"}, {"FromDS", "From Data Source", "254"}, {"FromDF", "From Data Field", "254"})
            End If
        Catch ex As Exception
            Util_GenErrorLog("ReportingServiceSetup", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>Adds text fields to a user table, each given as name, description and size.</summary>
    Private Sub AddAlphaFields(ByVal pTable As String, ByVal ParamArray pFields As String()())
        ' With no arrays passed, the loop adds nothing. Each array must have at least three items,
        ' with a numeric third item: CInt("254") gives 254, but a non-numeric size throws. Because
        ' this routine has no Try, the exception goes to the caller's handler, and the later
        ' fields in the same call are skipped.
        For Each f As String() In pFields
            Dim uDef As UserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = pTable
                .Name = f(0)
                .Description = f(1)
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = CInt(f(2))
            End With
            ' The AddUDF label is always "ReportingServiceSetup", whichever table is passed in.
            Call oCommon.AddUDF(uDef, "ReportingServiceSetup")
        Next
    End Sub

    ''' <summary>
    ''' Creates the license table that CreateTables sets up before anything else.
    ''' </summary>
    Private Sub ShipmentLicenses()
        Dim tableName As String
        Dim uDef As UserFieldsMD
        Try
            ' A False result from CreateTable skips all eight license fields.
            If (CreateTable("VALRABEX_APPTEXLIC", "Valrabex App.-Textil Licenses", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False) Then
                Exit Sub
            End If
            ' AddUDF gets "Licenses" as its second argument, while the fields go to
            ' @VALRABEX_APPTEXLIC.
            tableName = "Licenses"
            'InstallID
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "InstallID"
                .Description = "InstallID"
                ' Every license field, including the end date, the lengths and the quantities, is
                ' a memo with no subtype, so values are stored and read back as text.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'License
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "License"
                .Description = "License"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'LicType
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "LicType"
                .Description = "License Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'EndDate
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "EndDate"
                .Description = "End License Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'FCode
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "FCode"
                .Description = "File Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'FCLength
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "FCLength"
                .Description = "File Code Length"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'Qty
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "Qty"
                .Description = "Licenses quantity"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

            'QtyLgth
            uDef = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With uDef
                .TableName = "@VALRABEX_APPTEXLIC"
                .Name = "QtyLgth"
                .Description = "Licenses quantity length"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(uDef, tableName)

        Catch ex As Exception
            ' Errors from any of the eight fields end the routine here, so the fields after the
            ' failing one are not added.
            Util_GenErrorLog("ShipmentLicenses", ex, Nothing, Nothing, True)
        Finally
            uDef = Nothing
        End Try
    End Sub

#End Region

End Class
