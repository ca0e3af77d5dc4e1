' Handles SAP Business One UI events for the shipment and container form "VALRABEX_CNTM".
' Main_Events receives each item event and routes it by event type to a handler in this class. The
' resize handler lays out the items around the matrix, and Translate sets captions and seeds the
' form's user data sources. The choose-from-list handler limits the lists to open orders before
' they open. After a pick it either copies the chosen order entries through ClsCopyFromSOPO or
' writes the chosen partner into the broker field. The oForm field is shared by Main_Events and
' Event_Resize, and Event_Resize clears it after each use.
Imports VALRABEX.Globals

Partial Public Class clsContainerMgmt

    Public mFrmContainerPackingWiz As clsWizardPackingSlip
    Public mFrmContainerWizard As clsContainerWizard
    Public mFrmContainerPacking As clsContainer
    Public mFrmPackingagainstContainer As clsPackingAgainstContainer


    ''' <summary>
    ''' Shared by Main_Events and Event_Resize; Event_Resize sets it to Nothing in its Finally
    ''' block, so every handler must fetch the form again before using it.
    ''' </summary>
    Dim oForm As SAPbouiCOM.Form
    Dim gClass As String = "Container Management"
    ''' <summary>
    ''' Holds the same UID that the methods below pass as a literal to Forms.Item.
    ''' </summary>
    Dim gForm As String = "VALRABEX_CNTM"

#Region "Mainl Events"
    Private WithEvents oMatrix As SAPbouiCOM.Matrix

    '###########################################################
    'FUNCTION NAME  : Main_Events
    '
    'DESCRIPTION    : To Handle the Main event
    '
    '###########################################################
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType

                Case SAPbouiCOM.BoEventTypes.et_FORM_LOAD  'Form Load
                    'do nothing

                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LOAD 'Matrix Load
                    Event_MatrixLoad(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED  'Button Click
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT  'Combo Select
                    Event_ComboSelect(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST 'Choose from list
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE
                    Event_Resize(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_VALIDATE
                    Event_Validate(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED
                    Event_Stage_MatrixLinkPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD
                    ' Looks the form up by its fixed UID instead of FormUID, then passes its
                    ' BusinessObject to the data-event handler.
                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
                    Event_FormDataEvents(oForm.BusinessObject, BubbleEvent)


            End Select


        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, , , True)
        End Try

    End Sub
#End Region

#Region "Resize Event"
    Private Sub Event_Resize(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)

            ' Acts only once the resize has completed; the before-action pass changes nothing.
            If pVal.ActionSuccess = True Then
                oForm.Freeze(True)
                'For resizing the form
                Dim height, width As Integer
                ' The matrix size drives the layout. For example, a 600 by 300 matrix with its top
                ' at 100 gives U_RC a height of 340 and a width of 615, and moves 19_U_E to top
                ' 425 with width 231.
                width = oForm.Items.Item("0_U_G").Width
                height = oForm.Items.Item("0_U_G").Height

                oForm.Items.Item("U_RC").Height = height + 40
                oForm.Items.Item("U_RC").Width = width + 15
                oForm.Items.Item("19_U_E").Top = oForm.Items.Item("0_U_G").Top + height + 25
                oForm.Items.Item("19_U_E").Width = width - 369

                oForm.Freeze(False)
            End If


        Catch ex As Exception
            Util_GenErrorLog("Resize Model", ex, , , True)
        Finally
            ' Unfreezes again in case an exception was raised between the two Freeze calls, so the
            ' form is not left frozen.
            oForm.Freeze(False)
            oForm = Nothing
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Sets the title and labels through Ftrans, then seeds the form's user data sources and loads
    ''' the user-defined fields for base value "22".
    ''' </summary>
    Private Sub Translate()
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objGrid As SAPbouiCOM.Grid
        Dim objMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            objForm.Freeze(True)
            objForm.Title = Ftrans("ShipmentandContainer")

            With objForm.Items
                .Item("0_U_S").Specific.Caption = Ftrans("sapshipment#")
                .Item("20_U_S").Specific.Caption = Ftrans("shipment#")
                .Item("21_U_S").Specific.Caption = Ftrans("brokerid")
                .Item("22_U_S").Specific.Caption = Ftrans("status")
                .Item("23_U_S").Specific.Caption = Ftrans("shipvia")
                .Item("24_U_S").Specific.Caption = Ftrans("estimetedshippeddate")
                .Item("25_U_S").Specific.Caption = Ftrans("estimeteddateofarribal")
                .Item("26_U_S").Specific.Caption = Ftrans("estimeteddateonwhse")
                .Item("27_U_S").Specific.Caption = Ftrans("actualshipdate")
                .Item("28_U_S").Specific.Caption = Ftrans("actualarrivaldate")
                .Item("29_U_S").Specific.Caption = Ftrans("actualdateonwhse")
                .Item("btncombEA").Specific.Caption = Ftrans("eventsactivities")

                .Item("0_U_FD").Specific.Caption = Ftrans("ShipmentPlanDetails")
                .Item("1_U_FD").Specific.Caption = Ftrans("containers")
                .Item("2_U_FD").Specific.Caption = Ftrans("ShipmentDocuments")
                .Item("4_U_FD").Specific.Caption = Ftrans("attachment")

            End With

            objMatrix = objForm.Items.Item("0_U_G").Specific

            objForm.DataSources.UserDataSources.Item("FormSet").Value = "N"
            objForm.DataSources.UserDataSources.Item("BaseVal").Value = "22"
            ' Stores the index of the last matrix column, so a matrix with 10 columns stores 9.
            objForm.DataSources.UserDataSources.Item("CurrIndex").Value = objMatrix.Columns.Count() - 1

            ' Uses the same "22" written into BaseVal, then disables user-defined fields through
            ' SetDisableUDF.
            loadUDFS("22")

            SetDisableUDF()

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex, , , True)
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objGrid = Nothing
            objMatrix = Nothing
        End Try

    End Sub

#Region "Choose From List Validations"
    ''' <summary>
    ''' Handles both passes of a choose-from-list event: before the list opens it applies filters,
    ''' and after a selection it uses the chosen rows.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form
        Dim objCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim objCFL As SAPbouiCOM.ChooseFromList
        Dim sCFL_ID As String
        Dim oDT As SAPbouiCOM.DataTable
        Dim val As String = ""
        Dim val2 As String = ""
        Dim oDBSrc As SAPbouiCOM.DBDataSource = Nothing
        Dim oClsCopyFromSOPO As New ClsCopyFromSOPO

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            ' Inner events raised while the form is in find mode are ignored on both passes.
            If pVal.InnerEvent = True And objForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE Then
                Exit Sub
            End If

            If pVal.BeforeAction = False Then

                objCFLEvento = pVal
                sCFL_ID = objCFLEvento.ChooseFromListUID 'Get CFL UD
                objCFL = objForm.ChooseFromLists.Item(sCFL_ID)

                oDT = objCFLEvento.SelectedObjects

                ' Nothing is done when no rows were selected.
                If oDT Is Nothing Then
                    Exit Sub
                End If

                ' Builds two comma lists of the selected DocEntry values. Selecting 5 and 8 gives
                ' val = "'5', '8'" and val2 = "5, 8"; only val2 is passed on to Load.
                For i = 0 To oDT.Rows.Count - 1
                    If val.Trim() = "" Then
                        val = "'" & oDT.GetValue("DocEntry", i) & "'"
                        val2 = oDT.GetValue("DocEntry", i)
                    Else
                        val = val & ", " & "'" & oDT.GetValue("DocEntry", i) & "'"
                        val2 = val2 & ", " & oDT.GetValue("DocEntry", i)
                    End If

                Next

                Select Case sCFL_ID
                    ' Sales orders are loaded with object type "17" and purchase orders with "22",
                    ' with the same fixed remaining arguments.
                    Case "CFL_SO"
                        oClsCopyFromSOPO.Load(val2, "17", 1, False, "%")
                        oClsCopyFromSOPO = Nothing

                    Case "CFL_PO"
                        oClsCopyFromSOPO.Load(val2, "22", 1, False, "%")
                        oClsCopyFromSOPO = Nothing


                    Case "CFL_BP"
                        ' Only the first selected partner is used: its CardCode goes into U_Broker
                        ' on row 0 of the header data source.
                        oDBSrc = objForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")

                        oDBSrc.SetValue("U_Broker", 0, oDT.GetValue("CardCode", 0))

                        ' Switching from OK to update mode marks the form as changed, so the new
                        ' broker can be saved.
                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If


                End Select

            Else

                objCFLEvento = pVal
                sCFL_ID = objCFLEvento.ChooseFromListUID 'Get CFL UD
                objCFL = objForm.ChooseFromLists.Item(sCFL_ID)

                ' Runs before the list opens, so it shows only rows that match the filter.
                Select Case sCFL_ID
                    Case "CFL_SO"
                        SetOpenSalesOrderConditions(pVal)

                    Case "CFL_PO"
                        SetOpenPurchaseOrderConditions(pVal)

                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ChooseFromList", ex, , , True)
        Finally
            objForm = Nothing
            oDT = Nothing
            objCFLEvento = Nothing
            objCFL = Nothing
        End Try

    End Sub
#End Region

    ''' <summary>
    ''' Filters the sales order list to documents with DocStatus "O". The pVal argument is not read.
    ''' </summary>
    Public Sub SetOpenSalesOrderConditions(ByRef pVal As SAPbouiCOM.ItemEvent)
        'DESCRIPTION    : Choose From List Filter

        Dim objConditions As New SAPbouiCOM.Conditions
        Dim objCondition As SAPbouiCOM.Condition

        Try
            Dim objform As SAPbouiCOM.Form
            Dim objCFL As SAPbouiCOM.ChooseFromList
            objform = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")

            ' A single condition is built, so no other fields are filtered.
            objCondition = objConditions.Add()

            objCondition.Alias = "DocStatus"
            objCondition.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL
            objCondition.CondVal = "O"

            'Set the condition for the choose from list filter
            objCFL = objform.ChooseFromLists.Item("CFL_SO")

            ' SetConditions replaces the list's whole condition set, so each time it runs only the
            ' open-status filter remains.
            objCFL.SetConditions(objConditions)

        Catch ex As Exception
            Util_GenErrorLog("SetOpenSalesOrderConditions", ex, , , True)
        Finally
            objConditions = Nothing
            objCondition = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Filters the purchase order list to documents with DocStatus "O", in the same way as the
    ''' sales order filter.
    ''' </summary>
    Public Sub SetOpenPurchaseOrderConditions(ByRef pVal As SAPbouiCOM.ItemEvent)

        Dim objConditions As New SAPbouiCOM.Conditions
        Dim objCondition As SAPbouiCOM.Condition

        Try
            Dim objform As SAPbouiCOM.Form
            Dim objCFL As SAPbouiCOM.ChooseFromList
            objform = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")


            objCondition = objConditions.Add()

            objCondition.Alias = "DocStatus"
            objCondition.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL
            objCondition.CondVal = "O"

            'Set the condition for the choose from list filter
            objCFL = objform.ChooseFromLists.Item("CFL_PO")

            ' Replaces any earlier conditions on CFL_PO with the single open-status condition.
            objCFL.SetConditions(objConditions)

        Catch ex As Exception
            Util_GenErrorLog("SetVendorBOMConditions", ex, , , True)
        Finally
            objConditions = Nothing
            objCondition = Nothing
        End Try
    End Sub

End Class
