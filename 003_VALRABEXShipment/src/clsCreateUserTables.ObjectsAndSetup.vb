' Registers the add-on's user-defined objects (UDOs) in SAP Business One through the DI API. Each
' Create method first asks CheckUDO whether the object code is already registered and returns
' early if so. Otherwise it fills a UserObjectsMD with the object code, main table, master-data
' type, allowed actions, find columns and child tables, then hands it to AddUDO. AddUDO performs
' the add and logs any DI error code. Errors are logged through Util_GenErrorLog instead of being
' thrown, so one failed object does not stop the caller from creating the next one.
Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables

    Partial Private Class CreateUDO

        ''' <summary>
        ''' Registers the UPC block object, a master-data header table with one child line table. It
        ''' can be deleted and searched, and it has no default form.
        ''' </summary>
        Public Sub CreateUPCBlock()
            Dim oUDO As SAPbobsCOM.UserObjectsMD
            Try
                ' CheckUDO also returns True when the metadata object cannot be obtained, so in
                ' that case creation is skipped rather than attempted.
                If CheckUDO("VALRABEX_UPCSETUP") Then Exit Sub
                oUDO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)
                With oUDO
                    .Code = "VALRABEX_UPCSETUP"
                    .Name = "ValrabexUPCBlock"
                    .TableName = "VALRABEX_UPCBLK"
                    ' Master-data objects identify their records by Code, which is why Code is the
                    ' find column below.
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    .FindColumns.ColumnAlias = "Code"
                    .FindColumns.ColumnDescription = "Code"
                    .FindColumns.Add()

                    ' Each ChildTables.Add commits the table name currently set, so the name has
                    ' to be assigned before every Add call.
                    .ChildTables.TableName = "VALRABEX_UPCBLK_LIN"
                    .ChildTables.Add()
                End With
                ' AddUDO passes the metadata object to Util_ReleaseObject after the add, whether
                ' or not the add succeeded.
                AddUDO(oUDO, "UPCBlock")

            Catch ex As Exception
                Util_GenErrorLog("CreateUPCBlock", ex, Nothing, Nothing, True)
            Finally
                oUDO = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Registers the Crystal report setup object, a header table with one parameter child
        ''' table. It can be searched by Code, Name or DocEntry.
        ''' </summary>
        Public Sub CreateCrystalReportSetup()
            Dim oUDO As SAPbobsCOM.UserObjectsMD
            Try
                If CheckUDO("VALRABEX_CRSETUP") Then Exit Sub
                oUDO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                With oUDO
                    .Code = "VALRABEX_CRSETUP"
                    .Name = "ValrabexCrystalReportSetup"
                    .TableName = "VALRABEX_CRSETUP"
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO

                    .FindColumns.ColumnAlias = "Code"
                    .FindColumns.ColumnDescription = "Code"
                    .FindColumns.Add()

                    ' Each FindColumns.Add commits the alias and description currently set, so
                    ' this block adds a second search column instead of overwriting Code.
                    .FindColumns.ColumnAlias = "Name"
                    .FindColumns.ColumnDescription = "Name"
                    .FindColumns.Add()

                    .FindColumns.ColumnAlias = "DocEntry"
                    .FindColumns.ColumnDescription = "DocEntry"
                    .FindColumns.Add()

                    .ChildTables.TableName = "VALRABEX_CRSETUPPAR"
                    .ChildTables.Add()
                End With

                AddUDO(oUDO, "CreateCrystalReportSetup")

            Catch ex As Exception
                Util_GenErrorLog("CreateCrystalReportSetup", ex, Nothing, Nothing, True)
            Finally
                oUDO = Nothing
            End Try
        End Sub

        ''' <summary>
        ''' Registers the shipment setup object with four child tables. Unlike the UPC and Crystal
        ''' setup objects, its records cannot be deleted, and it defines no find columns.
        ''' </summary>
        Public Sub CreateShipmentSetup()

            Try
                ' The metadata variable is declared inside the Try, so this method has no Finally
                ' block that clears it.
                If CheckUDO("VALRABEX_APRTEX_SETUP") Then Exit Sub
                Dim oUDO As SAPbobsCOM.UserObjectsMD
                oUDO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                With oUDO
                    .Code = "VALRABEX_APRTEX_SETUP"
                    .Name = "ShipmentSetup"
                    .TableName = "VALRABEX_APRTEX_SETUP"
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO
                    ' The child tables are added in the order SETUP1 to SETUP4, and that order is
                    ' the order they are registered in.
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP1"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP2"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP3"
                    .ChildTables.Add()
                    .ChildTables.TableName = "VALRABEX_APRTEX_SETUP4"
                    .ChildTables.Add()

                End With
                AddUDO(oUDO, "CreateShipmentSetup")
            Catch ex As Exception
                Util_GenErrorLog("CreateShipmentSetup", ex, Nothing, Nothing, True)
            End Try

        End Sub

        ''' <summary>
        ''' Create UDO for Request permissions
        ''' </summary>
        Public Sub CreateSecurity()

            ' The security object is header-only: it has no child tables and can be searched by
            ' Code and Name.
            Dim lo_UDO As SAPbobsCOM.UserObjectsMD
            Try

                If CheckUDO("VALRABEX_SECURITY") Then Exit Sub
                lo_UDO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                With lo_UDO
                    .Code = "VALRABEX_SECURITY"
                    .Name = "ValrabexSecurity"
                    .TableName = "VALRABEX_SECURITY"
                    .ObjectType = SAPbobsCOM.BoUDOObjType.boud_MasterData
                    .CanCancel = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanClose = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanCreateDefaultForm = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanDelete = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanFind = SAPbobsCOM.BoYesNoEnum.tYES
                    .CanLog = SAPbobsCOM.BoYesNoEnum.tNO
                    .CanYearTransfer = SAPbobsCOM.BoYesNoEnum.tNO
                End With

                ' The find columns are set through a separate With block after the header
                ' properties. The set-then-Add pattern is the same as in the other methods.
                With lo_UDO.FindColumns
                    .ColumnAlias = "Code"
                    .ColumnDescription = "Code"
                    .Add()

                    .ColumnAlias = "Name"
                    .ColumnDescription = "Name"
                    .Add()

                End With

                AddUDO(lo_UDO, "CreateSecurity")
            Catch ex As Exception
                Util_GenErrorLog("CreateSecurity", ex, Nothing, Nothing, True)
            End Try
        End Sub


        ''' <summary>
        ''' Adds the prepared metadata to the company database. A non-zero return code means the DI
        ''' API rejected the object. In that case the company's last error code and description are
        ''' logged under the module name and the object code.
        ''' </summary>
        Private Sub AddUDO(ByRef pUserObjectMD As SAPbobsCOM.UserObjectsMD, ByVal pModule As String)
            Dim lRetCode As Integer
            Try

                lRetCode = pUserObjectMD.Add()
                If lRetCode <> 0 Then
                    Util_GenErrorLog(pModule & ". Field: " & pUserObjectMD.Code, Nothing, Nothing, GlobalCompany.oCompany.GetLastErrorCode() & " - " & GlobalCompany.oCompany.GetLastErrorDescription, True)
                End If

                ' This release runs after both a successful and a rejected add. It is skipped only
                ' if Add itself throws.
                Util_ReleaseObject(pUserObjectMD)

            Catch ex As Exception
                Util_GenErrorLog("AddUDO", ex, Nothing, Nothing, True)
            End Try
        End Sub

        ''' <summary>
        ''' Returns True when a UDO with the given code is already registered. It also returns True
        ''' when no metadata object can be created, so callers then skip registration.
        ''' </summary>
        Private Function CheckUDO(ByVal pCode As String) As Boolean
            Dim oUserObjectM As SAPbobsCOM.UserObjectsMD = Nothing

            Try
                oUserObjectM = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)
            Catch ex As Exception
                CheckUDO = True
                Exit Function
            End Try

            ' GetByKey loads the metadata by object code and returns False when no such object
            ' exists.
            CheckUDO = oUserObjectM.GetByKey((pCode))
            Util_ReleaseObject(oUserObjectM)
        End Function

    End Class

End Class
