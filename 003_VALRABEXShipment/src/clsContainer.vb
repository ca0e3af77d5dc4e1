' Builds and wires up the container slip form in the SAP Business One client. MenuEvent loads the
' form from its .srf XML definition once. FormLoad then fills the combo columns of the form's
' matrices from queries stored in the resource set, adds a manual-quantity checkbox, a hidden grid
' and five right-click menu entries. Main_Events routes item events by type to the Event_ handlers
' of the class. Matrix0 is a shared field that FormLoad and LoadShipVia point at different
' matrices ("4", "9", "15"), and oForm is cleared after every menu event, so methods fetch the
' form again by its UID before use.
Imports System.Text
Imports VALRABEX.Globals
Imports VALRABEX.Globals.GlobalFunctions

Partial Public Class clsContainer
    Private Property Form As Object

    ''' <summary>
    ''' Form reference shared by the methods of the class; MenuEvent sets it to Nothing in its
    ''' Finally block, so FormLoad and LoadShipVia look it up again by the UID "VALRABEX_CNTSLP"
    ''' rather than trusting an earlier value.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form
    Dim gClass As String = "Container Slip" 'Container Slip
    Dim gForm As String = "VALRABEX_CNTSLP" 'Container Slip
    Dim bModal As Boolean
    Public NumToString As String
    ''' <summary>
    ''' Declared WithEvents so its events can be handled. FormLoad points it at matrix "4", then
    ''' "9", then "15", and LoadShipVia points it back at "9", so what it refers to depends on which
    ''' of these ran last.
    ''' </summary>
    Private WithEvents Matrix0 As SAPbouiCOM.Matrix
    Public mFrmPackingagainstContainer As clsPackingAgainstContainer
    Private oProgressBar As SAPbouiCOM.ProgressBar

#Region "Menu Event"
    ''' <summary>
    ''' Dispatches an item event by its type. Only item pressed, combo select, choose from list,
    ''' resize, click, got focus and validate reach a handler; the other listed types do nothing. An
    ''' exception is logged rather than rethrown, so BubbleEvent keeps whatever value the handler
    ''' had set.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                    Event_ComboSelect(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE
                    Event_Resize(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_KEY_DOWN
                Case SAPbouiCOM.BoEventTypes.et_GOT_FOCUS
                    Event_GotFocus(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_VALIDATE
                    Event_Validate(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED
                Case SAPbouiCOM.BoEventTypes.et_DOUBLE_CLICK
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_COLLAPSE_PRESSED
                Case SAPbouiCOM.BoEventTypes.et_DATASOURCE_LOAD
                Case SAPbouiCOM.BoEventTypes.et_FORM_LOAD
                Case SAPbouiCOM.BoEventTypes.et_FORM_UNLOAD
                Case SAPbouiCOM.BoEventTypes.et_FORM_ACTIVATE
                Case SAPbouiCOM.BoEventTypes.et_FORM_DEACTIVATE
                Case SAPbouiCOM.BoEventTypes.et_FORM_KEY_DOWN
                Case SAPbouiCOM.BoEventTypes.et_FORM_MENU_HILIGHT
                Case SAPbouiCOM.BoEventTypes.et_PRINT
                Case SAPbouiCOM.BoEventTypes.et_PRINT_DATA
                Case SAPbouiCOM.BoEventTypes.et_EDIT_REPORT
                Case SAPbouiCOM.BoEventTypes.et_LOST_FOCUS
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LOAD
                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Acts only after the menu action has run. If the form is not already open, the screen is
    ''' loaded from the .srf file, initialised and shown, so clicking the menu again does not open a
    ''' second copy of the form.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        Try
            If Not pVal.BeforeAction Then
                Dim sPath As String
                If Not ExistForm("VALRABEX_CNTSLP") Then
                    sPath = "ValrabexContainerSlip.srf"
                    Util_LoadFromXML(sPath)
                    ' The freshly loaded form is found by the same UID that ExistForm checks,
                    ' which ties this code to the UID declared in the .srf file.
                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
                    ' FormLoad runs before the form is made visible, so combo values, added items
                    ' and menus are already in place the first time the user sees it.
                    FormLoad()
                    oForm.Visible = True


                End If
                Dim MenuId As String
                MenuId = pVal.MenuUID
                Select Case MenuId
                    Case "ContainerPacking"
                        If pVal.BeforeAction = True Then





                        Else

                        End If

                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        Finally
            ' Clearing the field here means no later event can reuse a form reference from an
            ' earlier one.
            oForm = Nothing
        End Try
    End Sub
#End Region

#Region "Form Loading"

    Private Sub FormLoad()
        Dim otxt As SAPbouiCOM.EditText = Nothing
        Dim oRS As SAPbobsCOM.Recordset
        Dim bFrozen As Boolean = False
        Try
            ' Resets the global index to -1 every time the form is set up.
            GlobalObjects.pIndexGlobal = -1

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            ' AutoManaged must be on for the per-mode editable attribute set on the checkbox below
            ' to take effect.
            oForm.AutoManaged = True
            oRS = DirectCast(GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset), SAPbobsCOM.Recordset)

            Matrix0 = oForm.Items.Item("4").Specific

            ' A one-character user data source holds the checkbox value, so the box is bound to a
            ' form-level value and not to a database field.
            oForm.DataSources.UserDataSources.Add("EditSource", SAPbouiCOM.BoDataType.dt_SHORT_TEXT, 1)

            Dim oCheckItem As SAPbouiCOM.Item = oForm.Items.Add("CkModCol", SAPbouiCOM.BoFormItemTypes.it_CHECK_BOX)
            oCheckItem.Width = 200
            oCheckItem.Top = oForm.Items.Item("18").Top
            oCheckItem.Left = oForm.Items.Item("15").Left
            ' Ticking the box does not switch the form into update mode.
            oCheckItem.AffectsFormMode = False
            ' The scalar result of resource query Container27 decides whether the box is editable
            ' in OK mode. Only the exact value "Y" makes it editable; any other result leaves it
            ' read-only in that mode.
            If GetScalar(String.Format(GlobalObjects.DbRes.GetString("Container27")), Nothing) = "Y" Then
                oCheckItem.SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
            Else
                oCheckItem.SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
            End If
            Dim oCheckBox As SAPbouiCOM.CheckBox = oCheckItem.Specific
            oCheckBox.DataBind.SetBound(True, "", "EditSource")
            oCheckBox.Caption = "Update Container Qty Manually"
            Dim oDt As SAPbouiCOM.DataTable
            ' DT_1, DT_2 and DT_3 come from the form definition and are emptied, so each load
            ' starts without leftover rows.
            oDt = oForm.DataSources.DataTables.Item("DT_1")
            oDt.Rows.Clear()


            Dim oDt2 As SAPbouiCOM.DataTable
            oDt2 = oForm.DataSources.DataTables.Item("DT_2")
            oDt2.Rows.Clear()

            Dim oDt3 As SAPbouiCOM.DataTable
            oDt3 = oForm.DataSources.DataTables.Item("DT_3")
            oDt3.Rows.Clear()

            ' Freezing stops redraws while many valid values are added. bFrozen records that the
            ' catch block must unfreeze the form if an error occurs.
            oForm.Freeze(True)
            bFrozen = True

            ' Each of the next three queries fills combo choices in matrix "4": weight units from
            ' UnitCode/UnitName, both product-group columns from one Code/Name list, and statuses
            ' from Code/Name. A query that returns no rows leaves that column with no choices.
            oRS.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container01")))
            If Not oRS.EoF Then
                oRS.MoveFirst()
                While Not oRS.EoF
                    Matrix0.Columns.Item("WeightUnit").ValidValues.Add(oRS.Fields.Item("UnitCode").Value, oRS.Fields.Item("UnitName").Value)

                    oRS.MoveNext()
                End While
            End If

            oRS.DoQuery(String.Format(GlobalObjects.DbRes.GetString("ContainerMaster02")))
            If Not oRS.EoF Then
                oRS.MoveFirst()
                While Not oRS.EoF
                    Matrix0.Columns.Item("ProdGroup1").ValidValues.Add(oRS.Fields.Item("Code").Value, oRS.Fields.Item("Name").Value)
                    Matrix0.Columns.Item("ProdGroup2").ValidValues.Add(oRS.Fields.Item("Code").Value, oRS.Fields.Item("Name").Value)
                    oRS.MoveNext()
                End While
            End If

            oRS.DoQuery(String.Format(GlobalObjects.DbRes.GetString("ContainerMgmt02")))
            If Not oRS.EoF Then
                oRS.MoveFirst()
                While Not oRS.EoF
                    Matrix0.Columns.Item("Status").ValidValues.Add(oRS.Fields.Item("Code").Value, oRS.Fields.Item("Name").Value)
                    oRS.MoveNext()
                End While
            End If
            Dim oColumns As SAPbouiCOM.Columns
            oColumns = Matrix0.Columns

            With oColumns
                ' Value-and-description expand type makes these combos show the description next
                ' to the stored code.
                .Item("ProdGroup1").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
                .Item("ProdGroup2").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
                .Item("WeightUnit").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
                .Item("Status").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            End With
            ' From here Matrix0 refers to matrix "9". Its BaseEntry column is hidden from the user
            ' but stays in the matrix.
            Matrix0 = oForm.Items.Item("9").Specific
            oColumns = Matrix0.Columns
            oColumns.Item("BaseEntry").Visible = False


            ' Form settings are enabled and tied to matrix "15". The single-selection mode set
            ' inside this block applies to matrix "9" and is replaced with automatic selection
            ' just below.
            With oForm.Settings
                .Enabled = True
                .MatrixUID = "15"
                Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Single
            End With

            Matrix0 = oForm.Items.Item("9").Specific
            Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Auto

            Matrix0 = oForm.Items.Item("15").Specific
            Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Auto


            ' LoadShipVia points Matrix0 at matrix "9" again, so when FormLoad returns, Matrix0
            ' refers to "9" and not to "15".
            LoadShipVia()


            ' The grid is created at runtime 20 points below item "18" and as wide as matrix "9".
            ' It starts hidden and is bound to DT_4, so filling that table fills the grid.
            Dim oGridItem As SAPbouiCOM.Item = oForm.Items.Add("Grid", SAPbouiCOM.BoFormItemTypes.it_GRID)
            oGridItem.Top = oForm.Items.Item("18").Top + 20
            oGridItem.Width = oForm.Items.Item("9").Width
            oGridItem.Left = 250
            oGridItem.Visible = False
            Dim oGrid As SAPbouiCOM.Grid = oForm.Items.Item("Grid").Specific
            oGrid.DataTable = oForm.DataSources.DataTables.Item("DT_4")

            ' Menus are added while the form is still frozen, just before it is unfrozen.
            CreatePopUpMenues()

            ' The form is unfrozen here on success and in the catch block on error.
            oForm.Freeze(False)
            bFrozen = False
        Catch ex As Exception
            Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
            ' Unfreezes the form only if the freeze was reached, so a failure early in setup does
            ' not leave it frozen.
            If bFrozen Then oForm.Freeze(False)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the ShipType column of matrix "9" with transport codes and names from resource query
    ''' ContainerMgmt03, shown as value plus description. It fetches the form by UID itself, so it
    ''' does not depend on the state of oForm.
    ''' </summary>
    Public Sub LoadShipVia()
        Dim strSQL As String = ""
        Dim rs As SAPbobsCOM.Recordset
        Dim oComboData As New clsComboData
        Dim oForm1 As SAPbouiCOM.Form
        Dim cmb As SAPbouiCOM.ComboBox


        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            Matrix0 = oForm.Items.Item("9").Specific
            Matrix0.Columns.Item("ShipType").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            strSQL = String.Format(GlobalObjects.DbRes.GetString("ContainerMgmt03"))
            rs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            rs.DoQuery(strSQL)
            If Not rs.EoF Then
                rs.MoveFirst()
                While Not rs.EoF
                    Matrix0.Columns.Item("ShipType").ValidValues.Add(rs.Fields.Item("TrnspCode").Value, rs.Fields.Item("TrnspName").Value)
                    rs.MoveNext()
                End While
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadShipVia", ex, Nothing, Nothing, True)
        Finally
            oForm1 = Nothing
            cmb = Nothing
            rs = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Adds five string entries at positions 1 to 5 to this form's own right-click menu. Menu
    ''' events for these entries arrive with the UniqueIDs set here.
    ''' </summary>
    Private Sub CreatePopUpMenues()
        Dim oForm As SAPbouiCOM.Form
        Dim oMenuCreationParams As SAPbouiCOM.MenuCreationParams
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oMenuCreationParams = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oMenuCreationParams
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "ContainerDeliveryNote"
                .String = "Creates Delivery Notes"
                .Enabled = True
                .Position = 1
            End With
            ' Each AddEx has its own empty Catch. An entry whose AddEx throws is skipped without a
            ' message, and the remaining entries are still tried.
            Try
                oForm.Menu.AddEx(oMenuCreationParams)
            Catch ex As Exception
            End Try

            ' The creation params COM object is released before a new one is created for the next
            ' entry. The same pattern is repeated for each of the five entries.
            Util_ReleaseObject(oMenuCreationParams)
            oMenuCreationParams = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oMenuCreationParams
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "ContainerGoodsReceiptPO"
                .String = "Creates Goods Receipt PO"
                .Enabled = True
                .Position = 2
            End With
            Try
                oForm.Menu.AddEx(oMenuCreationParams)
            Catch ex As Exception
            End Try
            Util_ReleaseObject(oMenuCreationParams)

            oMenuCreationParams = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oMenuCreationParams
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "LandedCost"
                .String = "Create Landed Cost"
                .Enabled = True
                .Position = 3
            End With
            Try
                oForm.Menu.AddEx(oMenuCreationParams)
            Catch ex As Exception
            End Try
            Util_ReleaseObject(oMenuCreationParams)
            oMenuCreationParams = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oMenuCreationParams
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "PackingListFrmContainer"
                .String = "Packing List"
                .Enabled = True
                .Position = 4
            End With
            Try
                oForm.Menu.AddEx(oMenuCreationParams)
            Catch ex As Exception
            End Try
            Util_ReleaseObject(oMenuCreationParams)
            oMenuCreationParams = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oMenuCreationParams
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "ShowLandedCostByContainer"
                .String = "Show Landed Cost"
                .Enabled = True
                .Position = 5
            End With
            Try
                oForm.Menu.AddEx(oMenuCreationParams)
            Catch ex As Exception
            End Try
            Util_ReleaseObject(oMenuCreationParams)
        Catch ex As Exception
            Util_GenErrorLog("CreatePopUpMenues", ex, Nothing, Nothing, True)
        Finally
            ' Only local references are cleared here; the menu entries stay on the form for as
            ' long as it is open.
            oForm = Nothing
            oMenuCreationParams = Nothing
        End Try
    End Sub
#End Region

End Class
