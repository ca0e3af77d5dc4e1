' Handles actions on the container management form "VALRABEX_CNTM". It validates row removals on
' its two panes, opens the packing and wizard child forms once checks pass, builds yyyyMMdd date
' strings and fills the read-only container grid. Header DocEntry and cell values are put into
' query templates from DbRes, together with the company database name, and run through GetScalar
' or GetQuery. The results decide whether the event is stopped (by clearing BubbleEvent) or how
' the grid is filled. The class-level oForm, mFrmContainerPacking and mFrmContainerWizard fields
' are shared with the rest of the class.
Imports System.Globalization
Imports VALRABEX.Globals

Partial Public Class clsContainerMgmt


    ''' <summary>
    ''' Decides whether a delete request on the form may proceed. On pane 1 it deletes the selected
    ''' matrix rows itself, except rows a query reports as already in a container, and clears
    ''' BubbleEvent in both branches so the default delete never runs. On pane 2 it blocks removal
    ''' of a container row that a query links to a packing slip.
    ''' </summary>
    Public Sub VerifyDeleteLine(ByRef BubbleEvent As Boolean)
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim dt As SAPbouiCOM.DataTable
        Dim oGrid As SAPbouiCOM.Grid
        Dim oForm As SAPbouiCOM.Form
        Dim i As Integer
        Dim iRowID As Integer
        Dim bIsChecked As Boolean = True

        Try

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            ' Repainting stays suspended while rows are removed; the Finally block unfreezes the
            ' form even after an error or an early Exit Sub.
            oForm.Freeze(True)
            If oForm.PaneLevel = 1 Then
                oMatrix = oForm.Items.Item("0_U_G").Specific
                ' Walks from the last row down so that deleting row i does not shift the rows
                ' still to be visited. For example, with rows 2 and 4 selected out of 5, deleting
                ' 4 first leaves row 2 at index 2.
                For i = oMatrix.RowCount To 1 Step -1
                    If oMatrix.IsRowSelected(i) Then
                        ' Each cell value has its single quotes doubled so it can sit inside a SQL
                        ' string literal. The template receives item column C_0_4, columns C_0_1
                        ' to C_0_3, the header DocEntry and the company database, in that order.
                        Dim CheckContainer As String = String.Format(DbRes.GetString("ContainerMgmt09"), Replace(CStr(oMatrix.GetCellSpecific("C_0_4", i).Value), "'", "''"), Replace(CStr(oMatrix.GetCellSpecific("C_0_1", i).Value), "'", "''"), Replace(CStr(oMatrix.GetCellSpecific("C_0_2", i).Value), "'", "''"), Replace(CStr(oMatrix.GetCellSpecific("C_0_3", i).Value), "'", "''"), oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim, oCompany.CompanyDB)
                        ' A true scalar means the line is already assigned to a container, so the
                        ' row is kept and a warning is shown instead.
                        If GetScalar(CheckContainer, Nothing) Then
                            BubbleEvent = False
                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Shipment of - item: " & oMatrix.GetCellSpecific("C_0_4", i).Value & " for Document No : " & oMatrix.GetCellSpecific("C_0_2", i).Value & " is already assigned to a container", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                        Else
                            BubbleEvent = False
                            oMatrix.DeleteRow(i)
                        End If
                    End If
                Next
                ' Brings the data source in line with the matrix before quantities are
                ' recalculated and serial numbers are renumbered.
                oMatrix.FlushToDataSource()
                CalculateQuantities()

                UpdateMatrixSerialNo("0_U_G", False)

                ' Moving from OK to Update mode lets the row removals be saved.
                If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                    oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                End If
            End If

            If oForm.PaneLevel = 2 Then
                oGrid = oForm.Items.Item("grdCntnr").Specific
                dt = oGrid.DataTable
                ' GetSelectedRow gives a grid row, which is mapped to its data table row. The
                ' mapped index is -1 when the selection maps to no data row, and the delete is
                ' then blocked.
                iRowID = oGrid.GetDataTableRowIndex(GetSelectedRow(oGrid))

                If iRowID = -1 Then
                    BubbleEvent = False
                    Exit Sub
                End If
                ' Fills the template with the header DocEntry and the quote-escaped container
                ' number of the selected row.
                If GetScalar(String.Format(DbRes.GetString("ContainerMgmt10"), oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim, dt.GetValue("Container#", iRowID).ToString.Trim.Replace("'", "''"), oCompany.CompanyDB), Nothing) Then
                    BubbleEvent = False
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ftrans("select") & " Container No Linked with Packing slip.Please update the Packing slip before removal", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    Exit Sub
                End If
            End If


            oForm.Freeze(False)
        Catch ex As Exception
            Util_GenErrorLog("VerifyDeleteLine", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
        End Try
    End Sub


    ''' <summary>
    ''' Returns sDate, or the company server date when sDate is empty, moved forward by DaysToAdd
    ''' days and formatted as yyyyMMdd. On any failure it logs the error and returns an empty
    ''' string.
    ''' </summary>
    Public Function GetAddeddate(ByVal sDate As String, ByVal DaysToAdd As Integer)
        Dim dDate As Date
        Try

            If String.IsNullOrEmpty(sDate) Then
                dDate = SAPbouiCOM.Framework.Application.SBO_Application.Company.ServerDate
            Else
                ' The exact format with invariant culture accepts only eight digits; a value with
                ' separators throws and ends in the Catch block.
                dDate = Date.ParseExact(sDate, "yyyyMMdd", CultureInfo.InvariantCulture)

            End If
            ' Only positive counts are applied; zero and negative values leave the date unchanged.
            If DaysToAdd > 0 Then
                dDate = dDate.AddDays(DaysToAdd)
            End If

            GetAddeddate = dDate.ToString("yyyyMMdd", CultureInfo.InvariantCulture)
        Catch ex As Exception
            Util_GenErrorLog("GetAddeddate", ex, Nothing, Nothing, True)
            GetAddeddate = ""
        Finally
            oForm = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Three gates run before the packing form opens: the base document state, unsaved edits and a
    ''' saved DocEntry. If any gate fails, bubbleEvent is cleared and a warning is shown.
    ''' </summary>
    Public Sub ShowConatinerPacking(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim sContainerMgmt As String
        Dim selectQuery As String = Nothing

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")


            ' The ContainerMgmt19 template takes the escaped value of field 0_U_E; a scalar of
            ' exactly 1 means the documents are canceled or closed.
            selectQuery = String.Format(DbRes.GetString("ContainerMgmt19"), Replace(CStr(oForm.Items.Item("0_U_E").Specific.Value), "'", "''"), oCompany.CompanyDB)
            If CInt(GetScalar(selectQuery, Nothing)) = 1 Then
                bubbleEvent = False
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Documents either canceled or closed", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Exit Sub
            End If

            ' Update mode means unsaved changes, so the user must save first and the child form
            ' then works on stored data.
            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                bubbleEvent = False
                Exit Sub
            End If

            sContainerMgmt = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim
            If String.IsNullOrEmpty(sContainerMgmt.Trim) Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ftrans("selectvalue") & ftrans("season"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                bubbleEvent = False
                Exit Sub
            End If

            ' Replaces any earlier instance held in mFrmContainerPacking. The child form is opened
            ' through MenuEvent before LoadData fills it with DocEntry and U_ObjType, and
            ' ValidateNewLine(-1) runs last.
            mFrmContainerPacking = New clsContainer
            mFrmContainerPacking.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            mFrmContainerPacking.LoadData(sContainerMgmt.Trim, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim)
            mFrmContainerPacking.ValidateNewLine(-1)

        Catch ex As Exception
            Util_GenErrorLog("ShowPacking", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same three gates as ShowConatinerPacking, then opens the wizard form and loads
    ''' it with the DocEntry only.
    ''' </summary>
    Public Sub ShowConatinerWizard(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim sContainerMgmt As String
        Dim selectQuery As String = Nothing

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")

            selectQuery = String.Format(DbRes.GetString("ContainerMgmt19"), Replace(CStr(oForm.Items.Item("0_U_E").Specific.Value), "'", "''"), oCompany.CompanyDB)
            If CInt(GetScalar(selectQuery, Nothing)) = 1 Then
                bubbleEvent = False
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Documents either canceled or closed", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Exit Sub
            End If

            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                bubbleEvent = False
                Exit Sub
            End If

            sContainerMgmt = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim
            If String.IsNullOrEmpty(sContainerMgmt.Trim) Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & ftrans("selectvalue") & ftrans("season"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                bubbleEvent = False
                Exit Sub
            End If

            mFrmContainerWizard = New clsContainerWizard
            mFrmContainerWizard.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            mFrmContainerWizard.LoadData(sContainerMgmt.Trim)
        Catch ex As Exception
            Util_GenErrorLog("ShowConatinerWizard", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the DTMatrix table from the container query for the current DocEntry and binds it
    ''' to the read-only grid grouped by container. The form mode is restored afterwards so the
    ''' refresh does not leave an OK-mode form marked as changed.
    ''' </summary>
    Public Sub ShowContainerDetails(ByVal FormUID As String)
        Dim i As Integer = 0
        Dim oGrid As SAPbouiCOM.Grid
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim oRs As Object
        Dim sQuery As String
        Dim iFormMode As SAPbouiCOM.BoFormMode
        Try

            ' This sets the class-level oForm, which is also released in GetAddeddate.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)


            sQuery = String.Format(DbRes.GetString("ContainerMgmt11"), oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim, oCompany.CompanyDB)
            ' The mode is captured before the table and grid are touched, so it can be restored at
            ' the end.
            iFormMode = oForm.Mode
            oGrid = oForm.Items.Item("grdCntnr").Specific
            oDataTable = oForm.DataSources.DataTables.Item("DTMatrix")
            ' Clearing allows the ten columns to be added again on every call without duplicates.
            oDataTable.Clear()

            oDataTable.Columns.Add("Container#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Type", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("ItemName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Style", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Color", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Size", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDataTable.Columns.Add("WeightUnit", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)

            oRs = GetQuery(sQuery)
            ' Each record appends one row, and Rows.Count - 1 is that new row's index; for
            ' example, the third record is written at index 2.
            While (oRs.Read)
                oDataTable.Rows.Add()
                oDataTable.SetValue("Container#", oDataTable.Rows.Count - 1, oRs.Item("U_CntnerNum").ToString)
                oDataTable.SetValue("Type", oDataTable.Rows.Count - 1, oRs.Item("U_CntnerTyp").ToString)
                oDataTable.SetValue("ItemCode", oDataTable.Rows.Count - 1, oRs.Item("U_ItemCode").ToString)
                oDataTable.SetValue("ItemName", oDataTable.Rows.Count - 1, oRs.Item("ItemName").ToString)
                oDataTable.SetValue("Style", oDataTable.Rows.Count - 1, oRs.Item("U_VALRABEX_MOD").ToString)
                oDataTable.SetValue("Color", oDataTable.Rows.Count - 1, oRs.Item("U_VALRABEX_COL").ToString)
                oDataTable.SetValue("Size", oDataTable.Rows.Count - 1, oRs.Item("U_VALRABEX_SIZE").ToString)
                oDataTable.SetValue("Quantity", oDataTable.Rows.Count - 1, oRs.Item("U_Quantity").ToString)
                oDataTable.SetValue("Weight", oDataTable.Rows.Count - 1, oRs.Item("U_Weight").ToString)
                oDataTable.SetValue("WeightUnit", oDataTable.Rows.Count - 1, oRs.Item("U_WeightUnit").ToString)
            End While
            oRs.Close()

            oGrid.DataTable = oDataTable
            ' Every column becomes read-only. Right justification is matched by caption text, so
            ' renaming a column caption changes which columns align right.
            For i = 0 To oGrid.Columns.Count - 1
                oGrid.Columns.Item(i).Editable = False
                If oGrid.Columns.Item(i).TitleObject.Caption = "Weight" Or oGrid.Columns.Item(i).TitleObject.Caption = "Color" Or oGrid.Columns.Item(i).TitleObject.Caption = "Size" Or oGrid.Columns.Item(i).TitleObject.Caption = "Quantity" Or oGrid.Columns.Item(i).TitleObject.Caption = "WeightUnit" Then
                    oGrid.Columns.Item(i).RightJustified = True
                End If
            Next
            oGrid.Columns.Item(0).TextStyle = SAPbouiCOM.BoTextStyle.ts_ITALIC
            oGrid.Columns.Item(0).FontSize = 11
            oGrid.Columns.Item(1).TextStyle = SAPbouiCOM.BoTextStyle.ts_BOLD
            ' Groups rows by the first two columns, Container# and Type; this grouping is why
            ' VerifyDeleteLine maps grid rows to data table rows.
            oGrid.CollapseLevel = 2
            oGrid.AutoResizeColumns()

            ' Resets OK mode only when the form started in OK mode; other modes are left as they
            ' are.
            If iFormMode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
            End If

        Catch ex As Exception
            Util_GenErrorLog("ShowContainerDetails", ex, Nothing, Nothing, True)
        Finally
            oGrid = Nothing
            oForm.Freeze(False)
        End Try
    End Sub


End Class
