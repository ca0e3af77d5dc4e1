' Shows a purchase order picker form, fills its matrix from a query that also returns the OPOR
' user fields, and hands the DocEntry values of the selected rows to ClsCopyFromSOPO. Load calls
' MenuEvent. MenuEvent either re-shows an open form or builds it and calls SetColumnDetails.
' SetColumnDetails fills data table "dt" and then calls AddColumn_DT to rebuild the matrix columns
' bound to it. Main_Events routes clicks to row selection and the btn_ok press to CopyItems. Each
' method looks up the form by its UID, matrix item "5" and table "dt" by name rather than sharing
' references.
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals

''' <summary>
''' Lists purchase orders with their OPOR user fields in form VALRABEX_PODTL. It then copies the
''' selected orders into the open container management form.
''' </summary>
Public Class clsCopyFromPO

#Region "Load Form"
    ''' <summary>
    ''' Forms.Item throws when no form with this UID is open, so the Catch branch is the first-open
    ''' path: load the .srf, fill it, then show it. A form that is already open is only made visible
    ''' again, and its rows are not re-queried.
    ''' </summary>
    Private Sub MenuEvent()
        Dim oSBOForm As SAPbouiCOM.Form
        Try
            oSBOForm = SBO_Application.Forms.Item("VALRABEX_PODTL")
            oSBOForm.Visible = True
        Catch ex As Exception
            Try
                Util_LoadFromXML("select_po_dtl.srf")
                oSBOForm = SBO_Application.Forms.Item("VALRABEX_PODTL")
                SetColumnDetails()
                oSBOForm.Visible = True

            Catch ex1 As Exception
                Util_GenErrorLog("MenuEvent", ex1)
            End Try
        Finally
            oSBOForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Maps a one-letter type code to a UI field type. Any code other than A, B, D, M or N,
    ''' including an empty string, keeps the alphanumeric default. For example, "B" gives ft_Float
    ''' and "X" gives ft_AlphaNumeric.
    ''' </summary>
    Public Function FieldType(ByVal Val As String) As SAPbouiCOM.BoFieldsType

        Dim oFieldType As SAPbouiCOM.BoFieldsType = SAPbouiCOM.BoFieldsType.ft_AlphaNumeric

        Try
            Select Case Val
                Case "A"
                    oFieldType = SAPbouiCOM.BoFieldsType.ft_AlphaNumeric
                Case "B"
                    oFieldType = SAPbouiCOM.BoFieldsType.ft_Float
                Case "D"
                    oFieldType = SAPbouiCOM.BoFieldsType.ft_Date
                Case "M"
                    oFieldType = SAPbouiCOM.BoFieldsType.ft_Text
                Case "N"
                    oFieldType = SAPbouiCOM.BoFieldsType.ft_Integer

            End Select
            Return oFieldType
        Catch ex As Exception
            Util_GenErrorLog("FieldType", ex)
        Finally

        End Try

    End Function

    ''' <summary>
    ''' Drops the matrix column at index 0. It then adds nine fixed columns bound to "dt", and one
    ''' edit column for each row returned by query Q378_1 on OPOR. DocEntry and CardCode are linked
    ''' buttons that open the purchase order and the business partner. Every Bind names a "dt"
    ''' column, so this must run after the data table has been filled; SetColumnDetails calls it
    ''' right after ExecuteQuery.
    ''' </summary>
    Public Sub AddColumn_DT()
        Dim sQuery As String
        Dim rsUSDT As SAPbobsCOM.Recordset = Nothing
        Dim i As Integer
        Dim oDT As SAPbouiCOM.DataTable
        Dim co As SAPbouiCOM.Column
        Dim oForm As SAPbouiCOM.Form
        Dim oBTN As SAPbouiCOM.LinkedButton
        Dim oMatrix As SAPbouiCOM.Matrix

        Try

            oForm = SBO_Application.Forms.Item("VALRABEX_PODTL")
            oForm.Freeze(True)

            oDT = oForm.DataSources.DataTables.Item("dt")

            sQuery = String.Format(DbRes.GetString("Q378_1"), "OPOR", oCompany.CompanyDB)
            rsUSDT = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            rsUSDT.DoQuery(sQuery)
            '****** Add DataTable columns
            oMatrix = oForm.Items.Item("5").Specific
            oMatrix.Columns.Remove(0)

            oMatrix.Columns.Add("DocEntry", SAPbouiCOM.BoFormItemTypes.it_LINKED_BUTTON)
            oMatrix.Columns.Item("DocEntry").DataBind.Bind("dt", "DocEntry")
            oMatrix.Columns.Item("DocEntry").TitleObject.Caption = "DocEntry"
            oBTN = oMatrix.Columns.Item("DocEntry").ExtendedObject
            oBTN.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_PurchaseOrder

            oMatrix.Columns.Add("DocNum", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("DocNum").DataBind.Bind("dt", "DocNum")
            oMatrix.Columns.Item("DocNum").TitleObject.Caption = "DocNum"

            oMatrix.Columns.Add("CardCode", SAPbouiCOM.BoFormItemTypes.it_LINKED_BUTTON)
            oMatrix.Columns.Item("CardCode").DataBind.Bind("dt", "CardCode")
            oMatrix.Columns.Item("CardCode").TitleObject.Caption = "CardCode"
            oBTN = oMatrix.Columns.Item("CardCode").ExtendedObject
            oBTN.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_BusinessPartner

            oMatrix.Columns.Add("CardName", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("CardName").DataBind.Bind("dt", "CardName")
            oMatrix.Columns.Item("CardName").TitleObject.Caption = "CardName"

            oMatrix.Columns.Add("NumAtcard", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("NumAtcard").DataBind.Bind("dt", "NumAtcard")
            oMatrix.Columns.Item("NumAtcard").TitleObject.Caption = "NumAtcard"

            oMatrix.Columns.Add("DocDate", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("DocDate").DataBind.Bind("dt", "DocDate")
            oMatrix.Columns.Item("DocDate").TitleObject.Caption = "DocDate"

            oMatrix.Columns.Add("DocDueDate", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("DocDueDate").DataBind.Bind("dt", "DocDueDate")
            oMatrix.Columns.Item("DocDueDate").TitleObject.Caption = "DocDueDate"

            oMatrix.Columns.Add("TaxDate", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("TaxDate").DataBind.Bind("dt", "TaxDate")
            oMatrix.Columns.Item("TaxDate").TitleObject.Caption = "TaxDate"

            oMatrix.Columns.Add("DocTotal", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            oMatrix.Columns.Item("DocTotal").DataBind.Bind("dt", "DocTotal")
            oMatrix.Columns.Item("DocTotal").TitleObject.Caption = "DocTotal"

            ' i starts at the current column count, which is the index the next added column
            ' receives. For example, if Count is 10, the first user field is bound through
            ' Item(10) and the next through Item(11).
            i = oMatrix.Columns.Count

            If Not rsUSDT.EoF Then
                Do Until rsUSDT.EoF
                    ' Each user field column is keyed by FieldID and captioned with Descr. It is
                    ' bound to "U_" plus AliasID, which must match a column that the Q1591 query
                    ' placed in "dt".
                    oMatrix.Columns.Add(rsUSDT.Fields.Item("FieldID").Value.ToString, SAPbouiCOM.BoFormItemTypes.it_EDIT)
                    oMatrix.Columns.Item(rsUSDT.Fields.Item("FieldID").Value.ToString).TitleObject.Caption = rsUSDT.Fields.Item("Descr").Value.ToString
                    oMatrix.Columns.Item(i).DataBind.Bind("dt", "U_" + rsUSDT.Fields.Item("AliasID").Value)
                    rsUSDT.MoveNext()
                    i = i + 1
                Loop
            End If
            oMatrix.AutoResizeColumns()

            Util_ReleaseObject(rsUSDT)

            Util_ActivateFormSetting("VALRABEX_PODTL", "5")

        Catch ex As Exception
            Util_GenErrorLog("AddColumn_DT", ex)
        Finally
            oDT = Nothing
            oDT = Nothing
            oForm = Nothing
            sQuery = Nothing
            oBTN = Nothing
            oMatrix = Nothing
            co = Nothing

            Util_ReleaseObject(rsUSDT)


        End Try

    End Sub

    ''' <summary>
    ''' Builds the list query in three steps. Q64 returns the OPOR user fields. Their aliases become
    ''' a quoted, comma-separated column list. That list is appended to the Q1590 select text, and
    ''' Q1591 wraps the result. The method then fills "dt", rebuilds the columns and loads the
    ''' matrix with single selection. The Finally block unfreezes the form on both success and
    ''' failure.
    ''' </summary>
    Private Sub SetColumnDetails()
        Dim sQuery As String = String.Empty
        Dim sQuery_Rs As String = String.Empty
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oDT As SAPbouiCOM.DataTable
        Dim rs As SAPbobsCOM.Recordset = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oClsGetData As New clsGetData

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PODTL")
            oForm.Freeze(True)
            oDT = oForm.DataSources.DataTables.Item("dt")

            sQuery = String.Format(DbRes.GetString("Q64"), "OPOR", oCompany.CompanyDB)

            rs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            rs.DoQuery(sQuery)


            If Not rs.EoF Then
                Do Until rs.EoF
                    ' Rows with a null AliasID are skipped. For example, aliases Port and Vessel
                    ' produce "U_Port","U_Vessel", with the trailing comma removed below.
                    If Not (IsDBNull(rs.Fields.Item("AliasID").Value)) Then
                        sQuery_Rs = sQuery_Rs + """U_" + rs.Fields.Item("AliasID").Value.ToString + ""","
                    End If
                    rs.MoveNext()
                Loop
            End If

            ' Cuts the single trailing comma left by the loop. When the list is empty it stays
            ' empty, and the Q1590 text is used unchanged.
            If sQuery_Rs.Length > 0 Then
                sQuery_Rs = sQuery_Rs.Substring(0, sQuery_Rs.Length - 1)
            End If

            sQuery = String.Format(DbRes.GetString("Q1590"), oCompany.CompanyDB)

            If Not String.IsNullOrEmpty(sQuery_Rs) Then
                sQuery = sQuery + " , " + sQuery_Rs
            End If

            ' Q1591 receives the whole select list as its first placeholder and the company
            ' database as its second.
            sQuery = String.Format(DbRes.GetString("Q1591"), sQuery, oCompany.CompanyDB)

            ' Clearing before ExecuteQuery means the table's rows and columns come only from this
            ' query.
            oDT.Clear()

            oDT.ExecuteQuery(sQuery)

            AddColumn_DT()

            oMatrix = oForm.Items.Item("5").Specific
            ' With the matrix item disabled, rows are not edited in place. They are picked through
            ' the click handling in Event_Click.
            oMatrix.Item.Enabled = False
            oMatrix.LoadFromDataSource()
            oMatrix.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Single
            oMatrix.CommonSetting.EnableArrowKey = True

            oMatrix.AutoResizeColumns()

            Util_ReleaseObject(rs)

        Catch ex As Exception
            Util_GenErrorLog("SetColumnDetails", ex)
        Finally
            oClsGetData = Nothing
            Util_ReleaseObject(rs)
            oForm.Freeze(False)

        End Try

    End Sub

#End Region


    ''' <summary>
    ''' Entry point for opening the picker. MenuEvent either re-shows the form or builds and fills
    ''' it, and the form is then unfrozen.
    ''' </summary>
    Public Sub Load()
        Dim bR As Boolean = False
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDT As SAPbouiCOM.DataTable

        Try
            MenuEvent()
            oForm = SBO_Application.Forms.Item("VALRABEX_PODTL")
            oForm.Freeze(False)

        Catch ex As Exception
            Util_GenErrorLog("Load", ex)
        Finally
            oDT = Nothing
            oMatrix = Nothing
            oForm = Nothing
        End Try
    End Sub

#Region "Event Handle"

    ''' <summary>
    ''' Acts on only three event types; all others pass through with BubbleEvent left untouched.
    ''' Closing the form calls ClearModal.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            Select Case pVal.EventType

                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                    ClearModal()
                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Call Event_Click(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED

                    Call Event_ItemPressed(FormUID, pVal, BubbleEvent)

            End Select

        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Handles after-action clicks on a data row of matrix "5", skipping the "#" column. With Ctrl
    ''' held, the clicked row is toggled and the third argument True asks to keep other selected
    ''' rows. For example, Ctrl+click on row 4 while row 2 is selected calls SelectRow(4, True,
    ''' True). A plain click calls SelectRow with False, so only the clicked row stays selected.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            If pVal.BeforeAction = False And pVal.InnerEvent = False Then
                If pVal.ItemUID = "5" And pVal.Row > 0 And pVal.ColUID <> "#" Then
                    oForm = SBO_Application.Forms.Item(pVal.FormUID)
                    oMatrix = oForm.Items.Item("5").Specific
                    If pVal.Modifiers = SAPbouiCOM.BoModifiersEnum.mt_CTRL Then
                        If oMatrix.IsRowSelected(pVal.Row) = False Then
                            oMatrix.SelectRow(pVal.Row, True, True)
                        Else
                            oMatrix.SelectRow(pVal.Row, False, True)
                        End If
                    Else
                        oMatrix.SelectRow(pVal.Row, True, False)
                    End If
                End If

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_Click", ex)
        Finally
            oForm = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs after btn_ok is pressed. The picker closes only when CopyItems returns True. On False
    ''' it stays open, so the user can select rows and try again.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim bFlag As Boolean

        Try
            If pVal.BeforeAction = False Then
                If pVal.ItemUID = "btn_ok" Then

                    oForm = SBO_Application.Forms.Item(pVal.FormUID)
                    bFlag = CopyItems(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)

                    If bFlag Then
                        oForm.Close()
                    End If

                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Needs the container management form VALRABEX_CNTM to be open. If it is not, Forms.Item
    ''' throws, the error is logged and False is returned. FlushToDataSource runs first so "dt"
    ''' matches the matrix before selected rows are read.
    ''' </summary>
    Private Function CopyItems(ByVal ObjType As String) As Boolean
        Dim frmFromPO As SAPbouiCOM.Form
        Dim frmContMgmt As SAPbouiCOM.Form = Nothing
        Dim oGRPO As ClsCopyFromSOPO
        Dim bFlag As Boolean
        Dim index As Integer
        Dim i As Integer
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oContMatrix As SAPbouiCOM.Matrix
        Dim oClsCont As New clsContainerMgmt
        Dim oDT As SAPbouiCOM.DataTable
        Dim sCode As String = String.Empty
        Dim sDocEntry As String = String.Empty
        Dim co As SAPbouiCOM.Column

        bFlag = False

        oGRPO = New ClsCopyFromSOPO
        Try
            frmFromPO = SBO_Application.Forms.Item("VALRABEX_PODTL")
            frmContMgmt = SBO_Application.Forms.Item("VALRABEX_CNTM")
            frmContMgmt.Freeze(True)

            oMatrix = frmFromPO.Items.Item("5").Specific

            oMatrix.FlushToDataSource()

            oDT = frmFromPO.DataSources.DataTables.Item("dt")
            index = 0

            For i = 1 To oMatrix.RowCount

                ' Matrix rows count from 1 and data table rows from 0, so matrix row i reads "dt"
                ' row i - 1.
                If oMatrix.IsRowSelected(i) Then

                    ' Collects the selected DocEntry values into two lists. For example, rows with
                    ' DocEntry 15 and 20 give sCode '15', '20' and sDocEntry 15, 20. Only
                    ' sDocEntry is passed on.
                    If sCode.Trim = "" Then
                        sCode = "'" & oDT.GetValue("DocEntry", i - 1) & "'"
                        sDocEntry = oDT.GetValue("DocEntry", i - 1)
                    Else
                        sCode = sCode + ", '" & oDT.GetValue("DocEntry", i - 1) & "'"
                        sDocEntry = sDocEntry + ", " & oDT.GetValue("DocEntry", i - 1)
                    End If

                End If
            Next

            ' With no selected rows, sDocEntry stays empty, nothing is loaded, and the False
            ' result keeps the picker open. The remaining arguments to ClsCopyFromSOPO.Load are
            ' fixed values.
            If Not String.IsNullOrEmpty(sDocEntry) Then
                oGRPO.Load(sDocEntry, "22", 1, False, "%")

                oGRPO = Nothing
                Return True
            End If

        Catch ex As Exception
            Util_GenErrorLog("CopyItems", ex)
        Finally
            ' Unfreezes the container form whether or not the copy succeeded. The Nothing check
            ' covers the case where looking up that form threw.
            If frmContMgmt IsNot Nothing Then
                frmContMgmt.Freeze(False)
            End If
            frmFromPO = Nothing
            frmContMgmt = Nothing
            oMatrix = Nothing
            oContMatrix = Nothing
            oDT = Nothing
            co = Nothing
        End Try
        Return bFlag
    End Function

#End Region

End Class
