Imports SAPbobsCOM
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals
Imports VALRABEX.Shared
Partial Public Class clsContainerMgmt


    ''' <summary>
    ''' Refuses the menu action and leaves without opening anything when the shipment check fails or
    ''' the form is in Find or View mode. Otherwise it resolves a container number from the grdCntnr
    ''' selection and opens the packing form for it. On that fresh instance, MenuEvent, LoadData and
    ''' ValidateNewLine(-1) are called in that order.
    ''' </summary>
    Public Sub ShowPackingAgainstContainer(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim strSQL As String
        Dim Checkrs As SAPbobsCOM.Recordset
        Dim NoRows, SelRow, SelCont As Integer
        Dim oDatatable As SAPbouiCOM.DataTable
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oGrid As SAPbouiCOM.Grid = Nothing

        NoRows = 0
        ' -1 is the sentinel tested after the selection is resolved.
        SelCont = -1

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oGrid = oForm.Items.Item("grdCntnr").Specific
            oDatatable = oGrid.DataTable

            strSQL = String.Format(DbRes.GetString("ContainerMgmt19"), oForm.Items.Item("0_U_E").Specific.Value, oCompany.CompanyDB)
            ' The ContainerMgmt19 query is filled with the value of field 0_U_E and the company
            ' database. A scalar of exactly 1 cancels the event with the canceled-or-closed
            ' message.
            If GetScalar(strSQL, Nothing) = 1 Then
                bubbleEvent = False
                SBO_Application.StatusBar.SetText("Shipment - Documents either canceled or closed", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If


            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_VIEW_MODE Then
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                bubbleEvent = False
                Exit Sub
            End If


            ' GetSelectedRow returns a grid row index, 0 when nothing is selected, or -1 from its
            ' error path.
            SelCont = GetSelectedRow(oGrid)
            ' A non-leaf row is a group header of the collapsed grid. The loop walks down to the
            ' first leaf and reads its Container# column. GetDataTableRowIndex maps the grid row
            ' to the data table row. For example, if header row 0 is selected and rows 1 to 3 are
            ' leaves, row 1's data table row supplies the container.
            If oGrid.Rows.IsLeaf(SelCont) = False Then
                For idx As Integer = SelCont To (oGrid.Rows.Count - 1)
                    If oGrid.Rows.IsLeaf(idx) Then
                        SelCont = oDatatable.GetValue("Container#", oGrid.GetDataTableRowIndex(idx))
                        Exit For
                    End If
                Next
            End If
            ' SelCont is still -1 only when GetSelectedRow hit its error path.
            If SelCont = -1 Then
                Exit Sub
            End If



            mFrmPackingagainstContainer = New clsPackingAgainstContainer
            mFrmPackingagainstContainer.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            ' The container number goes in as trimmed text, together with the DocEntry from row 0
            ' of the header data source.
            mFrmPackingagainstContainer.LoadData(SelCont.ToString.Trim, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim)
            mFrmPackingagainstContainer.ValidateNewLine(-1)


        Catch ex As Exception
            Util_GenErrorLog("ShowPackingAgainstContainer", ex, Nothing, Nothing, True)
        Finally
            ' Only the form reference is released here; the grid and data table references are
            ' left to go out of scope.
            oForm = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Scans rows from the top and returns the first selected index. If no row is selected, the
    ''' function's Integer default of 0 is returned. An exception is logged and gives -1.
    ''' </summary>
    Private Function GetSelectedRow(ByVal oGrid As SAPbouiCOM.Grid) As Integer
        Try
            Dim idx As Integer
            For idx = 0 To (oGrid.Rows.Count - 1)
                If oGrid.Rows.IsSelected(idx) Then
                    GetSelectedRow = idx
                    Exit For
                End If
            Next
        Catch ex As Exception
            Util_GenErrorLog("GetSelectedRow", ex, Nothing, Nothing, True)
            GetSelectedRow = -1

        End Try
    End Function


    ''' <summary>
    ''' Works on the class-level oForm field rather than a local, so it shares that reference with
    ''' the other methods here. BaseVal is copied from U_ObjType on every call, before the action
    ''' test. The grid and matrix handlers run only for successful, non-inner after-action events.
    ''' </summary>
    Private Sub Event_MatrixLoad(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oForm.Freeze(True)
            oForm.DataSources.UserDataSources.Item("BaseVal").Value = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
            If pVal.ActionSuccess And Not pVal.BeforeAction And Not pVal.InnerEvent Then
                If pVal.ItemUID = "grdCntnr" Then
                    ShowContainerDetails(FormUID)
                End If

                If pVal.ItemUID = "grdShipDoc" Then
                    ShowContainerDocuments(FormUID)
                End If

                ' For matrix 0_U_G, stock data is gathered before serial numbers, container
                ' quantities and UDFs are refreshed, in this order.
                If pVal.ItemUID = "0_U_G" Then
                    GetRowStockData()
                    UpdateMatrixSerialNo("0_U_G", True)
                    UpdateContainerQty()
                    ShowUDF()
                End If

                If pVal.ItemUID = "1_U_G" Then
                    UpdateMatrixSerialNo("1_U_G", False)
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_MatrixLoad", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            ' Clearing the shared field leaves oForm as Nothing for any later code that reads it.
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the DTShipDoc table from the ContainerMgmt12 query for the current header. The
    ''' source table follows U_ObjType: sales orders map to ODLN and purchase orders to OPDN. Any
    ''' other type leaves ObjectCode empty and sets no link type.
    ''' </summary>
    Public Sub ShowContainerDocuments(ByVal FormUID As String)
        Dim strSQL As String
        Dim i As Integer
        Dim objtyp As SAPbouiCOM.EditTextColumn
        Dim oDatatable As SAPbouiCOM.DataTable
        Dim oGrid As SAPbouiCOM.Grid
        Dim objRs As Object = Nothing
        Dim formmode As SAPbouiCOM.BoFormMode
        i = 0
        Dim ObjectCode As String = String.Empty

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            ' Exit Sub inside Try still runs the Finally block, so the form is unfrozen.
            If String.IsNullOrEmpty(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim) Then Exit Sub
            If oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim = BoObjectTypes.oOrders Then
                ObjectCode = "ODLN"
            ElseIf oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim = BoObjectTypes.oPurchaseOrders Then
                ObjectCode = "OPDN"
            End If
            strSQL = String.Format(DbRes.GetString("ContainerMgmt12"), ObjectCode, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim, oCompany.CompanyDB)
            ' The mode is captured before the grid is refilled, and OK mode is put back at the end
            ' only if it was the mode on entry.
            formmode = oForm.Mode

            oGrid = oForm.Items.Item("grdShipDoc").Specific
            oDatatable = oForm.DataSources.DataTables.Item("DTShipDoc")
            ' Clear drops the columns as well as the rows, so they are re-added on every call.
            ' Their names are the keys used by SetValue and the caption check below.
            oDatatable.Clear()
            oDatatable.Columns.Add("BP Code", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDatatable.Columns.Add("BP Name", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDatatable.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDatatable.Columns.Add("Doc. Number", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDatatable.Columns.Add("Document Date", SAPbouiCOM.BoFieldsType.ft_Date, 254)
            oDatatable.Columns.Add("DueDate", SAPbouiCOM.BoFieldsType.ft_Date, 254)
            oDatatable.Columns.Add("Refrence No.", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDatatable.Columns.Add("Total", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            ' The result is used late-bound through Read, Item and Close, in the manner of a data
            ' reader.
            objRs = GetQuery(strSQL)

            Do While objRs.Read
                ' Each row is appended first and then filled at index Rows.Count - 1.
                oDatatable.Rows.Add(1)
                oDatatable.SetValue("BP Code", oDatatable.Rows.Count - 1, objRs.Item("CardCode").ToString)
                oDatatable.SetValue("BP Name", oDatatable.Rows.Count - 1, objRs.Item("CardName").ToString)
                oDatatable.SetValue("#", oDatatable.Rows.Count - 1, objRs.Item("DocEntry").ToString)
                oDatatable.SetValue("Doc. Number", oDatatable.Rows.Count - 1, objRs.Item("DocNum").ToString)
                oDatatable.SetValue("Document Date", oDatatable.Rows.Count - 1, objRs.Item("DocDate"))
                oDatatable.SetValue("DueDate", oDatatable.Rows.Count - 1, objRs.Item("DocDueDate"))
                oDatatable.SetValue("Refrence No.", oDatatable.Rows.Count - 1, objRs.Item("NumAtCard").ToString)
                oDatatable.SetValue("Total", oDatatable.Rows.Count - 1, objRs.Item("DocTotal").ToString)
            Loop
            objRs.Close()

            oGrid.DataTable = oDatatable
            ' Every column is made read-only, and the Total column is right-justified even though
            ' it is stored as text.
            For i = 0 To oGrid.Columns.Count - 1
                oGrid.Columns.Item(i).Editable = False
                If oGrid.Columns.Item(i).TitleObject.Caption = "Total" Then
                    oGrid.Columns.Item(i).RightJustified = True
                End If
            Next
            ' Columns 0 and 1 are BP Code and BP Name, the grouping columns.
            oGrid.Columns.Item(0).TextStyle = SAPbouiCOM.BoTextStyle.ts_ITALIC
            oGrid.Columns.Item(0).FontSize = 11
            oGrid.Columns.Item(1).TextStyle = SAPbouiCOM.BoTextStyle.ts_BOLD

            ' Column 2 holds DocEntry. Its linked object type opens the matching delivery or goods
            ' receipt.
            objtyp = oGrid.Columns.Item(2)
            If ObjectCode = "ODLN" Then
                objtyp.LinkedObjectType = BoObjectTypes.oDeliveryNotes
            ElseIf ObjectCode = "OPDN" Then
                objtyp.LinkedObjectType = BoObjectTypes.oPurchaseDeliveryNotes
            End If

            ' A collapse level of 2 groups the rows by the first two columns, BP Code and then BP
            ' Name.
            oGrid.CollapseLevel = 2
            oGrid.AutoResizeColumns()

            If formmode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
            End If
        Catch ex As Exception
            ' The reader is closed on error too; the log entry uses the name ShowContainer.
            If objRs IsNot Nothing Then objRs.Close()
            Util_GenErrorLog("ShowContainer", ex, Nothing, Nothing, True)
        Finally
            oGrid = Nothing
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Starts as True and becomes False only when the ContainerMgmt18 count for the header DocEntry
    ''' is above zero. On an exception the result stays True.
    ''' </summary>
    Public Function CheckDeleted(ByVal oForm As SAPbouiCOM.Form) As Boolean
        Dim strSQL As String
        Dim NoContRows As Integer = 0
        CheckDeleted = True
        Try
            strSQL = String.Format(DbRes.GetString("ContainerMgmt18"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
            NoContRows = GetScalar(strSQL, Nothing)
            If NoContRows > 0 Then
                CheckDeleted = False
            End If
        Catch ex As Exception
            Util_GenErrorLog("CheckDeleted", ex, Nothing, Nothing, True)
        Finally
            ' oForm is passed ByVal, so this clears only the local copy and not the caller's
            ' reference.
            oForm = Nothing
        End Try
    End Function

End Class
