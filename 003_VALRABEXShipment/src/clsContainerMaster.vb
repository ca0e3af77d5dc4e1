' Shows container master records from a user table in the matrix "mtx1" on form VALRABEX_CPKG,
' lets the user edit them, and writes additions, changes and deletions back through
' clsManageUDOdata. MenuEvent opens the form once. FormLoad then fills the group combos and the
' data table DT_0, and ValidateNewLine keeps one blank row at the end. Validate events keep a
' hidden per-row Operation flag: "A" for a row to add, "U" for a changed row, and "F" once
' SaveUpdateMaster has written it. Pressing item "1" checks the rows and then saves them by those
' flags. The fields oForm and Matrix0 are shared by all handlers, and each handler sets them again
' before use.
Imports System.Globalization
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals
Imports VALRABEX.ActiveXProjects

Public Class clsContainerMaster

    ''' <summary>
    ''' Each handler sets this field again from the application's form collection, and several
    ''' Finally blocks set it to Nothing, so no method can rely on a value left by an earlier call.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form
    Dim WithEvents Matrix0 As SAPbouiCOM.Matrix

    ''' <summary>
    ''' Only item-pressed and validate events are handled; the form-load case and all other event
    ''' types do nothing. Exceptions are logged and not passed on, so BubbleEvent keeps whatever
    ''' value the handler gave it.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_FORM_LOAD
                Case SAPbouiCOM.BoEventTypes.et_VALIDATE
                    Event_Validate(FormUID, pVal, BubbleEvent)

            End Select

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Main_Events", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Runs only after the menu action, and only when the form is not already open, so a second
    ''' menu click does not load a second copy. The order matters: load the .srf, fill it, append
    ''' the blank row, and only then make the form visible.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        Try

            If pVal.BeforeAction = False Then
                If GlobalFunctions.ExistForm("VALRABEX_CPKG") = False Then

                    Dim strFormXML As String = "ValrabexContainerMaster.srf"
                    GlobalFunctions.Util_LoadFromXML(strFormXML)

                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CPKG")
                    FormLoad()
                    ValidateNewLine()
                    oForm.Visible = True

                End If
            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("MenuEvent", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs three separate checks, all on the before-action pass of non-inner validate events in
    ''' "mtx1". The first handles text and quantity columns, the second handles dimensions, and the
    ''' third handles the group combos.
    ''' </summary>
    Private Sub Event_Validate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
        Matrix0 = oForm.Items.Item("mtx1").Specific
        Dim dtMatrix As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_0")

        Try

            oForm.Freeze(True)

            ' Copies the matrix into DT_0 first, so the GetValue reads below see what is currently
            ' in the cells.
            Matrix0.FlushToDataSource()

            ' The rules for the flag are as follows. A blank flag means the row was never stored,
            ' so it becomes "A". A flag of "F" means a stored row changed, so it becomes "U". "A"
            ' and "U" stay as they are, so a new row remains an add however often it is edited.
            If pVal.BeforeAction = True And pVal.ItemUID = "mtx1" And pVal.ItemChanged = True And pVal.InnerEvent = False And _
            (pVal.ColUID = "Code" Or pVal.ColUID = "Name" Or pVal.ColUID = "Comments" Or pVal.ColUID = "PGroup" Or pVal.ColUID = "Quantity" Or pVal.ColUID = "Quantity2") Then

                ' Matrix rows start at 1 and DataTable rows start at 0, hence pVal.Row - 1. For
                ' example, editing matrix row 3 reads DT_0 row 2.
                If dtMatrix.GetValue("Operation", pVal.Row - 1).ToString().Trim() = "" Then
                    Matrix0.Columns.Item("Operation").Cells.Item(pVal.Row).Specific.Value = "A"
                ElseIf dtMatrix.GetValue("Operation", pVal.Row - 1).ToString().Trim() = "F" Then
                    Matrix0.Columns.Item("Operation").Cells.Item(pVal.Row).Specific.Value = "U"
                End If

                ' Writes the new flag into DT_0 before the last-row test reads the table.
                Matrix0.FlushToDataSource()

                ' A code in the last data row means the user has filled the trailing blank row, so
                ' another blank row is appended.
                If String.IsNullOrEmpty(dtMatrix.GetValue("Code", dtMatrix.Rows.Count - 1)) = False Then
                    ValidateNewLine()
                End If

                ' ValidateNewLine reloads the matrix from DT_0, which moves the cursor, so
                ' clicking the edited cell puts the user back where they were.
                Matrix0.Columns.Item(pVal.ColUID).Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular)

            End If

            If pVal.BeforeAction = True And pVal.ItemUID = "mtx1" And pVal.ItemChanged = True And pVal.InnerEvent = False And _
            (pVal.ColUID = "Length" Or pVal.ColUID = "Width" Or pVal.ColUID = "Height") Then

                If dtMatrix.GetValue("Operation", pVal.Row - 1).ToString().Trim() = "F" Then
                    Matrix0.Columns.Item("Operation").Cells.Item(pVal.Row).Specific.Value = "U"
                End If

                Dim nValue As Double = Convert.ToDouble(dtMatrix.GetValue("Length", pVal.Row - 1), CultureInfo.InvariantCulture) * Convert.ToDouble(dtMatrix.GetValue("Width", pVal.Row - 1), CultureInfo.InvariantCulture) * Convert.ToDouble(dtMatrix.GetValue("Height", pVal.Row - 1), CultureInfo.InvariantCulture)

                Matrix0.Columns.Item("Volume").Cells.Item(pVal.Row).Specific.Value = nValue
                Matrix0.FlushToDataSource()

                Matrix0.Columns.Item(pVal.ColUID).Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular)

            End If

            ' This block has no ItemChanged test, so it runs on every before-action validate of
            ' either group combo. PGroup is also in the first block; on this second pass the flag
            ' is already "A" or "U" and stays unchanged.
            If pVal.BeforeAction = True And pVal.ItemUID = "mtx1" And pVal.InnerEvent = False And _
               (pVal.ColUID = "PGroup" Or pVal.ColUID = "PGroup2") Then

                If dtMatrix.GetValue("Operation", pVal.Row - 1).ToString().Trim() = "" Then
                    Matrix0.Columns.Item("Operation").Cells.Item(pVal.Row).Specific.Value = "A"
                ElseIf dtMatrix.GetValue("Operation", pVal.Row - 1).ToString().Trim() = "F" Then
                    Matrix0.Columns.Item("Operation").Cells.Item(pVal.Row).Specific.Value = "U"
                End If

                Matrix0.FlushToDataSource()

                ' Same trailing-row rule as in the first block, so choosing a group in the last
                ' row also adds a new blank row.
                If String.IsNullOrEmpty(dtMatrix.GetValue("Code", dtMatrix.Rows.Count - 1)) = False Then
                    ValidateNewLine()
                End If

            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Event_Validate", ex)
        Finally
            ' The form is unfrozen even when an exception was logged, so it never stays frozen.
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills both group combos and the rows of DT_0 from two resource queries, then shows the rows
    ''' in the matrix.
    ''' </summary>
    Private Sub FormLoad()

        Dim roItems As SAPbobsCOM.Recordset = Nothing
        Dim mtx As SAPbouiCOM.Columns = Nothing
        Dim coXMLChoose As Object = Nothing

        Try

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CPKG")
            oForm.Freeze(True)

            Matrix0 = oForm.Items.Item("mtx1").Specific
            Dim dtParent As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_0")
            roItems = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            ' Each Code/Name pair returned by resource query ContainerMaster02 is added to the
            ' valid values of both PGroup and PGroup2, so the two columns offer the same choices.
            roItems.DoQuery(String.Format(GlobalObjects.DbRes.GetString("ContainerMaster02")))
            If roItems.EoF = False Then
                roItems.MoveFirst()
                While Not roItems.EoF
                    With Matrix0.Columns.Item("PGroup").ValidValues
                        .Add(roItems.Fields.Item("Code").Value, roItems.Fields.Item("Name").Value)
                    End With

                    With Matrix0.Columns.Item("PGroup2").ValidValues
                        .Add(roItems.Fields.Item("Code").Value, roItems.Fields.Item("Name").Value)
                    End With
                    roItems.MoveNext()
                End While
            End If

            mtx = Matrix0.Columns
            ' The dropdowns show the description while the cell stores the code.
            mtx.Item("PGroup").ExpandType = BoExpandType.et_ValueDescription
            mtx.Item("PGroup2").ExpandType = BoExpandType.et_ValueDescription

            Dim sQuery As String
            ' ContainerMaster01 receives the company database name as {0}. Its result is read
            ' through HasRows, Read, Item and Close, and closed in the Finally block.
            sQuery = String.Format(GlobalObjects.DbRes.GetString("ContainerMaster01"), GlobalCompany.oCompany.CompanyDB)
            coXMLChoose = GlobalFunctions.GetQuery(sQuery)

            ' Clearing first means a reload replaces the rows instead of appending to them.
            dtParent.Rows.Clear()
            If coXMLChoose.HasRows = True Then

                While (coXMLChoose.Read = True)
                    ' Each row is appended first, so Rows.Count - 1 below always addresses the row
                    ' just added.
                    dtParent.Rows.Add()

                    dtParent.SetValue("#", dtParent.Rows.Count - 1, coXMLChoose.Item("LineNo").ToString)
                    dtParent.SetValue("Code", dtParent.Rows.Count - 1, coXMLChoose.Item("Code").ToString)
                    dtParent.SetValue("Name", dtParent.Rows.Count - 1, coXMLChoose.Item("Name").ToString)
                    dtParent.SetValue("Length", dtParent.Rows.Count - 1, coXMLChoose.Item("U_Length").ToString)
                    dtParent.SetValue("Width", dtParent.Rows.Count - 1, coXMLChoose.Item("U_Width").ToString)
                    dtParent.SetValue("Height", dtParent.Rows.Count - 1, coXMLChoose.Item("U_Height").ToString)
                    dtParent.SetValue("Volume", dtParent.Rows.Count - 1, coXMLChoose.Item("U_Volume").ToString)
                    dtParent.SetValue("PGroup", dtParent.Rows.Count - 1, coXMLChoose.Item("U_PGroup").ToString)
                    ' The quantities are converted to Double with the invariant culture; the other
                    ' fields are stored as text. The Operation value comes from the query and sets
                    ' each loaded row's starting flag.
                    dtParent.SetValue("Quantity", dtParent.Rows.Count - 1, Convert.ToDouble(coXMLChoose.Item("U_Quantity"), CultureInfo.InvariantCulture))
                    dtParent.SetValue("PGroup2", dtParent.Rows.Count - 1, coXMLChoose.Item("U_PGroup2").ToString)
                    dtParent.SetValue("Quantity2", dtParent.Rows.Count - 1, Convert.ToDouble(coXMLChoose.Item("U_Quantity2"), CultureInfo.InvariantCulture))
                    dtParent.SetValue("Comments", dtParent.Rows.Count - 1, coXMLChoose.Item("U_Comments").ToString)
                    dtParent.SetValue("Used", dtParent.Rows.Count - 1, coXMLChoose.Item("Used").ToString)
                    dtParent.SetValue("Operation", dtParent.Rows.Count - 1, coXMLChoose.Item("Operation").ToString)

                End While
            End If

            ' Used and Operation are hidden by a zero width but stay in DT_0. VerifyDeleteLine
            ' reads Used, and the save and validate logic reads Operation.
            Matrix0.Columns.Item("Used").Width = 0
            Matrix0.Columns.Item("Operation").Width = 0

            Matrix0.LoadFromDataSource()

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("FormLoad", ex)
        Finally
            ' Releases the frozen form, the reader and the recordset whether or not loading
            ' failed.
            oForm.Freeze(False)
            If coXMLChoose IsNot Nothing Then
                coXMLChoose.Close()
            End If
            If roItems IsNot Nothing Then
                GlobalFunctions.Util_ReleaseObject(roItems)
            End If
            roItems = Nothing
            mtx = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Keeps exactly one blank row at the end. If DT_0 or the matrix is empty, a matrix row is
    ''' added and flushed into DT_0. Otherwise a DataTable row is added only when the last row has a
    ''' code. For example, with codes C1 and C2 a third, blank row is added; calling again then
    ''' finds a blank last code and adds nothing.
    ''' </summary>
    Public Sub ValidateNewLine()

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CPKG")

            Matrix0 = oForm.Items.Item("mtx1").Specific
            Dim dtMatrix As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_0")

            If dtMatrix.Rows.Count = 0 Then ' Verify first row
                Matrix0.AddRow(1, -1)
                Matrix0.FlushToDataSource()
            ElseIf Matrix0.RowCount = 0 Then ' Verify first row
                Matrix0.AddRow(1, -1)
                Matrix0.FlushToDataSource()
            Else
                If String.IsNullOrEmpty(dtMatrix.GetValue("Code", dtMatrix.Rows.Count - 1)) = False Then
                    dtMatrix.Rows.Add()
                End If
            End If
            ' Reloads in every case, so the matrix shows the current contents of DT_0.
            Matrix0.LoadFromDataSource()

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ValidateNewLine", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the selected row only when it has a code and its Used value is exactly "0" after
    ''' trimming. In that case the record is removed from the user table at once, not at the next
    ''' save, and the row is removed from the matrix. BubbleEvent is set to False in both the delete
    ''' and the refuse case.
    ''' </summary>
    Public Sub VerifyDeleteLine(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)

        ' This local oForm hides the class field, so this method does not change the shared field.
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim manageData As New clsManageUDOdata

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CPKG")
            oForm.Freeze(True)

            Dim Matrix As SAPbouiCOM.Matrix
            Dim nSelRow As Integer
            Dim dtMatrix As SAPbouiCOM.DataTable

            Matrix = oForm.Items.Item("mtx1").Specific
            nSelRow = Matrix.GetNextSelectedRow
            dtMatrix = oForm.DataSources.DataTables.Item("DT_0")

            Matrix.FlushToDataSource()

            ' With no selected row, or a row with a blank code, the method leaves without changing
            ' BubbleEvent. The Finally block still runs, so the form is unfrozen.
            If nSelRow <= 0 Then Exit Sub
            If dtMatrix.GetValue("Code", nSelRow - 1).ToString().Trim() = "" Then Exit Sub

            If dtMatrix.GetValue("Code", nSelRow - 1).ToString().Trim() <> "" AndAlso dtMatrix.GetValue("Used", nSelRow - 1).ToString().Trim() = "0" Then
                'DELETE FROM TABLES
                'UDT
                manageData.DeleteUDORecord("VALRABEX_CPKG", dtMatrix.GetValue("Code", nSelRow - 1))

                'SAP
                BubbleEvent = False
                Matrix.DeleteRow(nSelRow)
                Matrix.FlushToDataSource()
            Else
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - Code used in Container", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                BubbleEvent = False
            End If

            ' Renumbers "#" from 1 upward with no gaps. For example, after deleting row 2 of 4,
            ' the remaining rows become 1, 2 and 3.
            For i As Integer = 0 To dtMatrix.Rows.Count - 1
                dtMatrix.SetValue("#", i, i + 1)
            Next

            Matrix.LoadFromDataSource()
            If Matrix.VisualRowCount <> 0 Then
                ' Clicks the same position as the removed row, so focus stays near where the user
                ' was.
                Matrix.Columns.Item("#").Cells.Item(nSelRow).Click(SAPbouiCOM.BoCellClickType.ct_Regular)
            End If

            ' Switches the form to update mode after every handled delete attempt, including a
            ' refused one.
            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("DeleteLine", ex)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Runs before the context menu opens. It turns on automatic row selection and disables both
    ''' menu entries. On a data row of "mtx1" it enables both and selects that row; on row 0 it
    ''' enables only "1292".
    ''' </summary>
    Public Sub MainRightClick(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)

        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix = Nothing

        Try

            If eventInfo.BeforeAction = True Then
                oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(eventInfo.FormUID)

                oMatrix = oForm.Items.Item("mtx1").Specific
                oMatrix.SelectionMode = BoMatrixSelect.ms_Auto
                oForm.EnableMenu("1292", False)
                oForm.EnableMenu("1293", False)

                If eventInfo.ItemUID = "mtx1" Then
                    If eventInfo.Row > 0 And eventInfo.Row <= oMatrix.RowCount Then
                        oForm.EnableMenu("1293", True)
                        oForm.EnableMenu("1292", True)
                        oMatrix.SelectRow(eventInfo.Row, True, True)
                    ElseIf eventInfo.Row = 0 Then
                        oForm.EnableMenu("1292", True)
                    End If
                End If

            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("MainRightClick", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Acts only before the press of item "1" in add or update mode. The rows are checked first,
    ''' and a failed save cancels the press.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim dtMatrix As SAPbouiCOM.DataTable = Nothing

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            dtMatrix = oForm.DataSources.DataTables.Item("DT_0")

            If pVal.BeforeAction = True Then
                Select Case pVal.ItemUID
                    Case "1"
                        If (oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE) Then

                            For i As Integer = 0 To dtMatrix.Rows.Count - 1
                                ' Stops at the first row that has a code but no name, and cancels
                                ' the press. Rows with a blank code pass this check.
                                If String.IsNullOrEmpty(dtMatrix.GetValue("Code", i)) = False And String.IsNullOrEmpty(dtMatrix.GetValue("Name", i)) = True Then
                                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & GlobalFunctions.Ftrans("Blank") & " Name is blank", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                    BubbleEvent = False
                                    Exit Sub
                                End If

                                ' Any code containing an apostrophe is rejected before saving.
                                If dtMatrix.GetValue("Code", i).ToString().Contains("'") Then
                                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & GlobalFunctions.Ftrans("invaliddata"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                    BubbleEvent = False
                                    Exit Sub
                                End If
                            Next ' i

                            ' A False result from SaveUpdateMaster cancels the press, so the form
                            ' does not go on with its own update.
                            If SaveUpdateMaster() = False Then
                                BubbleEvent = False
                            End If

                        End If
                End Select
            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Event_ItemPressed", ex)
            oForm.Freeze(False)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Builds resource query Q54 from the table name and the company database and appends the given
    ''' WHERE text. It returns True when the first field of the result is below 1 and False
    ''' otherwise. For example, a WHERE on an existing code that yields 1 returns False. Errors are
    ''' logged and then thrown again, and the recordset is released in every case.
    ''' </summary>
    Private Function Check_Row_Before_Insert(ByVal ptable As String, ByVal where As String) As Boolean

        Dim rSet As SAPbobsCOM.Recordset = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
        Dim strSQL As String

        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q54"), ptable, GlobalCompany.oCompany.CompanyDB)

            If where <> "" Then
                ' The WHERE text is used as given, so callers double apostrophes themselves, as
                ' SaveUpdateMaster does.
                strSQL &= " WHERE " & where
            End If
            rSet.DoQuery(strSQL)
            If rSet.Fields.Item(0).Value < 1 Then
                Check_Row_Before_Insert = True
            Else
                Check_Row_Before_Insert = False
            End If
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Check_Row_Before_Insert", ex)
            ' On error the exception is passed on, so SaveUpdateMaster stops and returns False.
            Check_Row_Before_Insert = False
            Throw
        Finally
            GlobalFunctions.Util_ReleaseObject(rSet)
        End Try
    End Function

    ''' <summary>
    ''' For each row with a code, it first tries an add, then checks for a duplicate, then tries an
    ''' update. Each row that is written gets flag "F", so a later save does not write it again.
    ''' Rows with any other flag combination are skipped.
    ''' </summary>
    Public Function SaveUpdateMaster() As Boolean

        Dim ManageUDO As New clsManageUDOdata
        ' The array covers indices 0 to 10, one slot per field. Every slot is overwritten before
        ' each add or update, so nothing carries over from a previous row.
        Dim stRecord(0, 10) As clsManageUDOdata.stRecordLine
        Dim sCodeSer As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CPKG")
            Dim dtMatrix As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_0")
            Matrix0 = oForm.Items.Item("mtx1").Specific

            ' Copies any unflushed cell edits into DT_0 before it is read.
            Matrix0.FlushToDataSource()

            For i As Integer = 0 To dtMatrix.Rows.Count - 1
                sCodeSer = dtMatrix.GetValue("Code", i).ToString().Trim()

                If String.IsNullOrEmpty(dtMatrix.GetValue("Code", i).ToString().Trim()) = False Then

                    ' A row is added only when its Code is absent from the table and its flag is
                    ' "A". A row flagged "A" whose Code already exists stops the save with an
                    ' error.
                    If Check_Row_Before_Insert("@VALRABEX_CPKG", """Code"" = '" & dtMatrix.GetValue("Code", i).ToString().Trim().Replace("'", "''") & "'") = True AndAlso dtMatrix.GetValue("Operation", i).ToString().Trim() = "A" Then
                        'Add
                        stRecord(0, 0).FiedName = "Code"
                        stRecord(0, 0).FieldValue = dtMatrix.GetValue("Code", i).ToString().Trim()
                        stRecord(0, 1).FiedName = "Name"
                        stRecord(0, 1).FieldValue = dtMatrix.GetValue("Name", i).ToString()
                        stRecord(0, 2).FiedName = "U_Length"
                        stRecord(0, 2).FieldValue = dtMatrix.GetValue("Length", i).ToString()
                        stRecord(0, 3).FiedName = "U_Width"
                        stRecord(0, 3).FieldValue = dtMatrix.GetValue("Width", i).ToString()
                        stRecord(0, 4).FiedName = "U_Height"
                        stRecord(0, 4).FieldValue = dtMatrix.GetValue("Height", i).ToString()
                        stRecord(0, 5).FiedName = "U_Volume"
                        stRecord(0, 5).FieldValue = dtMatrix.GetValue("Volume", i).ToString()
                        stRecord(0, 6).FiedName = "U_Comments"
                        stRecord(0, 6).FieldValue = dtMatrix.GetValue("Comments", i).ToString()
                        stRecord(0, 7).FiedName = "U_PGroup"
                        stRecord(0, 7).FieldValue = dtMatrix.GetValue("PGroup", i).ToString()
                        stRecord(0, 8).FiedName = "U_Quantity"
                        stRecord(0, 8).FieldValue = dtMatrix.GetValue("Quantity", i).ToString()
                        stRecord(0, 9).FiedName = "U_PGroup2"
                        stRecord(0, 9).FieldValue = dtMatrix.GetValue("PGroup2", i).ToString()
                        stRecord(0, 10).FiedName = "U_Quantity2"
                        stRecord(0, 10).FieldValue = dtMatrix.GetValue("Quantity2", i).ToString()

                        ManageUDO.AddUDORecordMasterData("VALRABEX_CPKG", dtMatrix.GetValue("Code", i).ToString().Trim(), stRecord)
                        dtMatrix.SetValue("Operation", i, "F")
                    End If

                    ' A flag still "A" here means the add step found the code already stored. Rows
                    ' before it have already been written and flagged "F", and they stay saved.
                    ' For example, with new C1 and an existing C2 both flagged "A", C1 is added
                    ' and C2 stops the save with a duplicate message.
                    If dtMatrix.GetValue("Operation", i).ToString().Trim() = "A" Then
                        SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & GlobalFunctions.Ftrans("duplicate") & " " & sCodeSer, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                        Matrix0.LoadFromDataSource()
                        Return False
                    End If

                    ' Updates only when the code exists and the flag is "U". A "U" row whose code
                    ' is not in the table is skipped and keeps its flag.
                    If Check_Row_Before_Insert("@VALRABEX_CPKG", """Code"" = '" & dtMatrix.GetValue("Code", i).ToString().Trim().Replace("'", "''") & "'") = False AndAlso dtMatrix.GetValue("Operation", i).ToString().Trim() = "U" Then
                        'Update
                        stRecord(0, 0).FiedName = "Code"
                        stRecord(0, 0).FieldValue = dtMatrix.GetValue("Code", i).ToString().Trim()
                        stRecord(0, 1).FiedName = "Name"
                        stRecord(0, 1).FieldValue = dtMatrix.GetValue("Name", i).ToString()
                        stRecord(0, 2).FiedName = "U_Length"
                        stRecord(0, 2).FieldValue = dtMatrix.GetValue("Length", i).ToString()
                        stRecord(0, 3).FiedName = "U_Width"
                        stRecord(0, 3).FieldValue = dtMatrix.GetValue("Width", i).ToString()
                        stRecord(0, 4).FiedName = "U_Height"
                        stRecord(0, 4).FieldValue = dtMatrix.GetValue("Height", i).ToString()
                        stRecord(0, 5).FiedName = "U_Volume"
                        stRecord(0, 5).FieldValue = dtMatrix.GetValue("Volume", i).ToString()
                        stRecord(0, 6).FiedName = "U_Comments"
                        stRecord(0, 6).FieldValue = dtMatrix.GetValue("Comments", i).ToString()
                        stRecord(0, 7).FiedName = "U_PGroup"
                        stRecord(0, 7).FieldValue = dtMatrix.GetValue("PGroup", i).ToString()
                        stRecord(0, 8).FiedName = "U_Quantity"
                        stRecord(0, 8).FieldValue = dtMatrix.GetValue("Quantity", i).ToString()
                        stRecord(0, 9).FiedName = "U_PGroup2"
                        stRecord(0, 9).FieldValue = dtMatrix.GetValue("PGroup2", i).ToString()
                        stRecord(0, 10).FiedName = "U_Quantity2"
                        stRecord(0, 10).FieldValue = dtMatrix.GetValue("Quantity2", i).ToString()

                        ManageUDO.UpdateUDORecordMasterData("VALRABEX_CPKG", dtMatrix.GetValue("Code", i).ToString().Trim(), stRecord)
                        dtMatrix.SetValue("Operation", i, "F")
                    End If
                End If
            Next

            ' Reloads the matrix so it shows the "F" flags written during this pass.
            Matrix0.LoadFromDataSource()

            Return True

        Catch ex As Exception
            ' Any exception is logged and makes the result False, which cancels the press in
            ' Event_ItemPressed.
            GlobalFunctions.Util_GenErrorLog("SaveUpdateMaster", ex)
            Return False
        End Try
    End Function

End Class
