' Handles right-click menus, row deletion, choose-from-list picks and matrix clicks for the
' container forms of an SAP Business One UI API add-on. MainRightClick reads the object type from
' the header of form VALRABEX_CNTM and decides which document menus matrix 4 offers.
' VerifyDeleteLine removes a container row from DT_1, then passes each matching DT_3 row to
' SubstractUpdatePackage. Event_ChooseFromList writes the chosen package type into DT_1, and
' Event_Click keeps matrix selection in step through pIndexGlobal, a value that outlives each call
' and reloads a container's packages only when the selected row changes.
Option Explicit On

Imports VALRABEX.Globals
Imports VALRABEX.GlobalFunctions
Imports VALRABEX.GlobalProcedures
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainer
#Region "Form Modal"

    ''' <summary>
    ''' Calls ActiveDesactiveMenu with False on every right-click, before and after the action. Only
    ''' in the before-action pass does it then choose which entries the context menu shows, based on
    ''' where in matrix 4 the click fell.
    ''' </summary>
    Public Sub MainRightClick(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oTmpForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix = Nothing
        Dim sType As String = Nothing
        Try
            Call ActiveDesactiveMenu(eventInfo, False)
            If eventInfo.BeforeAction = True Then
                oForm = SBO_Application.Forms.Item(eventInfo.FormUID)
                ' The form VALRABEX_CNTM must be open. If it is not, Forms.Item throws, the error
                ' is logged and no menu is enabled.
                oTmpForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                ' Only row 0 of the header data source is read. Its trimmed U_ObjType, "17" or
                ' "22", selects which document menus are offered; any other value leaves them as
                ' they are.
                sType = oTmpForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim

                oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)

                ' Add-row and delete-row start disabled on every right-click and are re-enabled
                ' only for clicks on matrix 4 at the title row or a row that exists.
                oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), False)
                oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_DELETE_ROW), False)

                Select Case eventInfo.ItemUID
                    Case "4"
                        ' Matrix rows count from 1 and row 0 is the title row. With RowCount 3, a
                        ' click on row 2 enables both row menus. A click below the last row
                        ' enables nothing.
                        If eventInfo.Row > 0 And eventInfo.Row <= oMatrix.RowCount Then

                            oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_DELETE_ROW), True)
                            oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), True)

                            ' Marks the right-clicked row as selected before the menu opens.
                            oMatrix.SelectRow(eventInfo.Row, True, True)

                            ' Document menus are only offered when the form has no unsaved
                            ' changes. In add or update mode they keep whatever state they already
                            ' had.
                            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then

                                If sType = "17" Then

                                    oForm.EnableMenu("ContainerDeliveryNote", True)
                                    oForm.EnableMenu("ContainerGoodsReceiptPO", False)
                                    oForm.EnableMenu("LandedCost", False)
                                    oForm.EnableMenu("PackingListFrmContainer", True)
                                ElseIf sType = "22" Then

                                    oForm.EnableMenu("ContainerGoodsReceiptPO", True)
                                    oForm.EnableMenu("ContainerDeliveryNote", False)
                                    oForm.EnableMenu("PackingListFrmContainer", True)

                                    ' LandedCost is enabled only when query Container28 returns
                                    ' exactly "N". Any other result, an empty one included,
                                    ' disables it.
                                    If GetScalar(String.Format(DbRes.GetString("Container28")), Nothing) = "N" Then
                                        oForm.EnableMenu("LandedCost", True)
                                    Else
                                        oForm.EnableMenu("LandedCost", False)
                                    End If
                                End If
                            End If
                        ElseIf eventInfo.Row = 0 Then
                            ' On the title row only adding a row is allowed, and the document
                            ' menus are switched off. LandedCost is not touched on this path.
                            oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), True)
                            oForm.EnableMenu("ContainerDeliveryNote", False)
                            oForm.EnableMenu("ContainerGoodsReceiptPO", False)
                            oForm.EnableMenu("PackingListFrmContainer", False)
                        End If
                End Select
            End If
        Catch ex As Exception
            ' Failures are only logged. BubbleEvent is never changed, so the menu still opens.
            Call Util_GenErrorLog("MainRightClick", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes matrix row pIndex (1-based) of the form VALRABEX_CNTSLP from DT_1, then reverses the
    ''' goods packed in that container, then selects a nearby row.
    ''' </summary>
    Public Sub VerifyDeleteLine(ByVal pIndex As Integer, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oDt As SAPbouiCOM.DataTable
        Dim oDt3 As SAPbouiCOM.DataTable
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim sContainer As String

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)
            oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)
            oDt = oForm.DataSources.DataTables.Item("DT_1")

            ' pIndex is the matrix row, which starts at 1, while DT_1 starts at 0: deleting matrix
            ' row 3 reads and removes DT_1 row 2. The container number is read first because the
            ' row is gone afterwards.
            sContainer = oDt.GetValue("CntnrNum", pIndex - 1).Trim
            oDt.Rows.Remove(pIndex - 1)

            ' Reloads the matrix so its visible row count matches DT_1 before the selection logic
            ' below counts rows.
            oMatrix.LoadFromDataSource()

            ' A row with no container number has no packed goods to reverse, so DT_3 is left
            ' untouched.
            If Not String.IsNullOrEmpty(sContainer) Then
                Dim i As Integer
                oDt3 = oForm.DataSources.DataTables.Item("DT_3")
                ' The loop walks DT_3 backwards, so indexes not yet visited stay valid if rows are
                ' removed during the pass.
                For i = oDt3.Rows.Count - 1 To 0 Step -1
                    If sContainer = oDt3.GetValue("CntnrNum", i).Trim Then
                        ' Each DT_3 row of the deleted container is passed with its position as a
                        ' matrix row (i + 1) and the flag True.
                        Call SubstractUpdatePackage(oDt3.GetValue("ItemCode", i).Trim, oDt3.GetValue("Quantity", i),
                                                    oDt3.GetValue("Weight", i).Trim, oDt3.GetValue("UgpEntry", i).Trim,
                                                    oDt3.GetValue("CntnrNum", i).Trim, oDt3.GetValue("itmPerUnit", i).Trim,
                                                    True, i + 1, oDt3.GetValue("DocEntry", i).Trim, oDt3.GetValue("DocNum", i).Trim,
                                                    oDt3.GetValue("LineNum", i).Trim)
                    End If
                Next
            End If

            oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)

            ' Picks the row to select after the delete. With one row left it selects row 1; if row
            ' 1 was deleted, the new row 1; otherwise the row above. Deleting row 4 of 5 leaves 4
            ' rows and selects row 3. With no rows left, nothing is clicked.
            If oMatrix.VisualRowCount = 1 Then
                oMatrix.Columns.Item("#").Cells.Item(1).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
            ElseIf oMatrix.VisualRowCount > 1 And pIndex = 1 Then
                oMatrix.Columns.Item("#").Cells.Item(pIndex).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
            ElseIf oMatrix.VisualRowCount > 1 And pIndex > 1 Then
                oMatrix.Columns.Item("#").Cells.Item(pIndex - 1).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
            ElseIf oMatrix.VisualRowCount = 0 Then
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("DeleteLine", ex, Nothing, Nothing, True)
        Finally
            ' Releasing the freeze in Finally lets the form repaint even when an error was logged.
            oForm.Freeze(False)
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Acts only after the choose-from-list has closed. Every write targets DT_1 row pVal.Row - 1,
    ''' so it needs a row that exists in the matrix.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim sCFL_ID As String
        Dim oCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim oCFL As SAPbouiCOM.ChooseFromList
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim oDataMatrix As SAPbouiCOM.DataTable = Nothing
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Try
            Dim blnIsSet As Boolean = True

            oForm = SBO_Application.Forms.Item(FormUID)
            oDataMatrix = oForm.DataSources.DataTables.Item("DT_1")

            If pVal.BeforeAction = False Then
                oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)

                oCFLEvento = pVal
                sCFL_ID = oCFLEvento.ChooseFromListUID
                oCFL = oForm.ChooseFromLists.Item(sCFL_ID)
                oDataTable = oCFLEvento.SelectedObjects

                ' A null selection ends the handler without touching DT_1 or calling
                ' ValidateNewLine.
                If oDataTable Is Nothing Then
                    Exit Sub
                End If

                Select Case sCFL_ID

                    Case "VALRABEX_CPKG"
                        ' Flushes the matrix first so values typed in other cells are in DT_1 and
                        ' are not lost when the data table is changed. Only the first selected
                        ' object (row 0) is used.
                        oMatrix.FlushToDataSource()

                        oDataMatrix.SetValue("CntnerTyp", pVal.Row - 1, oDataTable.GetValue("Code", 0))
                        oDataMatrix.SetValue("ProdGroup1", pVal.Row - 1, oDataTable.GetValue("U_PGroup", 0))
                        oDataMatrix.SetValue("Quantity1", pVal.Row - 1, oDataTable.GetValue("U_Quantity", 0))
                        oDataMatrix.SetValue("ProdGroup2", pVal.Row - 1, oDataTable.GetValue("U_PGroup2", 0))
                        oDataMatrix.SetValue("Quantity2", pVal.Row - 1, oDataTable.GetValue("U_Quantity2", 0))

                        ' Switching from OK mode to update mode makes the form treat the new
                        ' values as unsaved. Add mode is left as it is.
                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                        Call UpdateQtyStatus()
                End Select

                ' Runs for every choose-from-list on this form, not only VALRABEX_CPKG.
                Call ValidateNewLine(pVal.Row)

            End If

        Catch ex As Exception
            Call Util_GenErrorLog("Event_ChooseFromList", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDataTable = Nothing
            oCFLEvento = Nothing
            oCFL = Nothing
            oMatrix = Nothing
        End Try
    End Sub

#End Region

#Region "Events"

    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim Index As Integer
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim sRet As String
        Dim oItem As SAPbouiCOM.StaticText
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            ' Only user clicks after the action are handled. Form settings then apply to whichever
            ' of matrices 9 and 4 was clicked last.
            If pVal.BeforeAction = False And pVal.InnerEvent = False Then
                Select Case pVal.ItemUID
                    Case "9"
                        oForm.Settings.MatrixUID = "9"
                    Case "4"
                        oForm.Settings.MatrixUID = "4"
                End Select
            End If
            ' A click on any cell of matrix 9 other than the row number is repeated on the "#"
            ' cell of the same row so the whole row is selected, and item 10 is enabled.
            If pVal.ItemUID = "9" AndAlso pVal.InnerEvent = False AndAlso pVal.BeforeAction = False Then
                If pVal.Row > 0 Then
                    If pVal.ColUID <> "#" Then
                        oMatrix = DirectCast(oForm.Items.Item("9").Specific, SAPbouiCOM.Matrix)
                        oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                        oForm.Items.Item("10").Enabled = True
                    End If
                End If
            End If

            ' Enables item 10 for any clicked data row, including clicks on the "#" column that
            ' the block above skips.
            If pVal.ItemUID = "9" AndAlso pVal.InnerEvent = False AndAlso pVal.BeforeAction = False Then
                If pVal.Row > 0 Then
                    If oForm.Items.Item("10").Enabled = False Then
                        oForm.Items.Item("10").Enabled = True
                    End If
                End If
            End If

            ' Same pattern for matrix 15 and item 11.
            If pVal.ItemUID = "15" AndAlso pVal.InnerEvent = False AndAlso pVal.BeforeAction = False Then
                If pVal.Row > 0 Then
                    If pVal.ColUID <> "#" Then
                        oMatrix = DirectCast(oForm.Items.Item("15").Specific, SAPbouiCOM.Matrix)
                        oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                        oForm.Items.Item("11").Enabled = True
                    End If
                End If
            End If

            If pVal.ItemUID = "15" AndAlso pVal.InnerEvent = False AndAlso pVal.BeforeAction = False Then
                If pVal.Row > 0 Then
                    If oForm.Items.Item("11").Enabled = False Then
                        oForm.Items.Item("11").Enabled = True
                    End If
                End If
            End If

            ' A row-number click in matrix 4 shows that row's container number in static text 16.
            ' Packages are reloaded only when DT_4 holds rows and the row differs from
            ' pIndexGlobal. With pIndexGlobal 2, clicking row 2 again skips the reload.
            If pVal.ItemUID = "4" AndAlso pVal.InnerEvent = False Then
                If pVal.ColUID = "#" Then
                    If pVal.BeforeAction = False Then
                        If pVal.Row > 0 Then
                            oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)
                            oItem = oForm.Items.Item("16").Specific
                            sRet = oMatrix.GetCellSpecific("CntnrNum", pVal.Row).Value.ToString()
                            oItem.Caption = sRet

                            oDataTable = oForm.DataSources.DataTables.Item("DT_4")

                            If oDataTable.Rows.Count > 0 And pIndexGlobal <> pVal.Row Then
                                Call ReoladUpdatePackage(oMatrix.GetCellSpecific("CntnrNum", pVal.Row).Value.ToString())
                                Call UpdateQtyStatus()
                            End If

                            pIndexGlobal = pVal.Row
                        End If
                    End If
                End If
            End If

            ' A click on another column of a row that is not the current one is redirected to that
            ' row's "#" cell so the whole row is selected. This block does not update pIndexGlobal
            ' itself.
            If pVal.ItemUID = "4" AndAlso pVal.InnerEvent = False Then
                If pVal.ColUID <> "#" Then
                    If pVal.BeforeAction = False Then
                        If pVal.Row > 0 Then
                            If pIndexGlobal <> pVal.Row Then
                                oMatrix = DirectCast(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)
                                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            ' The freeze set at the start is always released, whichever branch ran.
            oForm.Freeze(False)
            oForm = Nothing
            oMatrix = Nothing
            Index = Nothing
            oItem = Nothing
            oDataTable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns ProcessGlobal's result unchanged. An exception is logged and reported as False, so
    ''' callers get a plain pass or fail result.
    ''' </summary>
    Private Function ProcessContainerOrders() As Boolean
        Try
            If ProcessGlobal() = False Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Call Util_GenErrorLog("ProcessContainerOrders", ex, Nothing, Nothing, True)
            Return False
        End Try
    End Function

#End Region

End Class
