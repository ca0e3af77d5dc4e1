' Runs a search screen in the SAP Business One client that lists shipments and their containers by
' customer, supplier, status, date range and other criteria. Main_Events sends item events to
' handlers, and MenuEvent loads the form from its .srf file and prepares it through FormLoad and
' LoadStatus. Choose-from-list and validate handlers keep the customer and supplier fields and
' their names consistent. Pressing the search button builds a filter from SQL fragments held in
' DbRes resources and passes it to ShowContainerDetails, which fills the DT_0 data table and the
' grouped grid. A link press on a grid row opens the container form in find mode for that row's
' DocEntry.
Imports SAPbobsCOM
Imports SAPbouiCOM.Framework.Application
Imports System.Runtime.InteropServices
Imports VALRABEX.Globals.GlobalCompany

''' <summary>
''' Search screen for shipments and containers on form VALRABEX_SHPLIST. oForm is shared by the
''' handlers and set to Nothing after each one, so every handler looks the form up again by its
''' UID.
''' </summary>
Public Class ClsContainerlists
    Private Property Form As Object

    Private oForm As SAPbouiCOM.Form
    ''' <summary>
    ''' Used as a prefix for the handler name in the error log written by
    ''' Event_Stage_MatrixLinkPressed.
    ''' </summary>
    Private gClass As String = "Shipping & Container List"
    Private gForm As String = "VALRABEX_SHPLIST"
    Private bModal As Boolean
    ''' <summary>
    ''' Created and released inside ShowContainerDetails for each search, so it holds a live bar
    ''' only while the grid is being filled.
    ''' </summary>
    Private oProgressBar As SAPbouiCOM.ProgressBar

    ''' <summary>
    ''' Entry point for item events on this form. It dispatches by event type and passes the same
    ''' pVal and BubbleEvent to each handler. Event types with an empty Case fall through with no
    ''' action.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_DOUBLE_CLICK

                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                Case SAPbouiCOM.BoEventTypes.et_FORM_LOAD

                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED
                    Event_Stage_MatrixLinkPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_VALIDATE
                    Event_Validate(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_DEACTIVATE
                Case SAPbouiCOM.BoEventTypes.et_FORM_KEY_DOWN
                Case SAPbouiCOM.BoEventTypes.et_LOST_FOCUS
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE
                Case SAPbouiCOM.BoEventTypes.et_KEY_DOWN
                Case SAPbouiCOM.BoEventTypes.et_FORM_UNLOAD
                Case SAPbouiCOM.BoEventTypes.et_GOT_FOCUS
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LOAD
                Case SAPbouiCOM.BoEventTypes.et_PICKER_CLICKED
                Case SAPbouiCOM.BoEventTypes.et_PRINT
                Case SAPbouiCOM.BoEventTypes.et_PRINT_DATA
                Case SAPbouiCOM.BoEventTypes.et_GRID_SORT

                ' Menu clicks reach this class through MenuEvent, not here, so this Case does
                ' nothing.
                Case SAPbouiCOM.BoEventTypes.et_MENU_CLICK
            End Select
        Catch ex As Exception
            ' Any exception from a handler that was not caught there is logged here, so event
            ' processing continues.
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the list screen after the menu action has run. If a form with UID VALRABEX_SHPLIST is
    ''' already open, nothing is done, so a second click does not load a second copy.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        Try


            If Not pVal.BeforeAction Then


                Dim _formname As String = "Containerlists.srf"          'check form exists
                If ExistForm("VALRABEX_SHPLIST") = False Then
                    ' The .srf file is expected to create the form with UID VALRABEX_SHPLIST,
                    ' because the next line looks the form up by that UID.
                    Util_LoadFromXML(_formname)                            'load form
                    oForm = SBO_Application.Forms.Item("VALRABEX_SHPLIST")
                    ' FormLoad runs before the form is made visible, so the grid settings and
                    ' status values are in place when the user first sees it.
                    FormLoad()
                    oForm.Visible = True
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        Finally
            ' Clears the shared field so that no later handler relies on a form reference left
            ' over from this call.
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Prepares a newly loaded form. It sets up grid navigation and automatic row selection,
    ''' empties the DT_0 rows and makes the status combo ("010") show value and description before
    ''' filling it.
    ''' </summary>
    Private Sub FormLoad()
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_SHPLIST")
            Dim _grd As SAPbouiCOM.Grid
            _grd = oForm.Items.Item("grd").Specific
            _grd.CommonSetting.EnableArrowKey = True
            _grd.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Auto

            Dim _dt As SAPbouiCOM.DataTable
            _dt = oForm.DataSources.DataTables.Item("DT_0")
            _dt.Rows.Clear()

            Dim _Combo As SAPbouiCOM.ComboBox
            Dim _Edit As SAPbouiCOM.EditText = Nothing
            _Combo = oForm.Items.Item("010").Specific
            _Combo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription

            LoadStatus(_Combo)
            ' Unfreezes the form after setup. There is no matching Freeze(True) in this method.
            oForm.Freeze(False)
        Catch ex As Exception
            Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the status combo with the Code/Name pairs returned by the query held in resource
    ''' ContainerMgmt02. The values are added to item "010" looked up again on the VALRABEX_SHPLIST
    ''' form, not through pCombo, so the form must be open when this runs. Existing valid values are
    ''' not removed first.
    ''' </summary>
    Sub LoadStatus(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim strSQL As String = ""
        Dim _Data As New clsComboData
        Dim _Forms As SAPbouiCOM.Form
        Dim vCombobox As SAPbouiCOM.ComboBox
        Dim oRec As SAPbobsCOM.Recordset
        Try
            Dim vValues As SAPbouiCOM.ValidValues = pCombo.ValidValues
            _Forms = SBO_Application.Forms.Item("VALRABEX_SHPLIST")
            vCombobox = _Forms.Items.Item("010").Specific
            strSQL = String.Format(DbRes.GetString("ContainerMgmt02"))
            oRec = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRec.DoQuery(strSQL)
            ' An empty result leaves the combo without values. The status criterion in
            ' Event_ItemPressed is then never set.
            If oRec.EoF = False Then
                oRec.MoveFirst()
                While oRec.EoF = False
                    ' The query must return columns named Code and Name. Rows are added in the
                    ' order the query returns them.
                    vCombobox.ValidValues.Add(oRec.Fields.Item("Code").Value, oRec.Fields.Item("Name").Value)
                    oRec.MoveNext()
                End While

            End If
            vValues = Nothing
        Catch ex As Exception
            Util_GenErrorLog("LoadStatus", ex, Nothing, Nothing, True)
        Finally
            _Forms = Nothing
            vCombobox = Nothing
            oRec = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Restricts and handles the business-partner lists. Before the list opens, CFL "4" is limited
    ''' to CardType C and CFL "11" to CardType S. After a pick, the first selected row is copied
    ''' into the matching code and name fields.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim oDt As SAPbouiCOM.DataTable = Nothing
        Dim oCFL As SAPbouiCOM.ChooseFromList
        ' A new Conditions object is built on every event, so SetConditions replaces any earlier
        ' filter on the list instead of adding to it.
        Dim oCons As SAPbouiCOM.Conditions = New SAPbouiCOM.Conditions
        Dim oCon As SAPbouiCOM.Condition
        Dim oForm As SAPbouiCOM.Form
        Dim oCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim oDataTable As SAPbouiCOM.DataTable

        Try

            oForm = SBO_Application.Forms.Item(FormUID)

            oDt = oForm.DataSources.DataTables.Item("DT_0")
            oCFLEvento = pVal
            Dim vChooseFromListUID As String = oCFLEvento.ChooseFromListUID
            oCFL = oForm.ChooseFromLists.Item(vChooseFromListUID)
            oDataTable = oCFLEvento.SelectedObjects

            If pVal.BeforeAction = True Then

                oCon = oCons.Add()
                oCon.Alias = "CardType"
                oCon.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL

                '-------- Customer -------
                Select Case vChooseFromListUID
                    Case "4"
                        oCon.CondVal = "C"
                        oForm.ChooseFromLists.Item("4").SetConditions(oCons)
                    Case "11" 'Supplier
                        oCon.CondVal = "S"
                        oForm.ChooseFromLists.Item("11").SetConditions(oCons)

                End Select
            End If

            If pVal.BeforeAction = False Then
                ' SelectedObjects is Nothing when the user closes the list without choosing a row,
                ' so the fields are left as they were.
                If oDataTable Is Nothing Then
                    Exit Sub
                End If
                Select Case vChooseFromListUID
                    ' Choosing a customer clears any supplier already chosen, so only one party is
                    ' filled in at a time. For example, picking a customer while 012 holds a
                    ' supplier code empties 012 and 013.
                    Case "4"
                        oForm.DataSources.UserDataSources.Item("05").ValueEx = CStr(oDataTable.GetValue("CardCode", 0))
                        oForm.DataSources.UserDataSources.Item("06").ValueEx = CStr(oDataTable.GetValue("CardName", 0))
                        If oForm.DataSources.UserDataSources.Item("012").ValueEx.Trim <> "" Then
                            oForm.DataSources.UserDataSources.Item("012").ValueEx = ""
                            oForm.DataSources.UserDataSources.Item("013").ValueEx = ""

                        End If
                    ' The same rule works the other way: choosing a supplier empties the customer
                    ' code 05 and name 06.
                    Case "11" 'Supplier
                        oForm.DataSources.UserDataSources.Item("012").ValueEx = CStr(oDataTable.GetValue("CardCode", 0))
                        oForm.DataSources.UserDataSources.Item("013").ValueEx = CStr(oDataTable.GetValue("CardName", 0))
                        If oForm.DataSources.UserDataSources.Item("05").ValueEx.Trim <> "" Then
                            oForm.DataSources.UserDataSources.Item("05").ValueEx = ""
                            oForm.DataSources.UserDataSources.Item("06").ValueEx = ""

                        End If

                End Select

            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_chooseFromList_ChartColor", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDataTable = Nothing
            oCFLEvento = Nothing
            oCFL = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Runs after the user changes the customer (05) or supplier (012) code by typing. InnerEvent =
    ''' False leaves out validations raised by the system. When a code is erased, the matching name
    ''' field (06 or 013) is emptied so no stale name remains.
    ''' </summary>
    Private Sub Event_Validate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = SBO_Application.Forms.Item(FormUID)
        Try
            oForm.Freeze(True)
            Dim oCustomerCode As SAPbouiCOM.EditText
            Dim oSupplierCode As SAPbouiCOM.EditText


            oCustomerCode = oForm.Items.Item("05").Specific
            oSupplierCode = oForm.Items.Item("012").Specific

            If pVal.BeforeAction = False And (pVal.ItemUID = "05" Or pVal.ItemUID = "012") And pVal.ItemChanged = True And pVal.InnerEvent = False Then

                If String.IsNullOrEmpty(oCustomerCode.Value.ToString) Then
                    oForm.DataSources.UserDataSources.Item("06").ValueEx = ""
                End If

                If String.IsNullOrEmpty(oSupplierCode.Value.ToString) Then
                    oForm.DataSources.UserDataSources.Item("013").ValueEx = ""
                End If

                ' Puts the form back into OK mode after the user edits a criterion field.
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE


            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_Validate", ex, Nothing, Nothing, True)
        Finally
            ' Runs on both the normal and the error path, so the form does not stay frozen.
            oForm.Freeze(False)
            oForm = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Handles button presses before the action. Button "22" resets the criteria and the results.
    ''' Button "3" builds the WHERE fragment from the filled criteria and runs the search. Setting
    ''' BubbleEvent to False stops the press when the criteria are invalid or empty.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim oDt As SAPbouiCOM.DataTable = Nothing
        Dim oEdit As SAPbouiCOM.EditText = Nothing
        Dim _Where As String = String.Empty
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            If pVal.BeforeAction Then
                Select Case pVal.ItemUID
                    Case "grd"

                    Case "22"
                        ' Empties customer, supplier, the 08 field and both dates. Field 019 and
                        ' the status combo are not reset here.
                        With oForm.DataSources.UserDataSources
                            .Item("05").ValueEx = ""
                            .Item("06").ValueEx = ""
                            .Item("08").ValueEx = ""
                            .Item("012").ValueEx = ""
                            .Item("013").ValueEx = ""
                            .Item("015").ValueEx = ""
                            .Item("017").ValueEx = ""

                        End With


                        oDt = oForm.DataSources.DataTables.Item("DT_0")
                        ' Clear removes the columns as well as the rows. ShowContainerDetails adds
                        ' the columns again before every fill.
                        oDt.Clear()
                    ' Each filled criterion is formatted into its DbRes template, with the
                    ' quote-escaped value as {0} and the company database name as the last
                    ' argument. Criteria are joined with " AND ". For example, customer C1 plus
                    ' status O gives ContainerList01(C1) AND ContainerList03(O).
                    Case "3"

                        Dim aCombo As SAPbouiCOM.ComboBox
                        If oForm.DataSources.UserDataSources.Item("05").ValueEx.Trim <> "" Then
                            If String.IsNullOrEmpty(_Where) Then
                                _Where = String.Format(DbRes.GetString("ContainerList01"), SqlText(oForm.DataSources.UserDataSources.Item("05").ValueEx.Trim), oCompany.CompanyDB)
                            Else
                                _Where += " AND  " & String.Format(DbRes.GetString("ContainerList01"), SqlText(oForm.DataSources.UserDataSources.Item("05").ValueEx.Trim), oCompany.CompanyDB)
                            End If

                        End If
                        ' The supplier code uses the same ContainerList01 template as the customer
                        ' code. ChooseFromList keeps only one of the two filled when they are
                        ' picked from the lists.
                        If oForm.DataSources.UserDataSources.Item("012").ValueEx.Trim <> "" Then
                            If String.IsNullOrEmpty(_Where) Then
                                _Where = String.Format(DbRes.GetString("ContainerList01"), SqlText(oForm.DataSources.UserDataSources.Item("012").ValueEx.Trim), oCompany.CompanyDB)
                            Else
                                _Where += " AND  " & String.Format(DbRes.GetString("ContainerList01"), SqlText(oForm.DataSources.UserDataSources.Item("012").ValueEx.Trim), oCompany.CompanyDB)
                            End If

                        End If

                        If oForm.DataSources.UserDataSources.Item("08").ValueEx.Trim <> "" Then
                            If String.IsNullOrEmpty(_Where) Then
                                _Where = String.Format(DbRes.GetString("ContainerList02"), SqlText(oForm.DataSources.UserDataSources.Item("08").ValueEx.Trim), oCompany.CompanyDB)
                            Else
                                _Where += " AND  " & String.Format(DbRes.GetString("ContainerList02"), SqlText(oForm.DataSources.UserDataSources.Item("08").ValueEx.Trim), oCompany.CompanyDB)
                            End If

                        End If

                        aCombo = oForm.Items.Item("010").Specific
                        ' Selected is Nothing when no status is chosen. The exception from reading
                        ' its Value is swallowed, so the status criterion is skipped.
                        Try
                            If Not String.IsNullOrEmpty(aCombo.Selected.Value.Trim) Then
                                If String.IsNullOrEmpty(_Where) Then
                                    _Where = String.Format(DbRes.GetString("ContainerList03"), SqlText(aCombo.Selected.Value.Trim), oCompany.CompanyDB)
                                Else
                                    _Where += " AND  " & String.Format(DbRes.GetString("ContainerList03"), SqlText(aCombo.Selected.Value.Trim), oCompany.CompanyDB)
                                End If
                            End If
                        Catch ex As Exception

                        End Try
                        If oForm.DataSources.UserDataSources.Item("019").ValueEx.Trim <> "" Then
                            If String.IsNullOrEmpty(_Where) Then
                                _Where = String.Format(DbRes.GetString("ContainerList04"), SqlText(oForm.DataSources.UserDataSources.Item("019").ValueEx.Trim), oCompany.CompanyDB)
                            Else
                                _Where += " AND  " & String.Format(DbRes.GetString("ContainerList04"), SqlText(oForm.DataSources.UserDataSources.Item("019").ValueEx.Trim), oCompany.CompanyDB)
                            End If
                        End If

                        ' The shipment date range needs both 015 and 017. A from-date without a
                        ' to-date stops the search with an error. A to-date alone is ignored. The
                        ' range is only added to a filter that already has another criterion. With
                        ' dates alone, _Where stays empty and the empty-criteria warning below
                        ' applies.
                        If oForm.DataSources.UserDataSources.Item("015").ValueEx.Trim <> "" Then
                            If oForm.DataSources.UserDataSources.Item("017").ValueEx.Trim <> "" Then
                                If Not String.IsNullOrEmpty(_Where) Then
                                    _Where += " AND  " & String.Format(DbRes.GetString("ContainerList05"), SqlText(oForm.DataSources.UserDataSources.Item("015").ValueEx.Trim), SqlText(oForm.DataSources.UserDataSources.Item("017").ValueEx.Trim), oCompany.CompanyDB)
                                End If
                            Else
                                SBO_Application.StatusBar.SetText("Shipment - Please Check Shipment From Date & To Date Both Required", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                                ' Exit Sub inside the Try still runs the Finally block, so the
                                ' form is unfrozen.
                                Exit Sub
                            End If

                        End If

                        ' No search is run without at least one criterion, which keeps an
                        ' unfiltered list from being loaded.
                        If String.IsNullOrEmpty(_Where) Then
                            SBO_Application.StatusBar.SetText("Shipment - No record since selection criteria is empty", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                            BubbleEvent = False
                            Exit Sub
                        End If

                        ShowContainerDetails(_Where, FormUID)
                End Select
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
            oForm.Freeze(False)
        Finally
            ' The Finally block unfreezes the form and clears the shared field on every path,
            ' including the early exits above.
            oForm.Freeze(False)
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Doubles each single quote so that a user value can sit inside a quoted SQL literal. For
    ''' example, O'Neil becomes O''Neil. Nothing is returned unchanged.
    ''' </summary>
    Private Shared Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the search and fills the grid. The SQL is the ContainerList00 resource, formatted with
    ''' the company database name, with queryString appended directly and no separator, so that text
    ''' has to end where the criteria can follow. The data table columns are rebuilt in a fixed
    ''' order, because the grid styling below addresses columns 0 and 1 by position.
    ''' </summary>
    Sub ShowContainerDetails(queryString As String, ByVal FormUID As String)
        Dim loopcount As Integer = 0
        Dim oDt As SAPbouiCOM.DataTable
        Dim oColumn As SAPbouiCOM.EditTextColumn = Nothing
        Dim oGrid As SAPbouiCOM.Grid
        Dim oRec As Object = Nothing
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)

            Dim strSQL As String = String.Format(DbRes.GetString("ContainerList00"), oCompany.CompanyDB)
            Dim boSet As SAPbobsCOM.Recordset
            strSQL = strSQL + queryString
            oGrid = oForm.Items.Item("grd").Specific

            ' Clearing the data table drops the previous search's columns and rows, so the
            ' Columns.Add calls that follow do not clash with existing names.
            oDt = oForm.DataSources.DataTables.Item("DT_0")
            oDt.Clear()
            oDt.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Shipment #", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("BrokerId", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("ShipVia", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Est. Ship Date", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Act. Ship Date", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Est. Date Of Arrival", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Act. Date Of Arrival", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Est. Date on Whs", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Act. Date On Whs", SAPbouiCOM.BoFieldsType.ft_Date)
            oDt.Columns.Add("Container No", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Type", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("ItemName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Style", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Color", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Size", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Quantity)
            oDt.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Measure)
            oDt.Columns.Add("WeightUnit", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)
            oDt.Columns.Add("ObjType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric)

            ' The query runs once through a Recordset only to learn the row count for the progress
            ' bar maximum. The recordset is then released, and the rows are read a second time
            ' through GetQuery.
            boSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            boSet.DoQuery(strSQL)
            ' The maximum is RecordCount + 1, and the bar goes up by one per row read. For
            ' example, 10 rows give a maximum of 11 with a final value of 10.
            oProgressBar = SBO_Application.StatusBar.CreateProgressBar("Preparing container list", boSet.RecordCount + 1, True)
            oProgressBar.Value = 0
            Util_ReleaseObject(boSet)
            boSet = Nothing
            ' oRec is late-bound as Object, so Read, Item and Close are resolved at run time. The
            ' code reads it forward once, by column name.
            oRec = GetQuery(strSQL)

            Do While oRec.Read
                ' Each row is added and then written at index Rows.Count - 1, which is the row
                ' just added.
                oDt.Rows.Add(1)
                oDt.SetValue("DocEntry", oDt.Rows.Count - 1, oRec.Item("DocEntry").ToString)
                oDt.SetValue("Shipment #", oDt.Rows.Count - 1, oRec.Item("Shipment #").ToString)
                oDt.SetValue("BrokerId", oDt.Rows.Count - 1, oRec.Item("BrokerId").ToString)
                oDt.SetValue("ShipVia", oDt.Rows.Count - 1, oRec.Item("ShipVia").ToString)

                'ExpShipDate
                Try
                    ' Each date is set in its own Try, so a value that cannot be stored in a date
                    ' column leaves that cell empty instead of dropping the row.
                    oDt.SetValue("Est. Ship Date", oDt.Rows.Count - 1, oRec.Item("Est. Ship Date"))

                Catch ex As Exception

                End Try
                'ActShipDate
                Try
                    oDt.SetValue("Act. Ship Date", oDt.Rows.Count - 1, oRec.Item("Act. Ship Date"))

                Catch ex As Exception

                End Try
                'ExpArrivalDate
                Try
                    oDt.SetValue("Est. Date Of Arrival", oDt.Rows.Count - 1, oRec.Item("Est. Date Of Arrival"))

                Catch ex As Exception

                End Try
                'ActArrivalDate
                Try
                    oDt.SetValue("Act. Date Of Arrival", oDt.Rows.Count - 1, oRec.Item("Act. Date Of Arrival"))

                Catch ex As Exception

                End Try
                'ExpDtOnWhs
                Try
                    oDt.SetValue("Est. Date on Whs", oDt.Rows.Count - 1, oRec.Item("Est. Date on Whs"))

                Catch ex As Exception

                End Try
                'ActDtOnWhs
                Try
                    oDt.SetValue("Act. Date On Whs", oDt.Rows.Count - 1, oRec.Item("Act. Date On Whs"))

                Catch ex As Exception

                End Try
                oDt.SetValue("Container No", oDt.Rows.Count - 1, oRec.Item("Container No").ToString)
                ' Query column names do not all match grid column names. Container Type goes to
                ' Type, Model to Style and U_ObjType to ObjType, so renaming either side needs
                ' both to change.
                oDt.SetValue("Type", oDt.Rows.Count - 1, oRec.Item("Container Type").ToString)
                oDt.SetValue("ItemCode", oDt.Rows.Count - 1, oRec.Item("ItemCode").ToString)
                oDt.SetValue("ItemName", oDt.Rows.Count - 1, oRec.Item("ItemName").ToString)
                oDt.SetValue("Style", oDt.Rows.Count - 1, oRec.Item("Model").ToString)
                oDt.SetValue("Color", oDt.Rows.Count - 1, oRec.Item("Color").ToString)
                oDt.SetValue("Size", oDt.Rows.Count - 1, oRec.Item("Size").ToString)
                oDt.SetValue("Quantity", oDt.Rows.Count - 1, oRec.Item("Quantity").ToString)
                oDt.SetValue("Weight", oDt.Rows.Count - 1, oRec.Item("Weight").ToString)
                oDt.SetValue("WeightUnit", oDt.Rows.Count - 1, oRec.Item("WeightUnit").ToString)
                oDt.SetValue("ObjType", oDt.Rows.Count - 1, oRec.Item("U_ObjType").ToString)
                oProgressBar.Value += 1

            Loop
            oRec.Close()
            Try
                ' Stopping the bar can fail. The error is ignored so that the grid is still bound
                ' below.
                oProgressBar.Stop()
            Catch ex As Exception

            End Try
            ' Binding the filled data table makes the grid create one column per data table
            ' column, with captions equal to the column names. The caption checks below depend on
            ' this.
            oGrid.DataTable = oDt

            For loopcount = 0 To oGrid.Columns.Count - 1
                oGrid.Columns.Item(loopcount).Editable = False
                ' All columns are made read-only. The numeric-looking columns Weight, Quantity,
                ' Color, Size and WeightUnit are right-aligned, matched by caption.
                If oGrid.Columns.Item(loopcount).TitleObject.Caption = "Weight" Or oGrid.Columns.Item(loopcount).TitleObject.Caption = "Color" Or oGrid.Columns.Item(loopcount).TitleObject.Caption = "Size" Or oGrid.Columns.Item(loopcount).TitleObject.Caption = "Quantity" Or oGrid.Columns.Item(loopcount).TitleObject.Caption = "WeightUnit" Then
                    oGrid.Columns.Item(loopcount).RightJustified = True
                End If
            Next
            ' Column 0 is DocEntry and column 1 is Shipment #, by the order in which the columns
            ' were added above.
            oGrid.Columns.Item(0).TextStyle = SAPbouiCOM.BoTextStyle.ts_ITALIC
            oGrid.Columns.Item(0).FontSize = 11
            oGrid.Columns.Item(1).TextStyle = SAPbouiCOM.BoTextStyle.ts_BOLD
            ' Groups the grid on its first three columns (DocEntry, Shipment #, BrokerId). Header
            ' rows are added above the detail rows, and Event_Stage_MatrixLinkPressed has to step
            ' past those header rows.
            oGrid.CollapseLevel = 3
            oGrid.AutoResizeColumns()
            oGrid.Columns.Item("DocEntry").Type = SAPbouiCOM.BoGridColumnType.gct_EditText
            oColumn = oGrid.Columns.Item("DocEntry")
            ' Makes DocEntry a link to object VALRABEX_CNTM. The column must be of edit-text type
            ' before it can be cast to EditTextColumn here.
            oColumn.LinkedObjectType = "VALRABEX_CNTM"
            ' ObjType is filled for every row but hidden from the user.
            oGrid.Columns.Item("ObjType").Visible = False

        Catch ex As Exception
            oRec.Close()
            Util_GenErrorLog("ShowContainer", ex, Nothing, Nothing, True)
        Finally
            oGrid = Nothing
            ' The progress bar is released on every path, so a failed search does not leave a bar
            ' open on the status bar.
            Util_ReleaseObject(oProgressBar)
            oProgressBar = Nothing
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the form and its grid on a click. It performs no other action and returns the
    ''' shared field to Nothing.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim loopcount As Integer
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            Dim oGrid As SAPbouiCOM.Grid = oForm.Items.Item("grd").Specific


        Catch ex As Exception
            Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            loopcount = 0
        End Try
    End Sub

    ''' <summary>
    ''' Handles a link press in the DocEntry column of the grid, before the default action. Because
    ''' the grid is collapsed into groups, the pressed row may be a group header. The code walks
    ''' down from that row to the first leaf row and opens the container form for that leaf's
    ''' DocEntry.
    ''' </summary>
    Private Sub Event_Stage_MatrixLinkPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim sValue As String
        Dim oDt As SAPbouiCOM.DataTable
        Dim oColumn As SAPbouiCOM.EditTextColumn = Nothing
        Dim oContainerForm As SAPbouiCOM.Form
        Dim oLink As SAPbouiCOM.LinkedButton
        Try

            If (pVal.ItemUID = "grd") AndAlso pVal.BeforeAction = True Then

                Dim oGrid As SAPbouiCOM.Grid = SBO_Application.Forms.Item(FormUID).Items.Item(pVal.ItemUID).Specific

                Select Case pVal.ColUID

                    Case "DocEntry"
                        oDt = oGrid.DataTable
                        ' A leaf row is left to the default link behaviour, because BubbleEvent is
                        ' not changed here. For example, if row 0 is a group header and row 1 is
                        ' its first detail row, r = 0 is skipped and r = 1 supplies the DocEntry.
                        If oGrid.Rows.IsLeaf(pVal.Row) = False Then
                            For r As Integer = pVal.Row To oGrid.Rows.Count - 1
                                If oGrid.Rows.IsLeaf(r) = True Then

                                    ' The menu VALRABEX_CNTM is expected to open a form with the
                                    ' same UID, since the next line fetches the form by that UID.
                                    SBO_Application.ActivateMenuItem("VALRABEX_CNTM")
                                    oContainerForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                                    oContainerForm.Freeze(True)
                                    oContainerForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE
                                    ' Grid row numbers differ from data table row numbers once
                                    ' rows are grouped, so GetDataTableRowIndex maps the leaf row
                                    ' before reading DocEntry. The trimmed value goes into field
                                    ' 0_U_E while the form is in find mode.
                                    oContainerForm.Items.Item("0_U_E").Specific.Value = Trim(oGrid.DataTable.GetValue("DocEntry", oGrid.GetDataTableRowIndex(r)))
                                    ' Clicking button "1" in find mode runs the search for the
                                    ' entered DocEntry.
                                    oContainerForm.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                                    ' Sets the shared openfromModel flag after the container
                                    ' record is found. It is set only when a leaf row was reached.
                                    openfromModel = True
                                    oContainerForm.Freeze(False)
                                    ' Only the first leaf row below the pressed row is used.
                                    Exit For
                                End If
                            Next
                        End If

                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog(gClass & "Event_MatrixLinkPressed", ex, Nothing, Nothing, True)
        Finally
            oLink = Nothing
            sValue = Nothing
        End Try
    End Sub

End Class
