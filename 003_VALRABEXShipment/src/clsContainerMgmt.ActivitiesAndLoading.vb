' Handles item clicks, data-load events and first-time setup for the VALRABEX_CNTM container form
' in the SAP Business One UI API. FormLoad builds the form: it sets choose-from-list filters,
' fills combo lists from queries kept as resource strings, sets default values, starts the line
' matrix empty and sets which fields can be edited in each form mode. Click handling refuses the
' Include for Customs checkbox on rows without cost, records which matrix was clicked last, and
' reloads the carrier list from the header's object type. AddActivitie and ShowActivitiesList pass
' header values such as DocEntry to the activity form or class. LoadShipVia reads the shared oForm
' variable, so FormLoad must assign it before calling LoadShipVia.
Imports System.Text
Imports System.Globalization
Imports SAPbobsCOM
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application

Partial Public Class clsContainerMgmt

#Region "Declarations"
#End Region

#Region "Item Event"

    ''' <summary>
    ''' Handles clicks on the container form, which stays frozen for the whole handler and is
    ''' unfrozen in Finally. After the click, it checks the customs checkbox. Before the click, with
    ''' inner events ignored, it records the active matrix and refreshes the carrier combo.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oLineMatrix As SAPbouiCOM.Matrix
        Dim oStaticText As SAPbouiCOM.StaticText
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            ' The customs check runs after the click, so the checkbox value is already in the
            ' matrix and can be reset through the data source.
            If Not pVal.BeforeAction Then
                If pVal.ItemUID = "1_U_G" Then
                    '*****************************************For Include to Customs CheckBox******************************************'
                    Dim oDBDataSource As SAPbouiCOM.DBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OIPF")
                    If pVal.ItemUID = "1_U_G" And pVal.ColUID = "C_0_5" And pVal.Row > 0 Then
                        If pVal.ItemChanged = False Then
                            oLineMatrix = DirectCast(oForm.Items.Item("1_U_G").Specific, SAPbouiCOM.Matrix)
                            ' C_0_3 is the amount tested against the checkbox, and an empty cell
                            ' counts as zero, so a new row with no amount is also refused.
                            Dim Value As String = oLineMatrix.Columns.Item("C_0_3").Cells.Item(pVal.Row).Specific.Value
                            If String.IsNullOrEmpty(Value) Then
                                Value = "0.00" 'if the value is nothing then set to 0.00
                            End If
                            ' The text is parsed with the invariant culture, so a dot is the
                            ' decimal separator: "0.00" and "-5" are refused, while "12.50" keeps
                            ' the checkbox.
                            If Convert.ToDouble(Value, CultureInfo.InvariantCulture) <= 0 Then
                                ' The grid is flushed first so the row's other edits reach the
                                ' data source and survive the reload that follows the flag being
                                ' forced back to N.
                                oLineMatrix.FlushToDataSource()
                                ' Matrix rows count from 1 and data source offsets from 0, so
                                ' row 3 of the grid is offset 2 of @VALRABEX_CNTM_OIPF.
                                oDBDataSource.SetValue("U_InCustCalc", pVal.Row - 1, "N")
                                SBO_Application.SetStatusBarMessage("You cannot select the Include for Customs checkbox if the cost amount of the row is zero")
                                oLineMatrix.LoadFromDataSource()
                            End If
                        End If
                    End If
                End If
            End If


            '**********************For BaseLineDate and shipVia column in matrix**************************************
            If pVal.BeforeAction = True And pVal.InnerEvent = False Then
                Select Case pVal.ItemUID
                    Case "2_U_G"

                    Case "0_U_G"
                        oForm = SBO_Application.Forms.Item(FormUID)
                        oForm.Settings.MatrixUID = "0_U_G"

                        ' For a C_0_34 cell, the value shown before the click is copied into the
                        ' BaseVal user data source.
                        If pVal.ColUID = "C_0_34" Then
                            oMatrix = DirectCast(oForm.Items.Item("0_U_G").Specific, SAPbouiCOM.Matrix)
                            oForm.DataSources.UserDataSources.Item("BaseVal").Value = oMatrix.GetCellSpecific("C_0_34", pVal.Row).Value
                        End If

                    Case "1_U_G"
                        oForm = SBO_Application.Forms.Item(FormUID)
                        oForm.Settings.MatrixUID = "1_U_G"

                    Case "2_U_G"
                        oForm.Settings.MatrixUID = "2_U_G"
                        oLineMatrix = DirectCast(oForm.Items.Item("2_U_G").Specific, SAPbouiCOM.Matrix)

                    Case "btncombCP" ' We herewill load the Carrier Card details according the object Type
                        Dim ObjCardType As SAPbouiCOM.ButtonCombo
                        ObjCardType = DirectCast(oForm.Items.Item("btncombCP").Specific, SAPbouiCOM.ButtonCombo)
                        ' The carrier list depends on the header's U_ObjType at offset 0. A blank
                        ' type loads the list with String.Empty, the same as FormLoad does.
                        If Not String.IsNullOrEmpty(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim) Then
                            LoadCP(ObjCardType, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim)
                        Else
                            LoadCP(ObjCardType, String.Empty)
                        End If

                End Select
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_Click", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oLineMatrix = Nothing
            oStaticText = Nothing
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Handles form data events for VALRABEX_CNTM, but acts only on the after-action data-load
    ''' event.
    ''' </summary>
    Public Sub Event_FormDataEvents(ByRef BusinessObjectInfo As SAPbouiCOM.BusinessObjectInfo, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oDBDataSource As SAPbouiCOM.DBDataSource
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDBTable As SAPbouiCOM.DataTable
        Try
            If BusinessObjectInfo.EventType = SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD Then
                If BusinessObjectInfo.BeforeAction = False Then
                    oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")

                    ' When the form is still in Add mode after a load, the container number,
                    ' document number, status and shipping method fields are made editable.
                    If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                        oForm.Items.Item("20_U_E").Enabled = True 'Container No
                        oForm.Items.Item("21_U_E").Enabled = True 'ARGLN Doc No
                        oForm.Items.Item("22_U_Cb").Enabled = True 'Status
                        oForm.Items.Item("23_U_Cb").Enabled = True 'Shipping Method
                    End If
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_FormDataEvents", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDBDataSource = Nothing
            oDBTable = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    '*******************************************************************************************
    Private Sub AddActivitie()
        ' Header values are read first, because oForm is then reused for whatever form becomes
        ' active after the activity menu is opened.
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTM") 'Obtaining the container form
            Dim CNTMCode As String = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)
            Dim CNTMNum As String = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocNum", 0)
            Dim BrokerId As String = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_Broker", 0)
            SBO_Application.ActivateMenuItem("2563")                        'Add Activity menu         

            oForm = SBO_Application.Forms.ActiveForm
            ' Fields are filled only when the active form is of type 651. txtProdId gets DocNum,
            ' while the activity text uses the trimmed DocEntry, so DocEntry 15 gives "Container
            ' No : 15 : ".
            If oForm.TypeEx = "651" Then
                With oForm.Items
                    .Item("txtProdId").Specific.String() = CNTMNum    'Container Number
                    .Item("9").Specific.String() = BrokerId    'Broker
                    .Item("53").Specific.String() = "Container No : " + CNTMCode.ToString.Trim() + " : " 'Activity
                    .Item("txtWorkf").Enabled = False
                    .Item("txtProy").Enabled = False
                End With
            End If
        Catch ex As Exception
            Util_GenErrorLog("AddActivitie", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub
    Private Sub ShowActivitiesList()
        ' Shows the current container's activities by passing the header DocEntry at offset 0 to
        ' ClsContainerActivity.ShowActivities.
        Dim oContainerActivity As New ClsContainerActivity
        Try
            Dim oForm As SAPbouiCOM.Form
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            oContainerActivity.ShowActivities(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0))
        Catch ex As Exception
            Util_GenErrorLog("ShowActivitiesList", ex, Nothing, Nothing, True)
        Finally
            oContainerActivity = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Prepares a freshly opened container form. It assigns the shared oForm that LoadShipVia and
    ''' the later steps read, so that assignment must come first.
    ''' </summary>
    Public Sub FormLoad()
        Dim oEditText As SAPbouiCOM.EditText = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix = Nothing

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            'Restrict the order choose from lists to item documents
            Dim objConditions As SAPbouiCOM.Conditions
            Dim objCondition As SAPbouiCOM.Condition
            objConditions = New SAPbouiCOM.Conditions
            objCondition = objConditions.Add
            objCondition.Alias = "DocType"
            objCondition.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL
            objCondition.CondVal = "I"
            ' One Conditions object is applied to both CFL_SO and CFL_PO, so both lists use the
            ' same DocType filter.
            oForm.ChooseFromLists.Item("CFL_SO").SetConditions(objConditions)
            oForm.ChooseFromLists.Item("CFL_PO").SetConditions(objConditions)

            Dim oDBDataSource As SAPbouiCOM.DBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")

            ' The form stays frozen while the combos and the matrix are built, and is unfrozen at
            ' the end of the Try block.
            oForm.Freeze(True)

            'Expand type code

            Dim oButtonCombo As SAPbouiCOM.ButtonCombo = CType(oForm.Items.Item("btncombEA").Specific, SAPbouiCOM.ButtonCombo)
            ' Value-description expand with DisplayDesc shows each entry's description while the
            ' stored value stays the code.
            oButtonCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            oButtonCombo.Item.DisplayDesc = True
            LoadEA(oButtonCombo)

            'Expand type code
            Dim ObjCardType As SAPbouiCOM.ButtonCombo = CType(oForm.Items.Item("btncombCP").Specific, SAPbouiCOM.ButtonCombo)
            ObjCardType.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            ObjCardType.Item.DisplayDesc = True
            LoadCP(ObjCardType, String.Empty)
            Dim oCombo As SAPbouiCOM.ComboBox = CType(oForm.Items.Item("22_U_Cb").Specific, SAPbouiCOM.ComboBox)
            oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            LoadStatus(oCombo)
            ' Status defaults to the value P. If LoadStatus added no P, the selection throws, the
            ' user is told to check the status master, and the load goes on.
            Try
                oCombo.SelectExclusive("P", SAPbouiCOM.BoSearchKey.psk_ByValue)
            Catch ex As Exception
                SBO_Application.MessageBox("Please Check visual order in Container Status Master ")
            End Try

            oCombo = CType(oForm.Items.Item("23_U_Cb").Specific, SAPbouiCOM.ComboBox)
            oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            LoadShipVia(oCombo)


            oCombo = CType(oForm.Items.Item("24_U_Cb").Specific, SAPbouiCOM.ComboBox)
            oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
            LoadPortOfEntry(oCombo)
            Dim objColumns As SAPbouiCOM.Columns
            ' Pane 1 is shown and folder 0_U_FD is clicked, so the form opens on that tab.
            oForm.PaneLevel = 1
            oForm.Items.Item("0_U_FD").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

            ' The 24_U_E date starts at the company server's date, not the client clock.
            oForm.Items.Item("24_U_E").Specific.String() = SBO_Application.Company.ServerDate

            'Update Next Number
            GetNextDocNo()

            ' The line matrix is flushed, then its data source is cleared and reloaded, so the
            ' form always opens with no lines.
            oMatrix = DirectCast(oForm.Items.Item("0_U_G").Specific, SAPbouiCOM.Matrix)
            oMatrix.FlushToDataSource()
            oMatrix.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Single
            oMatrix.CommonSetting.EnableArrowKey = True

            objColumns = oMatrix.Columns
            objColumns.Item("C_0_16").Editable = False
            objColumns.Item("C_0_1").Editable = False
            objColumns.Item("C_0_1").Visible = True

            CreatePopUpMenues()

            oDBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")
            ClearAllFromDBSource(oDBDataSource)
            oMatrix.LoadFromDataSource()

            ' 20_U_E is locked in OK mode. 0_U_E is locked in Add and OK modes and editable in
            ' Find mode, so it can be searched but not changed. Grid 1_U_G is editable in Add
            ' mode.
            With oForm.Items
                .Item("20_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                .Item("0_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                .Item("0_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                .Item("0_U_E").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                .Item("1_U_G").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
            End With
            oForm.Items.Item("0_U_E").AffectsFormMode = True
            Format_LandedCost()
            oForm.Freeze(False)
        Catch ex As Exception
            Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Fills the status combo from the resource query ContainerMgmt02, adding one Code/Name pair
    ''' per row. The values go to 22_U_Cb, looked up again on the VALRABEX_CNTM form. An empty
    ''' result leaves the combo with no values, which makes the P default in FormLoad fail.
    ''' </summary>
    Sub LoadStatus(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim strSQL As String = ""
        Dim oRecordSet As SAPbobsCOM.Recordset
        Dim oCombo As clsComboData = New clsComboData
        Dim oForm As SAPbouiCOM.Form
        Dim ObjCombo As SAPbouiCOM.ComboBox

        Try
            With pCombo.ValidValues

                oForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                ObjCombo = CType(oForm.Items.Item("22_U_Cb").Specific, SAPbouiCOM.ComboBox)

                strSQL = String.Format(DbRes.GetString("ContainerMgmt02"))
                oRecordSet = GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)
                oRecordSet.DoQuery(strSQL)

                ' MoveFirst runs only when the recordset has at least one row.
                If Not oRecordSet.EoF Then
                    oRecordSet.MoveFirst()
                    While Not oRecordSet.EoF
                        ObjCombo.ValidValues.Add(oRecordSet.Fields.Item("Code").Value, oRecordSet.Fields.Item("Name").Value)
                        oRecordSet.MoveNext()
                    End While
                End If

            End With

        Catch ex As Exception
            Util_GenErrorLog("LoadStatus", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            ObjCombo = Nothing
            oRecordSet = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills the header combo 23_U_Cb and column C_0_34 of matrix 0_U_G with the same
    ''' TrnspCode/TrnspName pairs from the resource query ContainerMgmt03. The matrix comes from the
    ''' shared oForm, and the combo comes from a fresh lookup of VALRABEX_CNTM.
    ''' </summary>
    Sub LoadShipVia(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim strSQL As String = ""
        Dim oRecordSet As SAPbobsCOM.Recordset
        Dim oCombo As clsComboData = New clsComboData
        Dim oCntmForm As SAPbouiCOM.Form
        Dim ObjCombo As SAPbouiCOM.ComboBox

        Try
            With pCombo.ValidValues

                oMatrix = DirectCast(oForm.Items.Item("0_U_G").Specific, SAPbouiCOM.Matrix)
                ' The column is set to value-description before values are added, so each cell
                ' shows TrnspName while storing TrnspCode.
                oMatrix.Columns.Item("C_0_34").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription


                oCntmForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
                ObjCombo = CType(oCntmForm.Items.Item("23_U_Cb").Specific, SAPbouiCOM.ComboBox)

                strSQL = String.Format(DbRes.GetString("ContainerMgmt03"))
                oRecordSet = GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)
                oRecordSet.DoQuery(strSQL)

                If Not oRecordSet.EoF Then
                    oRecordSet.MoveFirst()
                    While Not oRecordSet.EoF
                        ObjCombo.ValidValues.Add(oRecordSet.Fields.Item("TrnspCode").Value, oRecordSet.Fields.Item("TrnspName").Value)
                        ' Each row is added to both lists in the same loop, so the header and line
                        ' choices stay in the same order.
                        oMatrix.Columns.Item("C_0_34").ValidValues.Add(oRecordSet.Fields.Item("TrnspCode").Value, oRecordSet.Fields.Item("TrnspName").Value)

                        oRecordSet.MoveNext()
                    End While
                End If
                ObjCombo.SelectExclusive("-1", SAPbouiCOM.BoSearchKey.psk_Index)

            End With

        Catch ex As Exception
            Util_GenErrorLog("LoadShipVia", ex, Nothing, Nothing, True)
        Finally
            oCntmForm = Nothing
            ObjCombo = Nothing
            oRecordSet = Nothing
        End Try
    End Sub


End Class
