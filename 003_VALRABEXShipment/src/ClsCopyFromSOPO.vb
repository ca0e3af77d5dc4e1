' Shows a selection form listing sales-order or purchase-order lines, lets the user pick lines,
' and passes the picked lines to the container management form. Load opens the form through
' MenuEvent and saves the caller's form type in the one-row "dtdata" table. It then runs a line
' query into "DTMatrix" that also selects the user-defined fields found for POR1, binds the
' matrix, and adds one column per such field through AddColumn_DT. Main_Events routes the form's
' item events: clicks manage row selection, the link arrow is pointed at the right document type,
' and btn_ok calls CopyItems, which turns each selected row into a query on its DocEntry and
' LineNum. The form type saved by Load picks the query set used at both stages and decides whether
' OK copies anything.
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application

Public Class ClsCopyFromSOPO

    ''' <summary>
    ''' Makes sure the selection form is open and visible. Forms.Item throws when no form with that
    ''' UID exists, and the catch treats that as the signal to build the form from its .srf file and
    ''' look it up again. Load depends on the form existing after this call.
    ''' </summary>
    Private Sub MenuEvent()
        Dim SBO_Form As SAPbouiCOM.Form

        Try
            SBO_Form = SBO_Application.Forms.Item("VALRABEX_SO_PO_SELITEMTOCOPY")
            SBO_Form.Visible = True
        Catch ex As Exception
            Try
                Util_LoadFromXML("select_so_po_items_to_copy.srf")
                SBO_Form = SBO_Application.Forms.Item("VALRABEX_SO_PO_SELITEMTOCOPY")
                SBO_Form.Visible = True
            Catch ex1 As Exception
                Util_GenErrorLog("MenuEvent", ex1,,, True)
            End Try
        Finally
            SBO_Form = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Fills the selection form with order lines for pSalesOrdersNo, which is inserted as is into
    ''' the line query. A pFormType of "22" selects the purchase-order query, while any other value,
    ''' Nothing included, uses CopyPOSO01.
    ''' </summary>
    Public Sub Load(ByVal pSalesOrdersNo As String, Optional ByVal pFormType As String = Nothing, Optional ByVal pFormCount As String = Nothing, Optional ByVal pShowBulkAvailableToConsume As Boolean = False, Optional ByVal as_style As String = "%")
        Dim ls_sql As String
        Dim co As Integer
        Dim blnChoose As Boolean = False
        Dim oDT_SBO As SAPbouiCOM.DataTable, SBO_Form As SAPbouiCOM.Form, oMatrix As SAPbouiCOM.Matrix
        Dim strFields, strQueryName As String
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing

        Try
            MenuEvent()
            SBO_Form = SBO_Application.Forms.Item("VALRABEX_SO_PO_SELITEMTOCOPY")

            ' The caller's form type and count are kept in row 0 of "dtdata" so Event_ItemPressed
            ' can read them when OK is pressed. The row is added only when the table is empty, so
            ' a repeated Load overwrites the same row.
            If pFormType <> Nothing Then
                If CType(SBO_Form.DataSources.DataTables.Item("dtdata"), SAPbouiCOM.IDataTable).Rows.Count < 1 Then
                    CType(SBO_Form.DataSources.DataTables.Item("dtdata"), SAPbouiCOM.IDataTable).Rows.Add()
                End If
                CType(SBO_Form.DataSources.DataTables.Item("dtdata"), SAPbouiCOM.IDataTable).SetValue("formtype", 0, pFormType)
                CType(SBO_Form.DataSources.DataTables.Item("dtdata"), SAPbouiCOM.IDataTable).SetValue("formcount", 0, pFormCount)
            End If

            ' Q378_1 lists the user-defined fields of POR1 in the company database, and each
            ' AliasID becomes a quoted T0."U_<alias>" select item. Example: aliases A and B build
            ' T0."U_A",T0."U_B", once the trailing comma is cut off below.
            ls_sql = String.Format(DbRes.GetString("Q378_1"), "POR1", oCompany.CompanyDB)
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRecordSet.DoQuery(ls_sql)

            ls_sql = String.Empty
            If oRecordSet.EoF = False Then
                Do Until oRecordSet.EoF
                    ls_sql += String.Concat("T0.""U_", oRecordSet.Fields.Item("AliasID").Value.ToString, """,")
                    oRecordSet.MoveNext()
                Loop
            End If
            ' Cuts off the trailing comma. With no user fields the list stays empty, so the query
            ' later gets a blank instead of a stray comma.
            If ls_sql.Length > 0 Then
                strFields = ls_sql.Substring(0, (ls_sql.Length - 1))
            Else
                strFields = String.Empty
            End If

            If pFormType = "22" Then
                strQueryName = "CopyPOSO02"
            Else
                strQueryName = "CopyPOSO01"
            End If

            ' The second format argument is appended to the query's select list, so it carries its
            ' own leading comma only when there are fields to add.
            If Not String.IsNullOrEmpty(strFields) Then
                ls_sql = String.Format(DbRes.GetString(strQueryName), pSalesOrdersNo, String.Concat(" , ", strFields))
            Else
                ls_sql = String.Format(DbRes.GetString(strQueryName), pSalesOrdersNo, " ")
            End If

            ' The field recordset is no longer needed here, because AddColumn_DT runs the same
            ' field query again itself.
            Util_ReleaseObject(oRecordSet)
            ' DTMatrix is replaced by the query result, so the result must contain every column
            ' name bound below, plus the U_ columns that AddColumn_DT binds later.
            oDT_SBO = SBO_Form.DataSources.DataTables.Item("DTMatrix")
            oDT_SBO.ExecuteQuery(ls_sql)

            oMatrix = SBO_Form.Items.Item("matrix").Specific

            ' Existing bindings are cleared first, and every column is then bound again to the
            ' freshly queried DTMatrix.
            With oMatrix.Columns
                .Item("soentry").DataBind.UnBind()
                .Item("sono").DataBind.UnBind()
                .Item("item").DataBind.UnBind()
                .Item("desc").DataBind.UnBind()
                .Item("qty").DataBind.UnBind()
                .Item("cust").DataBind.UnBind()
                .Item("price").DataBind.UnBind()
                .Item("Line").DataBind.UnBind()
                .Item("DistRule").DataBind.UnBind()
                .Item("DistRule2").DataBind.UnBind()
                .Item("DistRule3").DataBind.UnBind()
                .Item("DistRule4").DataBind.UnBind()
                .Item("Delvdate").DataBind.UnBind()
                .Item("objtype").DataBind.UnBind()
            End With

            With oMatrix.Columns
                .Item("soentry").DataBind.Bind("DTMatrix", "DocEntry")
                .Item("sono").DataBind.Bind("DTMatrix", "DocNum")
                .Item("item").DataBind.Bind("DTMatrix", "ItemCode")
                .Item("desc").DataBind.Bind("DTMatrix", "Dscription")
                .Item("qty").DataBind.Bind("DTMatrix", "Quantity")
                .Item("cust").DataBind.Bind("DTMatrix", "CardCode")
                .Item("price").DataBind.Bind("DTMatrix", "Price")
                .Item("Line").DataBind.Bind("DTMatrix", "linenum")
                .Item("DistRule").DataBind.Bind("DTMatrix", "DistRule")
                .Item("DistRule2").DataBind.Bind("DTMatrix", "DistRule2")
                .Item("DistRule3").DataBind.Bind("DTMatrix", "DistRule3")
                .Item("DistRule4").DataBind.Bind("DTMatrix", "DistRule4")
                .Item("Delvdate").DataBind.Bind("DTMatrix", "Delvdate")
                .Item("objtype").DataBind.Bind("DTMatrix", "objtype")
            End With

            ''*** Change Title if PO to SO
            If CDbl(pFormType) = 22 Then
                ' For purchase orders the document columns are relabelled, and the second to
                ' fourth distribution rule columns are hidden.
                With oMatrix.Columns
                    .Item("soentry").TitleObject.Caption = "PO Entry"
                    .Item("sono").TitleObject.Caption = "PO DocNum"
                    ''*** Hide Column if PO to SO
                    .Item("DistRule2").Visible = False
                    .Item("DistRule3").Visible = False
                    .Item("DistRule4").Visible = False
                End With
            End If

            ' AddColumn_DT freezes the form and adds the user-field columns. The data is loaded
            ' only after that so those columns are filled too, and the Freeze(False) further down
            ' releases that freeze.
            AddColumn_DT()
            oMatrix.LoadFromDataSource()

            Util_ActivateFormSetting("VALRABEX_SO_PO_SELITEMTOCOPY", "matrix")

            ' Writes the 1-based row number into the "#" column of each loaded row.
            For co = 1 To oMatrix.RowCount
                oMatrix.Columns.Item("#").Cells.Item(co).Specific.Value = co
            Next
            oMatrix.AutoResizeColumns()
            ' Disables the matrix item, which leaves the grid read-only for the user.
            oMatrix.Item.Enabled = False

            SBO_Form.Freeze(False)

        Catch ex As Exception
            Util_GenErrorLog("Load", ex,,, True)
        Finally
            Util_ReleaseObject(oRecordSet)

            oDT_SBO = Nothing
            oMatrix = Nothing
            SBO_Form = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Adds one edit column per POR1 user-defined field, titled with the field's description and
    ''' bound to the matching U_ column of DTMatrix. It must run after DTMatrix has been filled by a
    ''' query that selects those U_ columns, as Load does, or the binding has no column to point to.
    ''' It leaves the form frozen, and the caller unfreezes it.
    ''' </summary>
    Public Sub AddColumn_DT()
        Dim rstUserFields As SAPbobsCOM.Recordset = Nothing
        Dim SBO_Form As SAPbouiCOM.Form, LStrSQL As String, oColumn As SAPbouiCOM.Column
        Dim oLinkBtn As SAPbouiCOM.LinkedButton
        Dim CoColCount As Integer, oMatrix As SAPbouiCOM.Matrix, oSBO_DT As SAPbouiCOM.DataTable
        Try
            SBO_Form = SBO_Application.Forms.Item("VALRABEX_SO_PO_SELITEMTOCOPY")
            SBO_Form.Freeze(True)
            oSBO_DT = SBO_Form.DataSources.DataTables.Item("DTMatrix")

            LStrSQL = String.Format(DbRes.GetString("Q378_1"), "POR1", oCompany.CompanyDB)
            rstUserFields = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            rstUserFields.DoQuery(LStrSQL)

            oMatrix = SBO_Form.Items.Item("matrix").Specific
            ' New columns are appended, so the first new one sits at a zero-based index equal to
            ' the current column count, and CoColCount tracks each appended column through the
            ' loop. Example: with 15 existing columns the first user column is bound through index
            ' 15 and the next through 16.
            CoColCount = oMatrix.Columns.Count

            If rstUserFields.EoF = False Then
                Do Until rstUserFields.EoF
                    ' The column UID is the field's FieldID, while the binding uses the AliasID,
                    ' which matches the T0."U_<alias>" names that Load selected.
                    oMatrix.Columns.Add(rstUserFields.Fields.Item("FieldID").Value.ToString, SAPbouiCOM.BoFormItemTypes.it_EDIT)
                    oMatrix.Columns.Item(rstUserFields.Fields.Item("FieldID").Value.ToString).TitleObject.Caption = rstUserFields.Fields.Item("Descr").Value.ToString
                    oMatrix.Columns.Item(CoColCount).DataBind.Bind("DTMatrix", "U_" + rstUserFields.Fields.Item("AliasID").Value)

                    rstUserFields.MoveNext()
                    CoColCount = CoColCount + 1
                Loop
            End If

            oMatrix.AutoResizeColumns()
            Util_ReleaseObject(rstUserFields)


        Catch ex As Exception
            Util_GenErrorLog("AddColumn_DT", ex,,, True)
        Finally
            oSBO_DT = Nothing

            oSBO_DT = Nothing
            SBO_Form = Nothing
            LStrSQL = Nothing
            oLinkBtn = Nothing
            oMatrix = Nothing
            oColumn = Nothing

            Util_ReleaseObject(rstUserFields)
        End Try
    End Sub
    ''' <summary>
    ''' Dispatches the selection form's item events by type and ignores all other event types.
    ''' Closing the form calls ClearModal.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                    ClearModal()

                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED
                    Event_Stage_MatrixLinkPressed(FormUID, pVal, BubbleEvent)

            End Select

        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex,,, True)
        End Try
    End Sub
    ''' <summary>
    ''' Acts before the link arrow opens anything in the entry column. It points the linked button
    ''' at a sales order for object type 17 or a purchase order for 22, reading the type from the
    ''' row's objtype cell. Any other type leaves the link target unchanged.
    ''' </summary>
    Private Sub Event_Stage_MatrixLinkPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oMatrix As SAPbouiCOM.Matrix, ObjType As String, SBO_Form As SAPbouiCOM.Form
        Dim oLinkBtn As SAPbouiCOM.LinkedButton
        Try
            If pVal.ItemUID = "matrix" AndAlso pVal.BeforeAction Then
                SBO_Form = SBO_Application.Forms.Item(pVal.FormUID)
                oMatrix = SBO_Form.Items.Item("matrix").Specific
                Select Case pVal.ColUID
                    Case "soentry"
                        ObjType = Trim(oMatrix.Columns.Item("objtype").Cells.Item(pVal.Row).Specific.Value)
                        oLinkBtn = oMatrix.Columns.Item(pVal.ColUID).ExtendedObject
                        Select Case ObjType
                            Case "17"
                                oLinkBtn.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_Order
                            Case "22"
                                oLinkBtn.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_PurchaseOrder
                        End Select
                End Select

            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_Stage_MatrixLinkPressed", ex,,, True)
        Finally
            oLinkBtn = Nothing
            ObjType = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Reacts only to user clicks, after the action, on data rows of the matrix. The header row
    ''' (Row 0) and the row-number column are excluded.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim SBO_Form As SAPbouiCOM.Form, oMatrix As SAPbouiCOM.Matrix
        Try
            If pVal.BeforeAction = False And pVal.InnerEvent = False And pVal.ItemUID = "matrix" And pVal.Row > 0 And pVal.ColUID <> "#" Then
                SBO_Form = SBO_Application.Forms.Item(pVal.FormUID)
                oMatrix = SBO_Form.Items.Item("matrix").Specific
                ' mt_CTRL is the Ctrl modifier. A Ctrl-click toggles this row and keeps the other
                ' selected rows, while a plain click selects only this row.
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
        Catch ex As Exception
            Util_GenErrorLog("Event_Click", ex,,, True)
        Finally
            SBO_Form = Nothing
            oMatrix = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' On OK, reads the form type that Load stored in dtdata, falling back to an empty string when
    ''' the table or value cannot be read. Only types 17 and 22 copy anything, and the selection
    ''' form closes only when CopyItems reports that lines were passed on.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim SBO_Form As SAPbouiCOM.Form
        Dim FormCount, FormType As String
        Dim blnItemCopied As Boolean

        Try
            If pVal.BeforeAction = False And pVal.ItemUID = "btn_ok" Then

                SBO_Form = SBO_Application.Forms.Item(pVal.FormUID)
                Try
                    FormType = CType(SBO_Form.DataSources.DataTables.Item("dtdata").GetValue("formtype", 0), String)
                    FormCount = CType(SBO_Form.DataSources.DataTables.Item("dtdata").GetValue("formcount", 0), String)
                Catch ex As Exception
                    FormType = ""
                    FormCount = ""
                End Try
                If FormType = Nothing Then
                    FormType = ""
                End If
                Select Case FormType
                    Case "17"
                        blnItemCopied = CopyItems(FormType)
                    Case "22"
                        blnItemCopied = CopyItems(FormType)

                End Select
                If blnItemCopied = True Then
                    SBO_Form.Close()
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex,,, True)
        Finally
            SBO_Form = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Sends the selected rows to the container management form. It returns True only after
    ''' SetDataToMatrixNew has been called with a non-empty statement, and False when nothing was
    ''' selected or an error occurred before that call.
    ''' </summary>
    Private Function CopyItems(ByVal ObjType As String) As Boolean
        Dim SBO_Form As SAPbouiCOM.Form, SBO_ContForm As SAPbouiCOM.Form = Nothing
        Dim co As Integer, oColumn As SAPbouiCOM.Column
        Dim oDT_SBO As SAPbouiCOM.DataTable
        Dim oMatrix, oContMatrix As SAPbouiCOM.Matrix, CopyItemsBSO As Boolean
        Dim clsContMgmt As New clsContainerMgmt
        Dim strQueryName, StrSQL As String

        CopyItemsBSO = False
        StrSQL = String.Empty
        Try
            ' The container form has to be open before it is looked up below. When it is not open,
            ' clsContainerMgmt.MenuEvents is called to open it.
            Try
                SBO_Form = SBO_Application.Forms.Item("VALRABEX_CNTM")
                SBO_Form.Visible = True
            Catch ex As Exception
                Try
                    Dim oContainerMgmt As New clsContainerMgmt
                    oContainerMgmt.MenuEvents()
                    oContainerMgmt = Nothing
                Catch ex1 As Exception
                    Util_GenErrorLog("OpenFormToCopy", ex1,,, True)
                End Try
            Finally
                SBO_Form = Nothing
            End Try

            SBO_Form = SBO_Application.Forms.Item("VALRABEX_SO_PO_SELITEMTOCOPY")
            SBO_ContForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
            ' The container form stays frozen while it is filled, and the Finally block unfreezes
            ' it.
            SBO_ContForm.Freeze(True)

            oMatrix = SBO_Form.Items.Item("matrix").Specific
            oDT_SBO = SBO_Form.DataSources.DataTables.Item("DTMatrix")
            co = 0

            ' Purchase-order lines (22) use ContainerMgmt05, and every other type uses
            ' ContainerMgmt06.
            If ObjType.ToUpper = "22" Then
                strQueryName = "ContainerMgmt05"
            Else
                strQueryName = "ContainerMgmt06"
            End If

            ' Matrix rows are 1-based and DTMatrix rows 0-based, so matrix row co reads DataTable
            ' row co - 1, which assumes the matrix still shows DTMatrix in load order. Each
            ' selected row adds one query for its DocEntry and LineNum, joined with UNION ALL.
            ' Example: selecting rows 2 and 5 gives two formatted queries, for DataTable rows 1
            ' and 4, combined into one statement.
            For co = 1 To oMatrix.RowCount
                If oMatrix.IsRowSelected(co) = True Then
                    If String.IsNullOrEmpty(StrSQL) Then
                        StrSQL = String.Format(DbRes.GetString(strQueryName), _
                                                                    oDT_SBO.GetValue("DocEntry", co - 1), _
                                                                    oDT_SBO.GetValue("LineNum", co - 1))
                    Else
                        StrSQL = StrSQL & " UNION ALL " & String.Format(DbRes.GetString(strQueryName), _
                                                                    oDT_SBO.GetValue("DocEntry", co - 1), _
                                                                    oDT_SBO.GetValue("LineNum", co - 1))
                    End If
                End If
            Next co

            ' An empty statement means no row was selected. The user then gets an error on the
            ' status bar, and the selection form stays open because False is returned.
            If Not String.IsNullOrEmpty(StrSQL) Then
                clsContMgmt.SetDataToMatrixNew(SBO_ContForm, StrSQL, ObjType)
                CopyItemsBSO = True
            Else
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("select") & " " & Ftrans("line"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                CopyItemsBSO = False
            End If

        Catch ex As Exception
            Util_GenErrorLog("CopyItemsBSO", ex,,, True)
        Finally
            SBO_ContForm.Freeze(False)
            SBO_Form = Nothing
            SBO_ContForm = Nothing

            oMatrix = Nothing
            oContMatrix = Nothing
            oDT_SBO = Nothing
            oColumn = Nothing
        End Try

        Return CopyItemsBSO
    End Function

End Class
