' Creates SAP Business One user tables, adds user-defined fields to them and registers
' user-defined objects (UDOs) over them, all through the shared oCompany connection. CreateTable
' is the common first step: Security and SecurityUser call it and stop at once if it returns
' False, then define each field on a fresh UserFieldsMD and hand it to oCommon.AddUDF. Security
' finishes by asking the nested CreateUDO helper to register the security object, so that object
' is registered only after its table and fields. Each CreateUDO method calls CheckUDO first and
' does nothing when it returns True. Failures are written with Util_GenErrorLog rather than
' thrown, so callers carry on after an error.
Imports System.Windows.Forms
Imports SAPbobsCOM
Imports VALRABEX.Globals.GlobalCompany

Partial Public Class clsCreateUserTables

#Region "Create Table & Update Fields"
    ''' <summary>
    ''' Returns True when a table named pName already exists or when Add returns 0, and False when
    ''' Add returns a nonzero code. The Catch block never assigns the result, so after an exception
    ''' the function returns the Boolean default, False.
    ''' </summary>
    Private Function CreateTable(ByVal pName As String, ByVal pDesc As String, ByVal pType As SAPbobsCOM.BoUTBTableType) As Boolean
        Try
            Dim iret As Integer
            Dim oUserTablesMD As SAPbobsCOM.UserTablesMD = Nothing

            ' The lookup uses the bare name, without the "@" prefix that field definitions use for
            ' the same table.
            oUserTablesMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserTables), SAPbobsCOM.UserTablesMD)
            ' An existing table is left as it is, so a changed pDesc or pType has no effect once
            ' the table has been created.
            If Not oUserTablesMD.GetByKey(pName) Then
                oUserTablesMD.TableName = pName
                oUserTablesMD.TableDescription = pDesc
                oUserTablesMD.TableType = pType
                iret = oUserTablesMD.Add()
                If iret <> 0 Then
                    ' The last error code and description are read straight after Add, before any
                    ' other DI API call can replace them.
                    Call GlobalFunctions.Util_GenErrorLog("Create Table " & pName, Nothing, Nothing, CStr(oCompany.GetLastErrorCode()) & " - " & oCompany.GetLastErrorDescription(), True)
                    CreateTable = False
                Else
                    CreateTable = True
                End If
            Else
                CreateTable = True
            End If
            ' Releases the COM metadata object; the DI API expects a metadata object to be
            ' released before the next one is created.
            Util_ReleaseObject(oUserTablesMD)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("CreateTable", ex, Nothing, Nothing, True)
        End Try
    End Function

    ''' <summary>
    ''' Creates the VALRABEX_SECURITY master-data table, adds a date field and a memo field, then
    ''' registers the security UDO through CreateUDO.
    ''' </summary>
    Private Sub Security()
        Try
            ' If the table cannot be created, neither the fields nor the UDO are attempted.
            If CreateTable("VALRABEX_SECURITY", "Valrabex App.-Textil Security", BoUTBTableType.bott_MasterData) = False Then Exit Sub
            Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD

            'Master file
            Dim iName As String
            ' The same iName goes to AddUDF with each field of this table.
            iName = "RentevioSecurity"

            '-----------------------------------------------------------
            'Field Date
            '-----------------------------------------------------------
            oUserFieldsMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserFields), SAPbobsCOM.UserFieldsMD)
            With oUserFieldsMD
                ' Field definitions name the table with the "@" prefix under which SAP stores user
                ' tables, whereas CreateTable takes the bare name.
                .TableName = "@VALRABEX_SECURITY"
                .Name = "Date"
                .Description = "Creation Date"
                ' Stored as a date column; SAP exposes it as U_Date.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            Call oCommon.AddUDF(oUserFieldsMD, iName)
            '-----------------------------------------------------------
            'Field Description
            '-----------------------------------------------------------
            oUserFieldsMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserFields), SAPbobsCOM.UserFieldsMD)
            With oUserFieldsMD
                .TableName = "@VALRABEX_SECURITY"
                .Name = "Desc"
                .Description = "Authorization Description"
                ' A memo field holds long free text, and st_None gives it no special subtype such
                ' as address or phone.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            Call oCommon.AddUDF(oUserFieldsMD, iName)
            '-----------------------------------------------------------
            Dim oUDO = New CreateUDO
            ' Runs only after both fields have been added, so the UDO is registered on a table
            ' that already has its full layout.
            Call oUDO.CreateSecurity()
            oUDO = Nothing

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Security", ex, Nothing, Nothing, True)
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Creates the VALRABEX_AUTH_USER master-data table with three alphanumeric fields: an
    ''' authorization code, a user and a value. Unlike Security, it registers no UDO.
    ''' </summary>
    Private Sub SecurityUser()
        Try
            If CreateTable("VALRABEX_AUTH_USER", "Valrabex App-Tex Sec. User", BoUTBTableType.bott_MasterData) = False Then Exit Sub
            Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD

            'Master file
            Dim iName As String
            iName = "SecurityUser"

            '-----------------------------------------------------------
            'Field Code
            '-----------------------------------------------------------
            oUserFieldsMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserFields), SAPbobsCOM.UserFieldsMD)
            With oUserFieldsMD
                .TableName = "@VALRABEX_AUTH_USER"
                ' This user field is stored as U_Code, so it does not clash with the table's own
                ' system Code column.
                .Name = "Code"
                .Description = "Authorization Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Holds at most 8 characters, the same width as the Value field below.
                .Size = 8
            End With
            Call oCommon.AddUDF(oUserFieldsMD, iName)
            '-----------------------------------------------------------
            'Field User
            '-----------------------------------------------------------
            oUserFieldsMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserFields), SAPbobsCOM.UserFieldsMD)
            With oUserFieldsMD
                .TableName = "@VALRABEX_AUTH_USER"
                .Name = "User"
                .Description = "User"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The user name is given 50 characters.
                .Size = 50
            End With
            Call oCommon.AddUDF(oUserFieldsMD, iName)
            '-----------------------------------------------------------
            'Field Value
            '-----------------------------------------------------------
            oUserFieldsMD = DirectCast(oCompany.GetBusinessObject(BoObjectTypes.oUserFields), SAPbobsCOM.UserFieldsMD)
            With oUserFieldsMD
                .TableName = "@VALRABEX_AUTH_USER"
                .Name = "Value"
                .Description = "Authorization Value"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Holds at most 8 characters.
                .Size = 8
            End With
            Call oCommon.AddUDF(oUserFieldsMD, iName)
            '-----------------------------------------------------------
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SecurityUser", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Partial Private Class CreateUDO

        ''' <summary>
        ''' Holds no state; every method works through the shared oCompany from GlobalCompany.
        ''' </summary>
        Public Sub New()

        End Sub

        ''' <summary>
        ''' Registers a master-data UDO over VALRABEX_APRTEX_SETUP with four child tables.
        ''' </summary>
        Public Sub CreateApparelAndTextilSetup()
            Try
                ' An object that is already registered is left as it is, so repeated startups do
                ' not add it again.
                If CheckUDO("VALRABEX_APRTEX_SETUP") = True Then Exit Sub
                Dim oUserObjectMD As SAPbobsCOM.UserObjectsMD = Nothing
                oUserObjectMD = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                '//Register UDO
                With oUserObjectMD
                    .Code = "VALRABEX_APRTEX_SETUP"
                    .Name = "ApparelAndTextilSetup"
                    .TableName = "VALRABEX_APRTEX_SETUP"

                    ' A master-data UDO is keyed by Code; the flags below allow only find, with no
                    ' cancel, close, delete, log or year transfer.
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    ' ChildTables works as a cursor: set TableName, then Add to append that entry
                    ' and start a new one, so child tables are numbered in the order they are
                    ' added here.
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP1"

                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP2"

                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP3"

                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP4"
                    .ChildTables.Add()

                End With
                ' The second argument is this method's name, passed as a label alongside the
                ' metadata object.
                AddUDO(oUserObjectMD, "CreateApparelAndTextilSetup")

            Catch ex As Exception
                Util_GenErrorLog("CreateApparelAndTextilSetup", ex, Nothing, Nothing, True)
            End Try

        End Sub

        ''' <summary>
        ''' Registers the container UDO as a document object with ten find columns and seven child
        ''' tables.
        ''' </summary>
        Public Sub CreateContainer()
            Dim oUserObjectMD As SAPbobsCOM.UserObjectsMD = Nothing
            Try
                If CheckUDO("VALRABEX_CNTM") = True Then Exit Sub

                oUserObjectMD = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                '//Register UDO
                With oUserObjectMD
                    .Code = "VALRABEX_CNTM"
                    .Name = "ValrabexContainer"
                    .TableName = "VALRABEX_CNTM"
                    ' A document UDO is keyed by DocEntry rather than Code, and cancel, close and
                    ' delete are enabled for it.
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_Document
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    ' Find columns use stored column names, so user fields take the U_ prefix;
                    ' each pair of alias and description is committed by the Add that follows it.
                    .FindColumns.ColumnAlias = "U_Shipment"
                    .FindColumns.ColumnDescription = "Shipment #"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Broker"
                    .FindColumns.ColumnDescription = "Broker ID"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Status"
                    .FindColumns.ColumnDescription = "Status"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_ShipVia"
                    .FindColumns.ColumnDescription = "ShipVia"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_ESD"
                    .FindColumns.ColumnDescription = "Est. Shipped Date"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_EDA"
                    .FindColumns.ColumnDescription = "Est. Date Of Arrival"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_EDW"
                    .FindColumns.ColumnDescription = "Est. Date on Warehouse"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_ASD"
                    .FindColumns.ColumnDescription = "Actual Shipment Date"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_ADA"
                    .FindColumns.ColumnDescription = "Actual Date Of Arrival"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_ADW"
                    .FindColumns.ColumnDescription = "Actual Date on Warehouse"
                    .FindColumns.Add()
                    ' The same TableName-then-Add pattern registers the line, file and packing
                    ' child tables in this order.
                    .ChildTables.TableName = "VALRABEX_CNTM_LINE"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_FILE"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_OCPK"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_CPK1"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_OPKG"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_PKG1"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CNTM_OIPF"
                    .ChildTables.Add()
                End With

                AddUDO(oUserObjectMD, "CreateContainer")
            Catch ex As Exception
                Util_GenErrorLog("CreateContainer", ex, Nothing, Nothing, True)
            Finally
                ' Finally also runs when CheckUDO causes an early Exit Sub, so the reference is
                ' cleared on every path.
                oUserObjectMD = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Registers the container master as a master-data UDO with six find columns and no child
        ''' tables.
        ''' </summary>
        Public Sub CreateContainerMaster()
            Dim oUserObjectMD As SAPbobsCOM.UserObjectsMD = Nothing
            Try
                If CheckUDO("VALRABEX_CPKG") = True Then Exit Sub
                oUserObjectMD = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                '//Register UDO
                With oUserObjectMD
                    .Code = "VALRABEX_CPKG"
                    .Name = "Valrabex Container Master"
                    .TableName = "VALRABEX_CPKG"
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    ' "Code" has no U_ prefix because it is the system key column of a master-data
                    ' table.
                    .FindColumns.ColumnAlias = "Code"
                    .FindColumns.ColumnDescription = "Code"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Length"
                    .FindColumns.ColumnDescription = "Length"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Width"
                    .FindColumns.ColumnDescription = "Width"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Height"
                    .FindColumns.ColumnDescription = "Height"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Volume"
                    .FindColumns.ColumnDescription = "Volume"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_Comments"
                    .FindColumns.ColumnDescription = "Comments"
                    .FindColumns.Add()

                End With
                AddUDO(oUserObjectMD, "CreateContainerMaster")
            Catch ex As Exception
                Util_GenErrorLog("CreateContainerMaster", ex, Nothing, Nothing, True)
            Finally
                oUserObjectMD = Nothing
            End Try

        End Sub

        ''' <summary>
        ''' Registers the planning UDO as master data with two find columns and two child tables.
        ''' </summary>
        Public Sub CreateUDOPlanning()
            Dim oUserObjectMD As SAPbobsCOM.UserObjectsMD = Nothing
            Try
                If CheckUDO("VALRABEX_PLANNING") = True Then Exit Sub
                oUserObjectMD = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                '//Register UDO
                With oUserObjectMD
                    .Code = "VALRABEX_PLANNING"
                    .Name = "ValrabexPlanning"
                    .TableName = "VALRABEX_PLANNING"
                    .ObjectType = BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    ' CanDelete is not set here, so deletion keeps the metadata object's default
                    ' value.
                    .CanFind = BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    .FindColumns.ColumnAlias = "U_PlaCode"
                    .FindColumns.ColumnDescription = "Planning Code"
                    .FindColumns.Add()
                    .FindColumns.ColumnAlias = "U_PlaName"
                    .FindColumns.ColumnDescription = "Planning Name"
                    .FindColumns.Add()

                    ' The TEMPPLANNING child table is added first and CURRPLANNING second, which
                    ' sets their order under the UDO.
                    .ChildTables.TableName = "VALRABEX_TEMPPLANNING"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_CURRPLANNING"
                    .ChildTables.Add()
                End With
                ' The label passed here is "CreateResource", not the name of this method.
                AddUDO(oUserObjectMD, "CreateResource")
            Catch ex As Exception
                Util_GenErrorLog("CreateUDOPlanning", ex, Nothing, Nothing, True)
            Finally
                oUserObjectMD = Nothing
            End Try

        End Sub

    End Class

End Class
