' Fills the container form's detail rows from sales-order lines, recalculates a package's weight
' on the VALRABEX_CNTSLP form when its weight unit changes, and re-lays out that form when it is
' resized. Event_ComboSelect hands the edited row's container number to UpdatePackageWeight, which
' reads the form's DT_4 data table and writes the total back into matrix "4". Forms are looked up
' by their unique IDs on every call, so each method needs its form to be open. SQL text comes from
' DbRes resources and is filled in with String.Format.
Imports System.Data.SqlClient
Imports SAPbobsCOM
Imports System.Globalization
Imports VALRABEX.Globals.GlobalCompany
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainer

    ''' <summary>
    ''' Appends one row to the detail data source of the open VALRABEX_CNTM form, built from one
    ''' line of the given order. Returns True on success, or False after logging the error.
    ''' </summary>
    Public Function InsertSplitedToShipmentPlan(DocEntry As String, ByVal order As SAPbobsCOM.Documents, ByVal ai_line As Integer) As Boolean

        Dim oRs As SAPbobsCOM.Recordset
        Dim objtype As String
        Dim query1 As String

        Dim oFormCntm As SAPbouiCOM.Form
        Dim oDBSDetailCntm As SAPbouiCOM.DBDataSource
        Dim oDBSCntm As SAPbouiCOM.DBDataSource

        Try
            ' This recordset holds the item-master lookup whose fields fill the model, colour,
            ' size, group and season columns below.
            oRs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oFormCntm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oDBSDetailCntm = oFormCntm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")

            ' All later order.Lines reads refer to the current line, so this call must come before
            ' them.
            order.Lines.SetCurrentLine(ai_line)
            ' The object type is copied from header row 0, so every appended detail row carries
            ' the header's type.
            objtype = SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString().Trim()

            ' Inserting at Size appends the row at the end, so Size - 1 is the new row's index
            ' from here on. For example, with 3 rows the new row has index 3 and LineId 4.
            oDBSDetailCntm.InsertRecord(oDBSDetailCntm.Size)

            oDBSDetailCntm.SetValue("LineId", oDBSDetailCntm.Size - 1, oDBSDetailCntm.Size)
            oDBSDetailCntm.SetValue("U_BaseEntry", oDBSDetailCntm.Size - 1, order.DocEntry)
            oDBSDetailCntm.SetValue("U_BaseDocNo", oDBSDetailCntm.Size - 1, order.DocNum)
            oDBSDetailCntm.SetValue("U_BaseLine", oDBSDetailCntm.Size - 1, order.Lines.LineNum)
            oDBSDetailCntm.SetValue("U_ItemCode", oDBSDetailCntm.Size - 1, order.Lines.ItemCode)
            oDBSDetailCntm.SetValue("U_ItemName", oDBSDetailCntm.Size - 1, order.Lines.ItemDescription)
            oDBSDetailCntm.SetValue("U_WhsCode", oDBSDetailCntm.Size - 1, order.Lines.WarehouseCode)

            oDBSDetailCntm.SetValue("U_UoM", oDBSDetailCntm.Size - 1, order.Lines.UoMEntry)

            ' Single quotes in the item code are doubled before formatting, so an item code such
            ' as A'B becomes A''B inside the SQL literal.
            oRs.DoQuery(String.Format(DbRes.GetString("Container38"), Replace(order.Lines.ItemCode, "'", "''")))
            ' Only the first result row is used for the item fields below.
            If oRs.EoF = False Then
                oRs.MoveFirst()
            End If

            oDBSDetailCntm.SetValue("U_Price", oDBSDetailCntm.Size - 1, order.Lines.Price)
            oDBSDetailCntm.SetValue("U_ObjType", oDBSDetailCntm.Size - 1, objtype)
            ' Every newly appended line starts with status "O".
            oDBSDetailCntm.SetValue("U_LineStatus", oDBSDetailCntm.Size - 1, "O")
            oDBSDetailCntm.SetValue("U_CardCode", oDBSDetailCntm.Size - 1, order.CardCode)
            oDBSDetailCntm.SetValue("U_CardName", oDBSDetailCntm.Size - 1, order.CardName)

            oDBSDetailCntm.SetValue("U_VALRABEX_MOD", oDBSDetailCntm.Size - 1, oRs.Fields.Item("U_VALRABEX_MOD").Value.ToString())
            oDBSDetailCntm.SetValue("U_VALRABEX_COL", oDBSDetailCntm.Size - 1, oRs.Fields.Item("U_VALRABEX_COL").Value.ToString())
            oDBSDetailCntm.SetValue("U_VALRABEX_SIZE", oDBSDetailCntm.Size - 1, oRs.Fields.Item("U_VALRABEX_SIZE").Value.ToString())

            oDBSDetailCntm.SetValue("U_ItemGroup", oDBSDetailCntm.Size - 1, oRs.Fields.Item("ItmsGrpCod").Value.ToString())
            oDBSDetailCntm.SetValue("U_VALRABEX_SEASON", oDBSDetailCntm.Size - 1, oRs.Fields.Item("U_VALRABEX_SEASON").Value.ToString())
            oDBSDetailCntm.SetValue("U_ShipTo", oDBSDetailCntm.Size - 1, order.Lines.ShipToCode)

            oDBSDetailCntm.SetValue("U_TotalLC", oDBSDetailCntm.Size - 1, order.Lines.LineTotal)

            ' The grid is reloaded so that it shows the row just added to the data source.
            oFormCntm.Items.Item("0_U_G").Specific.LoadFromDataSource()

            InsertSplitedToShipmentPlan = True

        Catch ex As Exception
            ' The error is logged and False is returned instead of the exception being rethrown.
            Util_GenErrorLog("InsertSplitedToShipmentPlan", ex, Nothing, Nothing, True)
            InsertSplitedToShipmentPlan = False
        Finally
            oForm.Freeze(False)
            oFormCntm = Nothing
            oDBSCntm = Nothing
            oDBSDetailCntm = Nothing
            query1 = Nothing
            oRs = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Runs only after a successful combo change in the WeightUnit column of matrix "4". It passes
    ''' that row's CntnrNum and row number to UpdatePackageWeight.
    ''' </summary>
    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oColumn As SAPbouiCOM.Column
        Dim oCell As SAPbouiCOM.Cell
        Dim oCmb As SAPbouiCOM.ComboBox
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            ' The form is frozen before any work. The Finally block unfreezes it on every path,
            ' including the early Exit Sub.
            oForm.Freeze(True)

            ' The before-action phase is ignored because the new combo value is only committed
            ' after the action.
            If pVal.BeforeAction = True Then
                Exit Sub
            Else
                If pVal.ActionSuccess = True Then
                    Select Case pVal.ColUID
                        Case "WeightUnit"
                            If pVal.ItemChanged = True Then
                                oMatrix = oForm.Items.Item("4").Specific

                                oColumn = oMatrix.Columns.Item("WeightUnit")
                                oCell = oColumn.Cells.Item(pVal.Row)
                                oCmb = oCell.Specific

                                UpdatePackageWeight(oMatrix.GetCellSpecific("CntnrNum", pVal.Row).Value, pVal.Row)
                            End If

                    End Select
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ComboSelect", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oCmb = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sums gross weight × quantity over the DT_4 rows whose trimmed CntnrNum equals
    ''' PackageNumToLoad. It then writes the sum into the Weight cell of matrix row rowNo, whose
    ''' combo gives the weight unit.
    ''' </summary>
    Public Sub UpdatePackageWeight(ByVal PackageNumToLoad As String, rowNo As Integer)
        Dim query1 As String
        Dim total As Double = 0.0
        Dim PckgNumSLP As String
        Dim oDTSLP As SAPbouiCOM.DataTable
        Dim oFormSLP As SAPbouiCOM.Form
        Dim oRS As Object = Nothing
        Dim rowQty As Double
        Dim oMatrix As SAPbouiCOM.Matrix

        oFormSLP = SBO_Application.Forms.Item("VALRABEX_CNTSLP")
        oDTSLP = oFormSLP.DataSources.DataTables.Item("DT_4")
        oMatrix = oFormSLP.Items.Item("4").Specific

        Try
            For i As Integer = oDTSLP.Rows.Count - 1 To 0 Step -1
                PckgNumSLP = oDTSLP.GetValue("CntnrNum", i).Trim

                If PckgNumSLP = PackageNumToLoad Then
                    ' Quantity is parsed with the invariant culture, so "." is the decimal
                    ' separator whatever the user's locale is.
                    rowQty = Convert.ToDouble(oDTSLP.GetValue("Quantity", i), System.Globalization.CultureInfo.InvariantCulture)

                    If Not String.IsNullOrEmpty(oMatrix.Columns.Item("WeightUnit").Cells.Item(rowNo).Specific.Value) Then
                        ' Container06 is filled with the row's item code and the selected weight
                        ' unit, both with quotes doubled.
                        query1 = String.Format(DbRes.GetString("Container06"), Replace(oDTSLP.GetValue("ItemCode", i).Trim, "'", "''"), Replace(oMatrix.Columns.Item("WeightUnit").Cells.Item(rowNo).Specific.Value, "'", "''"))
                        oRS = GetQuery(query1)

                        If oRS.HasRows = True Then
                            Do While oRS.Read = True
                                ' Each result row adds GrsWt × quantity. For example, two matching
                                ' rows with quantities 3 and 2 and GrsWt 1.5 and 4 give 4.5 + 8 =
                                ' 12.5.
                                total += Convert.ToDouble(oRS.Item("GrsWt").ToString, System.Globalization.CultureInfo.InvariantCulture) * rowQty
                            Loop
                        Else
                            ' Resetting to 0 also discards what was summed from rows with higher
                            ' indexes, because the loop runs from the last row down.
                            total = 0.0
                        End If
                        oRS.Close()
                    Else
                        total = 0.0
                    End If
                End If
            Next

            ' Matrix rows are 1-based, so row 0 gets no value written.
            If rowNo > 0 Then
                oMatrix.Columns.Item("Weight").Cells.Item(rowNo).Specific.Value = total
            End If

            ' Pushes the new cell value into the matrix's bound data source.
            oMatrix.FlushToDataSource()
            ' Clicking the row's "#" cell selects the row that was just updated.
            oMatrix.Columns.Item("#").Cells.Item(rowNo).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
        Catch ex As Exception
            Util_GenErrorLog("UpdatePackageWeight", ex, Nothing, Nothing, True)
        Finally
            ' Add mode is switched to update mode, and any other mode is left as it is. This runs
            ' even after an error.
            If oFormSLP.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                oFormSLP.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            End If

            ' The reader is closed here if an exception left it open.
            If Not IsNothing(oRS) Then
                If Not oRS.IsClosed Then
                    oRS.Close()
                End If
                oRS = Nothing
            End If

            oFormSLP = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Repositions and resizes items 4, 9, 10, 11 and 15 of VALRABEX_CNTSLP from the form's size
    ''' and the positions of items 6, 7 and 18. This runs only when ActionSuccess is True.
    ''' </summary>
    Private Sub Event_Resize(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oFormSLP As SAPbouiCOM.Form = Nothing
        Dim intHeight As Integer
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            oFormSLP = SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            Try
                If pVal.ActionSuccess = True Then
                    oFormSLP.Freeze(True)

                    ' The matrix height is item 6's top minus its height minus 9. For example, a
                    ' top of 400 and a height of 20 give 371.
                    intHeight = oFormSLP.Items.Item("6").Top - oFormSLP.Items.Item("6").Height - 9
                    oFormSLP.Items.Item("4").Height = intHeight
                    oFormSLP.Items.Item("4").Width = oFormSLP.Width - 27

                    intHeight = oFormSLP.Items.Item("7").Top + 5
                    oFormSLP.Items.Item("9").Height = oFormSLP.Items.Item("18").Top - oFormSLP.Items.Item("7").Top - 20
                    ' Item 9 gets half the form width minus 20, and item 15 gets half minus 70.
                    ' With an 800-wide form these are 380 and 330, with item 10 placed between
                    ' them.
                    oFormSLP.Items.Item("9").Width = oFormSLP.Width / 2 - 20

                    oFormSLP.Items.Item("10").Left = oFormSLP.Items.Item("9").Width + oFormSLP.Items.Item("9").Left + 11
                    ' Item 10 sits at half the form height, and item 11 sits 6 below item 10's
                    ' bottom edge.
                    oFormSLP.Items.Item("10").Top = oFormSLP.Height / 2

                    oFormSLP.Items.Item("11").Left = oFormSLP.Items.Item("10").Left
                    oFormSLP.Items.Item("11").Top = oFormSLP.Items.Item("10").Top + oFormSLP.Items.Item("10").Height + 6

                    oFormSLP.Items.Item("15").Top = oFormSLP.Items.Item("9").Top
                    oFormSLP.Items.Item("15").Left = oFormSLP.Items.Item("10").Left + oFormSLP.Items.Item("10").Width + 11
                    oFormSLP.Items.Item("15").Width = oFormSLP.Width / 2 - 70
                    oFormSLP.Items.Item("15").Height = oFormSLP.Items.Item("9").Height

                    ' Menu item 1300 is activated while the form is still frozen, just before it
                    ' is unfrozen.
                    SBO_Application.ActivateMenuItem("1300")
                    oFormSLP.Freeze(False)
                End If
            Catch ex As Exception
                ' A layout error is not logged; the inner catch only unfreezes the form. The outer
                ' handler logs failures of the form lookup itself.
                oFormSLP.Freeze(False)
            End Try
        Catch ex As Exception
            Util_GenErrorLog("Resize Model", ex, Nothing, Nothing, True)
        Finally
            oFormSLP = Nothing
            oMatrix = Nothing
        End Try
    End Sub

End Class
