' Moves shipment packaging data into the shipment plan form and splits quantities on SAP Business
' One order lines through the DI API. CopyPackageToBase reads the DT_1 container table and the
' DT_4 item table from the VALRABEX_CNTSLP form, writes them into the container sources of the
' VALRABEX_CNTM form and submits that form. The check methods edit a Documents object in memory:
' CheckNsplitBaseDocument splits off an open remainder through UpdateOrders, and
' CheckReduceQBaseDocument uses the two Scenario3 methods to enlarge one line at another's
' expense. UpdatePo and DeAffectOrder instead load an order by DocEntry and save it themselves.
' Most methods share the oForm field and unfreeze it in their Finally blocks.
Imports System.Data.SqlClient
Imports VALRABEX.Globals
Imports VALRABEX.Globals.GlobalCompany
Partial Public Class clsContainer

#Region "Copy Shipment Package to DeliveryNote"

    ''' <summary>
    ''' Copies containers and their item lines into the plan form's OCPK and CPK1 sources and
    ''' submits that form. Returns False if the plan form is not open or anything throws.
    ''' </summary>
    Public Function CopyPackageToBase() As Boolean

        Dim oFormSource As SAPbouiCOM.Form

        Dim odbds_OCPK As SAPbouiCOM.DBDataSource
        Dim odbds_CPK1 As SAPbouiCOM.DBDataSource

        Dim oDTSource_1 As SAPbouiCOM.DataTable
        Dim oDTSource_4 As SAPbouiCOM.DataTable

        Dim oMatrixSource As SAPbouiCOM.Matrix
        Dim oMatrix As SAPbouiCOM.Matrix

        ' li_Cntr holds the number of the last container copied. It stays -1 only when nothing
        ' matched and no DT_4 row had an empty container number, and the second loop reads that as
        ' nothing to copy. Container numbers are compared as Integers here.
        Dim li_Cntr As Integer = -1
        Dim ldbl_netweight As Double = 0.0

        Try
            Try

                ' Forms.Item throws when no form with that UID is open, so the inner Catch turns a
                ' missing plan form into a warning and False.
                oFormSource = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")

            Catch ex As Exception
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment Plan from is not active, please open it.", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Return False
            End Try

            ' This assigns the shared oForm field, which the Finally blocks of the other methods
            ' later unfreeze.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")

            odbds_OCPK = oFormSource.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OCPK")
            ' Both sources are cleared first, so the copy replaces any rows the plan form already
            ' showed instead of appending to them.
            odbds_OCPK.Clear()

            odbds_CPK1 = oFormSource.DataSources.DBDataSources.Item("@VALRABEX_CNTM_CPK1")
            odbds_CPK1.Clear()

            oDTSource_1 = oForm.DataSources.DataTables.Item("DT_1")
            oDTSource_4 = oForm.DataSources.DataTables.Item("DT_4")


            ' A DT_1 container gets a header row only if some DT_4 item row carries its number,
            ' and the inner Exit For stops at the first match. Example: DT_1 holds containers 5
            ' and 7 and the DT_4 rows cite only 7, so only container 7 becomes a header row.
            For i As Integer = 0 To oDTSource_1.Rows.Count - 1

                For j As Integer = 0 To oDTSource_4.Rows.Count - 1

                    If oDTSource_4.GetValue("CntnrNum", j) <> "" Then

                        ' The li_Cntr test skips a row whose number equals the container copied
                        ' just before, so consecutive duplicates in DT_1 give a single header row.
                        If oDTSource_1.GetValue("CntnrNum", i) = oDTSource_4.GetValue("CntnrNum", j) And li_Cntr <> oDTSource_4.GetValue("CntnrNum", j) Then

                            ' Inserting at Size appends. After the insert the new row sits at Size
                            ' - 1 and its LineId is Size, which gives 1-based ids 1, 2, 3.
                            odbds_OCPK.InsertRecord(odbds_OCPK.Size)
                            odbds_OCPK.SetValue("LineId", odbds_OCPK.Size - 1, odbds_OCPK.Size)
                            odbds_OCPK.SetValue("U_CntnerNum", odbds_OCPK.Size - 1, oDTSource_1.GetValue("CntnrNum", i))
                            odbds_OCPK.SetValue("U_CntnerTyp", odbds_OCPK.Size - 1, oDTSource_1.GetValue("CntnerTyp", i))
                            odbds_OCPK.SetValue("U_Weight", odbds_OCPK.Size - 1, oDTSource_1.GetValue("Weight", i))
                            odbds_OCPK.SetValue("U_WeightUnit", odbds_OCPK.Size - 1, oDTSource_1.GetValue("WeightUnit", i))
                            ' Dates go into the DBDataSource as yyyyMMdd strings, so the DataTable
                            ' date is formatted before it is passed in.
                            odbds_OCPK.SetValue("U_PODelvDate", odbds_OCPK.Size - 1, Format(oDTSource_1.GetValue("DelvDate", i), "yyyyMMdd"))
                            odbds_OCPK.SetValue("U_Status", odbds_OCPK.Size - 1, oDTSource_1.GetValue("Status", i))

                            li_Cntr = oDTSource_4.GetValue("CntnrNum", j)
                            ldbl_netweight += oDTSource_1.GetValue("Weight", i)
                            Exit For
                        End If
                    Else
                        ' An item row without a container number resets li_Cntr to 0, so the
                        ' second loop still runs even if no container matched.
                        li_Cntr = 0
                    End If
                Next
            Next


            ' Every DT_4 row is copied, whether or not its container got a header row. When
            ' li_Cntr is still -1 the method returns True at the first row, before the form is
            ' submitted. When DT_4 is empty the loop does nothing and the form is still submitted.
            For j As Integer = 0 To oDTSource_4.Rows.Count - 1
                If li_Cntr = -1 Then
                    Return True
                Else
                    odbds_CPK1.InsertRecord(odbds_CPK1.Size)
                    odbds_CPK1.SetValue("LineId", odbds_CPK1.Size - 1, odbds_CPK1.Size)
                    odbds_CPK1.SetValue("U_CntnerNum", odbds_CPK1.Size - 1, oDTSource_4.GetValue("CntnrNum", j))
                    odbds_CPK1.SetValue("U_ItemCode", odbds_CPK1.Size - 1, oDTSource_4.GetValue("ItemCode", j))
                    odbds_CPK1.SetValue("U_Quantity", odbds_CPK1.Size - 1, oDTSource_4.GetValue("Quantity", j))
                    odbds_CPK1.SetValue("U_UomEntry", odbds_CPK1.Size - 1, oDTSource_4.GetValue("UgpEntry", j))
                    odbds_CPK1.SetValue("U_NumPerMsr", odbds_CPK1.Size - 1, oDTSource_4.GetValue("itmPerUnit", j))
                    odbds_CPK1.SetValue("U_BaseEntry", odbds_CPK1.Size - 1, oDTSource_4.GetValue("DocEntry", j))
                    odbds_CPK1.SetValue("U_BaseRef", odbds_CPK1.Size - 1, oDTSource_4.GetValue("DocNum", j))
                    odbds_CPK1.SetValue("U_BaseLine", odbds_CPK1.Size - 1, (oDTSource_4.GetValue("LineNum", j)).ToString.Trim)
                End If
            Next

            ' Setting update mode and then clicking item "1", the OK/Update button on SAP Business
            ' One forms, makes the plan form save the rows just written.
            oFormSource.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            oFormSource.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

            Return True
        Catch ex As Exception
            Util_GenErrorLog("CopyPackageToBase", ex, Nothing, Nothing, True)
            Return False
        Finally
            Form = Nothing
            odbds_OCPK = Nothing
            odbds_CPK1 = Nothing
            oFormSource = Nothing
            oDTSource_1 = Nothing
            oDTSource_4 = Nothing
            oMatrix = Nothing
            oMatrixSource = Nothing
        End Try
    End Function

#End Region

#Region "Check Quantity"

    ''' <summary>
    ''' Raises line ai_line to ad_qty and takes the excess off another open line of the same item,
    ''' so the item's total across lines stays the same. Only oDoc in memory changes, and the caller
    ''' must Update it. Example: the line holds 10 and ad_qty is 12, so the line becomes 12 and
    ''' another open line at 5 drops to 3. If that other line held exactly 2, it stays 2 and its
    ''' position comes back in ai_lineToClose. When ad_qty does not exceed the line's quantity,
    ''' nothing changes.
    ''' </summary>
    Private Function CheckReduceQBaseDocument(ByRef oDoc As SAPbobsCOM.Documents, ByVal ai_line As Integer, ByVal ad_qty As Double, ByVal as_itemcode As String, ByRef ai_lineToClose As Integer) As Boolean
        Try
            oDoc.Lines.SetCurrentLine(ai_line)

            If ad_qty > oDoc.Lines.Quantity Then
                'devoir spliter la reception
                Dim ld_qtyAfterSplit As Double = ad_qty
                Dim ld_qty As Double = ad_qty - oDoc.Lines.Quantity

                If UpdateBaseDocScenario3(oDoc, ai_line, ld_qtyAfterSplit) Then
                    ' After UpdateBaseDocScenario3 the current line is still ai_line, so its
                    ' LineNum keeps that line out of the search. If the first step returns False,
                    ' this step is skipped and True is still returned.
                    If Not UpdateBaseDocScenario3SecondOrderLine(oDoc, oDoc.Lines.LineNum, ld_qty, as_itemcode, ai_lineToClose) Then
                        Return False
                    End If
                End If
            End If
            Return True

        Catch ex As Exception
            Util_GenErrorLog("CheckReduceQBaseDocument", ex, Nothing, Nothing, True)
            Return False
        Finally
            ' Like the other Finally blocks here, this needs oForm to be set, because it unfreezes
            ' that form.
            oForm.Freeze(False)
        End Try
    End Function

#End Region

#Region "Check Splited Docs"
    ''' <summary>
    ''' Splits line ai_line when ad_qty is less than its remaining open quantity. UpdateOrders
    ''' lowers the line by the remainder and adds a new open line that holds it. Example: open
    ''' quantity 10 and ad_qty 6 leave a remainder of 4, which goes to a new line, and the original
    ''' line loses 4. If ad_qty equals or exceeds the open quantity, nothing changes and True is
    ''' returned.
    ''' </summary>
    Public Function CheckNsplitBaseDocument(ByRef oDoc As SAPbobsCOM.Documents, ByVal ai_line As Integer, ByVal ad_qty As Double) As Boolean
        Dim li_ok As Integer = 0
        Try
            oDoc.Lines.SetCurrentLine(ai_line)
            If oDoc.Lines.RemainingOpenQuantity - ad_qty > 0 Then 'Must be Split
                If Not UpdateOrders(oDoc, oDoc.Lines.ItemCode, oDoc.Lines.ItemDescription, oDoc.Lines.Price, oDoc.Lines.Currency, oDoc.Lines.Rate, ai_line, _
                    oDoc.Lines.RemainingOpenQuantity - ad_qty, oDoc.Lines.ShippingMethod, oDoc.Lines.ShipToCode, oDoc.Lines.ShipToDescription, oDoc.Lines.WarehouseCode, oDoc.Lines.UoMEntry) Then
                    Return False
                End If
            End If
            Return True

        Catch ex As Exception
            Util_GenErrorLog("CheckNsplitBaseDocument", ex, Nothing, Nothing, True)
            Return False
        Finally
        End Try
    End Function
#End Region

#Region "Update Sales Orders Delivery Document Scenario 3"
    ''' <summary>
    ''' Sets the quantity of line ai_line. A negative Qty is made positive first, so -5 and 5 give
    ''' the same result. Nothing is saved here.
    ''' </summary>
    Private Function UpdateBaseDocScenario3(ByRef oDoc As SAPbobsCOM.Documents, ByVal ai_line As Integer, ByVal Qty As Double) As Boolean
        Try
            If Qty < 0 Then
                Qty = Qty * -1
            End If

            oDoc.Lines.SetCurrentLine(ai_line)
            oDoc.Lines.Quantity = Qty

            Return True

        Catch ex As Exception
            Util_GenErrorLog("UpdateBaseDocScenario3", ex, Nothing, Nothing, True)
            Return False
        Finally
            oForm.Freeze(False)
        End Try
    End Function

    Private Function UpdateBaseDocScenario3SecondOrderLine(ByRef oDoc As SAPbobsCOM.Documents, ByVal lineNum As Integer, ByVal Qty As Double, ByVal as_item As String, ByRef li_lineToClose As Integer) As Boolean
        Dim li_i As Integer

        Try
            ' Lines are scanned by position, and the first open line with the same item and enough
            ' quantity is used. If none qualifies, no line changes, li_lineToClose keeps its value
            ' and True is returned.
            For li_i = 0 To oDoc.Lines.Count - 1
                oDoc.Lines.SetCurrentLine(li_i)
                If oDoc.Lines.LineNum <> lineNum Then
                    If oDoc.Lines.Quantity >= Qty And oDoc.Lines.ItemCode = as_item And oDoc.Lines.LineStatus = SAPbobsCOM.BoStatus.bost_Open Then
                        ' A line holding exactly the excess is not zeroed; its position goes back
                        ' to the caller to close.
                        If oDoc.Lines.Quantity = Qty Then
                            li_lineToClose = li_i
                        Else
                            oDoc.Lines.Quantity = oDoc.Lines.Quantity - Qty
                        End If
                        Exit For
                    End If
                End If
            Next

            Return True


        Catch ex As Exception
            Util_GenErrorLog("UpdateBaseDocScenario3SecondOrderLine", ex, Nothing, Nothing, True)
            Return False
        Finally
            oForm.Freeze(False)
        End Try
    End Function


#End Region

#Region "Update Quantity in Original Document"
    ''' <summary>
    ''' Loads the purchase order itself and moves Qty from the line at position lineNum to a new
    ''' line with the given price, currency, shipping and warehouse data, then saves it with Update.
    ''' CInt throws on a non-numeric DocEntry, which ends in False. When GetByKey finds no order, no
    ''' Return runs and the function returns False, the Boolean default.
    ''' </summary>
    Public Function UpdatePo(ByVal DocEntry As String, ByVal ItemCode As String, ByVal Price As Double, ByVal Curr As String, ByVal CurrRate As Double, ByVal lineNum As Integer, ByVal Qty As Double, ByVal TrnsCode As Integer, ByVal ShipToCode As String, ByVal ShipToDesc As String, ByVal WhsCode As String, ByVal UomEntry As String) As Boolean

        Dim oDoc As SAPbobsCOM.Documents
        Dim lRetCode As Integer
        Dim sErrMsg As String

        Try
            oDoc = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)

            If oDoc.GetByKey(CInt(DocEntry)) Then
                ' SetCurrentLine takes a position in the Lines collection, not the line's own
                ' LineNum.
                oDoc.Lines.SetCurrentLine(lineNum)
                oDoc.Lines.Quantity = oDoc.Lines.Quantity - Qty

                ' Lines.Add appends a line and makes it current, so the setters that follow fill
                ' the new line.
                oDoc.Lines.Add()

                oDoc.Lines.ItemCode = ItemCode
                oDoc.Lines.Quantity = Qty
                oDoc.Lines.Price = Price
                oDoc.Lines.Currency = Curr
                oDoc.Lines.Rate = CurrRate
                oDoc.Lines.ShippingMethod = TrnsCode
                oDoc.Lines.ShipToCode = ShipToCode
                oDoc.Lines.ShipToDescription = ShipToDesc
                oDoc.Lines.WarehouseCode = WhsCode
                oDoc.Lines.UoMEntry = UomEntry

                lRetCode = oDoc.Update()

                ' A non-zero result from Update means the DI API refused the change, and the
                ' reason is read from GetLastErrorDescription.
                If lRetCode <> 0 Then
                    sErrMsg = oCompany.GetLastErrorDescription
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & sErrMsg, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                    Return False
                Else
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Splited Purchase Order No - " & oDoc.DocNum.ToString & _
                                                                                                            " at line No - " & lineNum.ToString, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    Return True
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("UpdatePo", ex, Nothing, Nothing, True)
            Return False
        Finally
            oForm.Freeze(False)
            oDoc = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Makes the line whose own LineNum is lineNum the current line and returns its position. When
    ''' no line has that LineNum, the last line stays current and Lines.Count is returned.
    ''' </summary>
    Private Function SetCurrentLineByLineNum(ByVal oDoc As SAPbobsCOM.Documents, ByVal lineNum As Integer) As Integer
        Dim li_i As Integer
        For li_i = 0 To oDoc.Lines.Count - 1
            oDoc.Lines.SetCurrentLine(li_i)
            If oDoc.Lines.LineNum = lineNum Then Exit For
        Next
        Return li_i
    End Function
    ''' <summary>
    ''' Clears U_VALRABEX_CNTNO on one order line and saves. The type "17" selects sales orders, and
    ''' any other value selects purchase orders. as_line is matched against LineNum, not position,
    ''' so if no line matches, the field is cleared on the last line. Returns False when the order
    ''' is not found or Update fails.
    ''' </summary>
    Private Function DeAffectOrder(ByVal as_typeorder As String, ByVal as_docentry As String, ByVal as_line As String) As Boolean
        Dim lRetCode As Integer
        Dim sErrMsg As String
        Dim lo_doc As SAPbobsCOM.Documents

        Try
            If as_typeorder = "17" Then
                lo_doc = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oOrders)
            Else
                lo_doc = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
            End If

            If lo_doc.GetByKey(CInt(as_docentry)) Then
                SetCurrentLineByLineNum(lo_doc, CInt(as_line))
                lo_doc.Lines.UserFields.Fields.Item("U_VALRABEX_CNTNO").Value = ""
                lRetCode = lo_doc.Update()

                If lRetCode <> 0 Then
                    sErrMsg = oCompany.GetLastErrorDescription
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & sErrMsg, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                    Return False
                Else
                    Return True
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("UpdatePo", ex, Nothing, Nothing, True)
            Return False
        Finally
            oForm.Freeze(False)
            lo_doc = Nothing
        End Try
    End Function

#End Region

#Region "Update Orders"

    ''' <summary>
    ''' Moves Qty from line ai_line to a new open line that carries the given item, price and
    ''' shipping data. It then passes that line's position to InsertSplitedToShipmentPlan together
    ''' with the plan's DocEntry. oDoc is not saved here, and the caller's Update persists both
    ''' lines.
    ''' </summary>
    Public Function UpdateOrders(ByRef oDoc As SAPbobsCOM.Documents, ByVal ItemCode As String, ByVal itemName As String, ByVal Price As Double, ByVal Curr As String, ByVal CurrRate As Double, _
    ByVal ai_line As Integer, ByVal Qty As Double, ByVal TrnsCode As Integer, ByVal ShipToCode As String, ByVal ShipToDesc As String, ByVal WhsCode As String, ByVal UomEntry As String) As Boolean

        Try
            Dim ls_docentry As String

            oDoc.Lines.SetCurrentLine(ai_line)

            oDoc.Lines.Quantity = oDoc.Lines.Quantity - Qty

            oDoc.Lines.Add()

            oDoc.Lines.ItemCode = ItemCode
            oDoc.Lines.ItemDescription = itemName
            oDoc.Lines.Quantity = Qty
            oDoc.Lines.Price = Price
            oDoc.Lines.Currency = Curr
            oDoc.Lines.Rate = CurrRate
            oDoc.Lines.ShippingMethod = TrnsCode
            oDoc.Lines.ShipToCode = ShipToCode
            oDoc.Lines.ShipToDescription = ShipToDesc
            oDoc.Lines.WarehouseCode = WhsCode
            oDoc.Lines.UoMEntry = UomEntry
            oDoc.Lines.LineStatus = SAPbobsCOM.BoStatus.bost_Open

            ' DocEntry is read at offset 0 from the header source of the plan form. If that form
            ' is not open, Forms.Item throws and the method returns False.
            ls_docentry = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString().Trim

            ' After Add, the new line is the last one.
            If Not InsertSplitedToShipmentPlan(ls_docentry, oDoc, oDoc.Lines.Count - 1) Then
                Return False
            End If

            Return True
        Catch ex As Exception
            Util_GenErrorLog("UpdateOrders", ex, Nothing, Nothing, True)
            Return False
        Finally
        End Try
    End Function

#End Region

End Class
