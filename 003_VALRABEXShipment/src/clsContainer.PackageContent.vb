' Maintains the package-content grid (matrix 15) of the container slip form "VALRABEX_CNTSLP".
' Quantities live in two parallel data tables, DT_3 (the grid's rows) and DT_4, whose rows are
' matched on container number, document entry and line number. Adding an item either increases a
' matching row's quantity or appends a new row to both tables. Removing a row first checks the
' linked order line through a resource query, then hands the subtraction to
' SubstractUpdatePackage. AddUpdate and Remove both work through the class-level oForm field and
' freeze the form until they finish.
Imports System.Globalization

Imports SAPbouiCOM
Imports VALRABEX.Globals

Partial Public Class clsContainer

#Region "Declarations"

#End Region

#Region "Form Function"

    ''' <summary>
    ''' Turns focus on a matrix cell into a row selection, so a later call to GetNextSelectedRow
    ''' finds the row the user is working in.
    ''' </summary>
    Private Sub Event_GotFocus(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)

            If pVal.ItemUID = "9" And pVal.ColUID = "Selected" And pVal.InnerEvent = False Then 'Packaging Form
                Dim oMatrix As SAPbouiCOM.Matrix

                oMatrix = oForm.Items.Item(pVal.ItemUID).Specific


                ' Clicking the row-number column "#" selects the whole row.
                ' RemoveContainerPackageContent reads matrix 4's selected row to build its
                ' container key.
                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(BoCellClickType.ct_Regular)
            End If


            If pVal.ItemUID = "4" And pVal.ColUID <> "" And pVal.InnerEvent = False Then
                Dim oMatrix As SAPbouiCOM.Matrix

                oMatrix = oForm.Items.Item(pVal.ItemUID).Specific


                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(BoCellClickType.ct_Regular)
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Event_GotFocus", ex, , , True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After a quantity edit in grid 15, copies the new value from DT_3 into the matching DT_4 row.
    ''' </summary>
    Private Sub Event_Validate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oDtlData As SAPbouiCOM.DataTable
        Dim oMainData As SAPbouiCOM.DataTable

        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)

            oDtlData = oForm.DataSources.DataTables.Item("DT_4")
            oMainData = oForm.DataSources.DataTables.Item("DT_3")

            Dim oMatrix As SAPbouiCOM.Matrix

            oMatrix = oForm.Items.Item("15").Specific

            ' The flush runs before the ActionSuccess check, so DT_3 already holds the value typed
            ' into the grid when it is read below.
            oMatrix.FlushToDataSource()
            Dim i As Integer

            If pVal.ActionSuccess Then
                If pVal.ItemUID = "15" And pVal.ColUID = "Quantity" Then
                    For i = 0 To oDtlData.Rows.Count - 1
                        ' Matrix rows start at 1 and data table rows start at 0, so grid row 3
                        ' maps to DT_3 index 2. All four key columns must match.
                        If oDtlData.GetValue("CntnrNum", i) = oMainData.GetValue("CntnrNum", pVal.Row - 1) AndAlso oDtlData.GetValue("DocEntry", i) = oMainData.GetValue("DocEntry", pVal.Row - 1) AndAlso oDtlData.GetValue("DocNum", i) = oMainData.GetValue("DocNum", pVal.Row - 1) AndAlso oDtlData.GetValue("LineNum", i) = oMainData.GetValue("LineNum", pVal.Row - 1) Then
                            oDtlData.SetValue("Quantity", i, oMainData.GetValue("Quantity", pVal.Row - 1))

                            ' Only the first matching DT_4 row is updated, and the quantity status
                            ' is refreshed only when a match is found.
                            UpdateQtyStatus()
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Event_Validate", ex, , , True)
        Finally
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Merges an item line into DT_3 and DT_4, or appends it to both, then redraws grid 15. Callers
    ''' get Nothing on success and on failure alike, because the function returns no value on
    ''' success.
    ''' </summary>
    Public Function AddUpdateContainerPackageContent(ByVal ItemCode As String, ByVal ItemDesc As String, ByVal Quantity As String, ByVal Weight As String, ByVal UomCode As String, ByVal CntnrNum As String, ByVal ItemPerUnit As String, ByVal DocEntry As String, ByVal DocNum As String, ByVal LineNum As String, ByVal BaseRowDelete As Boolean, ByVal BaseRow As Integer) As Object
        Dim oItemCode As String
        Dim oDocEntry As String

        Dim oMatrix As SAPbouiCOM.Matrix

        Dim oDtlData As SAPbouiCOM.DataTable
        Dim oMainData As SAPbouiCOM.DataTable
        Dim oTemp As SAPbouiCOM.DataTable

        Dim oSum As Double

        Dim oCheck As Boolean = False
        Try
            ' oForm is the class field that RemoveContainerPackageContent also sets. The Finally
            ' block relies on it to unfreeze the form.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")

            oForm.Freeze(True)

            oDtlData = oForm.DataSources.DataTables.Item("DT_2")
            oMainData = oForm.DataSources.DataTables.Item("DT_3")
            oTemp = oForm.DataSources.DataTables.Item("DT_4")

            oMatrix = oForm.Items.Item("9").Specific 'Pacak Combile
            Dim oGridMatrix As SAPbouiCOM.Matrix
            oGridMatrix = oForm.Items.Item("15").Specific
            ' Edits not yet written to DT_3 would be overwritten when LoadFromDataSource redraws
            ' the grid at the end.
            oGridMatrix.FlushToDataSource()

            For i As Integer = 0 To oMainData.Rows.Count - 1
                oItemCode = oMainData.GetValue("ItemCode", i).Trim
                oDocEntry = oMainData.GetValue("DocEntry", i).Trim
                ' Rows match on trimmed ItemCode, DocEntry, CntnrNum and LineNum. Every matching
                ' row is increased, not just the first.
                If oItemCode = ItemCode And oDocEntry = DocEntry And CntnrNum = oMainData.GetValue("CntnrNum", i).Trim And LineNum = oMainData.GetValue("LineNum", i).Trim Then
                    ' The stored value is parsed with the invariant culture, then the string
                    ' Quantity is added to it. For example, a stored "5" plus Quantity "3" gives
                    ' 8.
                    oSum = Convert.ToDouble(oMainData.GetValue("Quantity", i), CultureInfo.InvariantCulture) + Quantity
                    oMainData.SetValue("Quantity", i, oSum)
                    oCheck = True
                End If
            Next

            ' Matching DT_4 rows are increased in the same way. Only a DT_3 match sets oCheck, so
            ' a DT_4 match alone does not stop the append below.
            For i As Integer = 0 To oTemp.Rows.Count - 1
                oItemCode = oTemp.GetValue("ItemCode", i).Trim
                oDocEntry = oTemp.GetValue("DocEntry", i).Trim
                If oItemCode = ItemCode And oDocEntry = DocEntry And CntnrNum = oTemp.GetValue("CntnrNum", i).Trim And LineNum = oTemp.GetValue("LineNum", i).Trim Then
                    oSum = Convert.ToDouble(oTemp.GetValue("Quantity", i), CultureInfo.InvariantCulture) + Quantity
                    oTemp.SetValue("Quantity", i, oSum)
                End If
            Next

            If oCheck = False Then

                ' A trailing row with an empty ItemCode is reused instead of adding a new one, so
                ' the grid does not gain blank rows.
                If oMainData.Rows.Count = 0 OrElse Not String.IsNullOrEmpty(oMainData.GetValue("ItemCode", oMainData.Rows.Count - 1)) Then
                    oMainData.Rows.Add()
                End If

                oMainData.SetValue("CntnrNum", oMainData.Rows.Count - 1, CntnrNum)
                oMainData.SetValue("ItemCode", oMainData.Rows.Count - 1, ItemCode)
                oMainData.SetValue("ItemName", oMainData.Rows.Count - 1, ItemDesc)
                oMainData.SetValue("Quantity", oMainData.Rows.Count - 1, Quantity)
                oMainData.SetValue("Weight", oMainData.Rows.Count - 1, Weight)
                oMainData.SetValue("UgpEntry", oMainData.Rows.Count - 1, UomCode)
                oMainData.SetValue("itmPerUnit", oMainData.Rows.Count - 1, ItemPerUnit)

                oMainData.SetValue("DocEntry", oMainData.Rows.Count - 1, DocEntry)
                oMainData.SetValue("DocNum", oMainData.Rows.Count - 1, DocNum)
                oMainData.SetValue("LineNum", oMainData.Rows.Count - 1, LineNum)

                If oTemp.Rows.Count = 0 Then
                    oTemp.Rows.Add()
                End If

                If Not String.IsNullOrEmpty(oTemp.GetValue("ItemCode", oTemp.Rows.Count - 1)) Then
                    oTemp.Rows.Add()
                End If

                oTemp.SetValue("CntnrNum", oTemp.Rows.Count - 1, CntnrNum)
                oTemp.SetValue("ItemCode", oTemp.Rows.Count - 1, ItemCode)
                oTemp.SetValue("ItemName", oTemp.Rows.Count - 1, ItemDesc)
                oTemp.SetValue("Quantity", oTemp.Rows.Count - 1, Quantity)
                oTemp.SetValue("Weight", oTemp.Rows.Count - 1, Weight)
                oTemp.SetValue("UgpEntry", oTemp.Rows.Count - 1, UomCode)
                oTemp.SetValue("itmPerUnit", oTemp.Rows.Count - 1, ItemPerUnit)

                oTemp.SetValue("DocEntry", oTemp.Rows.Count - 1, DocEntry)
                oTemp.SetValue("DocNum", oTemp.Rows.Count - 1, DocNum)
                oTemp.SetValue("LineNum", oTemp.Rows.Count - 1, LineNum)
            End If

            ' Redraws grid 15 from DT_3 so merged quantities and new rows appear.
            oGridMatrix.LoadFromDataSource()

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddUpdateContainerPackageContent", ex, , , True)
            Return Nothing
        Finally
            oForm.Freeze(False) 'Unfreeze form
            ' Moving from OK to Update mode lets the form save the changed content.
            If (oForm.Mode = BoFormMode.fm_OK_MODE) Then oForm.Mode = BoFormMode.fm_UPDATE_MODE

        End Try
    End Function

    ''' <summary>
    ''' Removes grid 15 row oindex from the package content. Returns False if DeAffectOrder refuses
    ''' or an exception is logged, and True otherwise.
    ''' </summary>
    Public Function RemoveContainerPackageContent(ByVal oindex As Integer, ByVal baseRowDelete As Boolean) As Boolean

        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oFGMatrix As SAPbouiCOM.Matrix
        Dim oPGMatrix As SAPbouiCOM.Matrix
        Dim oTempData As SAPbouiCOM.DataTable
        Dim oDtlData As SAPbouiCOM.DataTable
        Dim oMainData As SAPbouiCOM.DataTable
        Dim oCntnrNum, oType, fnl_Cntnr, sql As String
        Dim oUgpEntry, oWeight, oEntry, oItemCode, oDesc As String
        Dim oQuantity As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")

            oForm.Freeze(True)

            oDtlData = oForm.DataSources.DataTables.Item("DT_2")
            oMainData = oForm.DataSources.DataTables.Item("DT_3")

            oMatrix = oForm.Items.Item("9").Specific 'Pacak Combile
            oFGMatrix = oForm.Items.Item("15").Specific 'FG Matrix
            oPGMatrix = oForm.Items.Item("4").Specific

            ' Container key is the shipment plus the selected container, e.g. shipment "500" and
            ' container "2" give "500-2". Needs the VALRABEX_CNTM form open and a row selected in
            ' matrix 4.
            oCntnrNum = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources().Item("@VALRABEX_CNTM").GetValue("U_Shipment", 0).ToString.Trim & "-" & oPGMatrix.GetCellSpecific("CntnrNum", oPGMatrix.GetNextSelectedRow).Value
            ' U_ObjType from the same header decides which order-line table the check query uses.
            oType = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources().Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
            fnl_Cntnr = oFGMatrix.GetCellSpecific("CntnrNum", oindex).Value
            oItemCode = oFGMatrix.GetCellSpecific("ItemCode", oindex).Value
            ' The quantity is parsed with the invariant culture and then stored back into a String
            ' variable.
            oQuantity = Convert.ToDouble(oFGMatrix.GetCellSpecific("Quantity", oindex).Value, CultureInfo.InvariantCulture)
            oWeight = oFGMatrix.GetCellSpecific("weight", oindex).Value.ToString().Trim
            oUgpEntry = oFGMatrix.GetCellSpecific("UgpEntry", oindex).Value
            oEntry = oFGMatrix.GetCellSpecific("itmPerUnit", oindex).Value

            ' Object type "17" selects RDR1 as the query's table name. Any other type selects
            ' POR1.
            If oType = "17" Then
                Dim qry = GlobalObjects.DbRes.GetString("Container35")
                ' The container key, base entry and line number go into the "Container35" resource
                ' query, with single quotes doubled.
                sql = String.Format(qry, "RDR1", oCntnrNum.Replace("'", "''"), Convert.ToString(oFGMatrix.GetCellSpecific("BaseEntry", oindex).Value).Replace("'", "''"), Convert.ToString(oFGMatrix.GetCellSpecific("LineNum", oindex).Value).Replace("'", "''"))
            Else
                Dim qry = GlobalObjects.DbRes.GetString("Container35")
                sql = String.Format(qry, "POR1", oCntnrNum.Replace("'", "''"), Convert.ToString(oFGMatrix.GetCellSpecific("BaseEntry", oindex).Value).Replace("'", "''"), Convert.ToString(oFGMatrix.GetCellSpecific("LineNum", oindex).Value).Replace("'", "''"))
            End If

            ' A positive scalar result means the order line must first be handled by
            ' DeAffectOrder. If that fails, the method returns False and nothing is subtracted.
            If GlobalFunctions.GetScalar(sql, Nothing) > 0 Then

                If Not DeAffectOrder(oType, oFGMatrix.GetCellSpecific("BaseEntry", oindex).Value, oFGMatrix.GetCellSpecific("LineNum", oindex).Value) Then
                    Return False
                End If

            End If
            ' fnl_Cntnr comes from the grid row itself, not from the shipment-based key oCntnrNum
            ' used by the query.
            Call SubstractUpdatePackage(oItemCode, oQuantity, oWeight, oUgpEntry, fnl_Cntnr, oEntry, baseRowDelete, oindex, oFGMatrix.GetCellSpecific("BaseEntry", oindex).Value, oFGMatrix.GetCellSpecific("DocNum", oindex).Value, oFGMatrix.GetCellSpecific("LineNum", oindex).Value)

            Return True
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("RemoveContainerPackageContent", ex, , , True)
            Return False
        Finally

            ' The form is unfrozen on every path, including the early return False above.
            oForm.Freeze(False) 'Unfreeze form

            oTempData = Nothing
            oDtlData = Nothing
            oMainData = Nothing
            oMatrix = Nothing
            oFGMatrix = Nothing
            oItemCode = Nothing
            oQuantity = Nothing
            oWeight = Nothing
            oUgpEntry = Nothing
            oDesc = Nothing
            oEntry = Nothing
        End Try
    End Function

#End Region

End Class
