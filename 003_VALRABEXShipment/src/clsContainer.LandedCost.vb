Imports System.Data.OleDb
Imports System.Text
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainer


#Region "Landed Cost"

    ''' <summary>
    ''' Builds one landed cost document through the landed costs service for the container selected
    ''' in matrix "4" of the current form. Item lines link to goods receipt PO lines, and cost lines
    ''' come from the shipment's costs. Errors raised before the inner Try are not caught here: they
    ''' reach the caller after Finally clears the references.
    ''' </summary>
    Public Sub AddContainerLandedCost()
        Dim oForm As SAPbouiCOM.Form
        Dim oResForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim ocontainerno As String
        Dim ResDocentry As String
        Dim oDocument As SAPbobsCOM.Documents
        Dim oLandedCostService As SAPbobsCOM.LandedCostsService
        Dim oLandedCost As SAPbobsCOM.LandedCost
        Dim oLandedCostLines As SAPbobsCOM.LandedCost_CostLine
        Dim oLandedCostItmLines As SAPbobsCOM.LandedCost_ItemLine
        Dim LCDocEntry As Long = 0
        Dim oLandedCostParms As SAPbobsCOM.LandedCostParams
        Dim oRset1, oCostRs As SAPbobsCOM.Recordset
        Dim oLocalCurrency As String

        Try
            oForm = SBO_Application.Forms.Item(gForm)
            oResForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oMatrix = oForm.Items.Item("4").Specific

            ' With no rows in the matrix there is nothing to select, so the method ends before any
            ' query runs.
            If oMatrix.RowCount = 0 Then Exit Sub
            ' The shipment key is read from row 0 of the header data source on the open
            ' VALRABEX_CNTM form. That form must be open, or Forms.Item throws.
            ResDocentry = oResForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)
            ' GetNextSelectedRow gives the 1-based matrix row of the first selected line, and
            ' subtracting 1 turns it into a DT_1 index. For example, selected row 3 reads DT_1 row
            ' 2.
            ocontainerno = oForm.DataSources.DataTables.Item("DT_1").GetValue("CntnrNum", oMatrix.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder) - 1)

            ' The Container29 query, built from the shipment key and the container number, decides
            ' whether to go on. A result of "N" or an empty result stops here with the message to
            ' create the Goods Receipt PO first.
            If GetScalar(String.Format(DbRes.GetString("Container29"), ResDocentry, ocontainerno), Nothing) = "N" Or GetScalar(String.Format(DbRes.GetString("Container29"), ResDocentry, ocontainerno), Nothing) = "" Then
                SBO_Application.StatusBar.SetText("Shipment - First Create the Goods Receipt PO", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If

            ' The service object and its empty LandedCost data interface are filled below and
            ' passed to AddLandedCost.
            oLandedCostService = oCompany.GetCompanyService.GetBusinessService(SAPbobsCOM.ServiceTypes.LandedCostsService)
            oLandedCost = oLandedCostService.GetDataInterface(SAPbobsCOM.LandedCostsServiceDataInterfaces.lcsLandedCost)

            Dim oSBOBob As SAPbobsCOM.SBObob
            Dim oResult As SAPbobsCOM.Recordset
            Dim oCurr As String
            ' The company's local currency is read from the first field of the bridge recordset
            ' and later becomes the document currency.
            oSBOBob = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge)
            oResult = oSBOBob.GetLocalCurrency()
            oCurr = oResult.Fields.Item(0).Value.ToString()
            oResult = Nothing
            oRset1 = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oCostRs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            ' Item and cost lines are added only while the form is in OK mode.
            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                oLandedCost.DocumentCurrency = oCurr


                ' Each row of Container30 for this shipment and container becomes one item line.
                ' The line points at a goods receipt PO through its DocEntry and LineNum.
                oRset1.DoQuery(String.Format(DbRes.GetString("Container30"), ResDocentry, ocontainerno))
                If oRset1.EoF = False Then
                    While (oRset1.EoF = False)
                        oLandedCostItmLines = oLandedCost.LandedCost_ItemLines.Add()
                        oLandedCostItmLines.BaseDocumentType = SAPbobsCOM.LandedCostBaseDocumentTypeEnum.asGoodsReceiptPO
                        oLandedCostItmLines.BaseEntry = oRset1.Fields.Item("DocEntry").Value
                        oLandedCostItmLines.BaseLine = oRset1.Fields.Item("LineNum").Value
                        oRset1.MoveNext()
                    End While
                End If


                ' Container31 is filtered by the shipment key alone, so every cost line belongs to
                ' the whole shipment and not to the selected container.
                oCostRs.DoQuery(String.Format(DbRes.GetString("Container31"), ResDocentry))
                If oCostRs.EoF = False Then
                    While (oCostRs.EoF = False)
                        oLandedCostLines = oLandedCost.LandedCost_CostLines.Add()
                        oLandedCostLines.LandedCostCode = oCostRs.Fields.Item("U_Code").Value
                        ' The invariant culture reads the stored amount with "." as the decimal
                        ' point, whatever the user's locale.
                        oLandedCostLines.amount = Convert.ToDouble(oCostRs.Fields.Item("U_CostSum").Value, System.Globalization.CultureInfo.InvariantCulture)
                        ' The one-letter U_OhType code is turned into an allocation method by
                        ' Landedcost, for example "W" gives allocation by weight.
                        oLandedCostLines.AllocationBy = Landedcost(oCostRs.Fields.Item("U_OhType").Value)


                        oCostRs.MoveNext()
                    End While
                End If

            End If

            ' The params interface fetched here is replaced by the object AddLandedCost returns,
            ' which carries the new document number.
            oLandedCostParms = oLandedCostService.GetDataInterface(SAPbobsCOM.LandedCostsServiceDataInterfaces.lcsLandedCostParams)

            ' A failed add is logged and shown in a message box, and is not passed on to the
            ' caller.
            Try
                oLandedCostParms = oLandedCostService.AddLandedCost(oLandedCost)
                LCDocEntry = oLandedCostParms.LandedCostNumber
                SBO_Application.StatusBar.SetText("Shipment - Landed Cost No -" + LCDocEntry.ToString + " is Created", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

            Catch ex As Exception
                Util_GenErrorLog("AddContainerLandedCost", ex,,, True)
                MsgBox(ex.Message)
            End Try

        Finally
            ' The COM references are released whether the add succeeded, failed or was skipped.
            oResForm = Nothing
            oDocument = Nothing
            oLandedCostService = Nothing
            oLandedCost = Nothing
            oLandedCostItmLines = Nothing
            oLandedCostLines = Nothing
            oLandedCostParms = Nothing
            LCDocEntry = Nothing
            oRset1 = Nothing
            oCostRs = Nothing
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills the landed cost screen through the UI, once for each goods receipt PO of the selected
    ''' container that has no landed cost yet. Declared without a return type, it returns False when
    ''' the matrix is empty and Nothing on every other path.
    ''' </summary>
    Public Function AddManualLandedCost()
        Dim oForm, oResForm, oDocument As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMat As SAPbouiCOM.Matrix
        Dim ocontainerno As String
        Dim ResDocentry As String
        Dim i As Integer
        Dim strSQL As String
        Dim oCostReader As Object = Nothing
        Dim oCombobox As SAPbouiCOM.ComboBox
        Dim oEditText As SAPbouiCOM.EditText
        Dim oItem As SAPbouiCOM.Item
        Dim oColumn As SAPbouiCOM.Column
        Dim oCell As SAPbouiCOM.Cell
        Dim oCheckbox As SAPbouiCOM.CheckBoxColumn
        Dim MyTestRs, oRset1, oCostRs As SAPbobsCOM.Recordset
        Dim oLocalCurrency As String
        Dim oSBOBob As SAPbobsCOM.SBObob

        Try

            oForm = SBO_Application.Forms.Item(gForm)
            oResForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oMatrix = oForm.Items.Item("4").Specific
            If oMatrix.RowCount = 0 Then Return False
            ResDocentry = oResForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)
            ocontainerno = oForm.DataSources.DataTables.Item("DT_1").GetValue("CntnrNum", oMatrix.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder) - 1)

            ' Uses the same Container29 gate as AddContainerLandedCost, so both need the Goods
            ' Receipt PO to exist first.
            If GetScalar(String.Format(DbRes.GetString("Container29"), ResDocentry, ocontainerno), Nothing) = "N" Or GetScalar(String.Format(DbRes.GetString("Container29"), ResDocentry, ocontainerno), Nothing) = "" Then
                SBO_Application.StatusBar.SetText("Shipment - First Create the Goods Receipt PO", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Function
            End If

            Dim oResult As SAPbobsCOM.Recordset
            oSBOBob = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge)
            oResult = oSBOBob.GetLocalCurrency()
            oLocalCurrency = oResult.Fields.Item(0).Value.ToString()
            oResult = Nothing
            oRset1 = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then

                ' Container30_1 gives the goods receipt POs of this shipment and container, with
                ' DocEntry and CardCode for each.
                oRset1.DoQuery(String.Format(DbRes.GetString("Container30_1"), ResDocentry, ocontainerno))
                If oRset1.EoF = False Then
                    While (oRset1.EoF = False)

                        ' An empty Container32 result for the GRPO means it gets a new landed cost
                        ' entry. Any other result only shows the warning below, and the loop goes
                        ' on to the next GRPO.
                        If CStr(GetScalar(String.Format(DbRes.GetString("Container32"), oRset1.Fields.Item("DocEntry").Value), Nothing)) = "" Then
                            ' Menu 2310 opens a form that becomes the active form. ActiveForm is
                            ' read again after each UI action, so the next step works on whatever
                            ' form is then in front.
                            SBO_Application.ActivateMenuItem("2310")
                            oDocument = SBO_Application.Forms.ActiveForm
                            oEditText = oDocument.Items.Item("3").Specific
                            oDocument.Freeze(True)
                            ' Item "3" gets the GRPO's CardCode, and the combo "10000104" gets its
                            ' first entry by index.
                            oEditText.Value = oRset1.Fields.Item("CardCode").Value
                            oItem = oDocument.Items.Item("10000104")
                            oCombobox = oItem.Specific
                            oCombobox.Select(0, SAPbouiCOM.BoSearchKey.psk_Index)
                            oDocument = SBO_Application.Forms.ActiveForm
                            oDocument.Freeze(True)
                            oEditText = oDocument.Items.Item("6").Specific
                            ' Item "6" gets the GRPO's document number, which GetDocumentNum
                            ' derives from the OPDN DocEntry.
                            oEditText.Value = GetDocumentNum("OPDN", oRset1.Fields.Item("DocEntry").Value)
                            oDocument.Freeze(False)
                            oDocument.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                            oDocument = SBO_Application.Forms.ActiveForm
                            ' Clicking item "53" shows matrix "54", whose rows are then matched
                            ' against the shipment's costs.
                            oDocument.Items.Item("53").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                            oMat = oDocument.Items.Item("54").Specific
                            strSQL = String.Format(DbRes.GetString("GRPOLandedCost01"), oRset1.Fields.Item("DocEntry").Value)
                            ' GRPOLandedCost01 gives the cost rows for this GRPO as a reader,
                            ' which is closed in the Finally below.
                            oCostReader = GetQuery(strSQL)

                            Try

                                ' Each cost row scans every matrix row, using 1-based indexes. A
                                ' row is filled when its column "1" text, trimmed, equals AlcName.
                                ' A cost name that matches no row changes nothing.
                                While (oCostReader.Read)
                                    For i = 1 To oMat.RowCount
                                        Dim str As String = oMat.GetCellSpecific("1", i).value.ToString.Trim
                                        If str = oCostReader.Item("AlcName") Then
                                            oColumn = oMat.Columns.Item("2")
                                            oCell = oColumn.Cells.Item(i)
                                            oCombobox = oCell.Specific
                                            ' Column "2" is chosen by the stored U_OhType value,
                                            ' and column "3" takes U_CostSum as it is.
                                            oCombobox.Select(oCostReader.Item("U_OhType"), SAPbouiCOM.BoSearchKey.psk_ByValue)
                                            oMat.Columns.Item("3").Cells.Item(i).Specific.Value = oCostReader.Item("U_CostSum")
                                            ' Column "10000020" is clicked only when U_InCustCalc
                                            ' is "Y".
                                            If (oCostReader.Item("U_InCustCalc").ToString().Trim() = "Y") Then
                                                oMat.Columns.Item("10000020").Cells.Item(i).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                                            End If
                                        End If
                                    Next

                                End While
                            Catch ex As Exception
                                ' A fill error is logged without a message box. The GRPO loop
                                ' still goes on to the next row.
                                Util_GenErrorLog("AddManualLandedCost.", ex,,, True)
                            Finally
                                If (Not IsNothing(oCostReader)) Then
                                    If (Not oCostReader.IsClosed) Then
                                        oCostReader.Close()
                                    End If
                                    oCostReader = Nothing
                                End If
                                ' The form is unfrozen even after an error, so it does not stay
                                ' frozen on screen.
                                oDocument.Freeze(False)
                            End Try
                        Else
                            SBO_Application.StatusBar.SetText("Shipment - Landed Cost allready Created for GRPO No - " + GetDocumentNum("OPDN", oRset1.Fields.Item("DocEntry").Value).ToString(), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                        End If
                        oRset1.MoveNext()
                    End While

                End If


            End If


        Catch ex As Exception
            ' Errors from the outer steps, such as missing forms or failed queries, are logged and
            ' shown in a message box.
            Util_GenErrorLog("AddManualLandedCost", ex,,, True)
            MsgBox(ex.Message)
        Finally
            oResForm = Nothing
            oForm = Nothing
            ResDocentry = Nothing
            ocontainerno = Nothing
            oSBOBob = Nothing
            oLocalCurrency = Nothing
            oRset1 = Nothing
            oCostRs = Nothing
            MyTestRs = Nothing
            oDocument = Nothing
            oEditText = Nothing
            oItem = Nothing
            oCombobox = Nothing
            oMat = Nothing
            oColumn = Nothing
            oCell = Nothing
            oCheckbox = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Maps a one-letter code to an allocation method: F is cash value before customs, C after
    ''' customs, Q quantity, W weight, V volume, A equal. Any other code, including lower case or
    ''' empty, reaches End Function and returns the Integer default 0.
    ''' </summary>
    Public Function Landedcost(ByVal Type As String) As Integer
        Try
            If Type = "F" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asCashValueBeforeCustoms
            ElseIf Type = "C" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asCashValueAfterCustoms
            ElseIf Type = "Q" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asQuantity
            ElseIf Type = "W" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asWeight
            ElseIf Type = "V" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asVolume
            ElseIf Type = "A" Then
                Return SAPbobsCOM.LandedCostAllocationByEnum.asEqual
            End If
        Catch ex As Exception

        End Try
    End Function

#End Region
    ''' <summary>
    ''' Opens the packing screen for the container selected in matrix "4" of VALRABEX_CNTSLP, using
    ''' the shipment open in VALRABEX_CNTM. Setting bubbleEvent to False blocks the menu action when
    ''' the documents check fails or the form has unsaved changes.
    ''' </summary>
    Public Sub ShowPackingAgainstContainer(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)

        Dim FormObj As SAPbouiCOM.Form = Nothing
        Dim formObj1 As SAPbouiCOM.Form = Nothing
        Dim Matrix2 As SAPbouiCOM.Matrix = Nothing
        Dim oCheck As Integer = 0
        Dim CntnrNum As Integer
        Dim selrow As Integer = -1
        Dim I As Integer = -1
        Try
            FormObj = SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            formObj1 = SBO_Application.Forms.Item("VALRABEX_CNTM")
            ' Matrix0 is a class-level field that LoadData also reassigns, so it points at matrix
            ' "4" only until the next reassignment.
            Matrix0 = FormObj.Items.Item("4").Specific
            ' ot_SelectionOrder returns the first selected row, or -1 when no row is selected.
            selrow = Matrix0.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder)

            If selrow = -1 Then Exit Sub

            ' ContainerMgmt19 is built from the value of header item "0_U_E" and the company
            ' database name. A result of 1 means the documents are canceled or closed.
            Dim sQuery As String = String.Format(DbRes.GetString("ContainerMgmt19"), formObj1.Items.Item("0_U_E").Specific.Value, oCompany.CompanyDB)

            ' The scalar result is converted implicitly to Integer, so a non-numeric result throws
            ' and is logged by the Catch below.
            oCheck = GetScalar(sQuery, Nothing)
            If oCheck = 1 Then
                bubbleEvent = False
                SBO_Application.StatusBar.SetText("Shipment - Documents either canceled or closed", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Exit Sub
            End If

            If FormObj.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                bubbleEvent = False
                Exit Sub
            End If

            Matrix2 = FormObj.Items.Item("15").Specific
            ' An empty matrix "15" ends the method without opening the packing screen and leaves
            ' bubbleEvent unchanged.
            If Matrix2.VisualRowCount = 0 Then
                Exit Sub
            End If

            ' CInt throws on a blank or non-numeric container number, and that error goes to the
            ' Catch below.
            CntnrNum = CInt(Matrix0.GetCellSpecific("CntnrNum", selrow).Value.ToString())

            If CntnrNum = -1 Then Exit Sub

            ' A new packing object is created on every call and kept in
            ' mFrmPackingagainstContainer. It gets the menu event, then the container number and
            ' the shipment DocEntry, and then ValidateNewLine(-1), in that order.
            mFrmPackingagainstContainer = New clsPackingAgainstContainer()
            mFrmPackingagainstContainer.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            mFrmPackingagainstContainer.LoadData(CntnrNum.ToString().Trim, formObj1.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString().Trim)
            mFrmPackingagainstContainer.ValidateNewLine(-1)

        Catch ex As Exception
            Util_GenErrorLog("ShowPackingAgainstContainer", ex,,, True)
        Finally
            FormObj = Nothing
            formObj1 = Nothing
        End Try

    End Sub

End Class
