Imports System.Data.SqlClient
Imports VALRABEX.ActiveXProjects.GlobalObjects
Imports VALRABEX.Globals

''' <summary>
''' Seeds and tidies the add-on's setup data in the SAP Business One company through the DI API:
''' fixed rows in user tables, a default and a valid value on a user field, child lines of setup
''' record "1", and a register of Crystal reports with their parameters. Each public method stands
''' alone, and most guard each write with a count or existence query read from DbRes and formatted
''' with the company database, so a repeat run adds only what its query reports as absent. The
''' private helpers Check_Before_Insert, Check_Row_Before_Insert and GetNextCode supply those guards
''' and the record keys. Caught errors are logged through GlobalFunctions and not rethrown.
''' </summary>
Public Class clsInserts

#Region "Insert"

    ''' <summary>
    ''' Makes sure user table VALRABEX_UPCLABEL holds its fixed Apparel Report row, and that field
    ''' U_Print has the extra valid value and default set below. Two independent checks run in
    ''' order, first the row and then the field metadata. The row goes through a UserTable object
    ''' and the field through UserFieldsMD, and between the field lookup and the metadata update the
    ''' recordset has to be released. Each part is skipped once its own query finds data, so a
    ''' second call only touches the part the first call did not finish.
    ''' </summary>
    Public Sub InsertUPCLabelsApparelReport()
        Dim sQuery As String = ""
        Dim uTableUPCLabel As SAPbobsCOM.UserTable = Nothing
        Dim uFldsMd As SAPbobsCOM.UserFieldsMD = Nothing
        ' lRetCode keeps GetByKey's answer across the recordset release, so the choice to update
        ' is made after the recordset is already gone.
        Dim lRetCode As Boolean
        Dim oRs As SAPbobsCOM.Recordset = Nothing

        Try
            ' The metadata object starts empty and is only loaded later by GetByKey. If the code
            ' never gets that far, Finally still releases it.
            uFldsMd = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' UserTables.Item takes the table name without the "@" prefix, while the metadata
            ' lookup below uses "@VALRABEX_UPCLABEL". An exception at this point goes to the Catch
            ' before anything is written.
            uTableUPCLabel = GlobalCompany.oCompany.UserTables.Item("VALRABEX_UPCLABEL")
            ' One recordset serves all three queries in this method, and each DoQuery replaces the
            ' previous result. That is why the FieldID query has to run after the Counted value
            ' has been read.
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            ' The resource query takes the company database name as {0}. No rows means the
            ' Apparel Report row is absent.
            sQuery = String.Format(DbRes.GetString("IfExistsUPCLabelApparelReport"), GlobalCompany.oCompany.CompanyDB)
            oRs.DoQuery(sQuery)

            ' RecordCount is read straight after DoQuery, and any returned row counts as the
            ' Apparel Report row existing, whatever its content.
            If oRs.RecordCount = 0 Then
                ' "-1" is the fixed key of this row. A failed Add shows the DI API's last
                ' error in a message box and does not throw, so the method goes on to the
                ' field update.
                uTableUPCLabel.Code = "-1"
                ' Code, Name and U_Print are all set on the same object before Add, so all three
                ' go into the single new row.
                uTableUPCLabel.Name = "Apparel Report"
                ' "C" is the starting print setting of this row. The valid-value work below adds
                ' "B" to the field and leaves the value stored here as it is.
                uTableUPCLabel.UserFields.Fields.Item("U_Print").Value = "C"
                If uTableUPCLabel.Add() <> 0 Then SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
            End If

            ' This check is separate from the row check above, so the field update can run
            ' even when the row already existed.
            sQuery = String.Format(DbRes.GetString("IfExistsDfltValueInUPCLabel"), GlobalCompany.oCompany.CompanyDB)
            oRs.DoQuery(sQuery)

            ' The query must return one row with a Counted column. Zero means the field's
            ' default has not yet been set.
            If oRs.Fields.Item("Counted").Value = 0 Then
                ' DfltFldIndexValUPCPrint, formatted with the company database, must return a
                ' FieldID column. Running it on the shared recordset discards the Counted result,
                ' which the If above has already used.
                sQuery = String.Format(DbRes.GetString("DfltFldIndexValUPCPrint"), GlobalCompany.oCompany.CompanyDB)
                oRs.DoQuery(sQuery)
                ' FieldID comes from the query and is converted to Integer. GetByKey takes the
                ' table name with its "@" prefix. It returns False when no such field exists,
                ' and then nothing is updated.
                lRetCode = uFldsMd.GetByKey("@VALRABEX_UPCLABEL", CInt(oRs.Fields.Item("FieldID").Value))
                ' Metadata changes through UserFieldsMD fail while other DI objects such as
                ' this recordset are still referenced, so the recordset is released and
                ' collected here, before GetByKey's result is used and before Update runs.
                ' Setting it to Nothing means the Finally block gets Nothing instead of an
                ' object that was already released.
                System.Runtime.InteropServices.Marshal.ReleaseComObject(oRs)
                oRs = Nothing
                GC.Collect()

                If lRetCode Then
                    With uFldsMd
                        ' The field's description is set to "Print" in the same Update that adds
                        ' the new valid value and the default, so the three changes are sent
                        ' together.
                        .Description = "Print"
                        ' Add appends a new valid-value line, and the Value and Description
                        ' set next fill that line.
                        .ValidValues.Add()
                        .ValidValues.Value = "B"
                        .ValidValues.Description = "BarTender"
                        ' The default "D" is not among the values added here. It is applied in the
                        ' same Update call as the new "B" line.
                        .DefaultValue = "D"
                    End With

                    ' A nonzero result is an error, shown in a message box. The method ends
                    ' normally either way.
                    If uFldsMd.Update() <> 0 Then SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

        Catch ex As Exception
            ' Errors are logged under the method name and not rethrown, so a startup sequence
            ' calling this keeps going.
            GlobalFunctions.Util_GenErrorLog("InsertUPCLabelsApparelReport", ex)
        Finally
            ' The Finally block releases the COM objects whether the method ended normally or
            ' through the Catch.
            Util_ReleaseObject(oRs)
            ' The user table object is released on every path. It is still Nothing only when the
            ' code failed before UserTables.Item returned.
            Util_ReleaseObject(uTableUPCLabel)
            GC.Collect()
            lRetCode = Nothing
            ' The metadata object is released last, after the collection, whether or not Update
            ' ran.
            Util_ReleaseObject(uFldsMd)
        End Try
    End Sub

    ''' <summary>
    ''' Removes from VALRABEX_UPCLABEL each row whose Code the GetWrongUPCLabelsCrystalReport query
    ''' returns. The query alone decides which rows go. This method walks the result and removes the
    ''' rows one at a time through the DI UserTable object, not through SQL. Nothing is reported on
    ''' success, and on an error the rows removed up to that point stay removed.
    ''' </summary>
    Public Sub DeleteWrongUPCLabelsCrystalReport()
        Dim sQuery As String = ""
        Dim uTableUPCLabel As SAPbobsCOM.UserTable = Nothing
        Dim oRs As SAPbobsCOM.Recordset = Nothing

        Try
            ' Removal goes through the UserTable object, so each row is loaded by key and then
            ' removed through the DI API instead of by a delete statement.
            uTableUPCLabel = GlobalCompany.oCompany.UserTables.Item("VALRABEX_UPCLABEL")
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            ' The company database name fills {0}. Any row the query returns is treated as wrong,
            ' with no further test in this method.
            sQuery = String.Format(DbRes.GetString("GetWrongUPCLabelsCrystalReport"), GlobalCompany.oCompany.CompanyDB)
            oRs.DoQuery(sQuery)
            ' EoF right after the query means no rows, and the loop is skipped.
            If oRs.EoF = False Then
                ' MoveFirst puts the cursor on the first row once the EoF test has shown there is
                ' one. The loop below then visits every returned Code exactly once.
                oRs.MoveFirst()
                Do Until oRs.EoF
                    ' The query must return a Code column. Each row is loaded by that key
                    ' before Remove acts on it.
                    uTableUPCLabel.GetByKey(CStr(oRs.Fields.Item("Code").Value))
                    uTableUPCLabel.Remove()
                    ' The loop advances through the query result held in the recordset, which was
                    ' read before the first removal, so removing user table rows does not move its
                    ' position.
                    oRs.MoveNext()
                Loop
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown. Rows removed before the failure stay
            ' removed.
            GlobalFunctions.Util_GenErrorLog("DeleteWrongUPCLabelsCrystalReport", ex)
        Finally
            ' Both objects are released in Finally, even when the query or a removal threw part
            ' way through the list.
            Util_ReleaseObject(oRs)
            Util_ReleaseObject(uTableUPCLabel)
        End Try
    End Sub

    ''' <summary>
    ''' This builds one child line per Q60 row in VALRABEX_APRTEX_SETUP3 of setup record "1".
    ''' Each line stores the user field column name, its description and "N" for U_Updtable.
    ''' Afterwards it deletes the lines that Q61 lists, one at a time, at the position Q62 gives
    ''' for each.
    ''' </summary>
    Public Sub SetupUDFConfigOITM()
        ' One helper instance does both phases. It first adds the new child lines, then removes
        ' the lines Q61 lists, all under parent "1" of VALRABEX_APRTEX_SETUP.
        Dim oMD As New clsManageUDOdata
        Dim contCodes3 As Integer
        Dim sQuery As String = ""
        ' TotalRows3 is read once, before the loop, and sets the array size. The loop must write
        ' exactly that many rows, which holds as long as RecordCount and the EoF walk see the same
        ' result.
        Dim TotalRows3 As Integer
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        ' The second recordset stays Nothing unless Q61 returns rows, and Util_ReleaseObject in
        ' Finally then receives Nothing.
        Dim oRsRow As SAPbobsCOM.Recordset = Nothing
        Dim row As Integer
        ' The array has no storage until the ReDim below gives it RecordCount rows of three cells.
        Dim udoRecordLines2(,) As clsManageUDOdata.stRecordLine = Nothing

        Try
            ' Q60, formatted with the company database, must return AliasID and Descr columns, one
            ' row per user field to list.
            sQuery = String.Format(DbRes.GetString("Q60"), GlobalCompany.oCompany.CompanyDB)
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRs.DoQuery(sQuery)
            TotalRows3 = oRs.RecordCount

            ' The array is sized from RecordCount, one row per query row with three cells
            ' each. With 4 rows this is ReDim (3, 2), a 4 by 3 array. With no rows the upper
            ' bound is -1, which gives an empty first dimension, and that empty array is still
            ' passed to AddUDORecordMasterDataLines.
            ReDim udoRecordLines2(TotalRows3 - 1, 2)

            If Not oRs.EoF Then
                oRs.MoveFirst()
                While Not oRs.EoF
                    ' contCodes3 starts at 0, the Integer default, and only advances after
                    ' MoveNext. It therefore stays within the RecordCount rows the array was
                    ' sized for.
                    udoRecordLines2(contCodes3, 0).FiedName = "U_DBField"
                    ' The alias gets the "U_" prefix used by user field columns. For example,
                    ' AliasID "Brand" is stored as "U_Brand".
                    udoRecordLines2(contCodes3, 0).FieldValue = CStr("U_" + oRs.Fields.Item("AliasID").Value)
                    ' Cell 1 holds the field description from Descr, converted to text with CStr.
                    udoRecordLines2(contCodes3, 1).FiedName = "U_Desc"
                    udoRecordLines2(contCodes3, 1).FieldValue = CStr(oRs.Fields.Item("Descr").Value)
                    udoRecordLines2(contCodes3, 2).FiedName = "U_Updtable"
                    ' Every line added here starts as not updatable.
                    udoRecordLines2(contCodes3, 2).FieldValue = "N"
                    oRs.MoveNext()
                    contCodes3 = contCodes3 + 1
                End While
            End If
            ' Lines go to child table VALRABEX_APRTEX_SETUP3 of setup record "1". All rows are
            ' added even if an earlier run already added the same aliases, because nothing
            ' here checks for existing lines.
            oMD.AddUDORecordMasterDataLines("VALRABEX_APRTEX_SETUP", "1", "VALRABEX_APRTEX_SETUP3", udoRecordLines2, "Code")

            'Delete OColumns -------------------------------------------------------------------------------------------------
            sQuery = String.Format(DbRes.GetString("Q61"), GlobalCompany.oCompany.CompanyDB)
            ' The first recordset is reused for Q61. Its rows must carry a LineId column.
            oRs.DoQuery(sQuery)
            If oRs.RecordCount > 0 Then
                ' The cursor starts on the first listed LineId, and the While runs once for each
                ' row Q61 returned.
                oRs.MoveFirst()
                ' The second recordset is created only when there is something to delete.
                ' Finally releases it whether or not it was created.
                oRsRow = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
                While Not oRs.EoF
                    ' Q62 takes LineId as {0} and the company database as {1}. That is the
                    ' reverse of the other queries here, where the database is {0}.
                    sQuery = String.Format(DbRes.GetString("Q62"), oRs.Fields.Item("LineId").Value, GlobalCompany.oCompany.CompanyDB)
                    ' The same second recordset is reused for every LineId, and each DoQuery
                    ' replaces the position found for the previous one.
                    oRsRow.DoQuery(sQuery)
                    ' A LineId with no matching row in Q62 is skipped without deleting
                    ' anything.
                    If oRsRow.RecordCount > 0 Then
                        ' The row position is looked up again for each LineId just before its
                        ' delete. A list of positions built in advance would go stale after
                        ' the first delete, because removing a line can shift the positions of
                        ' the lines after it.
                        row = CInt(oRsRow.Fields.Item("row").Value)
                        ' The delete is keyed by the position from Q62's "row" column, not by
                        ' LineId, against the same parent "1" and child table
                        ' VALRABEX_APRTEX_SETUP3 the lines were added to above.
                        oMD.DeleteUDORecordLines("VALRABEX_APRTEX_SETUP", "1", "VALRABEX_APRTEX_SETUP3", row)
                    End If
                    oRs.MoveNext()
                End While
            End If

        Catch ex As Exception
            ' The log entry uses the name SetupMandatoryOITM, so search the log by that text when
            ' this method fails.
            GlobalFunctions.Util_GenErrorLog("SetupMandatoryOITM", ex)
        Finally
            udoRecordLines2 = Nothing
            ' The helper is dropped by setting it to Nothing and is not passed to
            ' Util_ReleaseObject like the recordsets.
            oMD = Nothing
            Util_ReleaseObject(oRs)
            ' The second recordset may still be Nothing here if Q61 had no rows or the method
            ' failed before creating it.
            Util_ReleaseObject(oRsRow)
        End Try
    End Sub

    ''' <summary>
    ''' This seeds child table VALRABEX_APRTEX_SETUP1 of setup record "1" with the fixed list of
    ''' item fields below, all marked not mandatory, but only while that table is still empty.
    ''' </summary>
    Public Sub SetupMandatoryOITM()
        ' A single helper instance sends the whole batch and is set to Nothing once the add has
        ' been issued.
        Dim oMD As New clsManageUDOdata
        ' lsize is 56, so the array holds 57 field rows (indexes 0 to 56) of three cells each.
        ' Adding a field means raising 57 and filling the next index. An index left unfilled
        ' would be passed with empty names and values.
        Const lsize = 57 - 1
        ' Each row is three stRecordLine cells: the item column name under U_DBField, its
        ' description under U_Desc and the mandatory flag under U_Mdtory.
        ' AddUDORecordMasterDataLines receives the cells with their field names already set, so
        ' the cell order within a row does not have to match the table's column order.
        Dim udoRecordLines(lsize, 2) As clsManageUDOdata.stRecordLine

        Try
            ' The seed runs only while the child table has no rows at all. Once any row
            ' exists, the whole list is skipped, so fields added to this list later do not
            ' reach companies already set up.
            If Check_Before_Insert("@VALRABEX_APRTEX_SETUP1") Then
                udoRecordLines(0, 0).FiedName = "U_DBField"
                ' Cell 0 holds the item master column name. Built-in fields use their plain
                ' column names and user fields use the U_ prefix, as in U_VALRABEX_DIV below.
                udoRecordLines(0, 0).FieldValue = "ItemName"
                udoRecordLines(0, 1).FiedName = "U_Desc"
                ' Ftrans gives the description in the client language at seeding time. The
                ' stored text stays the same if the language later changes.
                udoRecordLines(0, 1).FieldValue = Ftrans("itemdesc") 'Description
                udoRecordLines(0, 2).FiedName = "U_Mdtory"
                ' Every seeded field starts as not mandatory ("N").
                udoRecordLines(0, 2).FieldValue = "N"


                ' The remaining rows repeat the same three-cell pattern. Only the column name in
                ' cell 0 and the text key passed to Ftrans in cell 1 change, and cell 2 is always
                ' "N".
                udoRecordLines(1, 0).FiedName = "U_DBField"
                udoRecordLines(1, 0).FieldValue = "FrgnName" 'Foreign Description
                udoRecordLines(1, 1).FiedName = "U_Desc"
                udoRecordLines(1, 1).FieldValue = Ftrans("foreigndescription")
                udoRecordLines(1, 2).FiedName = "U_Mdtory"
                udoRecordLines(1, 2).FieldValue = "N"

                udoRecordLines(2, 0).FiedName = "U_DBField"
                udoRecordLines(2, 0).FieldValue = "ItmsGrpCod"  'Item Group
                udoRecordLines(2, 1).FiedName = "U_Desc"
                udoRecordLines(2, 1).FieldValue = Ftrans("itemgroup")
                udoRecordLines(2, 2).FiedName = "U_Mdtory"
                udoRecordLines(2, 2).FieldValue = "N"

                udoRecordLines(3, 0).FiedName = "U_DBField"
                ' U_VALRABEX_DIV is the first user field in the list. Like every U_ entry here it
                ' is written with the prefix already in place, whereas SetupUDFConfigOITM adds
                ' "U_" to the alias it reads.
                udoRecordLines(3, 0).FieldValue = "U_VALRABEX_DIV" 'Division
                udoRecordLines(3, 1).FiedName = "U_Desc"
                udoRecordLines(3, 1).FieldValue = Ftrans("division")
                udoRecordLines(3, 2).FiedName = "U_Mdtory"
                udoRecordLines(3, 2).FieldValue = "N"


                udoRecordLines(4, 0).FiedName = "U_DBField"
                udoRecordLines(4, 0).FieldValue = "U_VALRABEX_SEASON" 'Season
                udoRecordLines(4, 1).FiedName = "U_Desc"
                udoRecordLines(4, 1).FieldValue = Ftrans("season")
                udoRecordLines(4, 2).FiedName = "U_Mdtory"
                udoRecordLines(4, 2).FieldValue = "N"


                udoRecordLines(5, 0).FiedName = "U_DBField"
                udoRecordLines(5, 0).FieldValue = "U_VALRABEX_COO" 'Origin
                udoRecordLines(5, 1).FiedName = "U_Desc"
                udoRecordLines(5, 1).FieldValue = Ftrans("countryoforigin")
                udoRecordLines(5, 2).FiedName = "U_Mdtory"
                udoRecordLines(5, 2).FieldValue = "N"

                udoRecordLines(6, 0).FiedName = "U_DBField"
                udoRecordLines(6, 0).FieldValue = "U_VALRABEX_YEAR"  'Year
                udoRecordLines(6, 1).FiedName = "U_Desc"
                udoRecordLines(6, 1).FieldValue = Ftrans("year")
                udoRecordLines(6, 2).FiedName = "U_Mdtory"
                udoRecordLines(6, 2).FieldValue = "N"

                udoRecordLines(7, 0).FiedName = "U_DBField"
                udoRecordLines(7, 0).FieldValue = "U_VALRABEX_SSD" 'Ship start
                udoRecordLines(7, 1).FiedName = "U_Desc"
                udoRecordLines(7, 1).FieldValue = Ftrans("shipstartdate")
                udoRecordLines(7, 2).FiedName = "U_Mdtory"
                udoRecordLines(7, 2).FieldValue = "N"

                udoRecordLines(8, 0).FiedName = "U_DBField"
                udoRecordLines(8, 0).FieldValue = "U_VALRABEX_SCD" 'Ship cancel
                udoRecordLines(8, 1).FiedName = "U_Desc"
                udoRecordLines(8, 1).FieldValue = Ftrans("shipcanceldate")
                udoRecordLines(8, 2).FiedName = "U_Mdtory"
                udoRecordLines(8, 2).FieldValue = "N"

                udoRecordLines(9, 0).FiedName = "U_DBField"
                ' Built-in item columns such as FirmCode and SWW are stored with their exact
                ' column spellings, case included, as the value of U_DBField.
                udoRecordLines(9, 0).FieldValue = "FirmCode" 'Manufacture
                udoRecordLines(9, 1).FiedName = "U_Desc"
                udoRecordLines(9, 1).FieldValue = Ftrans("manufacturer")
                udoRecordLines(9, 2).FiedName = "U_Mdtory"
                udoRecordLines(9, 2).FieldValue = "N"

                udoRecordLines(10, 0).FiedName = "U_DBField"
                udoRecordLines(10, 0).FieldValue = "SWW" 'Additional identifier
                udoRecordLines(10, 1).FiedName = "U_Desc"
                udoRecordLines(10, 1).FieldValue = Ftrans("additionalidentifier")
                udoRecordLines(10, 2).FiedName = "U_Mdtory"
                udoRecordLines(10, 2).FieldValue = "N"

                udoRecordLines(11, 0).FiedName = "U_DBField"
                udoRecordLines(11, 0).FieldValue = "ShipType" 'Shipping type
                udoRecordLines(11, 1).FiedName = "U_Desc"
                udoRecordLines(11, 1).FieldValue = Ftrans("shippingtype")
                udoRecordLines(11, 2).FiedName = "U_Mdtory"
                udoRecordLines(11, 2).FieldValue = "N"

                udoRecordLines(12, 0).FiedName = "U_DBField"
                udoRecordLines(12, 0).FieldValue = "CardCode" 'Preferred Vendor
                udoRecordLines(12, 1).FiedName = "U_Desc"
                udoRecordLines(12, 1).FieldValue = Ftrans("defaultvendor")
                udoRecordLines(12, 2).FiedName = "U_Mdtory"
                udoRecordLines(12, 2).FieldValue = "N"

                udoRecordLines(13, 0).FiedName = "U_DBField"
                udoRecordLines(13, 0).FieldValue = "SuppCatNum" ' Mfr Catalog No
                udoRecordLines(13, 1).FiedName = "U_Desc"
                udoRecordLines(13, 1).FieldValue = Ftrans("mfrcatalogno")
                udoRecordLines(13, 2).FiedName = "U_Mdtory"
                udoRecordLines(13, 2).FieldValue = "N"

                udoRecordLines(14, 0).FiedName = "U_DBField"
                ' Rows 14 to 17 cover the purchasing unit fields (BuyUnitMsr, NumInBuy,
                ' PurPackMsr, PurPackUn). The matching sales fields are rows 29 to 31 plus row 56.
                udoRecordLines(14, 0).FieldValue = "BuyUnitMsr" 'purhcasing UoM
                udoRecordLines(14, 1).FiedName = "U_Desc"
                udoRecordLines(14, 1).FieldValue = Ftrans("purchasinguom")
                udoRecordLines(14, 2).FiedName = "U_Mdtory"
                udoRecordLines(14, 2).FieldValue = "N"

                udoRecordLines(15, 0).FiedName = "U_DBField"
                udoRecordLines(15, 0).FieldValue = "NumInBuy" 'items per purchasing UoM
                udoRecordLines(15, 1).FiedName = "U_Desc"
                udoRecordLines(15, 1).FieldValue = Ftrans("itemsperpurunit")
                udoRecordLines(15, 2).FiedName = "U_Mdtory"
                udoRecordLines(15, 2).FieldValue = "N"

                udoRecordLines(16, 0).FiedName = "U_DBField"
                udoRecordLines(16, 0).FieldValue = "PurPackMsr" 'purchase pack UoM
                udoRecordLines(16, 1).FiedName = "U_Desc"
                udoRecordLines(16, 1).FieldValue = Ftrans("purpackaginguom")
                udoRecordLines(16, 2).FiedName = "U_Mdtory"
                udoRecordLines(16, 2).FieldValue = "N"

                udoRecordLines(17, 0).FiedName = "U_DBField"
                udoRecordLines(17, 0).FieldValue = "PurPackUn" 'purchase Qty/Pkg UnitMsr
                udoRecordLines(17, 1).FiedName = "U_Desc"
                ' The qtyperpackuom key is used again for SalPackUn at index 56, so the purchasing
                ' and sales quantity-per-package rows get the same description text.
                udoRecordLines(17, 1).FieldValue = Ftrans("qtyperpackuom")
                udoRecordLines(17, 2).FiedName = "U_Mdtory"
                udoRecordLines(17, 2).FieldValue = "N"

                udoRecordLines(18, 0).FiedName = "U_DBField"
                udoRecordLines(18, 0).FieldValue = "CstGrpCode" 'Customs group
                udoRecordLines(18, 1).FiedName = "U_Desc"
                udoRecordLines(18, 1).FieldValue = Ftrans("customsgroup")
                udoRecordLines(18, 2).FiedName = "U_Mdtory"
                udoRecordLines(18, 2).FieldValue = "N"

                udoRecordLines(19, 0).FiedName = "U_DBField"
                ' Rows 19 to 28 are the purchasing dimensions, each measure followed by its unit
                ' column: plen/plenunit, pwid/pwidunit, phei/pheiunit, pwei/pweiunit, and then
                ' BVolume/BVolUnit.
                udoRecordLines(19, 0).FieldValue = "plen"
                udoRecordLines(19, 1).FiedName = "U_Desc"
                udoRecordLines(19, 1).FieldValue = Ftrans("purchaselength")
                udoRecordLines(19, 2).FiedName = "U_Mdtory"
                udoRecordLines(19, 2).FieldValue = "N"

                udoRecordLines(20, 0).FiedName = "U_DBField"
                udoRecordLines(20, 0).FieldValue = "plenunit"
                udoRecordLines(20, 1).FiedName = "U_Desc"
                udoRecordLines(20, 1).FieldValue = Ftrans("purchaselengthunit")
                udoRecordLines(20, 2).FiedName = "U_Mdtory"
                udoRecordLines(20, 2).FieldValue = "N"

                udoRecordLines(21, 0).FiedName = "U_DBField"
                udoRecordLines(21, 0).FieldValue = "pwid"
                udoRecordLines(21, 1).FiedName = "U_Desc"
                udoRecordLines(21, 1).FieldValue = Ftrans("purchasewidth")
                udoRecordLines(21, 2).FiedName = "U_Mdtory"
                udoRecordLines(21, 2).FieldValue = "N"

                udoRecordLines(22, 0).FiedName = "U_DBField"
                udoRecordLines(22, 0).FieldValue = "pwidunit"
                udoRecordLines(22, 1).FiedName = "U_Desc"
                udoRecordLines(22, 1).FieldValue = Ftrans("purchasewidthunit")
                udoRecordLines(22, 2).FiedName = "U_Mdtory"
                udoRecordLines(22, 2).FieldValue = "N"

                udoRecordLines(23, 0).FiedName = "U_DBField"
                udoRecordLines(23, 0).FieldValue = "phei"
                udoRecordLines(23, 1).FiedName = "U_Desc"
                udoRecordLines(23, 1).FieldValue = Ftrans("purchaseheight")
                udoRecordLines(23, 2).FiedName = "U_Mdtory"
                udoRecordLines(23, 2).FieldValue = "N"

                udoRecordLines(24, 0).FiedName = "U_DBField"
                udoRecordLines(24, 0).FieldValue = "pheiunit"
                udoRecordLines(24, 1).FiedName = "U_Desc"
                udoRecordLines(24, 1).FieldValue = Ftrans("purchaseheightunit")
                udoRecordLines(24, 2).FiedName = "U_Mdtory"
                udoRecordLines(24, 2).FieldValue = "N"

                udoRecordLines(25, 0).FiedName = "U_DBField"
                udoRecordLines(25, 0).FieldValue = "pwei"
                udoRecordLines(25, 1).FiedName = "U_Desc"
                udoRecordLines(25, 1).FieldValue = Ftrans("purchaseweight")
                udoRecordLines(25, 2).FiedName = "U_Mdtory"
                udoRecordLines(25, 2).FieldValue = "N"

                udoRecordLines(26, 0).FiedName = "U_DBField"
                udoRecordLines(26, 0).FieldValue = "pweiunit"
                udoRecordLines(26, 1).FiedName = "U_Desc"
                udoRecordLines(26, 1).FieldValue = Ftrans("purchaseweightunit")
                udoRecordLines(26, 2).FiedName = "U_Mdtory"
                udoRecordLines(26, 2).FieldValue = "N"

                udoRecordLines(27, 0).FiedName = "U_DBField"
                udoRecordLines(27, 0).FieldValue = "BVolume" 'dimensions Volume
                udoRecordLines(27, 1).FiedName = "U_Desc"
                udoRecordLines(27, 1).FieldValue = Ftrans("purchasevolume")
                udoRecordLines(27, 2).FiedName = "U_Mdtory"
                udoRecordLines(27, 2).FieldValue = "N"

                udoRecordLines(28, 0).FiedName = "U_DBField"
                udoRecordLines(28, 0).FieldValue = "BVolUnit" 'dimension unit
                udoRecordLines(28, 1).FiedName = "U_Desc"
                udoRecordLines(28, 1).FieldValue = Ftrans("purchasevolumeunit")
                udoRecordLines(28, 2).FiedName = "U_Mdtory"
                udoRecordLines(28, 2).FieldValue = "N"

                udoRecordLines(29, 0).FiedName = "U_DBField"
                udoRecordLines(29, 0).FieldValue = "SalUnitMsr" ''sales UoM
                udoRecordLines(29, 1).FiedName = "U_Desc"
                udoRecordLines(29, 1).FieldValue = Ftrans("salesuom")
                udoRecordLines(29, 2).FiedName = "U_Mdtory"
                udoRecordLines(29, 2).FieldValue = "N"

                udoRecordLines(30, 0).FiedName = "U_DBField"
                udoRecordLines(30, 0).FieldValue = "NumInSale" 'items per sales unit
                udoRecordLines(30, 1).FiedName = "U_Desc"
                udoRecordLines(30, 1).FieldValue = Ftrans("itemspersalesunit")
                udoRecordLines(30, 2).FiedName = "U_Mdtory"
                udoRecordLines(30, 2).FieldValue = "N"

                udoRecordLines(31, 0).FiedName = "U_DBField"
                udoRecordLines(31, 0).FieldValue = "SalPackMsr" 'Sales pack UoM
                udoRecordLines(31, 1).FiedName = "U_Desc"
                udoRecordLines(31, 1).FieldValue = Ftrans("salpackaginguom")
                udoRecordLines(31, 2).FiedName = "U_Mdtory"
                udoRecordLines(31, 2).FieldValue = "N"

                ' This row goes to the last index, 56, although it sits between rows 31 and 32 in
                ' the listing. Only the index decides where it lands in the array, and with it
                ' every index from 0 to 56 is filled exactly once.
                udoRecordLines(56, 0).FiedName = "U_DBField"
                udoRecordLines(56, 0).FieldValue = "SalPackUn" 'Sales Qty per Pkg UnitMsr
                udoRecordLines(56, 1).FiedName = "U_Desc"
                udoRecordLines(56, 1).FieldValue = Ftrans("qtyperpackuom")
                udoRecordLines(56, 2).FiedName = "U_Mdtory"
                udoRecordLines(56, 2).FieldValue = "N"

                udoRecordLines(32, 0).FiedName = "U_DBField"
                ' Rows 32 to 41 repeat the dimension pattern for sales: slen, swid, shei, swei and
                ' SVolume, each followed by its unit column.
                udoRecordLines(32, 0).FieldValue = "slen"
                udoRecordLines(32, 1).FiedName = "U_Desc"
                udoRecordLines(32, 1).FieldValue = Ftrans("saleslength")
                udoRecordLines(32, 2).FiedName = "U_Mdtory"
                udoRecordLines(32, 2).FieldValue = "N"

                udoRecordLines(33, 0).FiedName = "U_DBField"
                udoRecordLines(33, 0).FieldValue = "slenunit"
                udoRecordLines(33, 1).FiedName = "U_Desc"
                udoRecordLines(33, 1).FieldValue = Ftrans("saleslengthunit")
                udoRecordLines(33, 2).FiedName = "U_Mdtory"
                udoRecordLines(33, 2).FieldValue = "N"

                udoRecordLines(34, 0).FiedName = "U_DBField"
                udoRecordLines(34, 0).FieldValue = "swid"
                udoRecordLines(34, 1).FiedName = "U_Desc"
                udoRecordLines(34, 1).FieldValue = Ftrans("saleswidth")
                udoRecordLines(34, 2).FiedName = "U_Mdtory"
                udoRecordLines(34, 2).FieldValue = "N"

                udoRecordLines(35, 0).FiedName = "U_DBField"
                udoRecordLines(35, 0).FieldValue = "swidunit"
                udoRecordLines(35, 1).FiedName = "U_Desc"
                udoRecordLines(35, 1).FieldValue = Ftrans("saleswidthunit")
                udoRecordLines(35, 2).FiedName = "U_Mdtory"
                udoRecordLines(35, 2).FieldValue = "N"

                udoRecordLines(36, 0).FiedName = "U_DBField"
                udoRecordLines(36, 0).FieldValue = "shei"
                udoRecordLines(36, 1).FiedName = "U_Desc"
                udoRecordLines(36, 1).FieldValue = Ftrans("salesheight")
                udoRecordLines(36, 2).FiedName = "U_Mdtory"
                udoRecordLines(36, 2).FieldValue = "N"

                udoRecordLines(37, 0).FiedName = "U_DBField"
                udoRecordLines(37, 0).FieldValue = "sheiunit"
                udoRecordLines(37, 1).FiedName = "U_Desc"
                udoRecordLines(37, 1).FieldValue = Ftrans("salesheightunit")
                udoRecordLines(37, 2).FiedName = "U_Mdtory"
                udoRecordLines(37, 2).FieldValue = "N"

                udoRecordLines(38, 0).FiedName = "U_DBField"
                udoRecordLines(38, 0).FieldValue = "swei"
                udoRecordLines(38, 1).FiedName = "U_Desc"
                udoRecordLines(38, 1).FieldValue = Ftrans("salesweight")
                udoRecordLines(38, 2).FiedName = "U_Mdtory"
                udoRecordLines(38, 2).FieldValue = "N"

                udoRecordLines(39, 0).FiedName = "U_DBField"
                udoRecordLines(39, 0).FieldValue = "sweiunit"
                udoRecordLines(39, 1).FiedName = "U_Desc"
                udoRecordLines(39, 1).FieldValue = Ftrans("salesweightunit")
                udoRecordLines(39, 2).FiedName = "U_Mdtory"
                udoRecordLines(39, 2).FieldValue = "N"

                udoRecordLines(40, 0).FiedName = "U_DBField"
                udoRecordLines(40, 0).FieldValue = "SVolume" 'sales dimensions Volume
                udoRecordLines(40, 1).FiedName = "U_Desc"
                udoRecordLines(40, 1).FieldValue = Ftrans("salesvolume")
                udoRecordLines(40, 2).FiedName = "U_Mdtory"
                udoRecordLines(40, 2).FieldValue = "N"

                udoRecordLines(41, 0).FiedName = "U_DBField"
                udoRecordLines(41, 0).FieldValue = "SVolUnit" 'sales dimension unit
                udoRecordLines(41, 1).FiedName = "U_Desc"
                udoRecordLines(41, 1).FieldValue = Ftrans("salesvolumeunit")
                udoRecordLines(41, 2).FiedName = "U_Mdtory"
                udoRecordLines(41, 2).FieldValue = "N"

                udoRecordLines(42, 0).FiedName = "U_DBField"
                ' Rows 42 to 51 cover inventory and planning fields, from the inventory unit and
                ' average price through the reorder levels and order rules to the lead time.
                udoRecordLines(42, 0).FieldValue = "InvntryUom"
                udoRecordLines(42, 1).FiedName = "U_Desc"
                udoRecordLines(42, 1).FieldValue = Ftrans("inventoryunit")
                udoRecordLines(42, 2).FiedName = "U_Mdtory"
                udoRecordLines(42, 2).FieldValue = "N"

                udoRecordLines(43, 0).FiedName = "U_DBField"
                udoRecordLines(43, 0).FieldValue = "AvgPrice" 'average price
                udoRecordLines(43, 1).FiedName = "U_Desc"
                udoRecordLines(43, 1).FieldValue = Ftrans("averageprice")
                udoRecordLines(43, 2).FiedName = "U_Mdtory"
                udoRecordLines(43, 2).FieldValue = "N"

                udoRecordLines(44, 0).FiedName = "U_DBField"
                udoRecordLines(44, 0).FieldValue = "defwhs"
                udoRecordLines(44, 1).FiedName = "U_Desc"
                udoRecordLines(44, 1).FieldValue = Ftrans("defaultwarehouse")
                udoRecordLines(44, 2).FiedName = "U_Mdtory"
                udoRecordLines(44, 2).FieldValue = "N"

                udoRecordLines(45, 0).FiedName = "U_DBField"
                udoRecordLines(45, 0).FieldValue = "ReorderQty" 'required qty on purch unit
                udoRecordLines(45, 1).FiedName = "U_Desc"
                udoRecordLines(45, 1).FieldValue = Ftrans("requiredpurchasinguom")
                udoRecordLines(45, 2).FiedName = "U_Mdtory"
                udoRecordLines(45, 2).FieldValue = "N"

                udoRecordLines(46, 0).FiedName = "U_DBField"
                udoRecordLines(46, 0).FieldValue = "MinLevel"
                udoRecordLines(46, 1).FiedName = "U_Desc"
                udoRecordLines(46, 1).FieldValue = Ftrans("minimum")
                udoRecordLines(46, 2).FiedName = "U_Mdtory"
                udoRecordLines(46, 2).FieldValue = "N"

                udoRecordLines(47, 0).FiedName = "U_DBField"
                udoRecordLines(47, 0).FieldValue = "MaxLevel"
                udoRecordLines(47, 1).FiedName = "U_Desc"
                udoRecordLines(47, 1).FieldValue = Ftrans("maximum")
                udoRecordLines(47, 2).FiedName = "U_Mdtory"
                udoRecordLines(47, 2).FieldValue = "N"

                udoRecordLines(48, 0).FiedName = "U_DBField"
                udoRecordLines(48, 0).FieldValue = "OrdrIntrvl"
                udoRecordLines(48, 1).FiedName = "U_Desc"
                udoRecordLines(48, 1).FieldValue = Ftrans("orderinterval")
                udoRecordLines(48, 2).FiedName = "U_Mdtory"
                udoRecordLines(48, 2).FieldValue = "N"

                udoRecordLines(49, 0).FiedName = "U_DBField"
                udoRecordLines(49, 0).FieldValue = "OrdrMulti"
                udoRecordLines(49, 1).FiedName = "U_Desc"
                udoRecordLines(49, 1).FieldValue = Ftrans("ordermultiple")
                udoRecordLines(49, 2).FiedName = "U_Mdtory"
                udoRecordLines(49, 2).FieldValue = "N"

                udoRecordLines(50, 0).FiedName = "U_DBField"
                udoRecordLines(50, 0).FieldValue = "MinOrdrQty" 'mim ord qty on purch unit
                udoRecordLines(50, 1).FiedName = "U_Desc"
                udoRecordLines(50, 1).FieldValue = Ftrans("minimumorderqty")
                udoRecordLines(50, 2).FiedName = "U_Mdtory"
                udoRecordLines(50, 2).FieldValue = "N"

                udoRecordLines(51, 0).FiedName = "U_DBField"
                udoRecordLines(51, 0).FieldValue = "LeadTime"
                udoRecordLines(51, 1).FiedName = "U_Desc"
                udoRecordLines(51, 1).FieldValue = Ftrans("leadtime")
                udoRecordLines(51, 2).FiedName = "U_Mdtory"
                udoRecordLines(51, 2).FieldValue = "N"

                udoRecordLines(52, 0).FiedName = "U_DBField"
                ' PicturName and UserText close the run of built-in columns, and the last two rows
                ' are user fields again.
                udoRecordLines(52, 0).FieldValue = "PicturName"
                udoRecordLines(52, 1).FiedName = "U_Desc"
                udoRecordLines(52, 1).FieldValue = Ftrans("picture")
                udoRecordLines(52, 2).FiedName = "U_Mdtory"
                udoRecordLines(52, 2).FieldValue = "N"

                udoRecordLines(53, 0).FiedName = "U_DBField"
                udoRecordLines(53, 0).FieldValue = "UserText"
                udoRecordLines(53, 1).FiedName = "U_Desc"
                udoRecordLines(53, 1).FieldValue = Ftrans("usertext")
                udoRecordLines(53, 2).FiedName = "U_Mdtory"
                udoRecordLines(53, 2).FieldValue = "N"

                udoRecordLines(54, 0).FiedName = "U_DBField"
                ' U_VALRABEX_Coll and U_VALRABEX_SubColl are stored in mixed case, unlike
                ' U_VALRABEX_DIV and the other upper-case user fields above. The stored text keeps
                ' that casing exactly.
                udoRecordLines(54, 0).FieldValue = "U_VALRABEX_Coll" 'Collection
                udoRecordLines(54, 1).FiedName = "U_Desc"
                udoRecordLines(54, 1).FieldValue = Ftrans("collection")
                udoRecordLines(54, 2).FiedName = "U_Mdtory"
                udoRecordLines(54, 2).FieldValue = "N"

                udoRecordLines(55, 0).FiedName = "U_DBField"
                udoRecordLines(55, 0).FieldValue = "U_VALRABEX_SubColl" 'Sub collection
                udoRecordLines(55, 1).FiedName = "U_Desc"
                udoRecordLines(55, 1).FieldValue = Ftrans("ambient")
                udoRecordLines(55, 2).FiedName = "U_Mdtory"
                udoRecordLines(55, 2).FieldValue = "N"

                ' The whole 57 by 3 array goes in as one batch under record "1".
                oMD.AddUDORecordMasterDataLines("VALRABEX_APRTEX_SETUP", "1", "VALRABEX_APRTEX_SETUP1", udoRecordLines, "Code")

                ' The helper is cleared only on the path that added lines. When the guard returns
                ' False, the reference goes out of scope at the end of the method.
                oMD = Nothing
            End If

        Catch ex As Exception
            ' There is no Finally here because the method holds no recordset of its own.
            ' Check_Before_Insert releases its own.
            GlobalFunctions.Util_GenErrorLog("SetupMandatoryOITM", ex)
        End Try
    End Sub

    ''' <summary>
    ''' This returns True only when Q54's first column, a count of rows in ptable, is below 1.
    ''' An error is logged and returns False, which blocks the caller's insert.
    ''' </summary>
    Private Function Check_Before_Insert(ByVal ptable As String) As Boolean
        ' The recordset is created outside the Try. A failure while creating it propagates to
        ' the caller's own handler instead of being logged here.
        Dim oRs5 As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

        Try
            ' Q54 takes the table name as {0} and the company database as {1}.
            oRs5.DoQuery(String.Format(DbRes.GetString("Q54"), ptable, GlobalCompany.oCompany.CompanyDB))
            ' Item(0) is read by position. For example, with ptable "@VALRABEX_APRTEX_SETUP1" and
            ' no rows the count is 0, 0 < 1 holds, and the caller goes on to seed the table.
            If oRs5.Fields.Item(0).Value < 1 Then
                Return True
            Else
                ' Any count of 1 or more gives False. With 57 rows already seeded, for instance,
                ' the whole seed is skipped.
                Return False
            End If
        Catch ex As Exception
            ' The log entry uses the name SetupMandatoryOITM_Insert.
            GlobalFunctions.Util_GenErrorLog("SetupMandatoryOITM_Insert", ex)
            Return False
        Finally
            ' Finally runs after either Return, so the recordset is released on every path that
            ' started the Try.
            Util_ReleaseObject(oRs5)
        End Try
    End Function

    ''' <summary>
    ''' where is appended verbatim after " WHERE ", so it must be a bare SQL predicate, and the
    ''' Q54 text must end where a WHERE clause can follow. An empty where counts the whole
    ''' table. For example, where "U_Report = 'a.rpt'" yields the Q54 text followed by " WHERE
    ''' U_Report = 'a.rpt'".
    ''' </summary>
    Private Function Check_Row_Before_Insert(ByVal ptable As String, ByVal where As String) As Boolean
        ' The recordset is created before the Try, as in Check_Before_Insert. A failure to create
        ' it reaches SetupMandatoryCRSetup, whose Catch then ends all the remaining report blocks.
        Dim oRs5 As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
        Dim sQuery As String

        Try
            ' Q54 receives the table name and the company database first, and the WHERE text is
            ' appended after formatting. Braces inside the predicate are therefore never treated
            ' as String.Format placeholders here.
            sQuery = String.Format(DbRes.GetString("Q54"), ptable, GlobalCompany.oCompany.CompanyDB)
            ' The predicate is joined as plain text and is neither quoted nor parameterised.
            If where <> "" Then sQuery = sQuery + " WHERE " & where
            oRs5.DoQuery(sQuery)
            ' The first column is compared as a number, so the query's first column must be a
            ' count. Zero means no match, and the caller may insert.
            If oRs5.Fields.Item(0).Value < 1 Then
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            ' The log entry uses this method's name.
            GlobalFunctions.Util_GenErrorLog("Check_Row_Before_Insert", ex)
            ' On any error the answer is False, so a failed check skips the insert rather than
            ' risking a second copy. The report is then missing until a later run succeeds.
            Return False
        Finally
            ' The recordset is released after either Return, as in Check_Before_Insert.
            Util_ReleaseObject(oRs5)
        End Try
    End Function

    ''' <summary>
    ''' Seeds the single configuration row of VALRABEX_CNTM_SETUP with key "1" when the Inserts01
    ''' query returns no rows. The three user fields get their starting values: U_RateFrom "D",
    ''' U_Invoice "N" and U_DlvDate "N". When the row already exists nothing is changed, so values a
    ''' user has edited since stay as they are.
    ''' </summary>
    Public Sub InsertContainerSetup()
        Dim sQuery As String = ""
        Dim uTableContainerSetup As SAPbobsCOM.UserTable = Nothing
        Dim oRs As SAPbobsCOM.Recordset = Nothing

        Try
            ' The table is addressed without its "@" prefix, as UserTables.Item expects.
            uTableContainerSetup = GlobalCompany.oCompany.UserTables.Item("VALRABEX_CNTM_SETUP")
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            ' String.Format is called with no arguments, so the resource text must hold no {n}
            ' placeholder. One would raise FormatException and stop the seed. Unlike most
            ' queries here, no company database name is inserted.
            sQuery = String.Format(DbRes.GetString("Inserts01"))
            oRs.DoQuery(sQuery)
            ' Any row returned counts as present, whatever its content.
            If oRs.RecordCount = 0 Then
                ' Code and Name are both "1", the only key this method writes.
                uTableContainerSetup.Code = "1"
                uTableContainerSetup.Name = "1"
                uTableContainerSetup.UserFields.Fields.Item("U_RateFrom").Value = "D"
                uTableContainerSetup.UserFields.Fields.Item("U_Invoice").Value = "N"
                uTableContainerSetup.UserFields.Fields.Item("U_DlvDate").Value = "N"
                ' A failed Add is reported in a message box and does not throw, so Finally
                ' still releases both objects.
                If uTableContainerSetup.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

        Catch ex As Exception
            ' Errors are logged and not rethrown.
            GlobalFunctions.Util_GenErrorLog("InsertContainerSetup", ex)
        Finally
            Util_ReleaseObject(oRs)
            ' Both objects are released in Finally whether the Add succeeded, failed or threw.
            Util_ReleaseObject(uTableContainerSetup)
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the seven container statuses of VALRABEX_CNTM_STATUS, each behind its own existence
    ''' query, so a status that is not there is added without touching the others. The first five
    ''' are added with U_OrderBy "0" to "4" in the order they appear. Closed and Canceled set only
    ''' Code and Name in this method. A failed Add shows a message box, and the method moves on to
    ''' the next status.
    ''' </summary>
    Public Sub InsertContainerStatus()
        Dim sQuery As String = ""
        Dim uTableContainerStatus As SAPbobsCOM.UserTable = Nothing
        Dim oRs As SAPbobsCOM.Recordset = Nothing

        Try
            ' As elsewhere, UserTables.Item takes the table name without the "@" prefix.
            uTableContainerStatus = GlobalCompany.oCompany.UserTables.Item("VALRABEX_CNTM_STATUS")
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            ' Like Inserts01, these resource texts go through String.Format with no arguments
            ' and must hold no {n} placeholder.
            sQuery = String.Format(DbRes.GetString("Inserts02"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                ' One UserTable object is reused for every add in this method. Each add writes
                ' whatever Code, Name and fields are set on it at that moment.
                uTableContainerStatus.Code = "P"
                uTableContainerStatus.Name = "Planned"
                uTableContainerStatus.UserFields.Fields.Item("U_OrderBy").Value = "0"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            sQuery = String.Format(DbRes.GetString("Inserts03"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                ' Shipped comes next with U_OrderBy "1". Across the first five statuses the values
                ' run 0, 1, 2, 3, 4 in the order the statuses are added here.
                uTableContainerStatus.Code = "S"
                uTableContainerStatus.Name = "Shipped"
                uTableContainerStatus.UserFields.Fields.Item("U_OrderBy").Value = "1"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            sQuery = String.Format(DbRes.GetString("Inserts04"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                uTableContainerStatus.Code = "I"
                uTableContainerStatus.Name = "In-Transit"
                uTableContainerStatus.UserFields.Fields.Item("U_OrderBy").Value = "2"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            sQuery = String.Format(DbRes.GetString("Inserts05"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                ' "PR" and "CL" are the only two-letter codes. "PR" is a key of its own, distinct
                ' from "P" for Planned.
                uTableContainerStatus.Code = "PR"
                uTableContainerStatus.Name = "Partial-Received"
                uTableContainerStatus.UserFields.Fields.Item("U_OrderBy").Value = "3"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            ' Received is checked with Inserts08, while Closed and Canceled use Inserts06 and
            ' Inserts07. The key numbers do not follow the status order.
            sQuery = String.Format(DbRes.GetString("Inserts08"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                uTableContainerStatus.Code = "R"
                uTableContainerStatus.Name = "Received"
                uTableContainerStatus.UserFields.Fields.Item("U_OrderBy").Value = "4"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            sQuery = String.Format(DbRes.GetString("Inserts06"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                ' Closed sets only Code and Name. Whatever U_OrderBy the reused object holds at
                ' this point is not assigned by this block.
                uTableContainerStatus.Code = "CL"
                uTableContainerStatus.Name = "Closed"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

            sQuery = String.Format(DbRes.GetString("Inserts07"))
            oRs.DoQuery(sQuery)
            If oRs.RecordCount = 0 Then
                uTableContainerStatus.Code = "C"
                uTableContainerStatus.Name = "Canceled"
                If uTableContainerStatus.Add <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription, , "Ok")
                End If
            End If

        Catch ex As Exception
            ' An exception stops the remaining statuses. Those already added stay, and the
            ' guards let the next run add the rest.
            GlobalFunctions.Util_GenErrorLog("InsertContainerStatus", ex)
        Finally
            Util_ReleaseObject(oRs)
            Util_ReleaseObject(uTableContainerStatus)
        End Try
    End Sub

    ''' <summary>
    ''' This seeds child table VALRABEX_APRTEX_SETUP2 of setup record "1" with 16 document form
    ''' types and their translated names, but only while the table is empty.
    ''' </summary>
    Public Sub SetupDocSettings()
        ' lsize is 15, so there are 16 rows (0 to 15) of two cells each. Adding a document
        ' means raising 16 and filling the next index.
        Const lsize = 16 - 1
        ' Each row has two cells: the form type under U_FormUID and the translated document name
        ' under U_Doc.
        Dim stRecords(lsize, 1) As clsManageUDOdata.stRecordLine
        Dim oMD As New clsManageUDOdata

        Try
            ' Check_Before_Insert gives False both when the table already has rows and when its
            ' own query fails, so in either case the seed is skipped without an error here.
            If Check_Before_Insert("@VALRABEX_APRTEX_SETUP2") = True Then
                stRecords(0, 0).FiedName = "U_FormUID"
                ' The form type is stored as text, not as a number.
                stRecords(0, 0).FieldValue = "149"
                stRecords(0, 1).FiedName = "U_Doc"
                stRecords(0, 1).FieldValue = Ftrans("salesquotation") 'Sales Quotation

                stRecords(1, 0).FiedName = "U_FormUID"
                ' Rows 0 to 6 are the sales documents, from the quotation at index 0 to the
                ' reserve invoice at index 6.
                stRecords(1, 0).FieldValue = "139"
                stRecords(1, 1).FiedName = "U_Doc"
                stRecords(1, 1).FieldValue = Ftrans("salesorder") 'Sales Order

                stRecords(2, 0).FiedName = "U_FormUID"
                stRecords(2, 0).FieldValue = "140"
                stRecords(2, 1).FiedName = "U_Doc"
                stRecords(2, 1).FieldValue = Ftrans("delivery") 'Delivery

                stRecords(3, 0).FiedName = "U_FormUID"
                stRecords(3, 0).FieldValue = "180"
                stRecords(3, 1).FiedName = "U_Doc"
                stRecords(3, 1).FieldValue = Ftrans("return") 'Return

                stRecords(4, 0).FiedName = "U_FormUID"
                stRecords(4, 0).FieldValue = "133"
                stRecords(4, 1).FiedName = "U_Doc"
                stRecords(4, 1).FieldValue = Ftrans("arinvoice") 'AR Invoice

                stRecords(5, 0).FiedName = "U_FormUID"
                stRecords(5, 0).FieldValue = "179"
                stRecords(5, 1).FiedName = "U_Doc"
                stRecords(5, 1).FieldValue = Ftrans("arcreditmemo") 'AR Credit Memo

                stRecords(6, 0).FiedName = "U_FormUID"
                ' The reserve invoice forms use five-digit types, 60091 for sales and 60092
                ' below for purchasing.
                stRecords(6, 0).FieldValue = "60091"
                stRecords(6, 1).FiedName = "U_Doc"
                stRecords(6, 1).FieldValue = Ftrans("arreserveinvoice") 'AR Reserve Invoice

                stRecords(7, 0).FiedName = "U_FormUID"
                ' The purchasing documents start at index 7 and run to the reserve invoice at
                ' index 12. The production documents fill 13 to 15.
                stRecords(7, 0).FieldValue = "142"
                stRecords(7, 1).FiedName = "U_Doc"
                stRecords(7, 1).FieldValue = Ftrans("purchaseorder") 'Purchase Order

                stRecords(8, 0).FiedName = "U_FormUID"
                stRecords(8, 0).FieldValue = "143"
                stRecords(8, 1).FiedName = "U_Doc"
                stRecords(8, 1).FieldValue = Ftrans("goodsreceiptpo") 'Goods Reception PO

                stRecords(9, 0).FiedName = "U_FormUID"
                stRecords(9, 0).FieldValue = "182"
                stRecords(9, 1).FiedName = "U_Doc"
                stRecords(9, 1).FieldValue = Ftrans("goodsreturn") 'Goods Return

                stRecords(10, 0).FiedName = "U_FormUID"
                stRecords(10, 0).FieldValue = "141"
                stRecords(10, 1).FiedName = "U_Doc"
                stRecords(10, 1).FieldValue = Ftrans("apinvoice") 'AP Invoice

                stRecords(11, 0).FiedName = "U_FormUID"
                stRecords(11, 0).FieldValue = "181"
                stRecords(11, 1).FiedName = "U_Doc"
                stRecords(11, 1).FieldValue = Ftrans("apcreditmemo") 'AP Credit Memo

                stRecords(12, 0).FiedName = "U_FormUID"
                stRecords(12, 0).FieldValue = "60092"
                stRecords(12, 1).FiedName = "U_Doc"
                stRecords(12, 1).FieldValue = Ftrans("apreserveinvoice") 'AP Reserve Invoice

                stRecords(13, 0).FiedName = "U_FormUID"
                ' The production documents use types 65211, 65214 and 65213, in the order
                ' order, receipt, issue.
                stRecords(13, 0).FieldValue = "65211"
                stRecords(13, 1).FiedName = "U_Doc"
                stRecords(13, 1).FieldValue = Ftrans("productionorder") ' production Order

                stRecords(14, 0).FiedName = "U_FormUID"
                stRecords(14, 0).FieldValue = "65214"
                stRecords(14, 1).FiedName = "U_Doc"
                stRecords(14, 1).FieldValue = Ftrans("recprod") ' Reception

                stRecords(15, 0).FiedName = "U_FormUID"
                stRecords(15, 0).FieldValue = "65213"
                stRecords(15, 1).FiedName = "U_Doc"
                stRecords(15, 1).FieldValue = Ftrans("issueprod") ' issue

                ' All 16 rows go in as one batch.
                oMD.AddUDORecordMasterDataLines("VALRABEX_APRTEX_SETUP", "1", "VALRABEX_APRTEX_SETUP2", stRecords, "Code")
                ' As in SetupMandatoryOITM, the helper is cleared only on the path that added the
                ' batch.
                oMD = Nothing
            End If

        Catch ex As Exception
            ' An exception stops the batch before or during the add, and it is logged and not
            ' rethrown.
            GlobalFunctions.Util_GenErrorLog("SetupDocSettings", ex)
        End Try
    End Sub

    ''' <summary>
    ''' UDT Crystal Report Setup
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetNextCode() As String
        ' This returns the Code column of Q57, formatted with the company database name. It
        ' returns "" on any error, and the callers then skip the add.
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim sQuery As String

        Try
            ' Unlike the two instruction-code helpers below, the recordset is created inside the
            ' Try here. A creation failure is logged and returns "" like any query error.
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            sQuery = String.Format(DbRes.GetString("Q57"), GlobalCompany.oCompany.CompanyDB)
            ' Q57 is read by the column name Code, so the query must name its result column that
            ' way.
            oRs.DoQuery(sQuery)
            ' It is called again before every add and never cached, so each new record uses
            ' the value current at that moment.
            Return CStr(oRs.Fields.Item("Code").Value)

        Catch ex As Exception
            ' The log name here differs from the method name, so search the log by this text.
            GlobalFunctions.Util_GenErrorLog("GetNextCode_CrystalReportSetup", ex)
            Return ""
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

    ''' <summary>
    ''' UDT Apparel Instructions Setup
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetNextInstructionCode() As String
        ' This returns Q340's first column as text, or String.Empty on error.
        Dim sQuery As String
        ' The recordset is created outside the Try, so a failure while creating it reaches the
        ' caller without being logged here.
        Dim oRs As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

        Try
            ' Q340 is formatted with the company database as {0}.
            sQuery = String.Format(DbRes.GetString("Q340"), GlobalCompany.oCompany.CompanyDB)
            oRs.DoQuery(sQuery)

            ' The first column is read by position, so the query's column order matters.
            Return oRs.Fields.Item(0).Value.ToString

        Catch ex As Exception
            ' The log entry uses the name GetLastInstructionCode.
            GlobalFunctions.Util_GenErrorLog("GetLastInstructionCode", ex)
            Return String.Empty
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

    ''' <summary>
    ''' UDT Apparel Instructions Setup
    ''' </summary>
    ''' <remarks></remarks>
    Private Function GetNextInstructionChartCode() As String
        ' This returns Q341's first column as text, or "" on error.
        Dim sQuery As String
        ' This has the same shape as GetNextInstructionCode, with Q341 in place of Q340 and a
        ' different log name.
        Dim oRs As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

        Try
            sQuery = String.Format(DbRes.GetString("Q341"), GlobalCompany.oCompany.CompanyDB)
            oRs.DoQuery(sQuery)

            ' ToString on the field value returns the query's result as text, so a numeric result
            ' comes back in its default string form.
            Return oRs.Fields.Item(0).Value.ToString

        Catch ex As Exception
            ' The log entry uses this method's name.
            GlobalFunctions.Util_GenErrorLog("GetNextInstructionChartCode", ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' This registers the Crystal reports as records of UDO VALRABEX_CRSETUP, each with its
    ''' parameter lines in child table VALRABEX_CRSETUPPAR. Each report is added only when no
    ''' row matches its WHERE text, so reruns add just the missing ones. An empty code from
    ''' GetNextCode skips both the header and its parameters.
    ''' </summary>
    Public Sub SetupMandatoryCRSetup()
        ' One helper instance writes every report header, every parameter list, and the Tech Pack
        ' Full rename.
        Dim oMD As New clsManageUDOdata
        ' udoCodeMD holds the code GetNextCode returned for the current report and is overwritten
        ' before each add. In the Tech Pack Full else-branch it holds the existing row's code
        ' instead.
        Dim udoCodeMD As String             'Code for MainData
        ' lanCode is 2 for the Spanish clients, 3 for the Portuguese clients and 1 otherwise.
        ' Only the value 2 changes anything below: it selects the _esp file names. Portuguese
        ' clients get the default files.
        Dim lanCode As Integer
        ' There is one header array of 1 row by 8 cells, reused by every report block below.
        ' Each block overwrites all eight cells, so nothing from the previous report carries
        ' over. A new block that skips a cell would inherit the last report's value for that
        ' field.
        Dim udoRecordLinesMD(0, 7) As clsManageUDOdata.stRecordLine
        ' IsRec holds the WHERE text for the current block's guard and is overwritten at the start
        ' of every block.
        Dim IsRec As String

        Try
            'Language Conversion Crystal, Alternative File
            Select Case SAPbouiCOM.Framework.Application.SBO_Application.Language
                ' All four Spanish variants map to 2. A client running ln_Spanish_La, for example,
                ' gets the _esp file names.
                Case SAPbouiCOM.BoLanguages.ln_Spanish_Ar, SAPbouiCOM.BoLanguages.ln_Spanish_Pa, SAPbouiCOM.BoLanguages.ln_Spanish, SAPbouiCOM.BoLanguages.ln_Spanish_La
                    lanCode = 2
                Case SAPbouiCOM.BoLanguages.ln_Portuguese, SAPbouiCOM.BoLanguages.ln_Portuguese_Br
                    lanCode = 3
                Case Else
                    lanCode = 1
            End Select

            'Styles Season
            IsRec = DbRes.GetString("Q30")
            ' IsRec is the raw WHERE text for the count on @VALRABEX_CRSETUP. The report is
            ' added only when that count is zero.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                ' The Spanish file names insert "_esp" before ".rpt". For example,
                ' ARModelsSeason.rpt becomes ARModelsSeason_esp.rpt.
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsSeason_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsSeason.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' Reports reached from a menu carry U_MenuUID, an empty U_FormUID and U_Type
                ' "2". Reports tied to a form carry U_FormUID, an empty menu and U_Type "1".
                ' Every block below follows this pairing.
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_STLBYSEAS"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The display name is translated once at seeding time and stored. A later
                ' language change does not rename it, except for Tech Pack Full.
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repstylesbyseas")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                ' Menu-launched reports leave U_IDMnuCtxt empty. Form-bound reports below fill
                ' it with a context menu caption.
                udoRecordLinesMD(0, 7).FieldValue = ""
                ' A code is requested only after the guard has passed and all eight header cells
                ' are set, so reports that already exist never ask GetNextCode for a code.
                udoCodeMD = GetNextCode()
                ' An empty code means GetNextCode failed, and then neither the header nor its
                ' parameter lines are written.
                If udoCodeMD <> "" Then
                    ' The header is written from all eight cells of udoRecordLinesMD under the
                    ' code just fetched.
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Each block declares its own parameter array inside the If, so it starts
                    ' empty. Its size is rows by 2 cells (U_ParName, U_ParDesc). Here (0, 1)
                    ' holds one parameter.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "season"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Season"
                    ' Parameter lines are written after the header because they are attached
                    ' to the code just used for the header.
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Styles Collection
            IsRec = DbRes.GetString("Q31")
            ' Q31 guards the collection report the same way Q30 guards the season report. The two
            ' blocks differ only in file name, menu UID, Name key and parameter.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsCollection_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsCollection.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' Menu UID VALRABEX_STLBYCOLL ties this report to its menu entry, and the form
                ' cell stays empty.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_STLBYCOLL"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repstylesbycoll")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' CollCode is this report's only parameter.
                    udoRecordLinesMD1(0, 0).FieldValue = "CollCode"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Collection Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Inventory Status w/o negative
            IsRec = DbRes.GetString("Q32")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "InventoryStatus_W_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "InventoryStatus_W_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REPINVSTATUS"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("inventorystatus")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' (7, 1) holds eight parameters, four from/to pairs: style, color, apparel
                    ' group and warehouse.
                    Dim udoRecordLinesMD1(7, 1) As clsManageUDOdata.stRecordLine
                    ' Each range takes two consecutive rows, From at the even index and To at the
                    ' odd index. ProdF at 0 pairs with ProdT at 1, and the warehouse pair ends the
                    ' list at 6 and 7.
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "GroupF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Apparel Group From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "GroupT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Apparel Group To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "WhseF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "WhseT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Warehouse To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Open to Sell Summarized w/o negative
            IsRec = DbRes.GetString("Q33")
            ' All the remaining report blocks follow the same pattern: the guard check, the
            ' eight header cells, a fresh code, and then the parameters if the report has any.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OpentoSell_Summarized_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "OpentoSell_Summarized_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' Menu UID VALRABEX_REP_OTSS differs from the detailed report's VALRABEX_REP_OTSD
                ' only in its last letter.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OTSS"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("opentosellsumarized")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' (11, 1) holds twelve parameters, six from/to pairs: style, color,
                    ' variable, warehouse, due date and customer.
                    Dim udoRecordLinesMD1(11, 1) As clsManageUDOdata.stRecordLine
                    ' Rows 0 to 3 repeat the style and color ranges of the Inventory Status
                    ' parameters, and rows 4 and 5 add the variable range.
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "VarF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Variable From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "VarT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Variable To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "WhseF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "WhseT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Warehouse To"
                    udoRecordLinesMD1(8, 0).FiedName = "U_ParName"
                    ' DateF and DateT are described as due dates here, while Material Requirement
                    ' and other reports use the same names for a plain date range.
                    udoRecordLinesMD1(8, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(8, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(8, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(9, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(9, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(9, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(9, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(10, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(10, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(10, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(10, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(11, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(11, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(11, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(11, 1).FieldValue = "Customer To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Open to Sell Detailed w/o negative
            IsRec = DbRes.GetString("Q34")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OpentoSell_Detailed_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "OpentoSell_Detailed_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OTSD"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("opentoselldetail")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' This uses the same twelve-parameter layout as the summarized Open to
                    ' Sell report, with the same names in the same order.
                    Dim udoRecordLinesMD1(11, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "VarF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Variable From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "VarT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Variable To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "WhseF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "WhseT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Warehouse To"
                    udoRecordLinesMD1(8, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(8, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(8, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(8, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(9, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(9, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(9, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(9, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(10, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(10, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(10, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(10, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(11, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(11, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(11, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(11, 1).FieldValue = "Customer To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Order Line Item Opened
            IsRec = DbRes.GetString("Q35")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_REP_OLI is this report's menu. The detailed and by-account variants
                ' below use the same UID with D and A appended.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OLI"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("orderlnitem")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' There are twelve parameters here as well, but rows 6 and 7 are a sales
                    ' order range (SONF/SONT) instead of a warehouse range.
                    Dim udoRecordLinesMD1(11, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "VarF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Variable From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "VarT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Variable To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "SONF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Sales Order From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "SONT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Sales Order To"
                    udoRecordLinesMD1(8, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(8, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(8, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(8, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(9, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(9, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(9, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(9, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(10, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(10, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(10, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(10, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(11, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(11, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(11, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(11, 1).FieldValue = "Customer To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Order Line Item Opened Detailed
            IsRec = DbRes.GetString("Q36")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_Detailed_N_esp.rpt"
                Else
                    ' OrderLine_Detailed_N.rpt and OrderLine_Detailed_ByAccount_N.rpt share a base
                    ' name, and each has its own guard, Q36 and Q37.
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_Detailed_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OLID"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("orderlnitemdetail")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' This repeats the parameter list of the Order Line Item report, including
                    ' the sales order range.
                    Dim udoRecordLinesMD1(11, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "VarF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Variable From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "VarT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Variable To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "SONF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Sales Order From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "SONT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Sales Order To"
                    udoRecordLinesMD1(8, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(8, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(8, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(8, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(9, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(9, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(9, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(9, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(10, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(10, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(10, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(10, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(11, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(11, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(11, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(11, 1).FieldValue = "Customer To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Order Line Item By Account
            IsRec = DbRes.GetString("Q37")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_Detailed_ByAccount_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "OrderLine_Detailed_ByAccount_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OLIA"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("orderlnitembyaccount")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' This is again the twelve-parameter order line layout, with the sales
                    ' order range at rows 6 and 7.
                    Dim udoRecordLinesMD1(11, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "VarF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Variable From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "VarT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Variable To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "SONF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Sales Order From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "SONT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Sales Order To"
                    udoRecordLinesMD1(8, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(8, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(8, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(8, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(9, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(9, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(9, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(9, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(10, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(10, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(10, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(10, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(11, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(11, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(11, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(11, 1).FieldValue = "Customer To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Open Production Orders
            IsRec = DbRes.GetString("Q38")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "OpenProdOrders_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "OpenProdOrders_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_REP_OPENPORD is this report's menu, and the form cell is empty.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_OPENPORD"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("reportopenprodord")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Eight parameters: style, production order, due date and posting date,
                    ' each as a from/to pair.
                    Dim udoRecordLinesMD1(7, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    ' DocF and DocT name the production order range here. The status and material
                    ' reports use cuttic_from and cuttic_to for their production order range.
                    udoRecordLinesMD1(2, 0).FieldValue = "DocF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Production Order From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "DocT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Production Order  To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    ' DDateF/DDateT and PDateF/PDateT keep the due date and posting date ranges
                    ' apart by their first letter.
                    udoRecordLinesMD1(4, 0).FieldValue = "DDateF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Doc Due Date From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "DDateT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Doc Due Date To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "PDateF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Posting Date From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "PDateT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Posting Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Production Status By Operation
            IsRec = DbRes.GetString("Q39")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    ' The _N_T suffix is part of the file name in both language variants, with
                    ' _esp added after it for Spanish.
                    udoRecordLinesMD(0, 0).FieldValue = "ProductionStatus_ByOperation_N_T_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ProductionStatus_ByOperation_N_T.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_PSBO"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The repprodstatus key is also the first half of the Name of the Production by
                ' Operation Date report further down.
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repprodstatus")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Two parameters give the production order range under the names
                    ' cuttic_from and cuttic_to.
                    Dim udoRecordLinesMD1(1, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "cuttic_from"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Production Order From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "cuttic_to"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Production Order To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'PDC Registry By Employee
            IsRec = DbRes.GetString("Q40")
            ' The PDC registry reports use date_from/date_to for the date range, not the
            ' DateF/DateT names used elsewhere.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "PDCRegistry_ByEmployee_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "PDCRegistry_ByEmployee_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_REP_PDCREGBE is this report's menu. The detailed registry below uses
                ' the same UID with a trailing D.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_PDCREGBE"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("pdcregbyemp")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Four parameters give a date range and an employee range.
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    ' Rows 0 and 1 are the date range and rows 2 and 3 the employee range. The
                    ' same four names are used by the detailed registry and the PDC performance
                    ' report.
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "date_from"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "date_to"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Date To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "empid_from"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Employee From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "empid_to"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Employee To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If


            'PDC Registry By Employee, Operation, Description
            IsRec = DbRes.GetString("Q41")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "PDCRegistry_ByEmployee_Detailed_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "PDCRegistry_ByEmployee_Detailed_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_PDCREGBED"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("pdcregbyempd")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' This uses the same four parameters as the employee report: date_from,
                    ' date_to, empid_from and empid_to.
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "date_from"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "date_to"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Date To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "empid_from"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Employee From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "empid_to"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Employee To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If


            'Material Requirement By Distribution Rule and Production Order
            IsRec = DbRes.GetString("Q42")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Material_Req_By_DistRule_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Material_Req_By_DistRule_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_MRBDR"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("matreqbydistrule")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' This uses the same cuttic_from/cuttic_to production order range as the
                    ' production status report.
                    Dim udoRecordLinesMD1(1, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "cuttic_from"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Production Order From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "cuttic_to"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Production Order To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Cost Sheet
            IsRec = DbRes.GetString("Q43")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CostSheet_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CostSheet_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' This is bound to form VALRABEX_BOM instead of a menu, so the type is "1" and
                ' the menu UID is empty.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_BOM"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The name is the fixed prefix "BOM " followed by the translated cost sheet
                ' text. The context caption stays fixed English.
                udoRecordLinesMD(0, 5).FieldValue = "BOM " & Ftrans("costsheet")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "BOM Cost Sheet"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Two parameters are needed: the item code and the price list.
                    Dim udoRecordLinesMD1(1, 1) As clsManageUDOdata.stRecordLine
                    ' There are two rows of two cells, (0, *) for item_code and (1, *) for
                    ' price_list, so the array is declared (1, 1).
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "item_code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Item Code"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "price_list"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Price List"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Cost Sheet from Model
            IsRec = DbRes.GetString("Q44")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ModelCostSheet_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ModelCostSheet_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_COST_SHEET is a different form from the BOM cost sheet's VALRABEX_BOM,
                ' so the two cost sheet reports attach to different forms.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_COST_SHEET"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The Name here is the plain translated text, without the "BOM " prefix the other
                ' cost sheet carries.
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("costsheet")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Cost Sheet"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, cscode, selects the cost sheet.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "cscode"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Cost Sheet Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Tech Pack Full
            IsRec = String.Format(DbRes.GetString("Q45"), "Techpack_N_esp.rpt", "Techpack_N.rpt")
            ' Q45 is filled with both the Spanish and the default file name, so the check
            ' matches either variant. A company seeded under one client language is not seeded
            ' again when the language changes.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' Tech Pack Full, Compressed and Best all bind to form VALRABEX_MODEL with the
                ' caption "Tech Pack". Only the file name and the translated Name tell them
                ' apart.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MODEL"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("techpackfull")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Tech Pack"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' prod_code is the only parameter, and the compressed and best tech packs use
                    ' the same one.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "prod_code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            Else
                ' This runs when a Tech Pack Full row already exists, whichever language file
                ' it points to. Only its Name is rewritten, with the text for the current
                ' language, on every run. The stored report file name is left as it was.
                Dim oRs8 As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
                ' GetTechPackFullCode is filled with the same two file names, in the same order,
                ' as the Q45 guard for this block.
                Dim sQuery8 As String = String.Format(DbRes.GetString("GetTechPackFullCode"), "Techpack_N_esp.rpt", "Techpack_N.rpt")
                oRs8.DoQuery(sQuery8)
                ' This is the code of the existing row, read from the first column.
                udoCodeMD = CStr(oRs8.Fields.Item(0).Value)
                ' The recordset is released as soon as the code has been read, before the update
                ' call.
                Util_ReleaseObject(oRs8)

                ' This is a single-cell array holding only the Name field.
                ' UpdateUDORecordMasterData gets nothing else to change on the existing
                ' record.
                Dim udoRecordLinesMD1(0, 0) As clsManageUDOdata.stRecordLine
                udoRecordLinesMD1(0, 0).FiedName = "Name"
                udoRecordLinesMD1(0, 0).FieldValue = Ftrans("techpackfull")
                ' The rename goes through the same helper as the adds, keyed by the existing
                ' record's code.
                oMD.UpdateUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD1)
            End If

            'Bar Code Printing
            IsRec = DbRes.GetString("Q46")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ProdBarCode_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ProdBarCode_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_MANU_ORDER hosts both the bar code report and the cut ticket added
                ' after it in this same guarded branch.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MANU_ORDER"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("barcodeprinting")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Bar Code Printing"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' cuttic is the production order number here. The cut ticket below names the
                    ' same value doc_num.
                    udoRecordLinesMD1(0, 0).FieldValue = "cuttic"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Production Order Number"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
                ' The cut ticket report is added inside the bar code guard. Its own presence
                ' is never checked, so it is only registered when the bar code report is
                ' missing. If the bar code row exists and the cut ticket row does not, the cut
                ' ticket is not added again.
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CutTicket_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CutTicket_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MANU_ORDER"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The cut ticket's Name uses the productionorder key, the same key
                ' SetupDocSettings uses for the production order document.
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("productionorder")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Production Order"
                ' A second code is fetched after the bar code header was added. The two adds
                ' only get distinct keys if GetNextCode returns a new value once the first
                ' record exists.
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "doc_num"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Production Order Number"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Critical Path Overview
            IsRec = DbRes.GetString("Q47")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CriticalPathOverview_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CriticalPathOverview.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' Critical Path Overview binds to form VALRABEX_DIAGCPOVERV. The report version
                ' below uses menu VALRABEX_DIAGCPOVERVR, the same UID with a trailing R.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_DIAGCPOVERV"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("criticalpathoverview")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Critical Path Overview"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    ' Critical Path Overview gets a header only, with no parameter lines.
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                End If
            End If

            'Critical Path Overview Report
            IsRec = DbRes.GetString("Q48")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CriticalPathOverviewReport_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CriticalPathOverviewReport_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_DIAGCPOVERVR"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("criticalpathoverviewrep")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "model"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Model"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Material Requirement
            IsRec = DbRes.GetString("Q49")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "MaterialRequirements_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "MaterialRequirements_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_PARAMMR"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("materialrequeriment")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Eight parameters: raw material product, raw material warehouse, customer
                    ' and date, each as a from/to pair.
                    Dim udoRecordLinesMD1(7, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' The first two ranges carry an RM suffix, ProdRMF/ProdRMT and
                    ' WhseRMF/WhseRMT, which keeps them apart from the plain ProdF and WhseF names
                    ' of other reports.
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdRMF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Product Row Material From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdRMT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Product Row Material To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "WhseRMF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Warehouse Raw Material From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "WhseRMT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Warehouse Raw Material To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "CustF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Customer From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "CustT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Customer To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Range Plan
            IsRec = DbRes.GetString("Q50")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "RangePlan_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "RangePlan_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_RANGEP is the form. The context caption below is the same fixed text as
                ' the Name.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_RANGEP"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' This Name is fixed English text and not passed through Ftrans.
                udoRecordLinesMD(0, 5).FieldValue = "Range Plan"
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Range Plan"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "rangecode"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Range Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Report Sales Analysis
            IsRec = DbRes.GetString("Q51")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "AS_Report_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "AS_Report.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_ABCMReport is this report's menu. The ranking and by-field variants use
                ' VALRABEX_ABCMRepSER and VALRABEX_ABCMReportBy.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_ABCMReport"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The three sales analysis reports all store the same fixed Name. They differ
                ' in file name and menu UID.
                udoRecordLinesMD(0, 5).FieldValue = "Report Sales Analysis"
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Four parameters, each stored with the same text as its name and
                    ' description.
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' Query is the first of four parameters. The ranking report below leaves it
                    ' out and keeps Top, TypeFilter and Value.
                    udoRecordLinesMD1(0, 0).FieldValue = "Query"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Query"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "Top"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Top"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "TypeFilter"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Type Filter"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "Value"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Value"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Report Sales Analysis Ranking Style, Image, Variable
            IsRec = DbRes.GetString("Q52")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "AS_SE_RANKING_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "AS_SE_RANKING.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_ABCMRepSER"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = "Report Sales Analysis"
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Three parameters: Top, TypeFilter and Value.
                    Dim udoRecordLinesMD1(2, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Top"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Top"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "TypeFilter"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Type Filter"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "Value"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Value"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Report Sales Analysis by Field
            IsRec = DbRes.GetString("Q53")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "AS_Report_BY_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "AS_Report_BY.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_ABCMReportBy"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = "Report Sales Analysis"
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Seven parameters. The names are stored with the same casing as written,
                    ' including lowercase "query" at the end.
                    Dim udoRecordLinesMD1(6, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Top"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Top"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "TypeFilter"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    ' Here TypeFilter's description is stored without the space used by the other
                    ' two sales analysis reports.
                    udoRecordLinesMD1(1, 1).FieldValue = "TypeFilter"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "Value"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Value"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "By"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "By"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "Join"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Join"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "Descrip"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Descrip"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "query"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "query"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Production Send Out
            IsRec = String.Format(DbRes.GetString("Q1475"), GlobalCompany.oCompany.CompanyDB)
            ' This WHERE text is formatted with the company database name as {0}, unlike the
            ' plain predicates above. The Planning, Production by Operation Date, Size
            ' Equivalence and Variable Equivalence checks do the same.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "SendOut_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "SendOut_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_SEND_OPER is this report's form. The send out operation report further
                ' down binds to a different form, VALRABEX_SO_STATUSREP.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_SEND_OPER"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("sendout")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "SendOut Operation"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, code, selects the send out record.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Send Out Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Production PDC
            IsRec = String.Format(DbRes.GetString("Q1474"), GlobalCompany.oCompany.CompanyDB)
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Prod_Data_Coll_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Prod_Data_Coll_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_PROD_DATACOL is the form, with the fixed caption "PDC".
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_PROD_DATACOL"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("pdcname")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "PDC"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, code, selects the production data collection record.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' The lowercase name code is also the single parameter of Send Out and
                    ' Planning, and only the descriptions tell them apart.
                    udoRecordLinesMD1(0, 0).FieldValue = "code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "PDC Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Planning
            IsRec = String.Format(DbRes.GetString("CRSetup01"), GlobalCompany.oCompany.CompanyDB)
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "PlanningReport_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "PlanningReport_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_PLANNING"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("PlanningTitle")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Planning Report"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Planning Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Production by Operation Date
            IsRec = String.Format(DbRes.GetString("CRSetup02"), GlobalCompany.oCompany.CompanyDB)
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ProductionbyOperationDate_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ProductionbyOperationDate_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_OPER_REPORT"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                ' The name joins two translated texts with "-".
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repprodstatus") & "-" & Ftrans("date")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Four parameters: a production date range (datefrom/dateto) and an
                    ' employee range (empfrom/empto).
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' datefrom/dateto and empfrom/empto have no underscores, unlike date_from and
                    ' empid_from of the PDC reports.
                    udoRecordLinesMD1(0, 0).FieldValue = "datefrom"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Production Date From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "dateto"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Production Date To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "empfrom"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Employee From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "empto"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Employee To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Size Equivalece
            IsRec = String.Format(DbRes.GetString("CRSetup03"), GlobalCompany.oCompany.CompanyDB)
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "SizeEquivalece_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "SizeEquivalece.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_SIZEEQUIV"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("sizeequivalencetitle")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Size Equivalence"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' scale is this report's only parameter.
                    udoRecordLinesMD1(0, 0).FieldValue = "scale"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Scale"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Variable Equivalence
            IsRec = String.Format(DbRes.GetString("CRSetup04"), GlobalCompany.oCompany.CompanyDB)
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "VariableEquivalence_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "VariableEquivalence.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_VAREQUIV"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("varequivalencetitle")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Variable Equivalence"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' appgroup is this report's only parameter.
                    udoRecordLinesMD1(0, 0).FieldValue = "appgroup"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Apparel Group"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Inventory Status per Bin
            IsRec = String.Format(DbRes.GetString("crsetpInvStatusbin"))
            ' String.Format is called with no arguments, so this resource text must hold no
            ' {n} placeholder, or FormatException ends the whole method. The same applies to
            ' the FOA and UPC label checks.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "InventoryStatus_Bin_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "InventoryStatus_Bin_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' This menu UID is the same one stored for the Inventory Status report above,
                ' so both rows point at one menu entry.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REPINVSTATUS"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("inventorystatusbin")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Six parameters: style, color and warehouse ranges.
                    Dim udoRecordLinesMD1(5, 1) As clsManageUDOdata.stRecordLine
                    ' The six rows are the Inventory Status list without the apparel group range:
                    ' style, color, and then warehouse at indexes 4 and 5, where the full report
                    ' has the warehouse at 6 and 7.
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "ColorF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Color From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "ColorT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Color To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "WhseF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "WhseT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Warehouse To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Forward Order Avaiable Report
            IsRec = String.Format(DbRes.GetString("crsetpFOA"))
            ' The Forward Order Available report is reached from its own menu entry and has no
            ' form.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ForwardOrderAvailableReport_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ForwardOrderAvailableReport_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_FOAREPORT"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("foareport")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Six parameters: style, warehouse and date ranges.
                    Dim udoRecordLinesMD1(5, 1) As clsManageUDOdata.stRecordLine
                    ' The rows are a style range, a warehouse range and then a plain date range
                    ' under DateF and DateT.
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "ProdF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "ProdT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "WhseF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "WhseT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Warehouse To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Shipment - UPC LAbels
            IsRec = String.Format(DbRes.GetString("crsetpinsertupclabel"))
            ' The UPC label report is registered here even when InsertUPCLabelsApparelReport
            ' has not run. Nothing orders the two methods.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CR_print_labels_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CR_print_labels.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_UPCLABELS"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("upclabels")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    ' The UPC label report gets a header only, with no parameter lines.
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                End If
            End If

            'Styles by Style Group
            IsRec = DbRes.GetString("WhereSByPrdGroupCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsStyleGroup_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsStyleGroup.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' The three style reports added from here on follow the season and collection
                ' reports, with menus VALRABEX_STLBYSGROUP, VALRABEX_STLBYBRAND and
                ' VALRABEX_STLBYDIV.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_STLBYSGROUP"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repstylesbysgroup")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter selects the style group.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "SGroup"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style Group"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Styles by Brand
            IsRec = DbRes.GetString("WhereSByBrandCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsBrand_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsBrand.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_STLBYBRAND"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repstylesbybrand")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, Brand, used as both name and description.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Brand"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Brand"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Styles by Division
            IsRec = DbRes.GetString("WhereSByDivisionCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsDivision_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "ARModelsDivision.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_STLBYDIV"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("repstylesbydivision")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, Division, used as both name and description.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Division"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Division"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Moodboard
            IsRec = DbRes.GetString("WhereMoodboardCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Moodboad_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Moodboad.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MOODBOARD"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("moodboard")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Moodboard"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, MBCode, selects the moodboard.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "MBCode"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Moodboard Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Shipment - Print Container
            IsRec = DbRes.GetString("WherePrintContainerCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment_container_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment_container.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_CNTM is the container form. Its single parameter Dockey has the same
                ' name as the customer order status report's parameter.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_CNTM"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("PrintContainer")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "PrintContainer"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, Dockey, selects the container.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Dockey"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Container Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Tech Pack Compressed
            IsRec = String.Format(DbRes.GetString("Q45"), "Techpack_Compressed_esp.rpt", "Techpack_Compressed.rpt")
            ' The same Q45 template as Tech Pack Full is filled with this report's two file
            ' names, so either language variant counts as present.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_Compressed_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_Compressed.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MODEL"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("techpackcompressed")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Tech Pack"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "prod_code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Tech Pack Best
            IsRec = String.Format(DbRes.GetString("Q45"), "Techpack_Best_esp.rpt", "Techpack_Best.rpt")
            ' Q45 is filled again with this report's pair of names, which keeps the three tech
            ' pack checks independent of each other.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_Best_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Techpack_Best.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_MODEL"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("techpackbest")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Tech Pack"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "prod_code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Style Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Production Stock Cost Report
            IsRec = DbRes.GetString("whereprodstockcostreportCRSetup")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    ' The Spanish and default names differ by more than the _esp suffix here.
                    udoRecordLinesMD(0, 0).FieldValue = "Cost_production_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Cost_production_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_PCOST_R is this report's menu, and the form cell is empty.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_PCOST_R"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("productionstockcostreport")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Four parameters: a date range and a warehouse range under the names
                    ' WhsCode and WhsCodeTo.
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Date To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "WhsCode"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Warehouse From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "WhsCodeTo"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Warehouse To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'New version cost sheet
            IsRec = DbRes.GetString("whereproductioncostingsummaryCRSetup")
            ' This registers the production costing summary against form
            ' VALRABEX_PROD_COST_SUM.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Production_Costing_Summary_N_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Production_Costing_Summary_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_PROD_COST_SUM"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("productioncostingsummary")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                ' This context caption is translated, unlike the fixed English captions of the
                ' other form-bound reports.
                udoRecordLinesMD(0, 7).FieldValue = Ftrans("productioncostingsummary")
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, DocEntry, identifies the document.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "DocEntry"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Doc Entry"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'PDC by employee performence
            IsRec = DbRes.GetString("wherePDCByEmployeePerformance")
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "PDC_ByEmployee_Performence_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "PDC_ByEmployee_Performence.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = ""
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                ' VALRABEX_REP_PDCBEPERF is a third PDC menu, next to PDCREGBE and PDCREGBED.
                udoRecordLinesMD(0, 2).FieldValue = "VALRABEX_REP_PDCBEPERF"
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "2"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("pdcbyempperformance")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' These are the same four parameters as the two PDC registry reports.
                    Dim udoRecordLinesMD1(3, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "date_from"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "date_to"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Date To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "empid_from"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Employee From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "empid_to"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Employee To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Send out Operation 
            IsRec = DbRes.GetString("wheresendoutoperationCRSetup")
            ' The send out operation report binds to form VALRABEX_SO_STATUSREP.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "SendOutOperation_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "SendOutOperation.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_SO_STATUSREP"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("sendoutoperationreport")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                ' The caption is the translated text, as for the production costing summary.
                udoRecordLinesMD(0, 7).FieldValue = Ftrans("sendoutoperationreport")
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Six parameters: card code, style and date ranges.
                    Dim udoRecordLinesMD1(5, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' CardCodeF/CardCodeT and StyleF/StyleT are names of their own here. Other
                    ' reports call the style range ProdF/ProdT.
                    udoRecordLinesMD1(0, 0).FieldValue = "CardCodeF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Card Code From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "CardCodeT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Card Code To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "StyleF"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Style From"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "StyleT"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Style To"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "DateF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Date From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "DateT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Customer Order Status Report
            IsRec = String.Format(DbRes.GetString("CheckIfReportCustOrdStatusExists"), "CustomerOrderStatus_esp.rpt", "CustomerOrderStatus.rpt")
            ' This check is filled with both file names, so either language variant counts as
            ' present.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "CustomerOrderStatus_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "CustomerOrderStatus.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' VALRABEX_CUSTSTAT is the form, with a fixed English caption.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_CUSTSTAT"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("CustOrdStatusReport")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "Customer Order Status Report"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, Dockey, identifies the document.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "Dockey"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Doc Key"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Shipment Status Report Summarized
            IsRec = DbRes.GetString("WhereShipmetStatusReportS")
            ' WhereShipmetStatusReportS is read without String.Format, so its text is used exactly
            ' as stored.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    ' The file names contain a space, which is stored as written.
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment Status_Summary_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment Status_Summary.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                ' The summarized and detailed shipment status reports both bind to form
                ' VALRABEX_SH_STATUSREP.
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_SH_STATUSREP"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("shipmentstatusreportsummarized")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' Eight parameters: supplier range, shipment, status, order number range
                    ' and container delivery date range.
                    Dim udoRecordLinesMD1(7, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' Shipment and Status are single values, not ranges. The other six rows form
                    ' three from/to pairs.
                    udoRecordLinesMD1(0, 0).FieldValue = "SupplierF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Supplier From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "SupplierT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Supplier To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "Shipment"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Shipment"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "Status"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Status"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "POF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Order No From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "POT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Order No To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "CntDlvF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Container Delv. Date From "
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "CntDlvT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Container Delv. Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If


            'Shipment Status Report Detailed
            IsRec = DbRes.GetString("WhereShipmetStatusReportD")
            ' The detailed report repeats the summarized one's form, type and parameters. Only the
            ' guard, the file name and the Name key differ.
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment Status_Detailed_esp.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Shipment Status_Detailed.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_SH_STATUSREP"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("shipmentstatusreportdetailed")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = ""
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    Dim udoRecordLinesMD1(7, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(0, 0).FieldValue = "SupplierF"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Supplier From"
                    udoRecordLinesMD1(1, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(1, 0).FieldValue = "SupplierT"
                    udoRecordLinesMD1(1, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(1, 1).FieldValue = "Supplier To"
                    udoRecordLinesMD1(2, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(2, 0).FieldValue = "Shipment"
                    udoRecordLinesMD1(2, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(2, 1).FieldValue = "Shipment"
                    udoRecordLinesMD1(3, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(3, 0).FieldValue = "Status"
                    udoRecordLinesMD1(3, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(3, 1).FieldValue = "Status"
                    udoRecordLinesMD1(4, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(4, 0).FieldValue = "POF"
                    udoRecordLinesMD1(4, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(4, 1).FieldValue = "Order No From"
                    udoRecordLinesMD1(5, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(5, 0).FieldValue = "POT"
                    udoRecordLinesMD1(5, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(5, 1).FieldValue = "Order No To"
                    udoRecordLinesMD1(6, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(6, 0).FieldValue = "CntDlvF"
                    udoRecordLinesMD1(6, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(6, 1).FieldValue = "Container Delv. Date From "
                    udoRecordLinesMD1(7, 0).FiedName = "U_ParName"
                    udoRecordLinesMD1(7, 0).FieldValue = "CntDlvT"
                    udoRecordLinesMD1(7, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(7, 1).FieldValue = "Container Delv. Date To"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

            'Fashion Book
            IsRec = DbRes.GetString("WherePrintFashionCRSetup1")
            ' This registers the fashion book against form VALRABEX_FBOOK, with caption
            ' "PrintFBook".
            If Check_Row_Before_Insert("@VALRABEX_CRSETUP", IsRec) = True Then
                udoRecordLinesMD(0, 0).FiedName = "U_Report"
                If lanCode = 2 Then
                    ' Both branches store Fashion_Book_N.rpt, so the client language makes no
                    ' difference for this report.
                    udoRecordLinesMD(0, 0).FieldValue = "Fashion_Book_N.rpt"
                Else
                    udoRecordLinesMD(0, 0).FieldValue = "Fashion_Book_N.rpt"
                End If
                udoRecordLinesMD(0, 1).FiedName = "U_FormUID"
                udoRecordLinesMD(0, 1).FieldValue = "VALRABEX_FBOOK"
                udoRecordLinesMD(0, 2).FiedName = "U_MenuUID"
                udoRecordLinesMD(0, 2).FieldValue = ""
                udoRecordLinesMD(0, 3).FiedName = "U_Active"
                udoRecordLinesMD(0, 3).FieldValue = "Y"
                udoRecordLinesMD(0, 4).FiedName = "U_Type"
                udoRecordLinesMD(0, 4).FieldValue = "1"
                udoRecordLinesMD(0, 5).FiedName = "Name"
                udoRecordLinesMD(0, 5).FieldValue = Ftrans("PrintFBook")
                udoRecordLinesMD(0, 6).FiedName = "U_ApparelRep"
                udoRecordLinesMD(0, 6).FieldValue = "Y"
                udoRecordLinesMD(0, 7).FiedName = "U_IDMnuCtxt"
                udoRecordLinesMD(0, 7).FieldValue = "PrintFBook"
                udoCodeMD = GetNextCode()
                If udoCodeMD <> "" Then
                    oMD.AddUDORecordMasterData("VALRABEX_CRSETUP", udoCodeMD, udoRecordLinesMD)
                    ' A single parameter, Code, selects the fashion book.
                    Dim udoRecordLinesMD1(0, 1) As clsManageUDOdata.stRecordLine
                    udoRecordLinesMD1(0, 0).FiedName = "U_ParName"
                    ' Code is written with a capital C here, unlike the lowercase code of Send
                    ' Out, PDC and Planning.
                    udoRecordLinesMD1(0, 0).FieldValue = "Code"
                    udoRecordLinesMD1(0, 1).FiedName = "U_ParDesc"
                    udoRecordLinesMD1(0, 1).FieldValue = "Fashion Code"
                    oMD.AddUDORecordMasterDataLines("VALRABEX_CRSETUP", udoCodeMD, "VALRABEX_CRSETUPPAR", udoRecordLinesMD1, "Code")
                End If
            End If

        Catch ex As Exception
            ' An exception stops all remaining blocks. Reports already added stay in place,
            ' and because each block is guarded, the next run adds only the rest.
            GlobalFunctions.Util_GenErrorLog("SetupMandatoryCRSetup", ex)
        Finally
            ' This releases the UDO helper after all reports, whether the method ended
            ' normally or through the Catch.
            oMD = Nothing
        End Try
    End Sub

#End Region

End Class
