Imports SAPbobsCOM
Imports VALRABEX.ActiveXProjects
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework

Partial Public Class clsContainerMgmt
#Region "Class Variables"
#End Region


#Region "Form subs"

    ''' <summary>
    ''' Controls the shipment and container form: it locks or unlocks the form's fields after a
    ''' record loads, cancels or closes the current document, opens the packing wizard for a
    ''' container, and fills the landed-cost dropdowns. After a data load, a query stored as a
    ''' resource is run using the value of item 0_U_E and the company database name. A result of 1
    ''' locks a fixed set of items; any other result unlocks them. The cancel and close menu
    ''' handlers read DocEntry from the form, ask the user to confirm, and call CloseCancelDocument.
    ''' That method sets U_Status through the DI API General Service, then cancels or closes the
    ''' record, and the form returns to find mode on success.
    ''' </summary>
    Public Sub Main_FormDataEvents_Model(ByRef BusinessObjectInfo As SAPbouiCOM.BusinessObjectInfo,
                                  ByRef BubbleEvent As Boolean)

        Dim oDBSrc_Line As SAPbouiCOM.DBDataSource
        Dim ODataTable As SAPbouiCOM.DataTable
        Dim oRecordTable As SAPbouiCOM.DataTable
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim Str_Query As String

        Try

            ' The form is looked up by its fixed UID, not by gForm. If no form with that UID is
            ' open, Item throws, and the catch only logs the error.
            oForm = Application.SBO_Application.Forms.Item("VALRABEX_CNTM")

            Select Case BusinessObjectInfo.EventType
                Case SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD

                    ' Runs only after the load, so item 0_U_E already holds the loaded record's
                    ' value when the query is built.
                    If BusinessObjectInfo.BeforeAction = False Then
                        ' The query text comes from the resource "ContainerMgmt19", with {0}
                        ' filled by the item value and {1} by the company database name.
                        Str_Query = String.Format(GlobalObjects.DbRes.GetString("ContainerMgmt19"), oForm.Items.Item("0_U_E").Specific.Value, GlobalCompany.oCompany.CompanyDB)

                        ' Only a scalar of exactly 1 locks the items; 0, 2 or any other number
                        ' unlocks them. If the result cannot be turned into an Integer, the
                        ' exception is logged and editability stays as it was.
                        If CInt(GlobalFunctions.GetScalar(Str_Query, Nothing)) = 1 Then
                            ' Every call in both branches passes the same mode argument 1, so lock
                            ' and unlock act on the same form modes. Keep this item list and the
                            ' unlock list below in step when adding fields.
                            oForm.Items.Item("0_U_G").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("20_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("21_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("22_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("23_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("24_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("35_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("36_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("37_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("38_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("24_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("25_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("26_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("27_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("28_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("29_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                            oForm.Items.Item("btncombCP").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_False)


                        Else
                            oForm.Items.Item("0_U_G").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("0_U_G").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("20_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("21_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("22_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("23_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("24_U_Cb").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("35_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("36_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("37_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("38_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("24_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("25_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("26_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("27_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("28_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("29_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                            oForm.Items.Item("btncombCP").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, 1, SAPbouiCOM.BoModeVisualBehavior.mvb_True)

                        End If

                    End If

            End Select

            ' Leaving here still runs the Finally block, which drops the COM references.
            Exit Sub
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Main_FormDataEvents_Model", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDBSrc_Line = Nothing
            ODataTable = Nothing
            oRecordTable = Nothing
            oMatrix = Nothing
        End Try
    End Sub
#End Region
#Region "Menu Event"
    Public Sub CancelMenuEvent(Optional ByRef pVal As SAPbouiCOM.MenuEvent = Nothing, Optional ByRef BubbleEvent As Boolean = False)
        Try
            Dim ShpmntNo As Integer
            Dim _mRes As Integer
            Dim oForm As SAPbouiCOM.Form = Application.SBO_Application.Forms.Item(gForm)

            ' DocEntry is read from the first row of the header data source. An empty value makes
            ' CInt throw, which ends in the logged catch rather than the status-bar message.
            ShpmntNo = CInt(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0))

            ' Zero or a negative entry means no saved document is loaded, so nothing is sent to
            ' the service.
            If ShpmntNo <= 0 Then
                Application.SBO_Application.StatusBar.SetText("Shipment & Container entry to cancel is not valid", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If
            ' MessageBox returns the 1-based index of the clicked button, so "Yes" gives 1 and
            ' "No" gives 2; button 2 is also the default.
            _mRes = Application.SBO_Application.MessageBox("Confirm to cancel Shipment & Container Document No " & ShpmntNo & "? After cancel document can't be processed", 2, "Yes", "No", "")

            ' Only an explicit "No" (2) aborts; any other return value goes on to cancel.
            If _mRes = 2 Then
                Exit Sub
            End If

            ' Cancel=True and close=False select only the cancel branch. The Integer DocEntry is
            ' converted to the String parameter, so for example 42 becomes "42".
            If CloseCancelDocument(True, False, ShpmntNo) Then
                Application.SBO_Application.StatusBar.SetText("Shipment & Container document canceled", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                ' Switching to find mode leaves the cancelled record behind. On a False result the
                ' form keeps its mode and the user sees no success message.
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE


            End If
        Catch ex As Exception

            GlobalFunctions.Util_GenErrorLog(gClass & ".CancelMenuEvent", ex, Nothing, Nothing, True)
        End Try

    End Sub
    ''' <summary>
    ''' Same flow as CancelMenuEvent, but it asks about closing and passes the flags the other way
    ''' round.
    ''' </summary>
    Public Sub CloseMenuEvent(Optional ByRef pVal As SAPbouiCOM.MenuEvent = Nothing, Optional ByRef BubbleEvent As Boolean = False)
        Try
            Dim ShpmntNo As Integer
            Dim _mRes As Integer
            Dim oForm As SAPbouiCOM.Form = Application.SBO_Application.Forms.Item(gForm)
            ShpmntNo = CInt(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0))
            If ShpmntNo <= 0 Then
                Application.SBO_Application.StatusBar.SetText("Shipment & Container entry to close is not valid", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If
            _mRes = Application.SBO_Application.MessageBox("Confirm to close Shipment & Container Document No " & ShpmntNo & "? After close the document you can't process it", 2, "Yes", "No", "")

            If _mRes = 2 Then
                Exit Sub
            End If

            ' Cancel=False and close=True select only the close branch.
            If CloseCancelDocument(False, True, ShpmntNo) Then
                Application.SBO_Application.StatusBar.SetText("Shipment & Container document is closed", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE

            End If
        Catch ex As Exception

            GlobalFunctions.Util_GenErrorLog(gClass & ".CloseMenuEvent", ex, Nothing, Nothing, True)
        End Try

    End Sub
    ''' <summary>
    ''' Loads the record of the VALRABEX_CNTM object by DocEntry, writes U_Status and saves it while
    ''' the record is still open, and only then calls Cancel or Close. If both flags are True, both
    ''' branches run one after the other on the same loaded data. With both flags False, the record
    ''' is loaded and False is returned.
    ''' </summary>
    Public Function CloseCancelDocument(ByVal Cancel As Boolean, ByVal close As Boolean, ByVal docentry As String) As Boolean
        Dim result As Boolean = False
        Try
            Dim oCmpSrv As SAPbobsCOM.CompanyService
            Dim GeneralData As SAPbobsCOM.GeneralData
            Dim oGnrlSvc As SAPbobsCOM.GeneralService
            Dim oGnrlParam As SAPbobsCOM.GeneralDataParams
            oCmpSrv = GlobalCompany.oCompany.GetCompanyService
            oGnrlSvc = oCmpSrv.GetGeneralService("VALRABEX_CNTM")
            oGnrlParam = CType(oGnrlSvc.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams), SAPbobsCOM.GeneralDataParams)
            oGnrlParam.SetProperty("DocEntry", docentry)

            ' GetByParams throws when no record has this DocEntry; the catch then logs it and
            ' returns False.
            GeneralData = oGnrlSvc.GetByParams(oGnrlParam)
            If Cancel Then
                GeneralData.SetProperty("U_Status", "C")
                ' The status update is saved before Cancel, so the stored status is "C" by the
                ' time the record is cancelled.
                oGnrlSvc.Update(GeneralData)

                oGnrlSvc.Cancel(oGnrlParam)

                result = True
            End If
            If close Then
                GeneralData.SetProperty("U_Status", "CL")
                ' As in the cancel branch, "CL" is saved before Close is called.
                oGnrlSvc.Update(GeneralData)

                oGnrlSvc.Close(oGnrlParam)

                result = True
            End If


            Return result

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog(gClass & ".CloseCancelDocument", ex, Nothing, Nothing, True)
            ' The current value of result is returned, so if both flags are set and the cancel
            ' branch finished before the close branch threw, True is still returned.
            Return result
        End Try
    End Function
    ''' <summary>
    ''' Show Wizard for Container Packing
    ''' </summary>
    ''' <param name="pVal"></param>
    ''' <remarks></remarks>
    Public Sub ShowConatinerPackingWizard(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim Fromdocentry As String
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)
            Dim grid As SAPbouiCOM.Grid = DirectCast(oForm.Items.Item("grdCntnr").Specific, SAPbouiCOM.Grid)
            ' A return value of -1 is treated below as "no row selected".
            Dim iSelectedRow As Integer = GetSelectedRow(grid)

            ' A non-leaf row is a group row in the collapsible grid. The loop walks down from it
            ' to the first leaf and takes that row's "Container#" value from the grid's data
            ' table, using GetDataTableRowIndex to map the grid row to the data-table row.
            If Not grid.Rows.IsLeaf(iSelectedRow) Then
                ' child element is not a leaf
                For i As Integer = iSelectedRow To grid.Rows.Count - 1
                    If grid.Rows.IsLeaf(i) Then
                        iSelectedRow = CInt(grid.DataTable.GetValue("Container#", grid.GetDataTableRowIndex(i)))
                        Exit For
                    End If
                Next

            End If

            ' If no row could be resolved, the wizard is not opened.
            If iSelectedRow = -1 Then
                Exit Sub
            End If
            ' The wizard key is "DocEntry:container"; for example, DocEntry 15 with container 3
            ' gives "15:3".
            Fromdocentry = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim & ":" & iSelectedRow.ToString.Trim

            ' Each call creates a new wizard and stores it in the class field
            ' mFrmContainerPackingWiz, replacing any earlier one. MenuEvent is called before
            ' LoadData receives the key.
            mFrmContainerPackingWiz = New clsWizardPackingSlip
            mFrmContainerPackingWiz.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            mFrmContainerPackingWiz.LoadData(Fromdocentry)

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ShowPacking", ex, Nothing, Nothing, True)
        Finally

        End Try
    End Sub
    Public Sub Format_LandedCost()
        Dim oDataSources As SAPbouiCOM.DataTable
        Dim oColumn As SAPbouiCOM.Column
        Dim oRecordSet As SAPbobsCOM.Recordset
        Try

            ' Assigns the class-level oForm and oMatrix fields rather than locals, so other
            ' members of the class that read them see this form and matrix afterwards.
            oForm = Application.SBO_Application.Forms.Item(gForm)
            oMatrix = oForm.Items.Item("1_U_G").Specific
            Dim oColumns As SAPbouiCOM.Columns
            oColumns = oMatrix.Columns
            oRecordSet = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            ' The dropdown codes and labels come from the resource query "ContainerLandedCost01";
            ' column 0 becomes the stored value and column 1 the shown description.
            oRecordSet.DoQuery(String.Format(GlobalObjects.DbRes.GetString("ContainerLandedCost01")))

            ' When the query returns no rows, C_0_1 gets no values, but C_0_2 below is still
            ' filled.
            If oRecordSet.RecordCount > 0 Then
                oColumn = oMatrix.Columns.Item("C_0_1")
                ' With description-only display, the cell shows the label while the data source
                ' stores the code. AffectsFormMode makes a changed choice switch the form to
                ' update mode.
                oColumn.ExpandType = SAPbouiCOM.BoExpandType.et_DescriptionOnly
                oColumn.DisplayDesc = True
                oColumn.AffectsFormMode = True
                ' The loop runs RecordCount times, starting from the recordset's first row and
                ' calling MoveNext after each Add.
                For i As Integer = 1 To oRecordSet.RecordCount
                    oColumn.ValidValues.Add(oRecordSet.Fields.Item(0).Value.ToString, oRecordSet.Fields.Item(1).Value.ToString)
                    oRecordSet.MoveNext()
                Next
            End If
            oColumn = oMatrix.Columns.Item("C_0_2")
            oColumn.ExpandType = SAPbouiCOM.BoExpandType.et_DescriptionOnly
            oColumn.DisplayDesc = True
            oColumn.AffectsFormMode = True
            ' These one-letter codes are what the column stores; for example, picking "Weight"
            ' saves "W".
            oColumn.ValidValues.Add("F", "Cash Value Before Customs")
            oColumn.ValidValues.Add("C", "Cash Value After Customs")
            oColumn.ValidValues.Add("Q", "Quantity")
            oColumn.ValidValues.Add("W", "Weight")
            oColumn.ValidValues.Add("V", "Volume")
            oColumn.ValidValues.Add("A", "Equal")
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("AddColumn_LandedCost", ex, Nothing, Nothing, True)
        Finally
            ' Only the local references are cleared here; oForm and oMatrix stay assigned because
            ' they are class fields.
            oDataSources = Nothing
            oColumn = Nothing

        End Try
    End Sub
#End Region
End Class
