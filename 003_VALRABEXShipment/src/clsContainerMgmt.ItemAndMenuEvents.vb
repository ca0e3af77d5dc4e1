' Handles button presses, combo selections and menu opening for the container form in the SAP
' Business One UI API. Before the form's "1" button (Add or Update) is processed, the header is
' checked, attached files are copied, blank child rows are removed and container quantities are
' updated. Any failed check cancels the save through BubbleEvent. Combo selections drive
' copy-from, ship-date filling and optional updates of base order lines. The press and menu
' handlers share the class fields oForm and oMatrix, and ValidateEmptyRow sets oForm to the
' VALRABEX_CNTM form while it runs.
Imports System.Globalization
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainerMgmt
#Region "Variables"


#End Region

#Region "MenuEvents"

    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            ' Freeze stops redrawing while data sources change. The Finally block unfreezes the
            ' form on every path, including the Exit Sub branches, because Exit Sub inside a Try
            ' still runs Finally.
            oForm.Freeze(True)

            If pVal.BeforeAction Then
                Select Case pVal.ItemUID
                    ' The folder tabs only choose which matrix the form settings act on, and tab
                    ' 0_U_FD also loads row stock data. This happens before the tab switch is
                    ' processed.
                    Case "0_U_FD"
                        oForm.Settings.MatrixUID = "0_U_G"
                        GetRowStockData()
                    Case "1_U_FD"
                        oForm.Settings.MatrixUID = "grdCntnr"
                    Case "2_U_FD"
                        ShowContainerDocuments(FormUID)
                    Case "1"
                        ' The checks run only in Add or Update mode. In other modes the "1" press
                        ' passes through without any of these steps.
                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                                ' Shipment is required only when adding. An existing document can
                                ' be updated without checking it again.
                                If String.IsNullOrEmpty(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Shipment", 0).Trim) Then
                                    SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("select") + " Shipment No", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                    BubbleEvent = False
                                    Exit Sub
                                End If
                            End If
                            ' Status, ShipVia and Quantity are checked in that order. The first
                            ' empty or zero value shows one error, sets BubbleEvent False so SAP
                            ' does not save, and stops.
                            If oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Status", 0).Trim = "" Then
                                SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("select") + " Status", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                                Exit Sub
                            ElseIf oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ShipVia", 0).Trim = "" Then
                                SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("select") + " ShipVia", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                                Exit Sub
                            ElseIf Convert.ToDouble(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Quantity", 0).Trim, CultureInfo.InvariantCulture) = 0 Then
                                SBO_Application.StatusBar.SetText("Shipment - Zero Quantity can't be processed", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                                Exit Sub
                            End If
                            ' These three steps run only after every check has passed and before
                            ' SAP writes the document. Removing blank rows here keeps empty lines
                            ' out of the saved child tables.
                            CopyFilesToDestinationFolder()
                            ValidateEmptyRow()
                            UpdateContainerQty()
                        End If
                End Select
            Else
                ' After the press completes, btnAddFile starts the file search. A "1" press in Add
                ' mode then fetches the next document number for the following entry.
                If pVal.ItemUID <> "" Then
                    If pVal.ItemUID = "btnAddFile" Then
                        FindFiles()
                    End If
                    If pVal.ItemUID = "1" And oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                        GetNextDocNo()
                    End If


                End If

            End If

        Catch ex As Exception
            ' The Catch logs the error and unfreezes the form. Finally unfreezes it again and
            ' clears the shared oForm field.
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
            oForm.Freeze(False)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Removes blank records from the line table and the four package and container child tables.
    ''' Each loop runs from the last index down, so RemoveRecord never shifts rows that have not
    ''' been visited yet. For example, with size 3 and rows 1 and 2 blank, i=2 and then i=1 are
    ''' removed and row 0 stays; a forward loop would skip a row.
    ''' </summary>
    Public Sub ValidateEmptyRow()
        ' Always works on the form with UID VALRABEX_CNTM, whatever form raised the event.
        oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
        Try
            Dim oContainerDatasource, oPackageOpen, oPackageClosed As SAPbouiCOM.DBDataSource
            Dim oContainerOpenDatasource, oContainerClosedDatasource As SAPbouiCOM.DBDataSource

            oContainerDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")
            oPackageOpen = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OPKG")
            oPackageClosed = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_PKG1")
            oContainerOpenDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OCPK")
            oContainerClosedDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_CPK1")
            If oContainerDatasource.Size > 0 Then
                Dim oLineMatrix As SAPbouiCOM.Matrix
                ' Matrix edits are flushed into @VALRABEX_CNTM_LINE before its values are read.
                ' After the removals, LoadFromDataSource redraws the matrix from the trimmed
                ' source. The other four tables are trimmed only in their data sources.
                oForm.Items.Item("0_U_G").Specific.FlushToDataSource()
                For i As Integer = oContainerDatasource.Size - 1 To 0 Step -1
                    ' A line is dropped when U_BaseEntry is empty, even if its other columns hold
                    ' values.
                    If oContainerDatasource.GetValue("U_BaseEntry", i).Trim = "" Then
                        oContainerDatasource.RemoveRecord(i)
                    End If
                Next
                oLineMatrix = oForm.Items.Item("0_U_G").Specific
                oLineMatrix.LoadFromDataSource()
            End If
            If oPackageOpen.Size > 0 Then
                For i As Integer = oPackageOpen.Size - 1 To 0 Step -1
                    ' Package rows are kept only when they have U_PackageNum, and container rows
                    ' below only when they have U_CntnerNum.
                    If oPackageOpen.GetValue("U_PackageNum", i).Trim = "" Then
                        oPackageOpen.RemoveRecord(i)
                    End If
                Next
            End If
            If oPackageClosed.Size > 0 Then
                For i As Integer = oPackageClosed.Size - 1 To 0 Step -1
                    If oPackageClosed.GetValue("U_PackageNum", i).Trim = "" Then
                        oPackageClosed.RemoveRecord(i)
                    End If
                Next
            End If
            If oContainerOpenDatasource.Size > 0 Then
                For i As Integer = oContainerOpenDatasource.Size - 1 To 0 Step -1
                    If oContainerOpenDatasource.GetValue("U_CntnerNum", i).Trim = "" Then
                        oContainerOpenDatasource.RemoveRecord(i)
                    End If
                Next
            End If
            If oContainerClosedDatasource.Size > 0 Then
                For i As Integer = oContainerClosedDatasource.Size - 1 To 0 Step -1
                    If oContainerClosedDatasource.GetValue("U_CntnerNum", i).Trim = "" Then
                        oContainerClosedDatasource.RemoveRecord(i)
                    End If
                Next
            End If
        Catch ex As Exception
            Util_GenErrorLog("ValidateEmptyRow", ex, Nothing, Nothing, True)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Works on the 0_U_G matrix itself rather than its data source. It deletes rows whose C_0_4
    ''' cell is empty, going from RowCount down to 1 because matrix rows are 1-based and a deletion
    ''' shifts later rows. The matrix is kept in the shared oMatrix field.
    ''' </summary>
    Public Sub ValidateEmptyRowLine()
        oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
        Try


            oMatrix = oForm.Items.Item("0_U_G").Specific
            For irowCount As Integer = oMatrix.RowCount To 1 Step -1
                If oMatrix.GetCellSpecific("C_0_4", irowCount).Value = "" Then
                    oMatrix.DeleteRow(irowCount)
                End If
            Next
        Catch ex As Exception
            Util_GenErrorLog("ValidateEmptyRowLine", ex, Nothing, Nothing, True)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Acts only after the menu action completes. If a VALRABEX_CNTM form already exists nothing
    ''' happens, so only one instance is opened. The steps run in a fixed order: load the .srf,
    ''' fetch the form by UID into oForm, call FormLoad, make it visible, then Translate.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        Try
            If pVal.BeforeAction = False Then
                If ExistForm("VALRABEX_CNTM") = False Then
                    Util_LoadFromXML("ValrabexContainer.srf")
                    oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                    FormLoad()
                    oForm.Visible = True
                    Translate()

                End If
            End If
        Catch Ex As Exception
            Util_GenErrorLog("MenuEvent", Ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Repeats MenuEvent's open-once steps without any menu event or BeforeAction test, and logs
    ''' errors under the name "MenuEvent".
    ''' </summary>
    Public Sub MenuEvents()
        Try
            If ExistForm("VALRABEX_CNTM") = False Then
                Util_LoadFromXML("ValrabexContainer.srf")
                oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                FormLoad()
                oForm.Visible = True
                Translate()
            End If

        Catch Ex As Exception
            Util_GenErrorLog("MenuEvent", Ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' A local oForm hides the class field, so this handler does not touch the form shared by the
    ''' other methods. Apart from storing the item UID, only after-action selections are acted on.
    ''' </summary>
    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oCopyFromPO As New clsCopyFromPO
        Dim btnCopy As SAPbouiCOM.Button

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)


            Dim strType As String
            If pVal.BeforeAction Then
                strType = pVal.ItemUID
            Else

                Select Case pVal.ItemUID
                    Case "1_U_G"
                        ' Landed cost is recalculated only when a C_0_2 cell of 1_U_G actually
                        ' changed value.
                        If pVal.ColUID = "C_0_2" Then
                            If pVal.ItemChanged Then
                                CalculateLandedCost()
                            End If
                        End If
                    Case "btncombEA"
                        Dim btnLock As SAPbouiCOM.ButtonCombo
                        btnLock = oForm.Items.Item(pVal.ItemUID).Specific
                        Select Case btnLock.Selected.Value.Trim
                            Case "1"
                                AddActivitie()
                            Case "2"
                                ShowActivitiesList()
                        End Select

                    Case "btncombCP"
                        Dim btnLock As SAPbouiCOM.ButtonCombo
                        btnLock = oForm.Items.Item(pVal.ItemUID).Specific

                        Select Case btnLock.Selected.Value.Trim
                            Case "17"
                                btnCopy = oForm.Items.Item("btnCopy").Specific
                                oForm.DataSources.UserDataSources.Item("BaseVal").Value = "27"
                                btnCopy.ChooseFromListUID = "CFL_SO"
                                btnCopy.Item.Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                            Case "22"
                                btnCopy = oForm.Items.Item("btnCopy").Specific
                                oForm.DataSources.UserDataSources.Item("BaseVal").Value = "22"
                                oCopyFromPO.Load()
                                oCopyFromPO = Nothing
                                btnCopy.Caption = "Copy From"
                                Exit Sub
                        End Select
                        ' The combo's caption is reset so it shows its label rather than the last
                        ' choice.
                        btnLock.Caption = "Copy From"
                    Case "23_U_Cb"
                        Dim cmb As SAPbouiCOM.ComboBox
                        Dim strShipDays As String
                        Dim DocDate, DueDate, RefDate As SAPbouiCOM.EditText
                        Dim oRefDate As String
                        cmb = oForm.Items.Item(pVal.ItemUID).Specific
                        ' The ship-days value is looked up with the ContainerMgmt01 query,
                        ' formatted with the selected value. If the document date 24_U_E is empty,
                        ' it is first filled with the server date. 25_U_E and 26_U_E then both get
                        ' the same GetAddeddate result from that date and the days value.
                        If Not String.IsNullOrEmpty(cmb.Selected.Value.Trim) Then
                            strShipDays = GetScalar(String.Format(GlobalObjects.DbRes.GetString("ContainerMgmt01"), cmb.Selected.Value.Trim), Nothing)
                            DocDate = oForm.Items.Item("24_U_E").Specific
                            If String.IsNullOrEmpty(DocDate.Value.ToString) Then
                                DocDate.String = SBO_Application.Company.ServerDate
                                oRefDate = DocDate.Value.ToString

                            Else
                                oRefDate = DocDate.Value.ToString
                            End If
                            DueDate = oForm.Items.Item("25_U_E").Specific
                            DueDate.String = GetAddeddate(oRefDate, strShipDays)
                            RefDate = oForm.Items.Item("26_U_E").Specific
                            RefDate.String = GetAddeddate(oRefDate, strShipDays)

                        End If
                        ' Any error from giving the combo focus is ignored, so it never reaches
                        ' the error log.
                        Try
                            cmb.Active = True
                        Catch ex As Exception
                        End Try
                    Case "0_U_G"
                        Dim oResult As String
                        Dim intChoice As Integer
                        Dim objtype As String


                        ' Only user changes to C_0_34 (InnerEvent False) are handled, and only
                        ' while BaseVal is non-empty. MessageBox returns the 1-based number of the
                        ' button pressed, so 2 means "No".
                        If pVal.ItemUID = "0_U_G" And pVal.ColUID = "C_0_34" And pVal.InnerEvent = False And oForm.DataSources.UserDataSources.Item("BaseVal").Value <> "" Then

                            oMatrix = oForm.Items.Item("0_U_G").Specific
                            Dim oColumn As SAPbouiCOM.Column = oMatrix.Columns.Item("C_0_34")
                            Dim oCell As SAPbouiCOM.Cell = oColumn.Cells.Item(pVal.Row)
                            Dim comboBox As SAPbouiCOM.ComboBox = oCell.Specific

                            intChoice = SBO_Application.MessageBox("Are you want to update the shipping type in Base Document ?", 2, "Yes", "No", "")

                            ' On "No", BaseVal is saved and cleared before the row combo is
                            ' reselected with the saved value. Any combo event raised by that
                            ' Select therefore fails the BaseVal test and does not prompt again.
                            If intChoice = 2 Then
                                oResult = oForm.DataSources.UserDataSources.Item("BaseVal").Value.ToString.Trim
                                oForm.DataSources.UserDataSources.Item("BaseVal").Value = ""
                                SBO_Application.StatusBar.SetText(oForm.DataSources.UserDataSources.Item("BaseVal").Value, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                                comboBox.Select(oResult, SAPbouiCOM.BoSearchKey.psk_ByValue)

                            Else
                                ' On "Yes", the header U_ObjType selects the target: 22 updates PO
                                ' lines and 17 updates SO lines. Each call passes the row's C_0_1,
                                ' C_0_3 and C_0_34 values, the selected description and the row
                                ' number as text. Any other type updates nothing.
                                objtype = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
                                Select Case objtype
                                    Case "22"

                                        updatePOLines(oMatrix.GetCellSpecific("C_0_1", pVal.Row).Value, oMatrix.GetCellSpecific("C_0_3", pVal.Row).Value, _
                                                                      oMatrix.GetCellSpecific("C_0_34", pVal.Row).Value, comboBox.Selected.Description, CStr(pVal.Row))


                                    Case "17"
                                        UpdateSOLines(oMatrix.GetCellSpecific("C_0_1", pVal.Row).Value, oMatrix.GetCellSpecific("C_0_3", pVal.Row).Value, _
                                                                       oMatrix.GetCellSpecific("C_0_34", pVal.Row).Value, comboBox.Selected.Description, CStr(pVal.Row))
                                End Select
                            End If

                        End If

                End Select

            End If

        Catch ex As Exception

            Util_GenErrorLog("Event_ComboSelect", ex, Nothing, Nothing, True)
        Finally
            ' Unfreezes the form taken from FormUID and releases the local references, including
            ' on the Exit Sub path.
            oForm.Freeze(False)
            oForm = Nothing
            btnCopy = Nothing
        End Try
    End Sub


#End Region

End Class
