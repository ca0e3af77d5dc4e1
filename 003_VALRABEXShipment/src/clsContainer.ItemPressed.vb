' Handles button and checkbox clicks on the container form, moving item quantities between matrix
' "9" and the package content of the container selected in matrix "4". The OK button flushes both
' matrices, runs order processing and the package copy, then writes landed-cost rows per
' container, cancelling the click when any step returns False. The return button removes selected
' rows from matrix "15" and then clicks OK itself, so the same save path runs. The handlers share
' the class-level oForm, which is frozen during work and released in the Finally block.
Imports System.Globalization
Imports VALRABEX.Globals.GlobalCompany
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainer


	' ---------------------------------------------------------------------------------  '
	'                       DEFINICIONES GLOBALES DEL FORMULARIO                         '
	' ---------------------------------------------------------------------------------  '

#Region "Variables y Propiedades"

#End Region

	' ---------------------------------------------------------------------------------  '
	'                       EVENTOS ITEM PRESSED BUTTONS / MENUS						   '
	' ---------------------------------------------------------------------------------  '
#Region "ItemPressed"
	''' <summary>
	''' Runs on both the before and after phase of each click; setting BubbleEvent to False in the
	''' before phase cancels the click. The form is unfrozen in Finally, so every Exit Sub path
	''' still leaves it redrawable.
	''' </summary>
	Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
		Dim i_row As Integer
		Dim oMatrix, oMatrixCOI, oMatrixCont As SAPbouiCOM.Matrix
		Dim oItmDataSource, DT_PACK, DT_COPACK, oodt_Cont As SAPbouiCOM.DataTable
		Dim qty1, qty2 As Double
		Dim l_row As Integer
		Dim as_delete As Boolean = False
		Dim ItemCode As String
		Dim ItemName, itemPerUnit, weight, moveQty, UgpEntry, docNum, strAux As String
		Dim ContainerNum, Base, line As String
		Dim cont_line As Integer
		Dim al_delete_add As New ArrayList

		Try
			
			oForm = SBO_Application.Forms.Item(FormUID)
			oForm.Freeze(True)

			If pVal.BeforeAction = True Then
				Select Case pVal.ItemUID
					Case "1" 'ok

						If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then

							oMatrixCont = oForm.Items.Item("4").Specific
							' Flushing copies edited cell values into the bound data sources, so
							' the processing functions read what the user typed rather than stale
							' data.
							oMatrixCont.FlushToDataSource()

							oMatrix = oForm.Items.Item("15").Specific
							oMatrix.FlushToDataSource()
							oForm.Freeze(False)
							' CopyPackageToBase runs only after ProcessContainerOrders succeeds,
							' and a False from either stops the save.
							If ProcessContainerOrders() Then
								If Not CopyPackageToBase() Then
									BubbleEvent = False
									Exit Sub
								End If
							Else
								BubbleEvent = False
								Exit Sub

							End If
						End If

						' Sits outside the add/update check, so landed costs are saved whenever OK
						' is pressed, in any form mode.
						If Not SaveLandedCostByContainer() Then
							BubbleEvent = False
							Exit Sub
						End If

					Case "10"

						oMatrixCont = oForm.Items.Item("4").Specific
						oMatrix = oForm.Items.Item("9").Specific
						oMatrixCOI = oForm.Items.Item("15").Specific
						oItmDataSource = oForm.DataSources.DataTables.Item("DT_1")
						DT_PACK = oForm.DataSources.DataTables.Item("DT_2")
						DT_COPACK = oForm.DataSources.DataTables.Item("DT_3")

						' Index of the selected container row, passed later to UpdatePackageWeight
						' for each moved item.
						cont_line = oMatrixCont.GetNextSelectedRow()
						'find selected row in top matrix
						If oMatrixCont.GetNextSelectedRow <> 0 Then

							' Walks rows from last to first, so rows queued for deletion are
							' stored in descending order and can be deleted later without shifting
							' the indexes still pending.
							For i_row = oMatrix.RowCount To 1 Step -1
								If oMatrix.IsRowSelected(i_row) Then
									l_row = i_row
									If l_row > 0 Then
										' A blank Selected cell counts as zero.
										If oMatrix.GetCellSpecific("Selected", l_row).Value.ToString.Trim = "" Then
											qty2 = 0

										Else
											qty2 = Convert.ToDouble(oMatrix.GetCellSpecific("Selected", l_row).Value, CultureInfo.InvariantCulture)

										End If
										If oMatrix.GetCellSpecific("Selected", l_row).Value.ToString.Trim = "" Then
											qty1 = 0

										Else
											qty1 = Convert.ToDouble(oMatrix.GetCellSpecific("Quantity", l_row).Value, CultureInfo.InvariantCulture)

										End If
										'Quantity validation 150814
										If qty2 > qty1 Then
											' Leaves the whole handler, so rows already moved
											' further down the matrix keep their changes. Finally
											' still unfreezes the form.
											SBO_Application.MessageBox("Selected quantity is larger than the available quantity")
											Exit Sub
										End If
										ContainerNum = oMatrixCont.GetCellSpecific("CntnrNum", oMatrixCont.GetNextSelectedRow()).Value
										' Example: Quantity 10 and Selected 4 moves 4 and leaves 6
										' on the row. Selected 10, or a blank Selected, moves all
										' 10 and queues the row for deletion.
										If qty2 = 0 Then
											as_delete = True
										ElseIf (qty1 - qty2) = 0 Then
											as_delete = True
										End If

										ItemCode = oMatrix.GetCellSpecific("ItemCode", l_row).Value
										ItemName = oMatrix.GetCellSpecific("ItemName", l_row).Value

										If as_delete = False Then
											moveQty = Convert.ToDouble(oMatrix.GetCellSpecific("Selected", l_row).Value, CultureInfo.InvariantCulture)
										Else

											moveQty = Convert.ToDouble(oMatrix.GetCellSpecific("Quantity", l_row).Value, CultureInfo.InvariantCulture)

										End If
										weight = oMatrix.GetCellSpecific("Weight", l_row).Value
										UgpEntry = oMatrix.GetCellSpecific("UgpEntry", l_row).Value
										'#param_beg 150821
										itemPerUnit = Convert.ToDouble(oMatrix.GetCellSpecific("itmPerUnit", l_row).Value, CultureInfo.InvariantCulture)
										Base = oMatrix.GetCellSpecific("BaseEntry", l_row).Value
										docNum = oMatrix.GetCellSpecific("DocNum", l_row).Value
										line = oMatrix.GetCellSpecific("LineNum", l_row).Value
										'#param_end

										AddUpdateContainerPackageContent(ItemCode, ItemName, moveQty, weight, UgpEntry, ContainerNum, itemPerUnit, Base, docNum, line, as_delete, l_row)
										If as_delete = False Then

											' For a partial move the row keeps the remainder and
											' its selection resets to zero, ready for the next
											' move.
											oMatrix.Columns.Item("Quantity").Cells.Item(l_row).Specific.Value = Convert.ToDouble(oMatrix.Columns.Item("Quantity").Cells.Item(l_row).Specific.Value, CultureInfo.InvariantCulture) - moveQty
											oMatrix.Columns.Item("Selected").Cells.Item(l_row).Specific.Value = 0

										Else

											al_delete_add.Add(l_row)
										End If
										' Weight is recalculated after each row, so the container
										' total reflects every item added so far.
										UpdatePackageWeight(ContainerNum, cont_line)
									End If
								End If
							Next
							UpdateQtyStatus()
							oForm.Items.Item("11").Enabled = True
							' Deletion, renumbering and reload happen only when a row was moved
							' completely. Otherwise the edited cells already show the new
							' quantities.
							If as_delete = True Then
								oForm.Freeze(True)
								For Each as_delete_add As Integer In al_delete_add
									' Rows come out in descending order, so each delete leaves the
									' lower pending indexes unchanged.
									oMatrix.DeleteRow(as_delete_add)


								Next
								oMatrix.FlushToDataSource()

								' Rewrites the "#" column as 1..n so row numbers stay contiguous
								' after deletions, before the matrix reloads from the table.
								For i_row = 0 To DT_PACK.Rows.Count - 1
									DT_PACK.SetValue("#", i_row, i_row + 1)
								Next
								oMatrix.LoadFromDataSource()

								For i_row = 0 To DT_COPACK.Rows.Count - 1
									DT_COPACK.SetValue("#", i_row, i_row + 1)
								Next
								oMatrixCOI.LoadFromDataSource()
								oForm.Freeze(False)
								Exit Sub
							End If
						Else
							SBO_Application.MessageBox("Please Add the Container Line in Container Section")
						End If


					Case "11"

						oForm = SBO_Application.Forms.Item(FormUID)
						' The box returns 2 for "No". The click is cancelled and the form is put
						' into update mode, so the pending changes are not lost.
						If SBO_Application.MessageBox("Container changes will be applied. Do you wish to continue?", 2, "Ok", "No") = 2 Then
							BubbleEvent = False
							oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
							Exit Sub
						End If
						oMatrixCont = oForm.Items.Item("4").Specific
						oMatrix = oForm.Items.Item("9").Specific
						' Flushes the current cell values into the data source before removals
						' change it, because the matrix is reloaded from that source afterwards.
						oMatrix.FlushToDataSource()
						oMatrixCOI = oForm.Items.Item("15").Specific
						DT_COPACK = oForm.DataSources.DataTables.Item("DT_3")
						If oMatrixCOI.GetNextSelectedRow <> 0 Then
							'Remove & Update the Quantity Goods Issue Content
							For i_row = oMatrixCOI.RowCount To 1 Step -1
								If oMatrixCOI.IsRowSelected(i_row) Then
									l_row = i_row
									If l_row > 0 Then
										al_delete_add.Add(l_row)

										' A failed removal cancels the click but does not stop the
										' loop, so the other selected rows are still processed.
										If Not RemoveContainerPackageContent(l_row, True) Then
											BubbleEvent = False
										End If
										oForm.Items.Item("11").Enabled = False

									End If
								End If
							Next
							For i_row = 0 To DT_COPACK.Rows.Count - 1
								DT_COPACK.SetValue("#", i_row, i_row + 1)
							Next
							oMatrixCOI.LoadFromDataSource()

							oMatrix.LoadFromDataSource()
						End If
						UpdateQtyStatus()
						' Refreshes the package weight for each selected container row after the
						' content has changed.
						For i_row = oMatrixCont.RowCount To 1 Step -1
							If oMatrixCont.IsRowSelected(i_row) Then
								UpdatePackageWeight(oMatrixCont.GetCellSpecific("CntnrNum", oMatrixCont.GetNextSelectedRow()).Value, i_row)
							End If
						Next
						' A programmatic OK click sends the changes through the "1" branch, which
						' runs order processing and the landed-cost save.
						oForm.Items.Item("1").Click()

					Case "CkModCol"
						' Blocks ticking the checkbox when matrix "15" has no rows, because
						' enabling the column clicks its first cell.
						If oForm.Items.Item("15").Specific.RowCount < 1 Then
							BubbleEvent = False
						End If

				End Select
			Else
				Select Case pVal.ItemUID
					Case "CkModCol"
						' In the after phase the checkbox already holds its new state, so it
						' drives the column setting directly.
						If oForm.Items.Item("CkModCol").Specific.Checked = True Then
							Call SetMatrixColumnAvailable(True)
						Else
							Call SetMatrixColumnAvailable(False)

						End If
				End Select
			End If
		Catch ex As Exception
			Call Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
		Finally
			oForm.Freeze(False)
			oForm = Nothing
			oItmDataSource = Nothing
			DT_PACK = Nothing
			DT_COPACK = Nothing
			oodt_Cont = Nothing
			oMatrixCont = Nothing
			oMatrix = Nothing
			oMatrixCOI = Nothing
			l_row = 0
			qty2 = 0
			qty1 = 0
			ItemCode = Nothing
			moveQty = Nothing
			weight = Nothing
			UgpEntry = Nothing
			strAux = Nothing
			itemPerUnit = Nothing
			ContainerNum = Nothing
			Base = Nothing
		End Try
	End Sub
	''' <summary>
	''' Needs the VALRABEX_CNTM form to be open. For each container row whose count query returns 0,
	''' it adds one VALRABEX_LANDEDBYCNTM record per landed cost row. It returns False when the form
	''' is missing or an Add fails.
	''' </summary>
	Private Function SaveLandedCostByContainer() As Boolean
		Dim o_Cntr As SAPbouiCOM.DBDataSource = Nothing
		Dim O_FORM_CNTR As SAPbouiCOM.Form = Nothing

		Dim oRecordSet As Object
		Dim oCTable As SAPbobsCOM.UserTable = Nothing

		Try
			Try
				' Forms.Item throws when the form is not open. The exception becomes a warning and
				' a False result, which cancels the OK click.
				O_FORM_CNTR = SBO_Application.Forms.Item("VALRABEX_CNTM")
			Catch ex As Exception
				SBO_Application.StatusBar.SetText("Shipment Plan from is not active, please open it.", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
				Return False
			End Try

			o_Cntr = O_FORM_CNTR.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OCPK")
			oCTable = oCompany.UserTables.Item("VALRABEX_LANDEDBYCNTM")
			' One pass per container row in the DBDataSource. The count query gets the DocEntry
			' and the container number, with single quotes doubled for the SQL literal. Only
			' containers with a zero count get new rows, so pressing OK again does not duplicate
			' them.
			For i_Cntr As Integer = 0 To o_Cntr.Size - 1
				'check if container record and costs are already saved in landedcostbycontainer table

				If CInt(GetScalar(String.Format(DbRes.GetString("Container36"), o_Cntr.GetValue("DocEntry", i_Cntr).Trim, o_Cntr.GetValue("U_CntnerNum", i_Cntr).Trim.Replace("'", "''")), Nothing)) = 0 Then
					'Retrieve landed cost needed for container


					oRecordSet = GetQuery((String.Format(DbRes.GetString("Container37"), o_Cntr.GetValue("DocEntry", i_Cntr).Trim())))

					' Using disposes the record set even when an Add fails and the function
					' returns early.
					Using oRecordSet
						If oRecordSet.HasRows Then
							Do While oRecordSet.Read

								' The same UserTable object is reused: its fields are overwritten
								' for each record-set row, and each Add inserts one record.
								oCTable.UserFields.Fields.Item("U_LandedCode").Value = oRecordSet.Item("landedcost").ToString
								oCTable.UserFields.Fields.Item("U_OhType").Value = oRecordSet.Item("type").ToString
								oCTable.UserFields.Fields.Item("U_CostSum").Value = Convert.ToDouble(oRecordSet.Item("cost"), CultureInfo.InvariantCulture)
								oCTable.UserFields.Fields.Item("U_InCustCalc").Value = oRecordSet.Item("customs").ToString
								oCTable.UserFields.Fields.Item("U_CntmNum").Value = o_Cntr.GetValue("U_CntnerNum", i_Cntr)
								oCTable.UserFields.Fields.Item("U_ShipNum").Value = o_Cntr.GetValue("DocEntry", i_Cntr)
								' Add returns non-zero on failure. Records already added for
								' earlier rows or containers are kept.
								If oCTable.Add <> 0 Then
									SBO_Application.StatusBar.SetText("Shipment - " & oCompany.GetLastErrorDescription, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
									Return False
								End If

							Loop
						End If
					End Using

				End If
			Next
		Catch ex As Exception
			' An exception is logged, and the function then still reaches Return True, so the save
			' is not cancelled.
			Call Util_GenErrorLog("SaveLandedCostByContainer", ex, Nothing, Nothing, True)
		Finally
			' Releases the COM user-table object on every path, including early returns.
			Call Util_ReleaseObject(oCTable)
		End Try
		Return True
	End Function
	''' <summary>
	''' With True, it makes the Quantity column of matrix "15" on form VALRABEX_CNTSLP editable and
	''' puts focus on its first cell. With False, it leaves the column unchanged.
	''' </summary>
	Private Sub SetMatrixColumnAvailable(ByVal as_set As Boolean)
		Dim oForm As SAPbouiCOM.Form
		Dim oMatrix As SAPbouiCOM.Matrix

		Try
			oForm = SBO_Application.Forms.Item("VALRABEX_CNTSLP")
			oMatrix = oForm.Items.Item("15").Specific

			If as_set = True Then

				oMatrix.Columns.Item("Quantity").Editable = as_set
				oMatrix.Columns.Item("Quantity").Cells.Item(1).Click()
			End If
		Catch ex As Exception
			Call Util_GenErrorLog("SetMatrixColumnAvailable", ex, Nothing, Nothing, True)
		End Try

	End Sub
#End Region
End Class
