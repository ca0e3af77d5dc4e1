' Merges rows from a caller-supplied query into the container line matrix of a shipment form,
' keeping the line DB data source and the "DT_Qtyln" quantity DataTable row-aligned. Lines without
' a base entry are pruned first. Each open result row is then appended unless its base document
' and line fail the duplicate check, which stops the load. After the matrix reloads, later calls
' refresh row data, serial numbers and quantities, and load landed cost for type "22" in add mode.
Imports System.Data
Imports System.Data.SqlClient
Imports SAPbobsCOM
Imports SAPbouiCOM.Framework
Imports System.Globalization

Partial Public Class clsContainerMgmt

    ''' <summary>
    ''' aDocType fills the header U_ObjType only when it is blank, and the value "22" picks the
    ''' received-quantity and line-total branch below.
    ''' </summary>
    Public Sub SetDataToMatrixNew(ByVal aForm As SAPbouiCOM.Form, ByVal aSqlQry As String, ByVal aDocType As String)
        Dim bChanged As Boolean = False
        ' Declared outside the Try so that the Catch and Finally blocks can still close the
        ' late-bound reader if any step fails.
        Dim oTempRec As Object

        Try
            Dim oMatrix As SAPbouiCOM.Matrix
            Dim sSQL As String
            Dim oDBSrc_Line As SAPbouiCOM.DBDataSource
            oDBSrc_Line = aForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")
            Dim oDT_Qty As SAPbouiCOM.DataTable
            oDT_Qty = aForm.DataSources.DataTables.Item("DT_Qtyln")

            oMatrix = aForm.Items.Item("0_U_G").Specific
            ' Flushing first copies the user's matrix edits into oDBSrc_Line, so pruning and the
            ' duplicate check see the current rows.
            oMatrix.FlushToDataSource()

            If String.IsNullOrEmpty(aForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim) Then
                aForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_ObjType", 0, aDocType)
            End If

            If oDBSrc_Line.Size > 0 Then
                ' The loop runs backwards so a removal never shifts an index not yet visited. For
                ' example, with size 3 and row 1 blank, removing 1 leaves index 0 unchanged. The
                ' same index is removed from oDT_Qty only if that row exists.
                For iTem As Integer = (oDBSrc_Line.Size - 1) To 0 Step -1
                    If oDBSrc_Line.GetValue("U_BaseEntry", iTem).Trim = "" Then
                        oDBSrc_Line.RemoveRecord(iTem)
                        If iTem < oDT_Qty.Rows.Count Then
                            oDT_Qty.Rows.Remove(iTem)
                        End If
                    End If
                Next
            End If
            ' Drops surplus quantity rows from the end so that both sources have equal counts. For
            ' example, 5 DataTable rows against size 3 removes rows 4 and 3.
            If oDT_Qty.Rows.Count > oDBSrc_Line.Size Then
                For j As Integer = (oDT_Qty.Rows.Count - 1) To oDBSrc_Line.Size Step -1
                    oDT_Qty.Rows.Remove(j)
                Next
            End If

            sSQL = aSqlQry

            ' Pushes the pruned line set back into the matrix before new rows are appended.
            aForm.Items.Item("0_U_G").Specific.LoadFromDataSource()
            oTempRec = GlobalFunctions.GetQuery(sSQL)
            If oTempRec.HasRows = True Then
                While oTempRec.Read = True
                    ' Only rows with LineStatus "O" are appended, and other rows are skipped
                    ' without a message.
                    If oTempRec("LineStatus").ToString.Trim = "O" Then
                        ' When the check returns False, the whole load ends here. Rows already
                        ' appended from this query stay in oDBSrc_Line, but the reload and
                        ' quantity steps below do not run.
                        If Not CheclDocEntryAndLine(oDBSrc_Line, oTempRec("U_BaseEntry").ToString.Trim, oTempRec("U_BaseLine").ToString.Trim) Then
                            SAPbouiCOM.Framework.Application.SBO_Application.SetStatusBarMessage("Document and Line already exits in Shipment. Document: " & oTempRec("U_BaseDocNo").ToString.Trim & " Line: " & oTempRec("U_BaseLine").ToString.Trim, SAPbouiCOM.BoMessageTime.bmt_Short, True)
                            If oTempRec.IsClosed = False Then
                                oTempRec.Close()
                                UpdateMatrixSerialNo("0_U_G", True)
                            End If
                            Return
                        End If
                        ' Appending to both sources together keeps index Size - 1 and Rows.Count -
                        ' 1 pointing at the same line.
                        oDBSrc_Line.InsertRecord(oDBSrc_Line.Size)
                        oDT_Qty.Rows.Add(1)
                        bChanged = True
                        oDBSrc_Line.SetValue("U_BaseEntry", oDBSrc_Line.Size - 1, oTempRec("U_BaseEntry").ToString.Trim)
                        oDBSrc_Line.SetValue("U_BaseDocNo", oDBSrc_Line.Size - 1, oTempRec("U_BaseDocNo").ToString.Trim)
                        oDBSrc_Line.SetValue("U_BaseLine", oDBSrc_Line.Size - 1, oTempRec("U_BaseLine").ToString.Trim)
                        oDBSrc_Line.SetValue("U_LineStatus", oDBSrc_Line.Size - 1, oTempRec("LineStatus").ToString.Trim)
                        oDBSrc_Line.SetValue("U_ObjType", oDBSrc_Line.Size - 1, oTempRec("U_ObjType").ToString.Trim)
                        oDBSrc_Line.SetValue("U_ObjType", oDBSrc_Line.Size - 1, oTempRec("U_ObjType").ToString.Trim)
                        oDBSrc_Line.SetValue("U_ItemCode", oDBSrc_Line.Size - 1, oTempRec("U_ItemCode").ToString.Trim)
                        oDBSrc_Line.SetValue("U_ItemName", oDBSrc_Line.Size - 1, oTempRec("U_ItemName").ToString.Trim)
                        oDBSrc_Line.SetValue("U_WhsCode", oDBSrc_Line.Size - 1, oTempRec("U_WhsCode").ToString.Trim)

                        ' InvariantCulture means string values are read with "." as the decimal
                        ' separator, whatever the user's locale.
                        oDT_Qty.SetValue("OrdQty", oDT_Qty.Rows.Count - 1, Convert.ToDouble(oTempRec("OrdQty"), CultureInfo.InvariantCulture))
                        ' For type "22", OrdQty is also stored as QtyRcvd and LineTotal goes into
                        ' U_TotalLC. Any other type copies ShippedQty into QtyShipp instead.
                        If aDocType.ToUpper = "22" Then
                            oDT_Qty.SetValue("QtyRcvd", oDT_Qty.Rows.Count - 1, Convert.ToDouble(oTempRec("OrdQty"), CultureInfo.InvariantCulture))
                            oDBSrc_Line.SetValue("U_TotalLC", oDBSrc_Line.Size - 1, CStr(Convert.ToDouble(oTempRec("LineTotal"), CultureInfo.InvariantCulture)))
                        Else
                            oDT_Qty.SetValue("QtyShipp", oDT_Qty.Rows.Count - 1, Convert.ToDouble(oTempRec("ShippedQty"), CultureInfo.InvariantCulture))
                        End If
                        oDT_Qty.SetValue("OnHand", oDT_Qty.Rows.Count - 1, Convert.ToDouble(oTempRec("OnHand"), CultureInfo.InvariantCulture))
                        oDT_Qty.SetValue("Price", oDT_Qty.Rows.Count - 1, Convert.ToDouble(oTempRec("U_Price"), CultureInfo.InvariantCulture))

                        oDBSrc_Line.SetValue("U_CardCode", oDBSrc_Line.Size - 1, oTempRec("CardCode").ToString.Trim)
                        oDBSrc_Line.SetValue("U_CardName", oDBSrc_Line.Size - 1, oTempRec("CardName").ToString.Trim)

                        oDBSrc_Line.SetValue("U_VALRABEX_COL", oDBSrc_Line.Size - 1, oTempRec("U_VALRABEX_COL").ToString.Trim)
                        oDBSrc_Line.SetValue("U_VALRABEX_SIZE", oDBSrc_Line.Size - 1, oTempRec("U_VALRABEX_SIZE").ToString.Trim)
                        oDBSrc_Line.SetValue("U_ItemGroup", oDBSrc_Line.Size - 1, oTempRec("ItmsGrpCod").ToString.Trim)
                        oDBSrc_Line.SetValue("U_VALRABEX_SEASON", oDBSrc_Line.Size - 1, oTempRec("U_VALRABEX_SEASON").ToString.Trim)
                        oDBSrc_Line.SetValue("U_VALRABEX_MOD", oDBSrc_Line.Size - 1, oTempRec("U_VALRABEX_MOD").ToString.Trim)
                        ' Each of these assignments has its own Try, so a failure on either field
                        ' is ignored and the rest of the row is still filled.
                        Try
                            oDBSrc_Line.SetValue("U_ESD", oDBSrc_Line.Size - 1, oTempRec("U_EDA").ToString.Trim)
                        Catch ex As Exception

                        End Try
                        Try
                            oDBSrc_Line.SetValue("U_EDA", oDBSrc_Line.Size - 1, oTempRec("U_EDA").ToString.Trim)
                        Catch ex As Exception

                        End Try
                        oDBSrc_Line.SetValue("U_ShipTo", oDBSrc_Line.Size - 1, oTempRec("ShipToCode").ToString.Trim)
                    End If
                End While
            End If

            ' The reader is closed once all rows are read, before the matrix is refreshed.
            oTempRec.Close()

            ' The matrix is reloaded before the refresh, renumber and recalculation calls, so
            ' those calls work on the full merged set of lines.
            aForm.Items.Item("0_U_G").Specific.LoadFromDataSource()
            oMatrix = aForm.Items.Item("0_U_G").Specific

            GetPurRowData()

            UpdateMatrixSerialNo("0_U_G", False)

            CalculateQuantities()

            ' Landed cost is loaded only when a new document is being added and the type is "22".
            If aForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                If aDocType = "22" Then
                    LoadLandedCost()
                End If
            End If

            ' A form in OK mode switches to update mode only when at least one row was appended,
            ' so the new lines count as pending changes.
            If bChanged And aForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                aForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            End If
        Catch ex As Exception
            ' The error is logged and the reader closed. Finally repeats the close, and the
            ' IsClosed guard stops a second Close call.
            Util_GenErrorLog("SetDataToMatrixNew", ex, Nothing, Nothing, True)
            If oTempRec IsNot Nothing AndAlso oTempRec.IsClosed = False Then
                oTempRec.Close()
            End If
        Finally
            If oTempRec IsNot Nothing AndAlso oTempRec.IsClosed = False Then
                oTempRec.Close()
            End If
        End Try
    End Sub

End Class
