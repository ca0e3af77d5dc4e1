' Two routines drive the landed-cost parts of the container form, which they look up through gForm
' and store in the shared oForm field. LoadLandedCost clears the "@VALRABEX_CNTM_OIPF" data source
' behind matrix "1_U_G". It then refills it with one row per AlcCode returned by a query held in
' resources, and renumbers the rows. SetLandedCost walks the visible rows of matrix "0_U_G",
' raising LCCost by an amount chosen by the landed-cost type. Both log exceptions through
' Util_GenErrorLog instead of passing them to the caller.
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals.GlobalObjects
Imports System.Data.SqlClient
Imports System.Globalization
Imports VALRABEX.Globals
Partial Public Class clsContainerMgmt

#Region "Container Landed Cost"
    Public Sub LoadLandedCost()
        Dim bChanged As Boolean = False
        ' Declared outside Try so that both Catch and Finally can close the reader.
        Dim oRecordSet As Object = Nothing
        Try
            Dim oMatrix As SAPbouiCOM.Matrix
            Dim strSQL As String
            Dim oRS As SAPbobsCOM.Recordset, oDB As DBDataSource
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)

            oRS = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oDB = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OIPF")

            ' Flushing first makes oDB.Size match the rows currently on screen before every row is
            ' removed.
            oMatrix = oForm.Items.Item("1_U_G").Specific : oMatrix.FlushToDataSource()
            If oDB.Size > 0 Then
                ' Deleting from the last index down keeps the remaining indices valid; deleting
                ' upward would shift rows and skip every other one.
                For jIdx As Integer = oDB.Size - 1 To 0 Step -1
                    oDB.RemoveRecord(jIdx)
                Next
            End If

            strSQL = String.Format(DbRes.GetString("ContainerLandedCost02"))
            ' Loading the now-empty source clears the matrix before the query results arrive.
            oForm.Items.Item("1_U_G").Specific.LoadFromDataSource()

            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read() = True
                    ' Inserting at oDB.Size appends, so the new row sits at Size - 1: on an empty
                    ' source the first insert makes Size 1 and the code is written to row 0.
                    oDB.InsertRecord(oDB.Size)
                    bChanged = True
                    oDB.SetValue("U_Code", oDB.Size - 1, oRecordSet("AlcCode").ToString.Trim())
                End While
            End If
            oRecordSet.Close()

            oForm.Items.Item("1_U_G").Specific.LoadFromDataSource()

            oMatrix = oForm.Items.Item("1_U_G").Specific
            UpdateMatrixSerialNo("1_U_G", False)

            ' A form in OK mode is switched to update mode only when rows were added; other modes,
            ' or an empty result, leave the mode unchanged.
            If bChanged And oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            End If

        Catch ex As Exception
            Util_GenErrorLog("AddColumn_LandedCost", ex, Nothing, Nothing, True)
            If oRecordSet IsNot Nothing AndAlso oRecordSet.IsClosed = False Then
                oRecordSet.Close()
            End If
        Finally
            ' Closes the reader on both the normal and the error path if it is still open.
            If oRecordSet IsNot Nothing AndAlso oRecordSet.IsClosed = False Then
                oRecordSet.Close()
            End If
        End Try
    End Sub

    Public Sub SetLandedCost(ByVal dFactor As Double, ByVal sLcType As String)
        Dim dLcCost As Double = 0, dFreight As Double = 0, dTotLC As Double = 0
        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)
        ' oMatrix here is the class-level field, so it still points at "0_U_G" after this method
        ' returns.
        oMatrix = oForm.Items.Item("0_U_G").Specific
        Try
            ' ProjCost is rebuilt from TotalLC each time while LCCost accumulates, so two calls
            ' with factor 5 under "A" raise LCCost by 10 but leave ProjCost at TotalLC + 5.
            Select Case sLcType
                Case "A"
                    ' Cells are 1-based, and "A" adds dFactor as a flat amount: LCCost 10, TotalLC
                    ' 200, factor 5 gives 15 and 205.
                    For jIdx As Integer = 1 To oMatrix.VisualRowCount
                        dLcCost = Convert.ToDouble(oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dTotLC = Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value = (dLcCost + dFactor).ToString(CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("ProjCost").Cells.Item(jIdx).Specific.Value = (dTotLC + dFactor).ToString(CultureInfo.InvariantCulture)
                    Next
                Case "Q"
                    For iIdx As Integer = 1 To oMatrix.VisualRowCount
                        ' "Q" scales the row's C_0_7 value: 100 × 0.05 adds 5 to both LCCost and
                        ' TotalLC.
                        dFreight = Convert.ToDouble(oMatrix.Columns.Item("C_0_7").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dLcCost = Convert.ToDouble(oMatrix.Columns.Item("LCCost").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dTotLC = Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("LCCost").Cells.Item(iIdx).Specific.Value = (dLcCost + (dFreight * dFactor)).ToString(CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("ProjCost").Cells.Item(iIdx).Specific.Value = (dTotLC + (dFreight * dFactor)).ToString(CultureInfo.InvariantCulture)
                    Next
                Case "W"
                    For iIdx As Integer = 1 To oMatrix.VisualRowCount
                        ' "W" applies the same scaling to the C_0_32 column instead.
                        dFreight = Convert.ToDouble(oMatrix.Columns.Item("C_0_32").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dLcCost = Convert.ToDouble(oMatrix.Columns.Item("LCCost").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dTotLC = Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(iIdx).Specific.Value, CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("LCCost").Cells.Item(iIdx).Specific.Value = (dLcCost + (dFreight * dFactor)).ToString(CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("ProjCost").Cells.Item(iIdx).Specific.Value = (dTotLC + (dFreight * dFactor)).ToString(CultureInfo.InvariantCulture)
                    Next
                ' "V" and every other code scale the row's own TotalLC: TotalLC 200, factor 0.1
                ' adds 20.
                Case "V"
                    For jIdx As Integer = 1 To oMatrix.VisualRowCount
                        dLcCost = Convert.ToDouble(oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dTotLC = Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value = (dLcCost + (dTotLC * dFactor)).ToString(CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("ProjCost").Cells.Item(jIdx).Specific.Value = (dTotLC + (dTotLC * dFactor)).ToString(CultureInfo.InvariantCulture)
                    Next
                Case Else
                    For jIdx As Integer = 1 To oMatrix.VisualRowCount
                        dLcCost = Convert.ToDouble(oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        dTotLC = Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(jIdx).Specific.Value, CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("LCCost").Cells.Item(jIdx).Specific.Value = (dLcCost + (dTotLC * dFactor)).ToString(CultureInfo.InvariantCulture)
                        oMatrix.Columns.Item("ProjCost").Cells.Item(jIdx).Specific.Value = (dTotLC + (dTotLC * dFactor)).ToString(CultureInfo.InvariantCulture)
                    Next
            End Select
        Catch ex As Exception
            Util_GenErrorLog("SetLandedCost", ex, Nothing, Nothing, True)
        Finally
            ' Runs on every path, so the form is unfrozen even after an error.
            oForm.Freeze(False)
            dLcCost = Nothing : dTotLC = Nothing
        End Try
    End Sub

#End Region
End Class
