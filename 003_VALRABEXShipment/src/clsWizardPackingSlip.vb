' Runs a three-pane wizard that splits the order lines of one container into packages and writes
' them back to the open container form. MenuEvent loads the form, and LoadData fills table grid1
' from a resource query and prepares tables 8, 9 and 10. Next copies the checked grid1 rows of
' exactly one order into table 8, where a package type is picked for each row. Finish checks those
' rows and rebuilds tables 9 (package headers) and 10 (package contents) with the mode chosen in
' combo 13. It then calls CopyPackageToBase. The oForm field is shared, so most methods look the
' form up again by gForm before using it.
Imports SAPbouiCOM.Framework
Imports VALRABEX.Globals

Public Class clsWizardPackingSlip

    ''' <summary>
    ''' Shared by most methods and set to Nothing by MenuEvent, so each method that uses it first
    ''' reloads it with Forms.Item(gForm). AddColumn_DT_09 and AddColumn_DT_10 do not reload it and
    ''' rely on their caller having set it.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form
    ''' <summary>
    ''' Unique ID of the wizard form. It has to match the ID that the .srf resource creates, which
    ''' MenuEvent looks up with the same literal.
    ''' </summary>
    Private gForm As String

    Public Sub New()
        gForm = "VALRABEX_PACKCWIZ"
    End Sub

    ''' <summary>
    ''' Opens the wizard once the menu action has run. Three menu IDs lead to the same form. A form
    ''' that is already open is left as it is, without being reloaded or brought forward by this
    ''' code.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)

        Try

            If pVal.BeforeAction = False Then

                Select Case pVal.MenuUID
                    Case "VALRABEX_PACKCWIZ", "PackingWizard", "CntnrWizPackingList"

                        If ExistForm("VALRABEX_PACKCWIZ") = False Then

                            ' The form definition is an embedded resource. Loading it creates the
                            ' form with the UID VALRABEX_PACKCWIZ, which the next line fetches by
                            ' that literal.
                            Util_LoadFromXML("VALRABEX.Packing_Wizard.srf")
                            oForm = Application.SBO_Application.Forms.Item("VALRABEX_PACKCWIZ")
                            ' PaneLevel and the Pane user data source must start equal, because
                            ' Next and Back compute the new pane from Pane and then copy the
                            ' result back into PaneLevel.
                            oForm.PaneLevel = 1

                            oForm.DataSources.UserDataSources.Item("Pane").ValueEx = 1
                            oForm.Visible = True
                        End If

                End Select

            End If


        Catch ex As Exception
            Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)

        Finally
            ' Only the field reference is dropped. The form itself stays open.
            oForm = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Routes item events for this form. Only pressed items, form close, choose-from-list and form
    ''' activation do any work. The empty cases end the Select for the other event types without
    ''' doing anything.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try

            Select Case pVal.EventType

                Case SAPbouiCOM.BoEventTypes.et_MENU_CLICK
                Case SAPbouiCOM.BoEventTypes.et_RIGHT_CLICK
                Case SAPbouiCOM.BoEventTypes.et_PICKER_CLICKED

                Case SAPbouiCOM.BoEventTypes.et_CLICK


                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                    ' BeforeAction is not checked here, so ClearModal runs for both the before and
                    ' the after close events.
                    ClearModal()

                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT

                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST

                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_ACTIVATE
                    ' Called on every activation, both before and after the action, so the
                    ' container wizard form is checked each time this form gets focus.
                    Event_FormActivat(FormUID, pVal, BubbleEvent)

            End Select


        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)

        End Try

    End Sub

    ''' <summary>
    ''' Each time this wizard is activated, it closes instance 1 of the container wizard form
    ''' VALRABEX_CNTMWIZ if that form is open. The inner Try ignores the error raised when it is
    ''' not.
    ''' </summary>
    Private Sub Event_FormActivat(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try

            Try

                ' Handle the formactivation event will removing the container form.
                oForm = Application.SBO_Application.Forms.GetForm("VALRABEX_CNTMWIZ", 1)

                If oForm.TypeCount = 1 Then
                    oForm.Close()
                End If
            Catch exx As Exception
            End Try
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub


    ''' <summary>
    ''' Fills the wizard for one container. pConatinerCode is either a container code or
    ''' container:item, and the second form narrows the query to one item. oForm is set first
    ''' because LoadGroup, AddColumn_DT_09, AddColumn_DT_10 and the later steps all work on this
    ''' form.
    ''' </summary>
    Public Sub LoadData(ByVal pConatinerCode As String)

        Dim ContainerCode As String = ""
        Dim ItemCode As String = ""
        Dim sQuery As String
        Dim oDT09, oDT08 As SAPbouiCOM.DataTable
        Dim oEditCol As SAPbouiCOM.EditTextColumn

        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)

            ' LoadGroup adds the three packing modes to combo 13 and selects Standard. It has its
            ' own Try, so a failure there is logged and loading continues.
            LoadGroup()

            'Set Container Code
            Dim objValue As String() = pConatinerCode.Split(":")
            ' With 'C1' the split gives one element, so reading objValue(1) raises and the error
            ' is swallowed, leaving ItemCode empty. With 'C1:A7' the split gives ContainerCode
            ' 'C1' and ItemCode 'A7'. Any text after a second colon is ignored.
            Try
                ContainerCode = objValue(0)
                ItemCode = objValue(1)
            Catch ex As Exception

            End Try


            ' The container code is kept in the CntrID data source and shown as the caption of
            ' static text 5.
            oForm.DataSources.UserDataSources.Item("CntrID").ValueEx = ContainerCode
            Dim oStatic As SAPbouiCOM.StaticText
            oStatic = oForm.Items("5").Specific
            oStatic.Caption = ContainerCode


            Dim oGrid As SAPbouiCOM.Grid


            oGrid = oForm.Items.Item("grid1").Specific
            oDT09 = oForm.DataSources.DataTables.Item("grid1")
            oGrid.DataTable = oDT09


            ' Both branches format the same resource text. With an item code, the item becomes
            ' argument 1 and the company database moves to argument 2. Single quotes are doubled
            ' so the values stay inside SQL string literals.
            If String.IsNullOrEmpty(ItemCode) Then
                sQuery = String.Format(DbRes.GetString("ContainerPackWizard01"), ContainerCode.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
            Else
                sQuery = String.Format(DbRes.GetString("ContainerPackWizard01"), ContainerCode.Replace("'", "''"), ItemCode.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
            End If

            ' ExecuteQuery replaces the table's columns with those of the query. The Select column
            ' can therefore only be typed as a check box after the query has run.
            oGrid.DataTable.ExecuteQuery(sQuery)
            oGrid.Columns.Item("Select").Editable = True
            oGrid.Columns.Item("Select").Type = SAPbouiCOM.BoGridColumnType.gct_CheckBox

            ' Rows are grouped on the first four columns of the result, so grid row numbers no
            ' longer equal data table row numbers.
            oGrid.CollapseLevel = 4
            oGrid.AutoResizeColumns()

            'Add Columns to Package Transaction Datatable
            AddColumn_DT_09()
            ' Both tables are rebuilt empty, with columns named after the container's package
            ' fields. CopyPackageToBase reads them back by these names.
            AddColumn_DT_10()


            'Load matrix 8
            oGrid = oForm.Items.Item("8").Specific
            ' Table 8 starts as a full copy of grid1. Next copies it again and strips the
            ' unchecked rows, so this copy mainly gives grid 8 the columns the choose-from-list
            ' setup below needs.
            oDT08 = oForm.DataSources.DataTables.Item("8")
            oGrid.DataTable = oDT08
            oGrid.DataTable.CopyFrom(oDT09)
            oGrid.Columns.Item("Select").Editable = True
            oGrid.Columns.Item("PackageType").Editable = True

            ' AddChooseFromListPkg exits early when grid 8 has no rows, and it also leaves on an
            ' error. In both cases it skips its own Freeze(False). The Finally below then
            ' unfreezes the form.
            AddChooseFromListPkg()

        Catch ex As Exception
            Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oDT09 = Nothing
            sQuery = Nothing

            oEditCol = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Handles the three wizard buttons, each only after the click has been processed. Moving from
    ''' pane 1 to pane 2 requires exactly one selected order. Moving from pane 2 to pane 3 requires
    ''' valid package data and ends with the packages copied to the container form.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim oGrid As SAPbouiCOM.Grid
        Dim ox0, ox1, ox2 As SAPbouiCOM.DataTable
        Dim colNo As Integer

        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)

            If pVal.ItemUID = "btn_next" And pVal.BeforeAction = False Then

                Select Case oForm.PaneLevel

                    Case "1"

                        oGrid = oForm.Items.Item("grid1").Specific
                        ox0 = oForm.DataSources.DataTables.Item("grid1")

                        ' GetHowManySelected counts how often Order No changes between checked
                        ' rows. Checked rows of orders 5 and 5 give 1 and pass. Orders 5 and 7
                        ' give 2 and fail. No checked row at all gives 0 and also fails.
                        If GetHowManySelected(ox0, "Order No", "Select") <> 1 Then
                            Application.SBO_Application.StatusBar.SetText("Shipment - Only One Order Can be selected", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                            ' Leaving here skips the pane change below, so the wizard stays on
                            ' pane 1.
                            Exit Sub
                        Else

                            oForm.Items.Item("btn_bck").Enabled = True

                            ox1 = oForm.DataSources.DataTables.Item("8")
                            ' Table 8 is overwritten with all of grid1 each time Next passes.
                            ' Package types picked on pane 2 before going Back are lost.
                            ox1.CopyFrom(ox0)

                            oGrid = oForm.Items.Item("8").Specific
                            oGrid.DataTable = ox1
                            ' Grid 8 groups rows the same way as grid1, which is why the
                            ' choose-from-list handler converts grid rows with
                            ' GetDataTableRowIndex.
                            oGrid.CollapseLevel = 4
                            oGrid.Columns.Item("Select").Type = SAPbouiCOM.BoGridColumnType.gct_CheckBox
                            ' colNo indexes columns here. All columns are locked, then Select and
                            ' PackageType are opened again, so PackQty can only come from the
                            ' package chosen in the list.
                            For colNo = 0 To oGrid.Columns.Count - 1
                                oGrid.Columns.Item(colNo).Editable = False
                            Next

                            oGrid.Columns.Item("Select").Editable = True
                            oGrid.Columns.Item("PackageType").Editable = True
                            ' After this, every row left in table 8 is checked. Unchecking a row
                            ' on pane 2 keeps it out of the package check and out of all three
                            ' packing routines.
                            RemoveUnSelected(ox1, "Order No", "Select")

                            oForm.Items.Item("btnFinish").Enabled = True
                            oForm.Items.Item("btn_next").Enabled = False
                        End If

                End Select


                ' The new pane is taken from the Pane data source rather than from PaneLevel. Both
                ' are then stored back so they stay equal.
                oForm.PaneLevel = oForm.DataSources.UserDataSources.Item("Pane").ValueEx + 1
                oForm.DataSources.UserDataSources.Item("Pane").ValueEx = oForm.PaneLevel


            End If


            If pVal.ItemUID = "btn_bck" And pVal.BeforeAction = False Then

                ' Going back always disables Finish. Next enables it again only when pane 1 passes
                ' its check.
                oForm.Items.Item("btnFinish").Enabled = False

                Select Case oForm.PaneLevel
                    ' Both cases give the same button state, so Back from pane 2 lands on pane 1
                    ' with only Next enabled.
                    Case "1"
                        oForm.Items.Item("btn_bck").Enabled = False
                        oForm.Items.Item("btn_next").Enabled = True
                    Case "2"
                        oForm.Items.Item("btn_bck").Enabled = False
                        oForm.Items.Item("btn_next").Enabled = True
                End Select

                oForm.PaneLevel = oForm.DataSources.UserDataSources.Item("Pane").ValueEx - 1
                oForm.DataSources.UserDataSources.Item("Pane").ValueEx = oForm.PaneLevel
            End If

            If pVal.ItemUID = "btnFinish" And pVal.BeforeAction = False Then

                Select Case oForm.PaneLevel

                    Case "2"

                        oGrid = oForm.Items.Item("8").Specific
                        ox0 = oForm.DataSources.DataTables.Item("8")

                        'Check all records have package type and qty
                        Dim ChkRowNo As Integer = CheckSelectedPackTypeQty(ox0, "PackageType", "PackQty", "Select")
                        ' -1 means every checked row has a type and a nonzero PackQty. Any other
                        ' value is the zero-based table row that failed. 0 is also what the check
                        ' returns when it ends in an exception.
                        If ChkRowNo <> -1 Then
                            Application.SBO_Application.StatusBar.SetText("Shipment - Please check the selected package information on row no- " & ChkRowNo.ToString, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                            Exit Sub
                        End If


                        Dim oGridx As SAPbouiCOM.Grid
                        oGridx = oForm.Items.Item("9").Specific
                        ox1 = oForm.DataSources.DataTables.Item("9")
                        ' Both result tables are emptied and rebound to their grids before
                        ' packing. The packing routines clear them again themselves.
                        ox1.Rows.Clear()
                        oGridx.DataTable = ox1

                        Dim oGridy As SAPbouiCOM.Grid
                        oGridy = oForm.Items.Item("10").Specific
                        ox2 = oForm.DataSources.DataTables.Item("10")
                        ox2.Rows.Clear()
                        oGridy.DataTable = ox2

                        'STEP 2: Package Generation
                        Dim oComboBox As SAPbouiCOM.ComboBox
                        ' Combo 13 holds the modes added by LoadGroup. STR packs checked rows in
                        ' table order, GMC groups them by the Color column, and GMS groups them by
                        ' the Size column. Any other value packs nothing.
                        oComboBox = oForm.Items.Item("13").Specific
                        Dim PackingBy As String
                        PackingBy = oComboBox.Selected.Value
                        Select Case PackingBy
                            Case "STR"
                                PackStandard()
                            Case "GMC"
                                PackByColor()
                            Case "GMS"
                                PackByScale()
                        End Select

                End Select

                ' Pane 3 is a final state: Back, Next and Finish are all disabled. By then the
                ' quantities in table 8 have already been lowered by the packing routine.
                If oForm.PaneLevel = 2 Then
                    oForm.PaneLevel = oForm.DataSources.UserDataSources.Item("Pane").ValueEx + 1
                    oForm.DataSources.UserDataSources.Item("Pane").ValueEx = oForm.PaneLevel

                    oForm.Items.Item("btn_bck").Enabled = False
                    oForm.Items.Item("btnFinish").Enabled = False
                    oForm.Items.Item("btnFinish").Visible = False
                    oForm.Items.Item("btn_next").Enabled = False
                End If


                ' Item 2 is placed where Finish was and relabelled, leaving it as the one button
                ' shown at that spot.
                oForm.Items.Item("2").Left = oForm.Items.Item("btnFinish").Left
                oForm.Items.Item("2").Top = oForm.Items.Item("btnFinish").Top
                Dim objButton As SAPbouiCOM.Button
                objButton = oForm.Items.Item("2").Specific

                objButton.Caption = "&Finish"

                ' Runs after the pane change and reads tables 9 and 10 as the packing routine left
                ' them.
                CopyPackageToBase()

                Dim oStatic As SAPbouiCOM.StaticText
                oStatic = oForm.Items.Item("5").Specific
                oStatic.Item.FontSize = 1
                oStatic.Item.FontSize = 2
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Resets table 9, the package headers. Clear drops both rows and columns, so the columns can
    ''' be added again on every call without duplicates.
    ''' </summary>
    Public Sub AddColumn_DT_09()
        Dim dt09 As SAPbouiCOM.DataTable

        Try
            '----------------------------------------------------------------------------------------------------------
            'Columns Needs to be create with Tbl's FieldName
            'Need not filled all the fields while going to add DB
            '-----------------------------------------------------------------------------------------------------------

            dt09 = oForm.DataSources.DataTables.Item("9")
            dt09.Clear()

            dt09.Columns.Add("U_PackageNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt09.Columns.Add("U_PackageTyp", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt09.Columns.Add("U_Weight", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt09.Columns.Add("U_WeightUnit", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt09.Columns.Add("U_CntnerNum", SAPbouiCOM.BoFieldsType.ft_Measure, 254)
            ' Filled only by AddHeaderPackage, and only when the UCC box is checked.
            dt09.Columns.Add("U_VALRABEX_UCC128", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)


        Catch ex As Exception
            Util_GenErrorLog("AddColumn_DT_09", ex, Nothing, Nothing, True)
        Finally
            dt09 = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Resets table 10, the package contents. Each row points to its header through U_PackageNum
    ''' and to its order line through U_BaseEntry, U_BaseRef and U_BaseLine.
    ''' </summary>
    Public Sub AddColumn_DT_10()
        Dim dt10 As SAPbouiCOM.DataTable

        Try
            '----------------------------------------------------------------------------------------------------------
            'Columns Needs to be create with Tbl's FieldName
            'Need not filled all the fields while going to add DB
            '-----------------------------------------------------------------------------------------------------------

            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Clear()

            dt10.Columns.Add("U_PackageNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_Quantity", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_UomEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_NumPerMsr", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_BaseEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_BaseRef", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_BaseLine", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            dt10.Columns.Add("U_CntnerNum", SAPbouiCOM.BoFieldsType.ft_Measure, 254)

        Catch ex As Exception
            Util_GenErrorLog("AddColumn_DT_10", ex, Nothing, Nothing, True)
        Finally
            dt10 = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Find how many distinct selected record in the grid.
    ''' Return number of selected lines.
    ''' </summary>
    ''' <param name="pDT"></param>
    ''' <param name="pField"></param>
    ''' <param name="pCheckField"></param>
    ''' <param name="pCheckValue"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetHowManySelected(ByRef pDT As SAPbouiCOM.DataTable, _
                                         ByVal pField As String, Optional ByVal pCheckField As String = "", Optional ByVal pCheckValue As String = "Y") As Integer

        ' retvalue starts at 0, so a table with no checked rows returns 0.
        Dim i As Integer
        Dim retvalue As Integer
        Dim sVal As String = ""
        Try
            For i = 0 To pDT.Rows.Count - 1
                If pDT.GetValue(pCheckField, i) = pCheckValue Then
                    ' A checked value is counted only when it differs from the previous checked
                    ' value, not when it is new overall. Checked orders 5, 7, 5 give 3, and 5, 5,
                    ' 7 give 2. The caller only tests for exactly 1, which both of these fail.
                    If sVal <> pDT.GetValue(pField, i) Then
                        sVal = pDT.GetValue(pField, i)
                        retvalue += 1
                    End If
                End If

            Next

            Return retvalue

        Catch ex As Exception
            ' Any error, such as a column name that is not in the table, counts as 0 selected.
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Find out any line has invalid package type or qty on checked rows
    ''' Find out any line has invalid package type or qty on checked rows. Return that Row No.
    ''' </summary>
    ''' <param name="pDT"></param>
    ''' <param name="pFieldPKgType"></param>
    ''' <param name="pFieldPKgQty"></param>
    ''' <param name="pCheckField"></param>
    ''' <param name="pCheckValue"></param>
    ''' <returns>No invalid record-1, else return the row no of the invalid record.</returns>
    ''' <remarks></remarks>
    Private Function CheckSelectedPackTypeQty(ByRef pDT As SAPbouiCOM.DataTable, _
                                        ByVal pFieldPKgType As String, ByVal pFieldPKgQty As String, Optional ByVal pCheckField As String = "", Optional ByVal pCheckValue As String = "Y") As Integer

        Dim i As Integer
        Dim retvalue As Integer = -1
        Dim sVal As String = ""
        Try
            For i = 0 To pDT.Rows.Count - 1
                If pDT.GetValue(pCheckField, i) = pCheckValue Then
                    ' Only checked rows are tested, for an empty value or a zero quantity. The
                    ' first row that fails stops the scan.
                    If String.IsNullOrEmpty(pDT.GetValue(pFieldPKgType, i)) Then
                        retvalue = i
                        Exit For
                    End If

                    ' Quantities are parsed with the invariant culture. A value that is not a
                    ' number raises and sends the function to its Catch.
                    If String.IsNullOrEmpty(pDT.GetValue(pFieldPKgQty, i)) OrElse System.Convert.ToDouble(pDT.GetValue(pFieldPKgQty, i), System.Globalization.CultureInfo.InvariantCulture) = 0 Then
                        retvalue = i
                        Exit For
                    End If

                End If

            Next

            Return retvalue

        Catch ex As Exception
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Declared without a return type, so it returns Object: Nothing after a normal run and 0 after
    ''' an error. The only caller ignores the result.
    ''' </summary>
    Private Function RemoveUnSelected(ByRef pDT As SAPbouiCOM.DataTable, _
                                         ByVal pField As String, Optional ByVal pCheckField As String = "", Optional ByVal pCheckValue As String = "Y")

        Dim i As Integer
        Dim sVal As String = ""
        Try
            ' Rows are removed from the end backwards, so removing row i never shifts a row still
            ' to be visited. Example: with four rows where rows 1 and 3 are unchecked, row 3 is
            ' removed first and then row 1.
            For i = pDT.Rows.Count - 1 To 0 Step -1
                If pDT.GetValue(pCheckField, i) <> pCheckValue Then
                    pDT.Rows.Remove(i)
                End If
            Next

        Catch ex As Exception
            Return 0

        End Try

    End Function

    ''' <summary>
    ''' Fills PackageCode, PackageType and PackQty of one table 8 row from the package picked in
    ''' cflPkgType.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim oCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim otable, dt08 As SAPbouiCOM.DataTable
        ' This local hides the oForm field, so the Finally below clears only the local and leaves
        ' the field as it was.
        Dim oForm As SAPbouiCOM.Form
        Dim sQuery As String

        Try

            oForm = Application.SBO_Application.Forms.Item(FormUID)

            ' The same event object is read through its choose-from-list interface to get the
            ' selection.
            oCFLEvento = pVal
            If pVal.BeforeAction = False Then
                otable = oCFLEvento.SelectedObjects

                ' SelectedObjects is Nothing when the list closes without a choice. The row is
                ' then left unchanged.
                If otable Is Nothing Then
                    Exit Sub
                End If

                Select Case oCFLEvento.ChooseFromListUID

                    Case "cflPkgType"

                        Dim oGrid As SAPbouiCOM.Grid
                        Dim uPackageTypeCode As String

                        oGrid = oForm.Items.Item("8").Specific
                        dt08 = oForm.DataSources.DataTables.Item("8")
                        ' The picked PkgCode has its quotes doubled before it goes into the
                        ' resource query. GetScalar returns the query's single result.
                        sQuery = String.Format(DbRes.GetString("Q1177"), CStr(otable.GetValue("PkgCode", 0)).Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
                        uPackageTypeCode = GetScalar(sQuery, Nothing)
                        ' The grid row is converted to a table row because grid 8 groups rows, so
                        ' the visible row number differs from the table index.
                        dt08.SetValue("PackageCode", oGrid.GetDataTableRowIndex(pVal.Row), otable.GetValue("PkgCode", 0))
                        dt08.SetValue("PackageType", oGrid.GetDataTableRowIndex(pVal.Row), otable.GetValue("PkgType", 0))
                        ' The chosen package's U_VALRABEX_UNITS becomes PackQty. Only the first
                        ' selected record is used, even though the list allows multiple selection.
                        dt08.SetValue("PackQty", oGrid.GetDataTableRowIndex(pVal.Row), otable.GetValue("U_VALRABEX_UNITS", 0))

                End Select

            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ChooseFromList", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oCFLEvento = Nothing
            otable = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes tables 9 and 10 into the package data sources of the open container form and saves
    ''' it. The container form must be open: Forms.Item runs before the Try, so a missing form
    ''' raises to the caller.
    ''' </summary>
    Public Sub CopyPackageToBase()

        ' ChkValue becomes the first content row's package number once a header is written, which
        ' needs rows in both tables. If table 10 has rows but table 9 has none, the content loop
        ' exits at its first row, before any content record is added and before the save.
        Dim ChkValue As Integer = -1
        Dim Containerfrm As SAPbouiCOM.Form
        Containerfrm = Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
        Dim mtxPkgType As SAPbouiCOM.DBDataSource
        Dim mtxPkgCont As SAPbouiCOM.DBDataSource
        Dim ds09, ds10 As SAPbouiCOM.DataTable
        oForm = Application.SBO_Application.Forms.Item(gForm)

        Try

            mtxPkgType = Containerfrm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OPKG")
            mtxPkgCont = Containerfrm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_PKG1")

            ds09 = oForm.DataSources.DataTables.Item("9")
            ds10 = oForm.DataSources.DataTables.Item("10")


            Dim oGrid As SAPbouiCOM.Grid
            oGrid = oForm.Items.Item("8").Specific

            ' An empty grid 8 leaves the container form untouched and unsaved.
            If oGrid.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim ContainerCode As String
            Dim PackageNumber As String
            Dim PackageType As String

            ' The container code of the first table 8 row is the key for the clearing step below.
            ContainerCode = oGrid.DataTable.GetValue("ContainerNo.", 0)
            ' With no content rows, every header and content record of that container is removed.
            ' The insert loops then do nothing, and the content loop never reaches its ChkValue
            ' test. The container is therefore saved with that container's packages cleared.
            If ds10.Rows.Count = 0 Then

                ' Both removal loops run from the last record down, so RemoveRecord never shifts a
                ' record still to be checked. Trim drops padding from the stored container code
                ' before the comparison.
                For i As Integer = mtxPkgType.Size - 1 To 0 Step -1
                    If ContainerCode = mtxPkgType.GetValue("U_CntnerNum", i).Trim Then
                        mtxPkgType.RemoveRecord(i)
                    End If
                Next

                For i As Integer = mtxPkgCont.Size - 1 To 0 Step -1
                    If ContainerCode = mtxPkgCont.GetValue("U_CntnerNum", i).Trim Then
                        mtxPkgCont.RemoveRecord(i)
                    End If
                Next
            End If


            For i As Integer = 0 To ds09.Rows.Count - 1

                ContainerCode = ds09.GetValue("U_CntnerNum", i)
                PackageType = ds09.GetValue("U_PackageTyp", i)

                ' Existing headers of the same container are dropped, so a repeat run replaces
                ' them instead of adding them twice, and leaves none that it no longer makes.
                For v As Integer = mtxPkgType.Size - 1 To 0 Step -1

                    If ContainerCode = mtxPkgType.GetValue("U_CntnerNum", v).Trim Then
                        mtxPkgType.RemoveRecord(v)
                    End If

                Next

            Next

            ' Content records get the same removal, repeated for each table 10 row and keyed on
            ' that row's container.
            For i As Integer = 0 To ds10.Rows.Count - 1

                ContainerCode = ds10.GetValue("U_CntnerNum", i)

                For v As Integer = mtxPkgCont.Size - 1 To 0 Step -1
                    If ContainerCode = mtxPkgCont.GetValue("U_CntnerNum", v).Trim Then
                        mtxPkgCont.RemoveRecord(v)
                    End If
                Next

            Next


            ' One header record is written for each table 9 row, copying the package number,
            ' container, type, weight, unit and UCC code.
            For i As Integer = 0 To ds09.Rows.Count - 1


                ContainerCode = ds09.GetValue("U_CntnerNum", i)
                PackageNumber = ds09.GetValue("U_CntnerNum", i)
                PackageType = ds09.GetValue("U_PackageTyp", i)

                ' This inner loop exits after its first pass, so it only decides whether table 10
                ' has any rows. With none, no header record is written.
                For v As Integer = 0 To ds10.Rows.Count - 1

                    mtxPkgType.InsertRecord(mtxPkgType.Size)
                    ' InsertRecord at Size appends, and LineId is one above the highest LineId of
                    ' the records already there.
                    mtxPkgType.SetValue("LineId", mtxPkgType.Size - 1, GetNextLineId(mtxPkgType))
                    mtxPkgType.SetValue("U_PackageNum", mtxPkgType.Size - 1, ds09.GetValue("U_PackageNum", i))
                    mtxPkgType.SetValue("U_CntnerNum", mtxPkgType.Size - 1, ds09.GetValue("U_CntnerNum", i))
                    mtxPkgType.SetValue("U_PackageTyp", mtxPkgType.Size - 1, ds09.GetValue("U_PackageTyp", i))
                    mtxPkgType.SetValue("U_Weight", mtxPkgType.Size - 1, ds09.GetValue("U_Weight", i))
                    mtxPkgType.SetValue("U_WeightUnit", mtxPkgType.Size - 1, ds09.GetValue("U_WeightUnit", i))
                    '-----UCC 128---
                    mtxPkgType.SetValue("U_VALRABEX_UCC128", mtxPkgType.Size - 1, ds09.GetValue("U_VALRABEX_UCC128", i))

                    ' Later code only checks that ChkValue is no longer -1.
                    ChkValue = ds10.GetValue("U_PackageNum", v)
                    Exit For


                Next



            Next

            ' Every table 10 row becomes a content record, appended after the records that
            ' survived the removal steps.
            For v As Integer = 0 To ds10.Rows.Count - 1

                If ChkValue = -1 Then
                    Exit Sub
                Else
                    mtxPkgCont.InsertRecord(mtxPkgCont.Size)
                    ' Content records get their LineId by the same rule as the header records.
                    mtxPkgCont.SetValue("LineId", mtxPkgCont.Size - 1, GetNextLineId(mtxPkgCont))
                    mtxPkgCont.SetValue("U_CntnerNum", mtxPkgCont.Size - 1, ds10.GetValue("U_CntnerNum", v))
                    mtxPkgCont.SetValue("U_ItemCode", mtxPkgCont.Size - 1, ds10.GetValue("U_ItemCode", v))
                    mtxPkgCont.SetValue("U_Quantity", mtxPkgCont.Size - 1, ds10.GetValue("U_Quantity", v))
                    mtxPkgCont.SetValue("U_UomEntry", mtxPkgCont.Size - 1, ds10.GetValue("U_UomEntry", v))
                    mtxPkgCont.SetValue("U_NumPerMsr", mtxPkgCont.Size - 1, ds10.GetValue("U_NumPerMsr", v))
                    mtxPkgCont.SetValue("U_BaseEntry", mtxPkgCont.Size - 1, ds10.GetValue("U_BaseEntry", v))
                    mtxPkgCont.SetValue("U_BaseRef", mtxPkgCont.Size - 1, ds10.GetValue("U_BaseRef", v))
                    mtxPkgCont.SetValue("U_BaseLine", mtxPkgCont.Size - 1, ds10.GetValue("U_BaseLine", v).ToString.Trim)
                    mtxPkgCont.SetValue("U_PackageNum", mtxPkgCont.Size - 1, ds10.GetValue("U_PackageNum", v))

                End If


            Next

            ' Update mode followed by a click on item 1 makes the container form save the changed
            ' data sources, as if its confirm button had been pressed.
            Containerfrm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            Containerfrm.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

        Catch ex As Exception
            Util_GenErrorLog("CopyPackageToBase", ex, Nothing, Nothing, True)

        Finally
            mtxPkgType = Nothing
            mtxPkgCont = Nothing
            Containerfrm = Nothing

            ds09 = Nothing
            ds10 = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Returns one above the highest LineId in pDS, leaving out the record just appended at the end.
    ''' </summary>
    Friend Shared Function GetNextLineId(ByVal pDS As SAPbouiCOM.DBDataSource) As Integer
        ' Example: records with LineId 1, 2 and 5, plus the new blank record, give 6. Values that
        ' do not parse as integers are skipped. A source holding only the new record gives 1.
        Dim maxId As Integer = 0
        Dim lineId As Integer
        For r As Integer = 0 To pDS.Size - 2
            If Integer.TryParse(pDS.GetValue("LineId", r).Trim, lineId) AndAlso lineId > maxId Then
                maxId = lineId
            End If
        Next
        Return maxId + 1
    End Function

    ''' <summary>
    ''' Creates the cflPkgType list on this form and attaches it to the PackageType column of grid
    ''' 8. Opening the list from that column leads to Event_ChooseFromList.
    ''' </summary>
    Private Sub AddChooseFromListPkg()

        Dim oCFLCreationParams As SAPbouiCOM.ChooseFromListCreationParams
        Dim oCFLs As SAPbouiCOM.ChooseFromListCollection

        Dim oGrid As SAPbouiCOM.Grid


        Try

            oForm = Application.SBO_Application.Forms.Item(gForm)
            ' The form is frozen while the list is built. An early exit or an error below leaves
            ' it frozen for the caller to release.
            oForm.Freeze(True)

            oCFLCreationParams = Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_ChooseFromListCreationParams)
            oCFLCreationParams.MultiSelection = True
            oCFLCreationParams.UniqueID = "cflPkgType"

            oCFLCreationParams.ObjectType = "205"
            oCFLs = oForm.ChooseFromLists
            ' The list must be on the form before the column can refer to it by its UniqueID.
            oCFLs.Add(oCFLCreationParams)

            oGrid = oForm.Items.Item("8").Specific

            If oGrid.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The column must be an edit-text column for a choose-from-list to attach. It is also
            ' made editable so the list can be opened from it.
            oGrid.Columns.Item("PackageType").Type = SAPbouiCOM.BoGridColumnType.gct_EditText
            oGrid.Columns.Item("PackageType").ChooseFromListUID = "cflPkgType"
            oGrid.Columns.Item("PackageType").ChooseFromListAlias = "PkgType"
            oGrid.Columns.Item("PackageType").Editable = True


            oForm.Freeze(False)


        Catch ex As Exception

        Finally
            oCFLCreationParams = Nothing
            oCFLs = Nothing
            oGrid = Nothing

        End Try


    End Sub

    ''' <summary>
    ''' Adds the three packing modes to combo 13 and selects Standard, so Finish always finds a
    ''' selected value. The local oForm hides the field.
    ''' </summary>
    Private Sub LoadGroup()
        Try

            Dim ocombo As SAPbouiCOM.ComboBox
            Dim oForm As SAPbouiCOM.Form

            oForm = Application.SBO_Application.Forms.Item(gForm)
            ocombo = oForm.Items.Item("13").Specific
            With ocombo
                .ValidValues.Add("STR", "Standard")
                .ValidValues.Add("GMC", "Model Color")
                .ValidValues.Add("GMS", "Model Scale")
                .SelectExclusive("STR", SAPbouiCOM.BoSearchKey.psk_ByValue)
                ' Only the descriptions are shown, while Finish reads the codes STR, GMC and GMS
                ' through Selected.Value.
                .ExpandType = SAPbouiCOM.BoExpandType.et_DescriptionOnly
                .Item.DisplayDesc = True
            End With

        Catch ex As Exception
            Util_GenErrorLog("LoadGroup", ex, Nothing, Nothing, True)
        End Try

    End Sub

    Structure stPackaging
        Public PackNum As Integer
        Public DocEntry As Integer
        Public ItemCode As String
        Public Seg1 As String
        Public ActualSeg1 As String
        Public ActualDocEntry As Integer

        Public Quantity As Double
        Public ActualQty As Double
        Public PackType As String
        Public MaxQty As Double
        Public Model As String
        Public Size As String
        Public Color As String
    End Structure

    ''' <summary>
    ''' Old code.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PackStandardold()

        ' Walks every row of table 8, checked or not, and compares the row's Quantity with its
        ' PackQty. Both branches below test strict inequality, so they never both run for one row.
        Dim PackQty As Double
        Dim Qty As Double
        Dim CoveredQty As Double
        Dim tQty As Double

        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)

            Dim oGrid As SAPbouiCOM.Grid
            oGrid = oForm.Items.Item("8").Specific


            Dim dt08 As SAPbouiCOM.DataTable
            dt08 = oForm.DataSources.DataTables.Item("8")

            ' Same validation as the other packing routines. It exits before tables 9 and 10 are
            ' touched.
            Dim retValue As Integer = CheckSelectedPackTypeQty(dt08, "PackageType", "PackQty", "Select")
            If retValue <> -1 Then
                Application.SBO_Application.StatusBar.SetText("Shipment - Please check the selected package information on row no- " & retValue.ToString, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If

            'clear DT 09 AND 10'
            Dim oGridPkgMain As SAPbouiCOM.Grid
            oGridPkgMain = oForm.Items.Item("9").Specific

            Dim dt09 As SAPbouiCOM.DataTable
            dt09 = oForm.DataSources.DataTables.Item("9")
            dt09.Rows.Clear()
            oGridPkgMain.DataTable = dt09


            Dim oGridPkgCont As SAPbouiCOM.Grid
            oGridPkgCont = oForm.Items.Item("10").Specific

            Dim dt10 As SAPbouiCOM.DataTable
            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Rows.Clear()
            oGridPkgCont.DataTable = dt10

            For i As Integer = 0 To dt08.Rows.Count - 1


                tQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", i), System.Globalization.CultureInfo.InvariantCulture)
                PackQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("PackQty", i), System.Globalization.CultureInfo.InvariantCulture)

                ' When PackQty is larger than the row, one package takes the whole row, and Qty
                ' holds its free space. The loop below fills that space from rows that still have
                ' Quantity. Example: PackQty 10 and a row of 4 give a package holding 4 with 6
                ' free.
                If PackQty > tQty Then

                    Qty = PackQty - tQty

                    dt09.Rows.Add(1)

                    dt09.SetValue("U_PackageNum", dt09.Rows.Count - 1, dt09.Rows.Count)
                    dt09.SetValue("U_PackageTyp", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("PackageType", i))
                    dt09.SetValue("U_Weight", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("Weight", i))
                    dt09.SetValue("U_WeightUnit", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("UnitName", i))
                    dt09.SetValue("U_CntnerNum", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", i))

                    dt10.Rows.Add(1)
                    dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                    dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, tQty)
                    dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", i))
                    dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", i))
                    dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", i))
                    dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", i))
                    dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", i))
                    dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", i))
                    dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", i))

                    ' CoveredQty is reset only when a fill loop empties a row exactly, so the
                    ' Quantity written back is measured against everything covered since then.
                    CoveredQty += tQty

                    oGrid.DataTable.SetValue("Quantity", i, tQty - CoveredQty)

                    'Case .Remining Qty is more than -1
                    If Qty > 0 Then

                        For l As Integer = 0 To dt08.Rows.Count - 1


                            tQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", l), System.Globalization.CultureInfo.InvariantCulture)

                            ' A row with enough Quantity gives Qty to the package and keeps the
                            ' rest. A smaller row gives all it has, and Qty shrinks by that
                            ' amount.
                            If tQty - Qty >= 0 AndAlso tQty > 0 Then

                                dt10.Rows.Add(1)
                                dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                                dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, Qty)
                                dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", l))
                                dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", l))
                                dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", l))
                                dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", l))
                                dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", l))
                                dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", l))
                                dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", l))

                                oGrid.DataTable.SetValue("Quantity", l, tQty - Qty)

                                If tQty - Qty = 0 Then
                                    CoveredQty = 0
                                    Exit For
                                End If
                            ElseIf tQty - Qty < 0 AndAlso tQty > 0 Then


                                dt10.Rows.Add(1)
                                dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                                dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, tQty)
                                dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", l))
                                dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", l))
                                dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", l))
                                dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", l))
                                dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", l))
                                dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", l))
                                dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", l))
                                oGrid.DataTable.SetValue("Quantity", l, tQty - tQty)

                                Qty = Qty - tQty

                            End If

                        Next

                    End If

                End If

                'Case .Where Total > Pack Qty, add one new pack and covered qty 
                If PackQty < tQty Then

                    ' When the row is larger than PackQty, one full package of PackQty is made,
                    ' and Qty holds what is left of the row for the loop below.
                    Qty = tQty - PackQty

                    dt09.Rows.Add(1)

                    dt09.SetValue("U_PackageNum", dt09.Rows.Count - 1, dt09.Rows.Count)
                    dt09.SetValue("U_PackageTyp", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("PackageType", i))
                    dt09.SetValue("U_Weight", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("Weight", i))
                    dt09.SetValue("U_WeightUnit", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("UnitName", i))
                    dt09.SetValue("U_CntnerNum", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", i))

                    dt10.Rows.Add(1)
                    dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                    dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, PackQty)
                    dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", i))
                    dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", i))
                    dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", i))
                    dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", i))
                    dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", i))
                    dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", i))
                    dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", i))

                    CoveredQty += PackQty

                    oGrid.DataTable.SetValue("Quantity", i, tQty - CoveredQty)

                    'Case .Remining Qty is more than -1
                    If Qty > 0 Then

                        For l As Integer = 0 To dt08.Rows.Count - 1


                            tQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", l), System.Globalization.CultureInfo.InvariantCulture)

                            If tQty - Qty >= 0 AndAlso tQty > 0 Then

                                dt10.Rows.Add(1)
                                dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                                dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, Qty)
                                dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", l))
                                dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", l))
                                dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", l))
                                dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", l))
                                dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", l))
                                dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", l))
                                dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", l))

                                oGrid.DataTable.SetValue("Quantity", l, tQty - Qty)

                                If tQty - Qty = 0 Then
                                    CoveredQty = 0
                                    Exit For
                                End If
                            ElseIf tQty - Qty < 0 AndAlso tQty > 0 Then


                                dt10.Rows.Add(1)
                                dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
                                dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, tQty)
                                dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", l))
                                dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", l))
                                dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", l))
                                dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", l))
                                dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", l))
                                dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", l))
                                dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", l))
                                oGrid.DataTable.SetValue("Quantity", l, tQty - tQty)

                                Qty = Qty - tQty
                            End If

                        Next

                    End If

                End If

            Next



        Catch ex As Exception
            Util_GenErrorLog("PackStandard", ex, Nothing, Nothing, True)

        End Try

    End Sub

    ''' <summary>
    ''' package by color
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PackByColor()

        ' flgHavSpaceinpack and SpaceQty describe the newest package: whether it is still open and
        ' how much it holds. Both are reset for each colour, so no package holds two colours.
        Dim flgHavSpaceinpack As Boolean = False
        Dim SpaceQty As Double = 0.0
        Dim DT_08 As clsDataTables
        Dim PackQty, CoveredQty, RemainingQty, Qty As Double
        Dim arrayDistinct As String()
        Dim dtTempContainerOnly As DataTable
        Dim oDataTableF09, dt10, oDTF08, dt09 As SAPbouiCOM.DataTable
        Dim oGrid, oGridPkgCont, oGridPkgMain As SAPbouiCOM.Grid

        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)
            oForm.Freeze(True)

            oGrid = oForm.Items.Item("8").Specific
            oDTF08 = oForm.DataSources.DataTables.Item("8")
            ' The check also guarantees a nonzero PackQty on every checked row, which the For Step
            ' below depends on. Exiting here still runs the Finally, which unfreezes the form.
            Dim retValue As Integer = CheckSelectedPackTypeQty(oDTF08, "PackageType", "PackQty", "Select")
            If retValue <> -1 Then
                Application.SBO_Application.StatusBar.SetText("Shipment - Please check the selected package information on row no- " & retValue.ToString, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If

            'clear DT 09 AND 10'
            oGridPkgMain = oForm.Items.Item("9").Specific

            dt09 = oForm.DataSources.DataTables.Item("9")
            dt09.Rows.Clear()
            oGridPkgMain.DataTable = dt09


            oGridPkgCont = oForm.Items.Item("10").Specific

            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Rows.Clear()
            oGridPkgCont.DataTable = dt10


            DT_08 = New clsDataTables

            ' The copy is requested with Select and Y, and its result supplies only the colour
            ' values. The loops below read grid 8 directly.
            dtTempContainerOnly = DT_08.SAPDataTable_CopyData_ToDataTable(oForm.DataSources.DataTables.Item("8"), True, "Select", "Y")

            Dim orderBy As String = "Color"

            ' The colours come back sorted, so packages are numbered colour by colour in that
            ' order.
            arrayDistinct = GetStringDistinctArray(dtTempContainerOnly, orderBy)


            For i As Integer = 0 To arrayDistinct.Length - 1

                flgHavSpaceinpack = False
                SpaceQty = 0.0

                ' Each pass scans all of table 8 for checked rows of the current colour, so the
                ' grouping does not depend on row order.
                For l As Integer = 0 To oDTF08.Rows.Count - 1

                    If oGrid.DataTable.GetValue("Color", l) = arrayDistinct(i) AndAlso oGrid.DataTable.GetValue("Select", l) = "Y" Then


                        ' RemainingQty and PackQty are read once per row. AddPackageContent lowers
                        ' the row's Quantity as it packs, but these copies keep the starting
                        ' values.
                        RemainingQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", l), System.Globalization.CultureInfo.InvariantCulture)
                        PackQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("PackQty", l), System.Globalization.CultureInfo.InvariantCulture)

                        CoveredQty = 0

                        ' Each step below RemainingQty makes one full package. Example: PackQty 10
                        ' and Quantity 25 run t = 10 and 20, giving two packages of 10 and
                        ' CoveredQty 20. At Quantity 30, the step t = 30 stops the loop, so the
                        ' third 10 is left to the remainder code.
                        For t As Double = PackQty To RemainingQty Step PackQty

                            If t >= RemainingQty Then
                                Exit For
                            Else

                                If Not flgHavSpaceinpack Then

                                    Call AddHeaderPackage(l)
                                    Call AddPackageContent(l, PackQty)

                                    CoveredQty += PackQty

                                Else

                                    'Add the spaceQty
                                    Call AddPackageContent(l, PackQty - SpaceQty)

                                    ' The test reduces to PackQty >= PackQty, so this path tops
                                    ' the open package up to PackQty and closes it. Example: with
                                    ' 4 held, PackQty 10 and Quantity 25, 6 fill the open package,
                                    ' t = 20 makes a full new one, and the last 9 open another.
                                    If (SpaceQty + PackQty) - SpaceQty >= PackQty Then

                                        CoveredQty = PackQty - SpaceQty
                                        SpaceQty = 0.0
                                        flgHavSpaceinpack = False

                                    Else
                                        CoveredQty += PackQty
                                    End If

                                End If

                            End If

                        Next

                        'Case : Remaining Qty less than Pack Qty line is not processed
                        'Create one new pack and add the remaining.
                        If CoveredQty < RemainingQty AndAlso flgHavSpaceinpack = False Then

                            ' The new package holds only this remainder and stays open while it
                            ' is below PackQty. Example: PackQty 10 and rows of 4 and 3 of one
                            ' colour give one package holding 4, then 7.
                            SpaceQty = RemainingQty - CoveredQty

                            Call AddHeaderPackage(l)
                            Call AddPackageContent(l, RemainingQty - CoveredQty)

                            ' The package stays open only when the remainder is below PackQty.
                            ' With Quantity 30 and PackQty 10, the remainder of 10 closes it at
                            ' once.
                            If PackQty > RemainingQty - CoveredQty Then
                                flgHavSpaceinpack = True
                            Else
                                flgHavSpaceinpack = False
                            End If

                            CoveredQty = 0.0

                        Else

                            'Case : Remaining Qty less than Packetiy, and line already process
                            'Add the remaining qty to existing order

                            ' An open package takes only what still fits; the rest starts a new
                            ' package.
                            If flgHavSpaceinpack AndAlso RemainingQty - CoveredQty > PackQty - SpaceQty Then
                                ' Example: with 7 held, PackQty 10 and a row of 5, 3 go into the
                                ' open package, a new header is added, and the other 2 start it,
                                ' which leaves it open with 2.
                                Qty = PackQty - SpaceQty
                                Call AddPackageContent(l, Qty)
                                CoveredQty += Qty
                                SpaceQty = 0.0
                                Call AddHeaderPackage(l)
                            End If

                            ' SpaceQty becomes the fill of the newest package once this row's rest
                            ' is added. A checked row with Quantity 0 also arrives here and adds a
                            ' zero line to the newest package.
                            SpaceQty = SpaceQty + (RemainingQty - CoveredQty)

                            Call AddPackageContent(l, RemainingQty - CoveredQty)

                            If PackQty > SpaceQty Then
                                flgHavSpaceinpack = True
                            Else
                                flgHavSpaceinpack = False
                            End If

                            CoveredQty = 0.0

                        End If

                    End If

                Next

            Next


        Catch ex As Exception
            Util_GenErrorLog("PackByColor", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oGrid = Nothing
            oGridPkgMain = Nothing
            oGridPkgCont = Nothing
            oDataTableF09 = Nothing
            oDTF08 = Nothing
            dt09 = Nothing
            dt10 = Nothing
            RemainingQty = 0
            PackQty = 0
            CoveredQty = 0
            Qty = 0
            dtTempContainerOnly = Nothing
            DT_08 = Nothing
            arrayDistinct = Nothing
            flgHavSpaceinpack = False
            SpaceQty = 0.0
        End Try


    End Sub

    ''' <summary>
    ''' Package base on Model Scale
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub PackByScale()

        ' Same packing rules as PackByColor, applied to groups of the Size column instead of
        ' Color. The open-package state is reset for every size.
        Dim flgHavSpaceinpack As Boolean = False
        Dim SpaceQty As Double = 0.0
        Dim DT_08 As clsDataTables
        Dim PackQty, CoveredQty, RemainingQty, Qty As Double
        Dim dtTempContainerOnly As DataTable
        Dim oDataTableF09, dt10, oDTF08, dt09 As SAPbouiCOM.DataTable
        Dim oGrid, oGridPkgCont, oGridPkgMain As SAPbouiCOM.Grid
        Dim arrayDistinct As String()

        Try

            oForm = Application.SBO_Application.Forms.Item(gForm)
            oForm.Freeze(True)

            oGrid = oForm.Items.Item("8").Specific
            oDTF08 = oForm.DataSources.DataTables.Item("8")
            Dim retValue As Integer = CheckSelectedPackTypeQty(oDTF08, "PackageType", "PackQty", "Select")
            If retValue <> -1 Then
                Application.SBO_Application.StatusBar.SetText("Shipment - Please check the selected package information on row no- " & retValue.ToString, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If

            'clear DT 09 AND 10'
            oGridPkgMain = oForm.Items.Item("9").Specific

            dt09 = oForm.DataSources.DataTables.Item("9")
            dt09.Rows.Clear()
            oGridPkgMain.DataTable = dt09


            oGridPkgCont = oForm.Items.Item("10").Specific

            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Rows.Clear()
            oGridPkgCont.DataTable = dt10


            DT_08 = New clsDataTables

            dtTempContainerOnly = DT_08.SAPDataTable_CopyData_ToDataTable(oForm.DataSources.DataTables.Item("8"), True, "Select", "Y")

            Dim orderBy As String = "Size"

            ' Sizes are packed in the order of this sorted array, so package numbers run size by
            ' size.
            arrayDistinct = GetStringDistinctArray(dtTempContainerOnly, orderBy)

            For i As Integer = 0 To arrayDistinct.Length - 1

                flgHavSpaceinpack = False
                SpaceQty = 0.0


                For l As Integer = 0 To oDTF08.Rows.Count - 1

                    If oGrid.DataTable.GetValue("Size", l) = arrayDistinct(i) AndAlso oGrid.DataTable.GetValue("Select", l) = "Y" Then


                        RemainingQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", l), System.Globalization.CultureInfo.InvariantCulture)
                        PackQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("PackQty", l), System.Globalization.CultureInfo.InvariantCulture)

                        CoveredQty = 0

                        ' Example: PackQty 12 and Quantity 40 step t = 12, 24 and 36 for three
                        ' full packages. t = 48 ends the loop, and the remaining 4 go into a new
                        ' open package.
                        For t As Double = PackQty To RemainingQty Step PackQty

                            If t >= RemainingQty Then
                                Exit For
                            Else

                                If Not flgHavSpaceinpack Then

                                    Call AddHeaderPackage(l)
                                    Call AddPackageContent(l, PackQty)

                                    CoveredQty += PackQty

                                Else

                                    'Add the spaceQty
                                    Call AddPackageContent(l, PackQty - SpaceQty)

                                    ' Example: with 8 held, PackQty 12 and Quantity 40, t = 12
                                    ' adds 4 and closes the open package. t = 24 and t = 36 add
                                    ' two full packages, and the remainder of 12 makes a closed
                                    ' one, for a total of 40.
                                    If (SpaceQty + PackQty) - SpaceQty >= PackQty Then

                                        CoveredQty = PackQty - SpaceQty
                                        SpaceQty = 0.0
                                        flgHavSpaceinpack = False

                                    Else
                                        CoveredQty += PackQty
                                    End If

                                End If

                            End If

                        Next

                        'Case : Remaining Qty less than Pack Qty line is not processed
                        'Create one new pack and add the remaining.
                        If CoveredQty < RemainingQty AndAlso flgHavSpaceinpack = False Then

                            SpaceQty = RemainingQty - CoveredQty

                            Call AddHeaderPackage(l)
                            Call AddPackageContent(l, RemainingQty - CoveredQty)

                            If PackQty > RemainingQty - CoveredQty Then
                                flgHavSpaceinpack = True
                            Else
                                flgHavSpaceinpack = False
                            End If

                            CoveredQty = 0.0

                        Else

                            'Case : Remaining Qty less than Packetiy, and line already process
                            'Add the remaining qty to existing order

                            ' An open package takes only what still fits; the rest starts a new
                            ' package.
                            If flgHavSpaceinpack AndAlso RemainingQty - CoveredQty > PackQty - SpaceQty Then
                                ' Example: with 10 held, PackQty 12 and a row of 5, 2 fill the
                                ' open package and the other 3 start a new one, which stays open.
                                Qty = PackQty - SpaceQty
                                Call AddPackageContent(l, Qty)
                                CoveredQty += Qty
                                SpaceQty = 0.0
                                Call AddHeaderPackage(l)
                            End If

                            SpaceQty = SpaceQty + (RemainingQty - CoveredQty)

                            Call AddPackageContent(l, RemainingQty - CoveredQty)

                            If PackQty > SpaceQty Then
                                flgHavSpaceinpack = True
                            Else
                                flgHavSpaceinpack = False
                            End If

                            CoveredQty = 0.0

                        End If

                    End If

                Next


            Next


        Catch ex As Exception
            Util_GenErrorLog("PackByScale", ex, Nothing, Nothing, True)

        Finally
            oForm.Freeze(False)
            oGrid = Nothing
            oGridPkgMain = Nothing
            oGridPkgCont = Nothing
            oDataTableF09 = Nothing
            oDTF08 = Nothing
            dt09 = Nothing
            dt10 = Nothing
            RemainingQty = 0
            PackQty = 0
            CoveredQty = 0
            Qty = 0
            dtTempContainerOnly = Nothing
            DT_08 = Nothing
            arrayDistinct = Nothing
            flgHavSpaceinpack = False
            SpaceQty = 0.0
        End Try


    End Sub

    ''' <summary>
    ''' Uses the same open-package bookkeeping as PackByColor but never resets it between rows, so
    ''' one package can hold lines of different items and orders.
    ''' </summary>
    Public Sub PackStandard()

        Dim flgHavSpaceinpack As Boolean = False
        Dim SpaceQty As Double = 0.0
        Dim DT_08 As clsDataTables
        Dim PackQty, CoveredQty, RemainingQty, Qty As Double
        Dim dtTempContainerOnly As DataTable
        Dim oDataTableF09, dt10, oDTF08, dt09 As SAPbouiCOM.DataTable
        Dim oGrid, oGridPkgCont, oGridPkgMain As SAPbouiCOM.Grid
        Dim arrayDistinct As String()

        Try

            oForm = Application.SBO_Application.Forms.Item(gForm)
            oForm.Freeze(True)

            oGrid = oForm.Items.Item("8").Specific
            oDTF08 = oForm.DataSources.DataTables.Item("8")
            Dim retValue As Integer = CheckSelectedPackTypeQty(oDTF08, "PackageType", "PackQty", "Select")
            If retValue <> -1 Then
                Application.SBO_Application.StatusBar.SetText("Shipment - Please check the selected package information on row no- " & retValue.ToString, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Exit Sub
            End If

            'clear DT 09 AND 10'
            oGridPkgMain = oForm.Items.Item("9").Specific

            dt09 = oForm.DataSources.DataTables.Item("9")
            dt09.Rows.Clear()
            oGridPkgMain.DataTable = dt09


            oGridPkgCont = oForm.Items.Item("10").Specific

            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Rows.Clear()
            oGridPkgCont.DataTable = dt10

            ' Only rows of table 8 whose Select box is checked are packed here. Rows are taken in
            ' table order, so a package left open by one row can receive items from the next.
            ' That package keeps the type and weight of the row that opened it.
            For l As Integer = 0 To oDTF08.Rows.Count - 1

                If oGrid.DataTable.GetValue("Select", l) <> "Y" Then Continue For


                RemainingQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", l), System.Globalization.CultureInfo.InvariantCulture)
                PackQty = System.Convert.ToDouble(oGrid.DataTable.GetValue("PackQty", l), System.Globalization.CultureInfo.InvariantCulture)

                CoveredQty = 0


                ' Full packages come from the stepping loop as in PackByColor. A package left open
                ' by an earlier row is topped up on the first step.
                For t As Double = PackQty To RemainingQty Step PackQty

                    If t >= RemainingQty Then
                        Exit For
                    Else

                        If Not flgHavSpaceinpack Then

                            Call AddHeaderPackage(l)
                            Call AddPackageContent(l, PackQty)

                            CoveredQty += PackQty

                        Else

                            'Add the spaceQty
                            Call AddPackageContent(l, PackQty - SpaceQty)

                            If (SpaceQty + PackQty) - SpaceQty >= PackQty Then

                                CoveredQty = PackQty - SpaceQty
                                SpaceQty = 0.0
                                flgHavSpaceinpack = False

                            Else
                                CoveredQty += PackQty
                            End If

                        End If

                    End If

                Next

                'Case : Remaining Qty less than Pack Qty line is not processed
                'Create one new pack and add the remaining.
                If CoveredQty < RemainingQty AndAlso flgHavSpaceinpack = False Then

                    ' No package is open here, so SpaceQty is 0 and the remainder alone is
                    ' compared with PackQty. Example: PackQty 10 and Quantity 25 leave 5, which
                    ' opens a package holding 5. Quantity 30 leaves 10, which makes a closed
                    ' package.
                    If SpaceQty + (RemainingQty - CoveredQty) >= PackQty Then
                        SpaceQty = 0.0
                        flgHavSpaceinpack = False

                    Else
                        SpaceQty = SpaceQty + (RemainingQty - CoveredQty)
                        flgHavSpaceinpack = True

                    End If

                    Call AddHeaderPackage(l)
                    Call AddPackageContent(l, RemainingQty - CoveredQty)
                    CoveredQty = 0.0

                Else

                    'Case : Remaining Qty less than Packetiy, and line already process
                    'Add the remaining qty to existing order

                    If SpaceQty + (RemainingQty - CoveredQty) >= PackQty Then
                        ' A total of PackQty or more closes the open package. It takes only what
                        ' still fits, and any rest starts a new package that stays open. Example:
                        ' SpaceQty 4, remainder 8 and PackQty 10 put 6 in the open package and 2
                        ' in a new one.
                        Qty = PackQty - SpaceQty
                        SpaceQty = 0.0
                        flgHavSpaceinpack = False
                        ' When the rest fits exactly, nothing is added here, and the call after
                        ' the If fills the open package to PackQty. Example: with 5 held, a row of
                        ' 5 and PackQty 10, the open package ends with 10 and is closed.
                        If RemainingQty - CoveredQty > Qty Then
                            Call AddPackageContent(l, Qty)
                            CoveredQty += Qty
                            SpaceQty = RemainingQty - CoveredQty
                            flgHavSpaceinpack = True
                            Call AddHeaderPackage(l)
                        End If

                    Else
                        ' Below PackQty in total, the whole rest joins the open package. SpaceQty
                        ' is measured against the current row's PackQty, not that of the row that
                        ' opened the package.
                        SpaceQty = SpaceQty + (RemainingQty - CoveredQty)

                        flgHavSpaceinpack = True


                    End If


                    ' Reached when a package is open or nothing is left on the line. The remainder
                    ' joins the newest package, which is opened above when the open one is full.
                    Call AddPackageContent(l, RemainingQty - CoveredQty)
                    CoveredQty = 0.0

                End If


            Next


        Catch ex As Exception
            Util_GenErrorLog("PackByScale", ex, Nothing, Nothing, True)

        Finally
            oForm.Freeze(False)
            oGrid = Nothing
            oGridPkgMain = Nothing
            oGridPkgCont = Nothing
            oDataTableF09 = Nothing
            oDTF08 = Nothing
            dt09 = Nothing
            dt10 = Nothing
            RemainingQty = 0
            PackQty = 0
            CoveredQty = 0
            Qty = 0
            dtTempContainerOnly = Nothing
            DT_08 = Nothing
            arrayDistinct = Nothing
            flgHavSpaceinpack = False
            SpaceQty = 0.0
        End Try


    End Sub


    ''' <summary>
    ''' Returns the values of pCol in pDT without repeats, in the sort order of pCol, as an Object
    ''' holding a String array. Example: Red, Blue, Red sort to Blue, Red, Red and give Blue, Red.
    ''' </summary>
    Private Function GetStringDistinctArray(ByVal pDT As DataTable, ByVal pCol As String)

        ' An array with no elements, so UBound is -1 and the search below is skipped for the first
        ' value.
        Dim Arra As String() = New String(-1) {}
        Dim Ordno As String
        Dim flg As Boolean
        Dim i, j As Integer

        Ordno = ""

        Try
            ' Select with an empty filter takes every row and sorts it by pCol, so equal values
            ' sit together. The Ordno test skips neighbouring repeats, and the inner search guards
            ' against any others.
            Dim arrRow As DataRow() = pDT.Select("", pCol)

            For i = 0 To UBound(arrRow)

                If Ordno <> arrRow(i)(pCol) Then

                    Ordno = arrRow(i)(pCol)
                    flg = True
                    For j = 0 To UBound(Arra)
                        If Arra(j) = Ordno Then
                            flg = False
                            Exit For
                        End If
                    Next
                    If flg = True Then
                        ReDim Preserve Arra(UBound(Arra) + 1)
                        Arra(UBound(Arra)) = Ordno
                    End If
                End If
            Next

            Return Arra

        Catch ex As Exception
            Util_GenErrorLog("GetStringDistinctArray", ex, Nothing, Nothing, True)
            ' A Nothing result makes the caller's Length access raise, and that caller's Catch
            ' logs it.
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Appends one package header to table 9, using the type, weight, unit and container of table 8
    ''' row rowNo. Every later AddPackageContent call attaches to this header until the next one is
    ''' added.
    ''' </summary>
    Public Sub AddHeaderPackage(ByVal rowNo As Integer)

        Dim uCode As String
        ' A new clsCreateData is made for each header, whether or not a code is drawn.
        Dim oUCC128 As New clsCreateData
        Dim oCheck As SAPbouiCOM.CheckBox

        Try
            oForm = Application.SBO_Application.Forms.Item(gForm)
            oCheck = oForm.Items.Item("UCC").Specific

            Dim oGrid As SAPbouiCOM.Grid
            Dim dt09 As SAPbouiCOM.DataTable
            oGrid = oForm.Items.Item("8").Specific
            dt09 = oForm.DataSources.DataTables.Item("9")
            ' After Rows.Add, Rows.Count is the new row's 1-based position, and that becomes its
            ' package number. Headers are therefore numbered 1, 2, 3 in the order they are added,
            ' starting from 1 again because each packing pass empties table 9 first.
            dt09.Rows.Add(1)

            '---Package Information
            dt09.SetValue("U_PackageNum", dt09.Rows.Count - 1, dt09.Rows.Count)
            dt09.SetValue("U_PackageTyp", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("PackageType", rowNo))
            dt09.SetValue("U_Weight", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("Weight", rowNo))
            dt09.SetValue("U_WeightUnit", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("UnitName", rowNo))
            dt09.SetValue("U_CntnerNum", dt09.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", rowNo))
            ' A shipping-label code is drawn only when the UCC box is checked. Otherwise
            ' U_VALRABEX_UCC128 stays empty, and that empty value is what reaches the container.
            If oCheck.Checked Then
                uCode = oUCC128.UCC128_GetNewCode()
                dt09.SetValue("U_VALRABEX_UCC128", dt09.Rows.Count - 1, uCode)
            End If
        Catch ex As Exception
            Util_GenErrorLog("AddHeaderPackage", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Adds PackQty of table 8 row rowNo to the newest package in table 9, copying the item, unit
    ''' group, items per unit and order references. It then lowers that row's Quantity by the same
    ''' amount. At least one header must exist, since the package link is read from the last row of
    ''' table 9.
    ''' </summary>
    Public Sub AddPackageContent(ByVal rowNo As Integer, ByVal PackQty As Double)
        Try

            oForm = Application.SBO_Application.Forms.Item(gForm)

            Dim oGrid As SAPbouiCOM.Grid
            Dim dt09, dt10 As SAPbouiCOM.DataTable


            oGrid = oForm.Items.Item("8").Specific
            dt09 = oForm.DataSources.DataTables.Item("9")
            dt10 = oForm.DataSources.DataTables.Item("10")
            dt10.Rows.Add(1)
            dt10.SetValue("U_PackageNum", dt10.Rows.Count - 1, dt09.GetValue("U_PackageNum", dt09.Rows.Count - 1))
            dt10.SetValue("U_Quantity", dt10.Rows.Count - 1, PackQty)
            dt10.SetValue("U_ItemCode", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemCode", rowNo))
            dt10.SetValue("U_UomEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("UgpEntry", rowNo))
            dt10.SetValue("U_NumPerMsr", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ItemPerUnit", rowNo))
            dt10.SetValue("U_BaseEntry", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("Order No", rowNo))
            dt10.SetValue("U_BaseRef", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("DocNum", rowNo))
            dt10.SetValue("U_BaseLine", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("BaseLine", rowNo))
            dt10.SetValue("U_CntnerNum", dt10.Rows.Count - 1, oGrid.DataTable.GetValue("ContainerNo.", rowNo))
            '------------Reduce the qty----
            Dim RemainingQty As Double = System.Convert.ToDouble(oGrid.DataTable.GetValue("Quantity", rowNo), System.Globalization.CultureInfo.InvariantCulture)
            ' Example: a row showing 25 and a call with 10 leaves 15, and after a full pass every
            ' packed row shows 0. The packing routines keep their own starting copy of Quantity,
            ' so this write does not move their loop bounds.
            oGrid.DataTable.SetValue("Quantity", rowNo, RemainingQty - PackQty)
        Catch ex As Exception
            Util_GenErrorLog("AddPackageContent", ex, Nothing, Nothing, True)
        End Try
    End Sub


End Class
