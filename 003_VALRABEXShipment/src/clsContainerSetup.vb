' Shows and saves a single-record container setup. The menu handler opens the VALRABEX_CNTMS form
' from its screen file, and FormLoad fills the form's combos and code box from the setup query.
' Pressing button 1 in add or update mode gathers the same fields into name/value pairs and passes
' them to clsManageUDTables for the VALRABEX_CNTM_SETUP table under the fixed code "1". Each
' handler sets the shared oForm field itself and clears it when done, so no form reference is kept
' between events.
Option Explicit On

Imports VALRABEX.Globals

Public Class clsContainerSetup
    Private oForm As SAPbouiCOM.Form

    ''' <summary>
    ''' Only the item-pressed event is routed. Every other event type passes through with no action,
    ''' and BubbleEvent is left as it came in.
    ''' </summary>
    Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try

            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

            End Select


        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try

    End Sub

    Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        Try
            ' The form opens only after the menu action, and only when no VALRABEX_CNTMS form
            ' exists. A form that is already open is left as it is.
            If pVal.BeforeAction = False Then
                If Not (GlobalFunctions.ExistForm("VALRABEX_CNTMS")) Then
                    Dim xmlFile As String = "ValrabexContainerSetup.srf"
                    Call GlobalFunctions.Util_LoadFromXML(xmlFile)
                    ' The form is fetched by its fixed UID after loading, so the screen file has
                    ' to define that UID.
                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTMS")
                    FormLoad()
                    oForm.Visible = True

                End If
            End If
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    Private Sub FormLoad()

        Dim oRecordSet As SAPbobsCOM.Recordset
        Dim oEditText As SAPbouiCOM.EditText
        Dim oCombo As SAPbouiCOM.ComboBox
        Dim strSQL As String = ""

        Try

            ' The form has to be loaded already; FormLoad is called only from MenuEvent, right
            ' after the screen file is loaded. Freezing stops redraws while the controls are
            ' filled.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTMS")
            oForm.Freeze(True)
            oRecordSet = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            strSQL = String.Format(GlobalObjects.DbRes.GetString("ContainerSetup01"), GlobalCompany.oCompany.CompanyDB)
            oRecordSet.DoQuery(strSQL)
            If Not (oRecordSet.EoF) Then
                oRecordSet.MoveFirst()

                ' Every returned row is written into the same controls, so with several rows the
                ' last one decides what is shown. With no rows, the controls keep whatever the
                ' screen file gave them.
                While Not (oRecordSet.EoF)
                    oCombo = oForm.Items.Item("4").Specific
                    ' Each combo is set by the value stored, the same value the save writes.
                    oCombo.SelectExclusive(oRecordSet.Fields.Item("U_RateFrom").Value.ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                    oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription

                    oCombo = oForm.Items.Item("6").Specific
                    oCombo.SelectExclusive(oRecordSet.Fields.Item("U_Invoice").Value.ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                    oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription

                    oCombo = oForm.Items.Item("8").Specific
                    oCombo.SelectExclusive(oRecordSet.Fields.Item("U_DlvDate").Value.ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                    oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription

                    ' Item 9 shows the record's Code, which the save always writes as "1".
                    oEditText = oForm.Items.Item("9").Specific
                    oEditText.Value = oRecordSet.Fields.Item("Code").Value.ToString.Trim


                    oCombo = oForm.Items.Item("11").Specific
                    oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
                    ' Split PO and land cost may be stored blank. Only non-blank values are
                    ' selected, so a blank value is never looked up in the combo.
                    If Not (oRecordSet.Fields.Item("U_SplitPO").Value.ToString.Trim = "") Then oCombo.SelectExclusive(oRecordSet.Fields.Item("U_SplitPO").Value.ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)

                    oCombo = oForm.Items.Item("13").Specific
                    oCombo.ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription
                    If Not (oRecordSet.Fields.Item("U_LandCost").Value.ToString.Trim = "") Then oCombo.SelectExclusive(oRecordSet.Fields.Item("U_LandCost").Value.ToString.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)


                    oRecordSet.MoveNext()
                End While
            End If

Exit_Sub:
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
            Exit Sub
        Finally
            ' This runs on success and on failure alike. The mode is reset to OK after filling so
            ' the form opens as an unchanged record, and only then is the freeze lifted.
            oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
            oForm.Freeze(False)
        End Try
    End Sub

    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oCombo As SAPbouiCOM.ComboBox
        Dim oManageUDTables As New clsManageUDTables

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            If pVal.BeforeAction Then
                Select Case pVal.ItemUID
                    Case "1" ' Add ,Modify the record
                        ' This runs before the press is processed, and only when the form is
                        ' adding or has changes. In OK mode nothing is written.
                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                            ' The array has indices 0 to 6 in the first dimension and 0 in the
                            ' second, which gives seven name/value pairs for one record.
                            Dim recLine(6, 0) As clsManageUDTables.stRecordLine

                            ' Code and Name are fixed at "1", so every save targets the same
                            ' single setup record.
                            recLine(0, 0).FiedName = "Code"
                            recLine(0, 0).FieldValue = "1"

                            recLine(1, 0).FiedName = "Name"
                            recLine(1, 0).FieldValue = "1"

                            oCombo = oForm.Items.Item("4").Specific
                            recLine(2, 0).FiedName = "U_RateFrom"
                            ' Combos 4, 6 and 8 are read without a Nothing check, so each of them
                            ' is expected to have a selection when the button is pressed.
                            recLine(2, 0).FieldValue = oCombo.Selected.Value

                            oCombo = oForm.Items.Item("6").Specific
                            recLine(3, 0).FiedName = "U_Invoice"
                            recLine(3, 0).FieldValue = oCombo.Selected.Value

                            oCombo = oForm.Items.Item("8").Specific
                            recLine(4, 0).FiedName = "U_DlvDate"
                            recLine(4, 0).FieldValue = oCombo.Selected.Value

                            oCombo = oForm.Items.Item("11").Specific
                            recLine(5, 0).FiedName = "U_SplitPO"
                            ' Split PO and land cost may have no selection. In that case they are
                            ' saved as an empty string, which FormLoad then skips when selecting.
                            recLine(5, 0).FieldValue = If(oCombo.Selected Is Nothing, "", oCombo.Selected.Value)

                            oCombo = oForm.Items.Item("13").Specific
                            recLine(6, 0).FiedName = "U_LandCost"
                            recLine(6, 0).FieldValue = If(oCombo.Selected Is Nothing, "", oCombo.Selected.Value)

                            oManageUDTables.UpdateUDTNoObjects("VALRABEX_CNTM_SETUP", recLine)

                        End If
                    Case ""

                End Select
            Else
                Select Case pVal.ItemUID
                    Case ""


                End Select

            End If


Exit_Sub:
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
            ' Finally also lifts the freeze and runs after this Catch, so the form is unfrozen on
            ' this path as well.
            oForm.Freeze(False)
            Exit Sub
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try

    End Sub
End Class
