' Writes container numbers and ship dates from the container shipment screens onto sales or
' purchase order lines through the DI API, and keeps that screen's quantity progress display in
' step. ShowLandedCostByContainer reads the selected container row of the shipped-container form
' and the header DocEntry of the container form, then opens the landed-cost-by-container form with
' both keys. UpdateQtyStatus compares the quantity of the selected block row with the sum of the
' planned rows. The two UpdateXXLinesDeliveryDate functions each change one order line.
' ProcessGlobal walks every block row in one batch, matches each to a saved row for its date, and
' can split, reduce or close lines when the setting read through GetScalar is "Y".
Imports System.Globalization
Imports VALRABEX.ATFunctions
Imports VALRABEX.Globals
Imports VALRABEX.Utilities
Imports VALRABEX.GlobalFunctions
Imports SAPbouiCOM

Partial Public Class clsContainer



#Region "For Screen container Shipped - VALRABEX_CNTSLP"


#Region "Containerized products - VALRABEX_CNTM"
#End Region

    ''' <summary>
    ''' Menu handler that opens the landed cost view for one container. It needs a selected row in
    ''' matrix "4" of VALRABEX_CNTSLP and an open VALRABEX_CNTM form. On an empty selection it exits
    ''' without doing anything.
    ''' </summary>
    Public Sub ShowLandedCostByContainer(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oFormcntm As SAPbouiCOM.Form = Nothing
        Dim Matrix As SAPbouiCOM.Matrix = Nothing
        Dim cntr As Integer = 0
        Dim rowtoUpdate As Integer = -1
        Dim cntnrDocEntry As Integer = -1
        Try
            ' Both forms are looked up by their unique IDs. If either one is not open, the lookup
            ' throws and the Catch below logs the error.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oFormcntm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            'matrix gets values to be updated
            Matrix0 = oForm.Items.Item("4").Specific
            rowtoUpdate = Matrix0.GetNextSelectedRow
            If rowtoUpdate = -1 Then
                Exit Sub
            End If
            ' In update mode the screen has unsaved edits, so the menu is refused and bubbleEvent
            ' is set to False to stop further handling. The other early exits leave bubbleEvent
            ' unchanged.
            If oForm.Mode = BoFormMode.fm_UPDATE_MODE Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & _
                                  Ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Short, _
                                  SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                bubbleEvent = False
                Exit Sub
            End If

            ' The cell text is converted to the Integer cntnrDocEntry. A cell holding -1 ends the
            ' handler, and text that is not a number throws and is logged.
            cntnrDocEntry = Matrix0.GetCellSpecific("CntnrNum", rowtoUpdate).Value.ToString
            If cntnrDocEntry = -1 Then
                Exit Sub
            End If


            ' The form is shown before LoadData, so it is already on screen when its data is
            ' filled from the header DocEntry and the container key.
            Dim frmAllocate As New VALRABEX.Shipment.frmLandedByContainer
            frmAllocate.Show()
            ' The header's DocEntry comes from row 0 of the container data source on the
            ' VALRABEX_CNTM form.
            frmAllocate.LoadData(oFormcntm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim, cntnrDocEntry.ToString.Trim)
            Exit Sub

        Catch ex As Exception
            ' Errors are logged under the method name and not passed on, so the menu event goes on
            ' with bubbleEvent as it was.
            Util_GenErrorLog("ShowLandedCostByContainer", ex)
        Finally
            oForm = Nothing
            oFormcntm = Nothing
        End Try
    End Sub
#End Region

#Region "Containerized Shipment Planning: ShowContainerShipPlan "
    Enum LandedCostAllocationByEnumType
        F
        C
        Q
        W
        V
        A
    End Enum
#Region "Container Shipment Plan Form Use"
    ''' <summary>
    ''' Refreshes the two progress fields SYS_65 and SYS_66 on VALRABEX_CNTSLP. It stores the form
    ''' in the shared oForm field. No value is assigned to the function result.
    ''' </summary>
    Public Function UpdateQtyStatus()
        Dim sysQty As Double = 0.0, blockQty As Double = 0.0
        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
        Try
            'update Qty status progress bar:
            Dim Matrix = CType(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)
            ' The scan runs from the last row upward and stops at the first selected row it meets.
            ' With several rows selected, the bottom one is used. Quantities are parsed with the
            ' invariant culture, so the cell text must use "." as the decimal point.
            For row As Integer = Matrix.RowCount To 1 Step -1
                If Matrix.IsRowSelected(row) Then
                    blockQty = Convert.ToDouble(Matrix.GetCellSpecific("Quantity1", row).Value, CultureInfo.InvariantCulture) + Convert.ToDouble(Matrix.GetCellSpecific("Quantity2", row).Value, CultureInfo.InvariantCulture)
                    Exit For
                End If

            Next
            ' With no selected row, or a selected row totalling zero, both fields keep their old
            ' values. This also keeps the percentage below from dividing by zero.
            If blockQty > 0.0 Then
                Matrix = CType(oForm.Items.Item("15").Specific, SAPbouiCOM.Matrix)
                ' Every row of matrix "15" counts towards sysQty, whether or not it is selected.
                For row As Integer = Matrix.RowCount To 1 Step -1
                    sysQty = sysQty + Convert.ToDouble(Matrix.GetCellSpecific("Quantity", row).Value, CultureInfo.InvariantCulture)
                Next
                oForm.DataSources.UserDataSources.Item("SYS_65").ValueEx = sysQty
                ' Example: Quantity1 150 plus Quantity2 50 gives blockQty 200. Matrix "15" rows of
                ' 30 and 20 give sysQty 50, so SYS_66 is 25.
                oForm.DataSources.UserDataSources.Item("SYS_66").ValueEx = (sysQty / blockQty) * 100
            End If
        Catch ex As Exception
            Util_GenErrorLog("UpdateQtyStatus", ex)
        Finally

            sysQty = 0.0
            blockQty = 0.0
        End Try
    End Function
    ''' <summary>
    ''' Writes the container number and ship date onto one purchase order line, chosen by its
    ''' LineNum. DelvDate is text in the form yyyyMMdd. It returns False only when the DI Update
    ''' fails or an exception occurs. It returns True when the order is not found or no line
    ''' matches, in which case nothing is written.
    ''' </summary>
    Public Function UpdatePOLinesDeliveryDate(ByVal DocEntry As String, ByVal LineNo As String, ByVal DelvDate As String, ByVal CntnrNum As String) As Boolean
        Dim ret As Integer = Nothing
        Dim errMsg As String = Nothing
        Dim oBP As SAPbobsCOM.Documents = Nothing
        Dim i As Integer = Nothing
        Try
            oBP = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
            If oBP.GetByKey((Convert.ToInt32(DocEntry))) Then
                'update document row with container number
                For i = 0 To (oBP.Lines.Count - 1)
                    oBP.Lines.SetCurrentLine(i)
                    ' Lines are matched on their LineNum, not on their position in the collection.
                    ' After deletions the two can differ, so the loop walks every position.
                    If oBP.Lines.LineNum = Convert.ToInt32(LineNo) Then
                        oBP.Lines.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = CntnrNum
                        ' A date that does not parse in yyyyMMdd form is ignored. The container
                        ' number is still saved, and the line's ship date stays as it was.
                        Try
                            oBP.Lines.ShipDate = DateTime.ParseExact(DelvDate, "yyyyMMdd", CultureInfo.InvariantCulture)
                        Catch ex As Exception
                        End Try
                        ' Update runs right after the first matching line and the function exits,
                        ' so at most one line changes per call.
                        ret = oBP.Update()
                        If ret <> 0 Then
                            errMsg = GlobalCompany.oCompany.GetLastErrorDescription
                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & errMsg, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                            UpdatePOLinesDeliveryDate = False
                            Exit Function
                        Else
                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Purchase Order Delivery date Updated on Base Document at " & LineNo, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                            UpdatePOLinesDeliveryDate = True
                            Exit Function
                        End If
                    End If
                Next

            End If
            ' Reached when GetByKey finds no order or no line has that LineNum. The caller cannot
            ' tell this case from a real update.
            UpdatePOLinesDeliveryDate = True
            Exit Function
        Catch ex As Exception
            Util_GenErrorLog("updatePOLinesDeliveryDate", ex)
            UpdatePOLinesDeliveryDate = False
            Exit Function
        Finally
            oBP = Nothing
            ret = Nothing
            errMsg = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Same line update as UpdatePOLinesDeliveryDate, but the date comes as a DateTime and doctype
    ''' chooses the document. "17" loads a sales order, and any other value loads a purchase order.
    ''' </summary>
    Public Function UpdateSOLinesDeliveryDate(ByVal DocEntry As String, ByVal LineNo As String, ByVal CntnrNum As String, ByVal DelvDate As DateTime, ByVal doctype As String) As Boolean
        Dim ret As Integer = Nothing
        Dim errMsg As String = Nothing
        Dim oOrder As SAPbobsCOM.Documents = Nothing
        Dim i As Integer = Nothing
        Dim errdesc As String
        Try
            If doctype = "17" Then
                oOrder = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oOrders)
            Else
                oOrder = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
            End If
            If oOrder.GetByKey((Convert.ToInt32(DocEntry))) Then
                'update document row with container number
                For i = 0 To (oOrder.Lines.Count - 1)
                    oOrder.Lines.SetCurrentLine(i)
                    If oOrder.Lines.LineNum = Convert.ToInt32(LineNo) Then
                        oOrder.Lines.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = CntnrNum
                        ' A failure when setting the ship date is caught and kept in errdesc, so
                        ' the container number is still written by the Update that follows.
                        Try
                            If DelvDate.ToString() <> "" Then
                                oOrder.Lines.ShipDate = DelvDate
                            End If
                        Catch ex As Exception
                            errdesc = ex.Message
                        End Try
                        ret = oOrder.Update()
                        If ret <> 0 Then
                            errMsg = GlobalCompany.oCompany.GetLastErrorDescription
                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & errMsg, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                            UpdateSOLinesDeliveryDate = False
                            Exit Function
                        Else
                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Order Delivery date Updated on Base Document Line at " & LineNo, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                            UpdateSOLinesDeliveryDate = True
                            Exit Function
                        End If
                    End If
                Next

            End If
            UpdateSOLinesDeliveryDate = True
            Exit Function
        Catch ex As Exception
            Util_GenErrorLog("UpdateSOLinesDeliveryDate", ex)
            UpdateSOLinesDeliveryDate = False
            Exit Function
        Finally
            oOrder = Nothing
            ret = Nothing
            errMsg = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Batch update run on the form named by gForm. Each row of DT_4 with a container number is
    ''' written to its order line as "&lt;U_Shipment&gt;-&lt;CntnrNum&gt;", with the date of the
    ''' first DT_1 row that has the same container number. It stops at the first failed Update and
    ''' returns False. Rows handled before that point have already been saved by their own Update
    ''' calls.
    ''' </summary>
    Public Function ProcessGlobal() As Boolean
        Dim dtBlock As SAPbouiCOM.DataTable = Nothing
        Dim dtSaved As SAPbouiCOM.DataTable = Nothing
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim lineToClose As Integer = -1
        Dim ValrabexDate As DateTime = Nothing
        Dim ret As Integer = Nothing
        Dim errMsg As String = Nothing
        Dim oOrder As SAPbobsCOM.Documents = Nothing
        Dim cntnrid As String = Nothing
        Dim docType As String = Nothing
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)
            dtBlock = oForm.DataSources.DataTables.Item("DT_4")
            dtSaved = oForm.DataSources.DataTables.Item("DT_1")
            ' U_ObjType and U_Shipment are read from row 0 of the VALRABEX_CNTM header. An empty
            ' object type ends the batch with True and changes no orders.
            docType = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
            If String.IsNullOrEmpty(docType) Then
                ProcessGlobal = True
                Exit Function
            End If
            cntnrid = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Shipment", 0).ToString.Trim
            ' An empty block table is also a success with nothing to do.
            If dtBlock.Rows.Count = 0 Then
                ProcessGlobal = True
                Exit Function
            End If
            'update Orders:
            'update purchase or delivery order line numbers according to newly saved data, using lineToClose
            For rowM As Integer = 0 To dtBlock.Rows.Count - 1
                ' The first saved row with the same container number gives the date. With no
                ' match, ValrabexDate stays empty and no ship date is written.
                ValrabexDate = Nothing
                For row As Integer = 0 To dtSaved.Rows.Count - 1
                    If dtSaved.GetValue("CntnrNum", row) = dtBlock.GetValue("CntnrNum", rowM) Then
                        ValrabexDate = dtSaved.GetValue("DelvDate", row)
                        Exit For
                    End If
                Next
                ' Block rows with a blank container number are skipped whole: no order load and no
                ' Update.
                If (dtBlock.GetValue("CntnrNum", rowM) <> "") Then
                    If docType = "17" Then
                        oOrder = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oOrders)
                    Else
                        oOrder = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
                    End If
                    ' When GetByKey fails, Continue For moves on to the next row without calling
                    ' Update.
                    If oOrder.GetByKey(dtBlock.GetValue("DocEntry", rowM)) Then
                        ' The line whose own LineNum equals the block's LineNum is searched for.
                        ' The container number and date are written only when it is found.
                        j = SetCurrentLineByLineNum(oOrder, Convert.ToInt32(dtBlock.GetValue("LineNum", rowM)))
                        If oOrder.Lines.LineNum = Convert.ToInt32(dtBlock.GetValue("LineNum", rowM)) Then
                            ' Example: U_Shipment "S10" and CntnrNum "3" give "S10-3".
                            oOrder.Lines.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = cntnrid & "-" & dtBlock.GetValue("CntnrNum", rowM)
                            Try
                                If ValrabexDate <> DateTime.MinValue Then
                                    oOrder.Lines.ShipDate = ValrabexDate
                                End If
                            Catch ex As Exception
                                errMsg = ex.Message
                            End Try
                        End If
                        'check if reduce qty here:
                        If GetScalar(String.Format(DbRes.GetString("Container27"))) = "Y" Then
                            'Validate if quantity can be brake into 2 Rows before adding container number
                            If Not CheckNsplitBaseDocument(oOrder, j, dtBlock.GetValue("Quantity", rowM)) Then
                                ProcessGlobal = False
                                Exit Function
                            End If
                            'Validate if Base Order has enough Stock for partial delivery
                            If Not CheckReduceQBaseDocument(oOrder, j, dtBlock.GetValue("Quantity", rowM), dtBlock.GetValue("ItemCode", rowM), lineToClose) Then
                                ProcessGlobal = False
                                Exit Function
                            End If
                        End If
                    Else
                        Continue For
                    End If
                    ' This Update is reached for every block row with a container number whose
                    ' order was found by GetByKey above.
                    ret = oOrder.Update()
                    If ret <> 0 Then
                        errMsg = GlobalCompany.oCompany.GetLastErrorDescription
                        SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Updating Order " & errMsg, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                        ProcessGlobal = False
                        Exit Function
                    Else
                        ' A positive lineToClose is taken as the index of a line to close. The order
                        ' is reloaded first because the previous Update changed it. The close goes
                        ' in a second Update only after the first succeeds. Index 0 is never
                        ' closed here, and lineToClose is reset so the next block row does not close
                        ' it again.
                        If lineToClose > 0 Then
                            ' lineToClose starts at -1. Within this method it is otherwise only
                            ' reset, so a positive value can only come through the
                            ' CheckReduceQBaseDocument call it is passed to.
                            If oOrder.GetByKey(dtBlock.GetValue("DocEntry", rowM)) Then
                                oOrder.Lines.SetCurrentLine(lineToClose)
                                oOrder.Lines.LineStatus = SAPbobsCOM.BoStatus.bost_Close
                                ret = oOrder.Update()
                                If ret <> 0 Then
                                    errMsg = GlobalCompany.oCompany.GetLastErrorDescription
                                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Updating Order " & errMsg, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                                    ProcessGlobal = False
                                    Exit Function
                                Else
                                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Order Updated ", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                                    lineToClose = -1
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ProcessGlobal = True


        Catch ex As Exception
            ' The error is logged under the name "ProcessDeliverydate" and not "ProcessGlobal", so
            ' search the log for that name.
            Util_GenErrorLog("ProcessDeliverydate", ex)
            ProcessGlobal = False
        Finally
        End Try
    End Function
#End Region

#End Region

End Class
