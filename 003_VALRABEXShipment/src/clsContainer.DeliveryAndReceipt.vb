' Creates SAP Business One documents for the container selected on the container form: sales
' deliveries based on sales orders, and goods receipt POs based on purchase orders. Both methods
' follow the same path. They read the shipment DocEntry from the VALRABEX_CNTM form and the
' container number from the selected matrix row. They then run resource queries that return one
' row per business partner, and build and add one document per row, each inside its own DI API
' transaction. After the receipts, a flag query can start the landed-cost step.
Imports System.Globalization
Imports VALRABEX.Globals

Partial Public Class clsContainer

#Region "--DeliveryNotes InfoPath--"
    ''' <summary>
    ''' Returns True once every delivery for the selected container was added. It returns False if
    ''' the matrix is empty, the form is not in OK mode, or any document or step fails.
    ''' </summary>
    Public Function AddDeliveryNotes() As Boolean
        Const oModule As String = "AddDeliveryNotes"
        '**************************************
        Dim _result As Boolean
        Dim lRetCode As Integer
        Dim sErrMsg, Container_No, ShipNo As String
        Dim Rows As Integer = 0
        Dim oDoc As SAPbobsCOM.Documents
        Dim oRs, oRs2, oRs3, oRs4, oRsCurr As SAPbobsCOM.Recordset
        Dim oForm, oFormCNTM As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDocLine As SAPbobsCOM.Document_Lines
        Dim oPkg As SAPbobsCOM.DocumentPackages
        Dim oLoteLine As SAPbobsCOM.DocumentPackageItems
        Dim Sqlstr, Local_Currency As String
        Dim oBoBo As SAPbobsCOM.SBObob
        '**************************************

        Try

            ' Both forms are looked up by UID. An error from either lookup falls into the Catch
            ' block and the method returns False.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)
            oFormCNTM = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oDoc = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oDeliveryNotes)
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRs2 = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRs3 = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)


            oRs4 = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            oMatrix = oForm.Items.Item("4").Specific

            ' With no matrix rows there is no container to read, so no document, transaction or
            ' currency lookup is started.
            If oMatrix.RowCount = 0 Then
                Return False
            End If

            oBoBo = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge)

            ' Deliveries are always posted in the company's local currency, which is taken from
            ' the first field of the recordset that SBObob returns.
            oRsCurr = oBoBo.GetLocalCurrency

            Local_Currency = oRsCurr.Fields.Item(0).Value.ToString

            oRsCurr = Nothing

            oMatrix = oForm.Items.Item("4").Specific

            ' The shipment key is the DocEntry of the first row of the header data source on the
            ' container form.
            ShipNo = oFormCNTM.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)

            ' The matrix row numbers start at 1 and the DataTable rows start at 0, so selecting
            ' matrix row 3 reads CntnrNum from DT_1 row 2.
            Container_No = oForm.DataSources.DataTables.Item("DT_1").GetValue("CntnrNum", oMatrix.GetNextSelectedRow(0, 0) - 1)

            ' Documents are created only in OK mode, meaning the form has no unsaved edits, so the
            ' queries see the stored shipment data.
            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then

                ' Single quotes are doubled before being placed into the SQL text, so a value such
                ' as A'1 becomes A''1 inside the literal.
                oRs.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container07"), Replace(ShipNo, "'", "''"), Replace(Container_No, "'", "''")))
                If Not oRs.EoF Then

                    Do While Not oRs.EoF()

                        ' Each business partner row gets its own transaction and a fresh Documents
                        ' object, so one failed delivery does not undo deliveries already
                        ' committed in earlier iterations.
                        GlobalCompany.oCompany.StartTransaction()
                        oDoc = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oDeliveryNotes)
                        Rows = 0

                        oDoc.CardCode = oRs.Fields.Item("CardCode").Value

                        oDoc.UserFields.Fields.Item("U_VALRABEX_SHPCNO").Value = ShipNo
                        oDoc.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = Container_No
                        oDoc.DocCurrency = Local_Currency
                        oDoc.Comments = " Based in Shipment No " & ShipNo & " - Container No " & Container_No

                        ' The line query is filtered by shipment, container and the current row's
                        ' CardCode, so each delivery holds only that customer's items.
                        oRs2.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container08"), Replace(ShipNo, "'", "''"), Replace(Container_No, "'", "''"), Replace(oRs.Fields.Item("CardCode").Value.ToString, "'", "''")))

                        If Not oRs2.EoF Then
                            oDocLine = oDoc.Lines
                            Do While Not oRs2.EoF

                                ' The Lines collection already has one empty line, so Add is
                                ' called only from the second row on. For example, three rows lead
                                ' to two Add calls and three lines.
                                If Rows > 0 Then oDocLine.Add()
                                oDocLine.ItemCode = oRs2.Fields.Item("U_ItemCode").Value.ToString
                                oDocLine.Quantity = Convert.ToDouble(oRs2.Fields.Item("U_Quantity").Value.ToString(), CultureInfo.InvariantCulture)
                                oDocLine.BaseEntry = oRs2.Fields.Item("U_BaseEntry").Value.ToString()
                                oDocLine.BaseLine = oRs2.Fields.Item("U_BaseLine").Value.ToString()
                                ' Each line is tied to the sales order line named by U_BaseEntry
                                ' and U_BaseLine, so the delivery draws down the open quantity of
                                ' that order.
                                oDocLine.BaseType = SAPbobsCOM.BoObjectTypes.oOrders

                                oRs2.MoveNext()
                                Rows = Rows + 1

                            Loop
                        End If

                        ' The counter is reused for package items and must restart, or the first
                        ' item would call Add and leave the existing package item line empty.
                        Rows = 0

                        Sqlstr = String.Format(GlobalObjects.DbRes.GetString("Container09"), Replace(ShipNo, "'", "''"), Replace(Container_No, "'", "''"), Replace(oRs.Fields.Item("CardCode").Value.ToString, "'", "''"))
                        oRs3.DoQuery(Sqlstr)

                        oPkg = oDoc.Packages

                        ' Package number, type and weight unit come from the first row only. Every
                        ' row of this query then becomes an item of that one package.
                        If Not oRs3.EoF Then
                            oPkg.Number = oRs3.Fields.Item("U_PackageNum").Value.ToString
                            oPkg.Type = oRs3.Fields.Item("PkgType").Value.ToString
                            If Not String.IsNullOrEmpty(oRs3.Fields.Item("U_WeightUnit").Value) Then
                                oPkg.Units = oRs3.Fields.Item("U_WeightUnit").Value
                            End If

                            oLoteLine = oPkg.Items
                            Do While Not oRs3.EoF
                                If Rows > 0 Then oLoteLine.Add()

                                oLoteLine.ItemCode = oRs3.Fields.Item("U_ItemCode").Value.ToString()
                                oLoteLine.Quantity = Convert.ToDouble(oRs3.Fields.Item("U_Quantity").Value.ToString(), CultureInfo.InvariantCulture)

                                ' An empty unit text is skipped, so the package item keeps
                                ' whatever unit the DI API assigns by default.
                                If oRs3.Fields.Item("U_unitMsr").Value.ToString() <> "" Then
                                    oLoteLine.UnitsOfMeasurement = oRs3.Fields.Item("U_unitMsr").Value
                                End If

                                oRs3.MoveNext()
                                Rows = Rows + 1

                            Loop
                        End If

                        ' A nonzero result rolls back this delivery and returns False at once.
                        ' Deliveries committed for earlier partners stay in place.
                        lRetCode = oDoc.Add()

                        If lRetCode <> 0 Then
                            sErrMsg = GlobalCompany.oCompany.GetLastErrorDescription

                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & sErrMsg, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)

                            If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)
                            Return False
                        Else
                            If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_Commit)
                        End If

                        ' The cursor moves only after a successful commit, so the next loop pass
                        ' builds the next partner's delivery.
                        oRs.MoveNext()
                    Loop

                End If

                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Delivery Inserted ", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

                _result = True
            Else
                _result = False
            End If

        Catch ex As Exception
            ' Any exception is logged and shown, and an open transaction is rolled back, so a
            ' half-built document is never committed.
            GlobalFunctions.Util_GenErrorLog(oModule, ex, Nothing, Nothing, True)

            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ex.Message, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)

            If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)
            _result = False
        Finally

            ' Release Forms Objects
            oFormCNTM = Nothing
            oDoc = Nothing
            oDocLine = Nothing
            oPkg = Nothing
            oLoteLine = Nothing
            oRs = Nothing
            oRs2 = Nothing
            oRs3 = Nothing
            oForm = Nothing
            GlobalFunctions.Util_ReleaseObject(oDoc)
            GlobalFunctions.Util_ReleaseObject(oPkg)
            GlobalFunctions.Util_ReleaseObject(oLoteLine)
        End Try

        Return _result
        '**************************************
    End Function
#End Region

#Region "--Container GRPO--"
    ''' <summary>
    ''' Creates one goods receipt PO per vendor row for the selected container. If the last add
    ''' succeeds and the flag query returns Y, it also calls AddContainerLandedCost.
    ''' </summary>
    Public Function AddContainerGRPO()
        '**************************************
        Const oModule As String = "AddContainerGRPO"
        '**************************************
        Dim lRetCode As Integer
        Dim oDocLine As SAPbobsCOM.Document_Lines
        Dim sErrMsg, Container_No, ShipNo As String
        Dim oForm, oFormCNTM As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDoc, oDocPO As SAPbobsCOM.Documents
        Dim oRs, oRs2, oRs3 As SAPbobsCOM.Recordset
        Dim oRsCurr As SAPbobsCOM.Recordset
        Dim Local_Currency As String
        Dim oBoBo As SAPbobsCOM.SBObob

        Try

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)
            oFormCNTM = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oDoc = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseDeliveryNotes)
            oDocPO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRs2 = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRs3 = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            oMatrix = oForm.Items.Item("4").Specific

            If oMatrix.RowCount = 0 Then
                Return False
            End If

            oBoBo = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge)

            oRsCurr = oBoBo.GetLocalCurrency

            Local_Currency = oRsCurr.Fields.Item(0).Value.ToString

            oRsCurr = Nothing

            oMatrix = oForm.Items.Item("4").Specific

            ShipNo = oFormCNTM.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)

            ' The container is chosen the same way as for deliveries: the selected matrix row
            ' minus one gives the DT_1 row index.
            Container_No = oForm.DataSources.DataTables.Item("DT_1").GetValue("CntnrNum", oMatrix.GetNextSelectedRow(0, 0) - 1)

            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then

                ' The Container10 result supplies CardCode and DocCur for each receipt, unlike
                ' deliveries, which use the local currency.
                oRs.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container10"), Replace(ShipNo, "'", "''"), Replace(Container_No, "'", "''")))

                If Not oRs.EoF Then

                    Do While Not oRs.EoF()

                        GlobalCompany.oCompany.StartTransaction()

                        oDoc = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseDeliveryNotes)

                        oDoc.CardCode = oRs.Fields.Item("CardCode").Value

                        oDoc.UserFields.Fields.Item("U_VALRABEX_SHPCNO").Value = ShipNo
                        oDoc.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = Container_No

                        ' Each receipt takes its currency from its query row, so receipts for
                        ' different vendors can carry different currencies.
                        oDoc.DocCurrency = oRs.Fields.Item("DocCur").Value.ToString

                        oDoc.Comments = " Based in Shipment No " & ShipNo & " - Container No " & Container_No

                        oRs2.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container11"), Replace(ShipNo, "'", "''"), Replace(Container_No, "'", "''"), Replace(oRs.Fields.Item("CardCode").Value.ToString, "'", "''")))

                        If Not oRs2.EoF Then
                            oDocLine = oDoc.Lines
                            Do While Not oRs2.EoF

                                oDocLine.ItemCode = oRs2.Fields.Item("U_ItemCode").Value.ToString
                                oDocLine.Quantity = Convert.ToDouble(oRs2.Fields.Item("U_Quantity").Value.ToString(), CultureInfo.InvariantCulture)
                                ' CInt requires the base entry and line values to be integer text.
                                ' Anything else raises an error that ends in the Catch block.
                                oDocLine.BaseEntry = CInt(oRs2.Fields.Item("U_BaseEntry").Value.ToString())
                                oDocLine.BaseLine = CInt(oRs2.Fields.Item("U_BaseLine").Value.ToString())
                                oDocLine.BaseType = SAPbobsCOM.BoObjectTypes.oPurchaseOrders
                                ' Add is called after every row, so the collection always ends
                                ' with one more line than there are query rows.
                                oDocLine.Add()

                                oRs2.MoveNext()
                            Loop
                        End If


                        ' Moving the cursor before Add has no effect on the document, because oDoc
                        ' is already filled from the current row.
                        oRs.MoveNext()

                        lRetCode = oDoc.Add()

                        ' A failed receipt is rolled back and the loop continues with the next
                        ' vendor. The commit below then finds no transaction open and does
                        ' nothing.
                        If lRetCode <> 0 Then

                            sErrMsg = GlobalCompany.oCompany.GetLastErrorDescription

                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & sErrMsg, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                            If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)

                        End If

                        If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_Commit)

                    Loop
                End If

                ' Only the last document's return code is checked here, so the success message and
                ' landed-cost step depend on the final vendor's receipt.
                If lRetCode = 0 Then

                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Goods Receipt PO Inserted ", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

                    ' Landed costs are created only when the Container28 scalar query returns
                    ' exactly Y.
                    If GlobalFunctions.GetScalar(String.Format(GlobalObjects.DbRes.GetString("Container28")), Nothing) = "Y" Then AddContainerLandedCost()

                End If

                oDoc = Nothing
                ' Once the loop finishes in OK mode, True is returned whether or not any single
                ' receipt failed.
                Return True
            Else
                Return False
            End If



        Catch ex As Exception

            GlobalFunctions.Util_GenErrorLog(oModule, ex, Nothing, Nothing, True)

            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ex.Message, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)

            ' As with deliveries, any open transaction is rolled back before returning False.
            If GlobalCompany.oCompany.InTransaction Then GlobalCompany.oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)

            Return False

        Finally

            ' Release Forms Objects
            oFormCNTM = Nothing
            oDoc = Nothing
            oDocLine = Nothing
            oRs = Nothing
            oRs2 = Nothing
            oRs3 = Nothing
            oForm = Nothing

        End Try
        '**************************************
    End Function
#End Region


End Class
