Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals

Partial Public Class clsContainer

#Region "Declarations"


#End Region

#Region "Methods"

    ''' <summary>
    ''' Fills DT_2 on form VALRABEX_CNTSLP with the container's lines and reloads matrix 9 from it.
    ''' ObjType "17" picks query Container04, and any other value picks Container12. Both queries
    ''' get the trimmed container code as their {0} argument.
    ''' </summary>
    Public Sub LoadContainerInventory(ByVal pConatinerCode As String, ByVal ObjType As String)
        Dim mstrQuery As String
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim oRecordSet As Object = Nothing

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            Matrix0 = CType(oForm.Items.Item("9").Specific, SAPbouiCOM.Matrix)
            oDataTable = oForm.DataSources.DataTables.Item("DT_2")
            oDataTable.Rows.Clear()

            If ObjType = "17" Then
                mstrQuery = String.Format(GlobalObjects.DbRes.GetString("Container04"), pConatinerCode.Trim)
            Else
                mstrQuery = String.Format(GlobalObjects.DbRes.GetString("Container12"), pConatinerCode.Trim)
            End If

            ' The result is used as a data reader through HasRows, Read, Item and IsClosed.
            oRecordSet = GlobalFunctions.GetQuery(mstrQuery)
            oDataTable.Rows.Clear()
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    oDataTable.Rows.Add()
                    ' Every SetValue targets Rows.Count - 1, which is the row just added, and "#"
                    ' gets Rows.Count. Rows are therefore numbered 1..n in read order: the third
                    ' row read sits at index 2 and gets "#" 3.
                    oDataTable.SetValue("#", oDataTable.Rows.Count - 1, oDataTable.Rows.Count)
                    oDataTable.SetValue("ItemCode", oDataTable.Rows.Count - 1, oRecordSet.Item("ItemCode").ToString)
                    oDataTable.SetValue("ItemName", oDataTable.Rows.Count - 1, oRecordSet.Item("ItemName").ToString)
                    oDataTable.SetValue("DocEntry", oDataTable.Rows.Count - 1, oRecordSet.Item("DocEntry").ToString)
                    oDataTable.SetValue("DocNum", oDataTable.Rows.Count - 1, oRecordSet.Item("DocNum").ToString)
                    oDataTable.SetValue("LineNum", oDataTable.Rows.Count - 1, oRecordSet.Item("LineNum").ToString)
                    oDataTable.SetValue("Quantity", oDataTable.Rows.Count - 1, oRecordSet.Item("Quantity").ToString)
                    ' The matrix Weight column is filled from the query's SWeight1 field.
                    oDataTable.SetValue("Weight", oDataTable.Rows.Count - 1, oRecordSet.Item("SWeight1").ToString)
                    oDataTable.SetValue("UgpEntry", oDataTable.Rows.Count - 1, oRecordSet.Item("UgpEntry").ToString)
                    oDataTable.SetValue("UgpName", oDataTable.Rows.Count - 1, oRecordSet.Item("UgpName").ToString)
                    ' itmPerUnit and TrnsCode are passed as raw values, not through ToString like
                    ' the other columns.
                    oDataTable.SetValue("itmPerUnit", oDataTable.Rows.Count - 1, oRecordSet.Item("ItemPerUnit"))
                    oDataTable.SetValue("TrnsCode", oDataTable.Rows.Count - 1, oRecordSet.Item("ShipType"))
                End While
            Else
                ' An empty result still leaves one blank row, so the matrix shows an empty line
                ' instead of no rows.
                oDataTable.Rows.Add()
            End If

            ' On success the reader is closed here. Finally checks IsClosed, so it closes the
            ' reader only when an exception skipped this line.
            oRecordSet.Close()
            Matrix0.LoadFromDataSource()
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("LoadContainerInventory", ex, Nothing, Nothing, True)
        Finally
            If Not IsNothing(oRecordSet) Then
                If Not oRecordSet.IsClosed Then
                    oRecordSet.Close()
                End If
                oRecordSet = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure container matrix 4, bound to DT_1, ends with a row ready for editing, then
    ''' renumbers the rows and clicks one. New rows copy U_Status, U_ASD and U_ADW from header row 0
    ''' of the VALRABEX_CNTM form, so that form must be open. Otherwise the first two cases fail
    ''' into the outer Catch.
    ''' </summary>
    Public Sub ValidateNewLine(Optional ByVal pIndex As Integer = 1)
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)
            Dim oDataTable As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_1")
            Matrix0 = CType(oForm.Items.Item("4").Specific, SAPbouiCOM.Matrix)
            Dim oColumn As SAPbouiCOM.Column
            Dim oCell As SAPbouiCOM.Cell
            Dim oCmbCol As SAPbouiCOM.ComboBox
            oColumn = Matrix0.Columns.Item("Status")

            ' This case applies when DT_1 has no rows. It writes through the matrix cells and then
            ' flushes them, so DT_1 has row 0 before DelvDate is set on it.
            If oDataTable.Rows.Count = 0 Then
                Matrix0.AddRow(1)
                Matrix0.Columns.Item("CntnrNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = 1
                oCell = oColumn.Cells.Item(Matrix0.VisualRowCount)
                oCmbCol = CType(oCell.Specific, SAPbouiCOM.ComboBox)
                oCmbCol.Select(SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Status", 0).ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                Matrix0.Columns.Item("ShipDate").Cells.Item(Matrix0.VisualRowCount).Specific.Value = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ASD", 0).ToString.Trim
                Matrix0.Columns.Item("WhsDate").Cells.Item(Matrix0.VisualRowCount).Specific.Value = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ADW", 0).ToString.Trim
                Matrix0.FlushToDataSource()
                oDataTable.SetValue("DelvDate", 0, GlobalCompany.oCompany.GetCompanyDate)
            ElseIf Matrix0.RowCount = 0 Then
                Matrix0.AddRow(1)
                Matrix0.Columns.Item("CntnrNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = 1
                oCell = oColumn.Cells.Item(Matrix0.VisualRowCount)
                oCmbCol = CType(oCell.Specific, SAPbouiCOM.ComboBox)
                oCmbCol.Select(SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Status", 0).ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                Matrix0.Columns.Item("ShipDate").Cells.Item(Matrix0.VisualRowCount).Specific.Value = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ASD", 0).ToString.Trim
                Matrix0.Columns.Item("WhsDate").Cells.Item(Matrix0.VisualRowCount).Specific.Value = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ADW", 0).ToString.Trim
                Matrix0.FlushToDataSource()
                oDataTable.SetValue("DelvDate", 0, GlobalCompany.oCompany.GetCompanyDate)
                Matrix0.LoadFromDataSource()
            ElseIf Not String.IsNullOrEmpty(oDataTable.GetValue("CntnerTyp", oDataTable.Rows.Count - 1)) Then
                ' The trimmed CntnrNum string is converted implicitly to Integer, so a non-numeric
                ' value throws into the outer Catch.
                Dim CntnrNum As Integer = oDataTable.GetValue("CntnrNum", oDataTable.Rows.Count - 1).Trim
                oDataTable.Rows.Add()
                oDataTable.SetValue("CntnrNum", oDataTable.Rows.Count - 1, CntnrNum + 1)
                oDataTable.SetValue("DelvDate", oDataTable.Rows.Count - 1, GlobalCompany.oCompany.GetCompanyDate)
                ' If reading VALRABEX_CNTM fails, the error is swallowed. The new row keeps its
                ' number and DelvDate, but Status, ShipDate and WhsDate are not set.
                Try
                    oDataTable.SetValue("Status", oDataTable.Rows.Count - 1, SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Status", 0).ToString.Trim)
                    oDataTable.SetValue("ShipDate", oDataTable.Rows.Count - 1, SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ASD", 0).ToString.Trim)
                    oDataTable.SetValue("WhsDate", oDataTable.Rows.Count - 1, SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ADW", 0).ToString.Trim)
                Catch ex As Exception

                End Try
            End If

            ' Renumbers "#" as 1..n over all DT_1 rows, whichever case ran above.
            For intRow As Integer = 0 To oDataTable.Rows.Count - 1
                oDataTable.SetValue("#", intRow, intRow + 1)
            Next intRow
            Matrix0.LoadFromDataSource()
            ' pIndex defaults to 1, which clicks the first row. A negative pIndex clicks the last
            ' visible row instead.
            If pIndex >= 0 Then
                Matrix0.Columns.Item("#").Cells.Item(pIndex).Click(BoCellClickType.ct_Regular)
            Else
                Matrix0.Columns.Item("#").Cells.Item(Matrix0.VisualRowCount).Click(BoCellClickType.ct_Regular)
            End If
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ValidateNewLine", ex, Nothing, Nothing, True)
        Finally
            ' Unfreezing here runs on every path, balancing the Freeze(True) at the start.
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables five context menus of VALRABEX_CNTSLP together: row delete "1293" and
    ''' four custom menus. eventInfo is not read.
    ''' </summary>
    Private Sub ActiveDesactiveMenu(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByVal pMenu As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")

            oForm.EnableMenu("1293", pMenu) 'Borrar Fila
            oForm.EnableMenu("ContainerGoodsReceiptPO", pMenu)
            oForm.EnableMenu("ContainerDeliveryNote", pMenu)
            oForm.EnableMenu("PackingListFrmContainer", pMenu)
            oForm.EnableMenu("LandedCost", pMenu)

        Catch ex As System.Exception
            GlobalFunctions.Util_GenErrorLog("ActiveDesactiveMenu", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

#End Region


End Class
