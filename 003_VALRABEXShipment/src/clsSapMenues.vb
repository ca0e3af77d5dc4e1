' Routes SAP Business One menu events for the active form to handlers chosen by the form's TypeEx:
' row add, row delete, the toolbar Add command, and Find. Each method reads Forms.ActiveForm,
' branches on BeforeAction where that matters, and hands the work to a form-specific class that it
' creates and releases within the case. Matrix row numbers travel between the two passes of a
' delete through the shared intRow. Exceptions are caught in each method and written with
' Util_GenErrorLog rather than rethrown, and BubbleEvent is left as it was when that happens.
Imports SAPbouiCOM.Framework

Public Class clsSapMenues

    ''' <summary>
    ''' Acts only in the before-action pass, because the Else branch is empty. For the two matrix
    ''' forms it passes the first selected row of item "4" to that form class's ValidateNewLine.
    ''' BubbleEvent is never handed on, so none of these checks can stop the row being added.
    ''' </summary>
    Public Sub AddRow(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form
        Dim omtrx As SAPbouiCOM.Matrix
        Dim oGrid As SAPbouiCOM.Grid = Nothing

        Try
            objForm = Application.SBO_Application.Forms.ActiveForm()

            If pVal.BeforeAction Then
                Select Case objForm.TypeEx
                    Case "VALRABEX_CNTSLP"
                        omtrx = objForm.Items.Item("4").Specific
                        ' intRow is cleared first so that a row left over from an earlier event is
                        ' not kept if reading the selection fails.
                        intRow = ""
                        ' Starting at 0 in selection order gives the first row the user picked.
                        ' When no row is selected, SAP returns -1, and that value is passed on
                        ' unchanged.
                        intRow = omtrx.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder)
                        Dim oContainerItem As New clsContainer
                        oContainerItem.ValidateNewLine(intRow)
                        oContainerItem = Nothing

                    Case "VALRABEX_PACK"
                        Dim mtrx As SAPbouiCOM.Matrix
                        mtrx = objForm.Items.Item("4").Specific
                        intRow = ""
                        intRow = mtrx.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder)
                        Dim oPackingItem As New clsPackingAgainstContainer
                        oPackingItem.ValidateNewLine(intRow)
                        oPackingItem = Nothing

                    Case "VALRABEX_CPKG" '<---Container Packaging
                        Dim oPackaging As New clsContainerMaster
                        ' Container Packaging validates without a row number, so this case does
                        ' not read intRow.
                        oPackaging.ValidateNewLine()
                        oPackaging = Nothing

                End Select
            Else

            End If
        Catch ex As Exception
            Call Util_GenErrorLog("AddRow", ex)
        Finally
            objForm = Nothing
            oGrid = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' For "VALRABEX_CNTSLP" and "VALRABEX_PACK" the selected row is captured into intRow in
    ''' the before-action pass. The after-action pass then checks that stored row, so the two
    ''' passes must stay in this order.
    ''' </summary>
    Public Sub DeleteRow(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim mtrx As SAPbouiCOM.Matrix
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim oGrid As SAPbouiCOM.Grid = Nothing
        Dim oDT As SAPbouiCOM.DataTable

        Try
            objForm = Application.SBO_Application.Forms.ActiveForm()
            ' The form stays frozen for the whole method and is unfrozen in the outer Finally.
            ' That Finally checks for Nothing because ActiveForm itself may fail.
            objForm.Freeze(True)

            If pVal.BeforeAction Then

                Select Case objForm.TypeEx
                    Case "VALRABEX_CNTSLP"
                        mtrx = objForm.Items.Item("4").Specific
                        intRow = ""
                        ' The selected row is stored now, before SAP removes it, because the
                        ' after-action pass for this form checks the line through intRow.
                        intRow = mtrx.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder)
                    Case "VALRABEX_CNTM"

                        Dim oContainer As New clsContainerMgmt
                        ' Only this before-action check and the one for "VALRABEX_CPKG"
                        ' receive BubbleEvent before the delete runs.
                        oContainer.VerifyDeleteLine(BubbleEvent)
                        oContainer = Nothing

                    Case "VALRABEX_CPKG" '<---Container Packaging
                        Dim oPackaging As New clsContainerMaster
                        oPackaging.VerifyDeleteLine(pVal, BubbleEvent)
                        oPackaging = Nothing

                    Case "VALRABEX_PACK" '<---Packing Against Container
                        mtrx = objForm.Items.Item("4").Specific
                        intRow = ""
                        intRow = mtrx.GetNextSelectedRow(0, SAPbouiCOM.BoOrderType.ot_SelectionOrder)
                End Select
            Else
                Select Case objForm.TypeEx
                    Case "VALRABEX_CNTSLP"
                        Dim oContainerItem As New clsContainer
                        ' Runs after SAP has removed the row, using the row number captured in the
                        ' before-action pass.
                        oContainerItem.VerifyDeleteLine(intRow, BubbleEvent)
                        oContainerItem = Nothing
                    Case "VALRABEX_PACK"

                        Dim oPackingItem As New clsPackingAgainstContainer
                        oPackingItem.VerifyDeleteLine(intRow, BubbleEvent)
                        oPackingItem = Nothing
                    ' After SAP deletes a line on the report setup form, the matrix is flushed to
                    ' "@VALRABEX_CRSETUPPAR", every record whose trimmed U_ParName is blank is
                    ' removed, and the matrix is then reloaded from the data source.
                    Case "VALRABEX_CRSETUP"
                        Dim dbsource As SAPbouiCOM.DBDataSource = Nothing
                        Dim matrix As SAPbouiCOM.Matrix = Nothing
                        Dim dataSource As SAPbouiCOM.DataTable = Nothing
                        Try
                            ' This nests inside the outer freeze. The inner Finally unfreezes once
                            ' and the outer Finally unfreezes again.
                            objForm.Freeze(True)
                            dbsource = objForm.DataSources.DBDataSources.Item("@VALRABEX_CRSETUPPAR")
                            matrix = objForm.Items.Item("matrix").Specific
                            matrix.FlushToDataSource()
                            ' The loop walks backwards so that RemoveRecord does not shift indexes
                            ' still to be visited. For example, with Size 3 and blanks at 0 and 2,
                            ' removing 2 first leaves index 0 where it was.
                            For counter As Integer = dbsource.Size - 1 To 0 Step -1
                                If Trim(dbsource.GetValue("U_ParName", counter)) = "" Then
                                    dbsource.RemoveRecord(counter)
                                End If
                            Next
                            matrix.LoadFromDataSource()
                        Catch ex As Exception
                            Call Util_GenErrorLog("Deleting Report Parameter.", ex)
                        Finally
                            objForm.Freeze(False)
                            matrix = Nothing
                            dataSource = Nothing
                            dbsource = Nothing
                        End Try
                End Select
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("DeleteRow", ex)
        Finally
            If objForm IsNot Nothing Then
                objForm.Freeze(False)
            End If
            objForm = Nothing
            oGrid = Nothing
            oDT = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' BeforeAction is not checked, so this runs on both passes. For "VALRABEX_CNTM" it fetches the
    ''' next document number, clicks item "20_U_E", then disables "0_U_E". The click moves focus
    ''' away first, because SAP will not disable the item that has focus.
    ''' </summary>
    Public Sub Common_Toolbar_Add(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form

        Try
            objForm = Application.SBO_Application.Forms.ActiveForm()

            Select Case objForm.TypeEx
                Case "VALRABEX_CNTM"
                    Dim oContainer As New clsContainerMgmt
                    oContainer.GetNextDocNo()

                    objForm.Items.Item("20_U_E").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                    objForm.Items.Item("0_U_E").Enabled = False
            End Select

        Catch ex As Exception
            Call Util_GenErrorLog("Common_Add_Toolbar", ex)
        Finally
            objForm = Nothing
        End Try
    End Sub

    Public Sub FindMethod(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form

        Try
            objForm = Application.SBO_Application.Forms.ActiveForm()

            ' The before-action pass returns here, so the second Select runs only on the
            ' after-action pass. In both passes the only case is "X", which has no statements.
            If pVal.BeforeAction Then
                Select Case objForm.TypeEx
                    Case "X"

                End Select
                Exit Sub
            End If


            Select Case objForm.TypeEx
                Case "X"

            End Select
        Catch ex As Exception
            Call Util_GenErrorLog("FindMethod", ex)
        Finally
            objForm = Nothing
        End Try
    End Sub

End Class
