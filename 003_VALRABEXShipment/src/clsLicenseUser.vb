' Drives the user license form: on first open it loads the screen definition, translates its
' labels, sizes the user matrix, fills the user list and a one-row header of license figures, then
' selects the first user. The header's available count is a running balance shared by the item
' handlers. A click or press on a user's flag column is checked against that balance before the
' action, and the balance is adjusted. After the action the matrix is flushed into the dtUser
' table, so the next check and the save read the new flag. Pressing item "1" writes every user's
' flag back inside one company transaction.
Imports System.Data.SqlClient
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals.GlobalCompany
Imports VALRABEX.Globals
Imports VALRABEX.Shipment.VALRABEX.GeneralObjects

''' <summary>
''' The user license screen, VALRABEX_USERLICENSE. It shows the license counts, type and end
''' date, and saves per-user license flags.
''' </summary>
Public Class clsLicenseUser

#Region "Variables"

#End Region

#Region "Form Events"

    ''' <summary>
    ''' The form is only built in the Catch path, when Forms.Item throws because no form with this
    ''' UID is open. If the form already exists, the lookup succeeds and nothing else runs, so its
    ''' current data is not reloaded.
    ''' </summary>
    Public Sub MenuEvent()

        Dim objform As SAPbouiCOM.Form

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")

        Catch ex As Exception

            Try

                Util_LoadFromXML("ShipmentUserlicense.srf")

                Try
                    ' Looks the form up again after loading the screen file. If it still cannot be
                    ' found, the method leaves quietly without translating or loading anything.
                    objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")
                Catch e As Exception
                    Exit Sub
                End Try

                Call Translate()
                Call FromatForm()

                'Initial Status load flag
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("loadingdata"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

                ' Users must be loaded before SelectFistUser, because that method only selects a
                ' row when the matrix already has rows. The header figures come from a separate
                ' data table and do not depend on the user list.
                Call LoadUsers()
                Call LoadLicensesValues()
                Call SelectFistUser()

                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("proccesscompleted"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

                ' The mode is set last, after every load has written into the form's data sources,
                ' so the new form opens in OK mode.
                objform.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE

            Catch ex_gen As Exception
                Util_GenErrorLog("MenuEvent", ex_gen)
            Finally
                objform = Nothing
            End Try

        End Try

    End Sub

    Public Sub Translate()
        Dim objform As SAPbouiCOM.Form = Nothing

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")

            objform.Freeze(True)

            objform.Title = Ftrans("appuserlicense")

            With objform.Items

                .Item("lblAvQty").Specific.Caption = Ftrans("avbllic")
                .Item("lblTotQty").Specific.Caption = Ftrans("totallic")
                .Item("lblType").Specific.Caption = Ftrans("typelic")
                .Item("lblDDate").Specific.Caption = Ftrans("duedate")

            End With

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            objform.Freeze(False)
            objform = Nothing
        End Try
    End Sub
    Private Sub FromatForm()
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objMatrix As SAPbouiCOM.Matrix

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")
            objform.Freeze(True)

            objMatrix = objform.Items.Item("grdUsers").Specific

            With objMatrix.Columns
                .Item("colusers").Width = 220
                .Item("colusers1").Width = 140
                ' Only the flag column is made editable here. This is the column the click and
                ' press handlers check against the available license balance.
                .Item("colusers1").Editable() = True
            End With

        Catch ex As Exception
            Util_GenErrorLog("FromatForm", ex)
        Finally
            objform.Freeze(False)
            objform = Nothing
            objMatrix = Nothing
        End Try
    End Sub


    Private Sub SelectFistUser()
        Dim objform As SAPbouiCOM.Form
        Dim objgrid As SAPbouiCOM.Matrix
        Dim objud As SAPbouiCOM.DataTable

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")
            objgrid = objform.Items.Item("grdUsers").Specific
            objud = objform.DataSources.DataTables.Item("dtUser")

            'Get first Row
            If objgrid.RowCount > 0 Then
                ' Matrix rows are 1-based, so row 1 is the first user. The last argument selects
                ' it alone rather than adding it to a multi-selection.
                objgrid.SelectRow(1, True, False)
            End If


        Catch ex As Exception
            Util_GenErrorLog("SelectFistUser", ex)
        Finally
            objform = Nothing
            objgrid = Nothing
            objud = Nothing
        End Try
    End Sub

    Private Sub LoadUsers()
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objud As SAPbouiCOM.DataTable
        Dim objgrid As SAPbouiCOM.Matrix
        Dim strQuery As String

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")

            'Freeze Form
            objform.Freeze(True)

            objud = objform.DataSources.DataTables.Item("dtUser")
            objgrid = objform.Items.Item("grdUsers").Specific

            ' The user list query is taken from resource Q8 as it stands. It is loaded into
            ' dtUser, and the matrix columns bound to that table are then filled from it.
            strQuery = DbRes.GetString("Q8")

            objud.ExecuteQuery(strQuery)
            objgrid.LoadFromDataSource()

        Catch ex As Exception
            Util_GenErrorLog("LoadUsers", ex)
        Finally
            objform.Freeze(False)
            objform = Nothing
            objud = Nothing
            objgrid = Nothing
        End Try
    End Sub

    Private Sub LoadLicensesValues()
        Dim objLicenses As New clsLicensesValues
        Dim objSQL As New clsSqlSetup

        Dim objform As SAPbouiCOM.Form
        Dim objud As SAPbouiCOM.DataTable
        Dim objrs As SAPbobsCOM.Recordset = Nothing

        Dim strQuery As String
        Dim DateOfBirth As DateTime

        Dim strEndDate As String

        Try

            objform = SBO_Application.Forms.Item("VALRABEX_USERLICENSE")

            objud = objform.DataSources.DataTables.Item("dtHeader")
            ' Adds the single header row, so that row 0 exists for every SetValue below, including
            ' the zero-filled branch used when no license is stored.
            objud.Rows.Add(1)

            objrs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            'Search License information
            strQuery = String.Format(DbRes.GetString("Q9"), GlobalCompany.oCompany.CompanyDB)

            ' Q9 is formatted with the current company database name. Only the first returned row
            ' is read into the license holder.
            objrs.DoQuery(strQuery)

            If objrs.RecordCount > 0 Then

                'Get Header value
                objrs.MoveFirst()

                With objLicenses

                    .License = objrs.Fields.Item("U_License").Value
                    .LicenseLength = "10"
                    .NL = objrs.Fields.Item("U_Qty").Value
                    .NLL = objrs.Fields.Item("U_QtyLgth").Value
                    .NLCK = ""
                    .FC = objrs.Fields.Item("U_FCode").Value
                    .FCL = objrs.Fields.Item("U_FCLength").Value
                    .LT = objrs.Fields.Item("U_LicType").Value
                    .Valid = objrs.Fields.Item("U_EndDate").Value

                End With

                'Aviable QTY
                strQuery = String.Format(DbRes.GetString("Q10"), GlobalCompany.oCompany.CompanyDB)
                objrs.DoQuery(strQuery)

                If objrs.RecordCount > 0 Then

                    ' Available equals the decrypted total minus USEDQTY. For example, a decrypted
                    ' total of 10 with USEDQTY 3 gives 7. When nothing is used, the decrypted
                    ' total is stored directly. If Q10 returns no rows, available is left unset.
                    If objrs.Fields.Item("USEDQTY").Value > 0 Then
                        objud.SetValue("aviable", 0, CInt(objSQL.TripleDESDecrypt(objLicenses.NL, objSQL.Get3DesKey, objSQL.Get3DesIV, objLicenses.NLL) - objrs.Fields.Item("USEDQTY").Value))
                    Else
                        objud.SetValue("aviable", 0, objSQL.TripleDESDecrypt(objLicenses.NL, objSQL.Get3DesKey, objSQL.Get3DesIV, objLicenses.NLL))
                    End If

                End If

                'Total QTY
                objud.SetValue("total", 0, objSQL.TripleDESDecrypt(objLicenses.NL, objSQL.Get3DesKey, objSQL.Get3DesIV, objLicenses.NLL))

                ' Only a decrypted and trimmed value of exactly "A" is shown as Final. Anything
                ' else shows the translated test label.
                If objSQL.TripleDESDecrypt(objLicenses.LT, objSQL.Get3DesKey, objSQL.Get3DesIV, 1).Trim = "A" Then
                    objud.SetValue("type", 0, "Final")
                Else
                    objud.SetValue("type", 0, Ftrans("test"))
                End If

                strEndDate = objSQL.TripleDESDecrypt(objLicenses.Valid, objSQL.Get3DesKey, objSQL.Get3DesIV, 8)

                ' The decrypted end date is read as eight digits: four for the year, two for the
                ' month, two for the day. A shorter or non-numeric string throws here and lands in
                ' the Catch, leaving the due date unset.
                DateOfBirth = New DateTime(strEndDate.Substring(0, 4), strEndDate.Substring(4, 2), strEndDate.Substring(6, 2))

                objud.SetValue("duedate", 0, DateOfBirth)

            Else
                ' With no license record, both counts are zero and the type column carries the
                ' translated no-license text. CheckQty and CheckQtyAviable will then refuse any
                ' attempt to grant a flag.
                With objud
                    .SetValue("aviable", 0, 0)
                    .SetValue("total", 0, 0)
                    .SetValue("type", 0, Ftrans("nolicenseload"))
                End With
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadLicensesValues", ex)
        Finally
            ' Only the recordset is released explicitly. The other references are just cleared.
            Util_ReleaseObject(objrs)
            objLicenses = Nothing
            objSQL = Nothing
            objform = Nothing
            objud = Nothing
        End Try
    End Sub

#End Region

#Region "Form Items Events"

    ''' <summary>
    ''' Routes item events by type. Only item-pressed and click are handled; every other event type
    ''' passes through untouched, with BubbleEvent unchanged.
    ''' </summary>
    Public Sub MainEvents(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    EventItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    EventItemClick(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex)
        End Try
    End Sub

    Private Sub EventItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objMatrix As SAPbouiCOM.Matrix

        Try

            objform = SBO_Application.Forms.Item(FormUID)
            objMatrix = objform.Items.Item("grdUsers").Specific

            'User Grid
            If Not pVal.BeforeAction Then

                Select Case pVal.ItemUID
                    Case "grdUsers"
                        If pVal.ColUID = "colusers1" Then
                            ' After the flag cell changes, this pushes the matrix values into
                            ' dtUser. CheckQty, CheckQtyAviable and SaveData all read the flag
                            ' from dtUser, not from the matrix.
                            objMatrix.FlushToDataSource()
                        End If
                    Case "1"
                        ' Runs on the after-action of item "1", so the save happens once the press
                        ' itself has gone through.
                        SaveData(FormUID)
                End Select

            Else

                Select Case pVal.ItemUID
                    Case "grdUsers"
                        If pVal.ColUID = "colusers1" Then
                            ' Before the press, CheckQty both validates and moves the available
                            ' balance. Setting BubbleEvent to False cancels the toggle, and the
                            ' balance stays unchanged in that case.
                            If CheckQty(FormUID, pVal) = False Then
                                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("noaviablelicenses"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                            End If
                        End If

                End Select

            End If


        Catch ex As Exception
            Util_GenErrorLog("EventItemPressed", ex)
        Finally
            objform = Nothing
            objMatrix = Nothing
        End Try
    End Sub

    Private Sub EventItemClick(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objMatrix As SAPbouiCOM.Matrix

        Try

            objform = SBO_Application.Forms.Item(FormUID)
            objMatrix = objform.Items.Item("grdUsers").Specific

            If pVal.BeforeAction Then

                Select Case pVal.ItemUID
                    Case "grdUsers"
                        If pVal.ColUID = "colusers1" Then
                            ' The click check only validates and never changes the balance. The
                            ' matching balance change happens on the item-pressed event.
                            If CheckQtyAviable(FormUID, pVal) = False Then
                                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("noaviablelicenses"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                            End If
                        End If

                End Select

            End If


        Catch ex As Exception
            Util_GenErrorLog("EventItemClick", ex)
        Finally
            objform = Nothing
            objMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row's flag before the toggle, because dtUser has not been flushed yet. A row that
    ''' was "Y" is being cleared, which returns one license to the balance. Any other value is being
    ''' granted, which takes one from the balance or refuses when none is left. For example, with
    ''' total 5 and available 2, clearing gives 3, while granting gives 1. An exception is logged
    ''' and the function still returns True.
    ''' </summary>
    Private Function CheckQty(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent) As Boolean
        Dim iRow As Integer
        Dim intAviableQty As Integer
        Dim intTotQty As Integer

        Dim objformud As SAPbouiCOM.DataTable
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objMatrix As SAPbouiCOM.Matrix

        Dim objHeader As SAPbouiCOM.DataTable

        Dim strAct As String = ""

        CheckQty = True

        Try

            objform = SBO_Application.Forms.Item(FormUID)
            objMatrix = objform.Items.Item("grdUsers").Specific
            objformud = objform.DataSources.DataTables.Item("dtUser")
            objHeader = objform.DataSources.DataTables.Item("dtHeader")

            intTotQty = CInt(objHeader.GetValue("total", 0))

            intAviableQty = CInt(objHeader.GetValue("aviable", 0))
            iRow = pVal.Row


            'Validate Add qty
            strAct = objformud.GetValue("active", iRow - 1)

            If strAct = "Y" Then

                ' Caps the balance at the total. For example, with total 5 and available 5,
                ' clearing a flag keeps the balance at 5 instead of 6.
                If intAviableQty + 1 > intTotQty Then
                    objHeader.SetValue("aviable", 0, intTotQty)
                Else
                    objHeader.SetValue("aviable", 0, intAviableQty + 1)
                End If
            Else

                If intAviableQty > 0 Then
                    objHeader.SetValue("aviable", 0, intAviableQty - 1)
                Else
                    ' With a balance of 0, a grant is refused and the balance is not touched.
                    CheckQty = False
                End If

            End If

        Catch ex As Exception
            Util_GenErrorLog("CheckQty", ex)
        Finally
            objform = Nothing
            objMatrix = Nothing
            objformud = Nothing
            objHeader = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns False only when an unflagged row is clicked while the balance is exactly 0. Clearing
    ''' an already-flagged row is always allowed, since it frees a license.
    ''' </summary>
    Private Function CheckQtyAviable(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent) As Boolean
        Dim intAviableQty As Integer

        Dim objHeader As SAPbouiCOM.DataTable
        Dim objformud As SAPbouiCOM.DataTable

        Dim objform As SAPbouiCOM.Form = Nothing
        CheckQtyAviable = True

        Dim objMatrix As SAPbouiCOM.Matrix
        Dim strAct As String = ""

        Try

            objform = SBO_Application.Forms.Item(FormUID)
            objHeader = objform.DataSources.DataTables.Item("dtHeader")

            objMatrix = objform.Items.Item("grdUsers").Specific
            objformud = objform.DataSources.DataTables.Item("dtUser")

            intAviableQty = CInt(objHeader.GetValue("aviable", 0))

            'Validate Add qty
            strAct = objformud.GetValue("active", pVal.Row - 1)

            If strAct = "Y" Then
            Else
                If intAviableQty = 0 Then
                    CheckQtyAviable = False
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("CheckQtyAviable", ex)
        Finally
            objform = Nothing
            objHeader = Nothing
        End Try

    End Function

#End Region

#Region "SaveData"

    ''' <summary>
    ''' Resource Q12 runs first, followed by one Q11 statement per user row, all inside one company
    ''' transaction. Any exception rolls back every statement run so far.
    ''' </summary>
    Private Sub SaveData(ByVal strFormUID As String)

        Dim strQueryUP As String = ""

        Dim objrs As SAPbobsCOM.Recordset = Nothing
        Dim objform As SAPbouiCOM.Form = Nothing
        Dim objudU As SAPbouiCOM.DataTable = Nothing
        Dim objmatrix As SAPbouiCOM.Matrix

        Dim i As Integer
        Dim strQuery As String = ""
        Dim strSql As String

        Try

            objform = SBO_Application.Forms.Item(strFormUID)

            objudU = objform.DataSources.DataTables.Item("dtUser")
            objmatrix = objform.Items.Item("grdUsers").Specific

            'Get Update Qantity
            strQuery = String.Format(DbRes.GetString("Q12"), GlobalCompany.oCompany.CompanyDB)

            objrs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            oCompany.StartTransaction()

            objrs.DoQuery(strQuery)

            'Update User Table
            For i = 0 To objudU.Rows.Count - 1

                strSql = DbRes.GetString("Q11")

                ' Q11 receives the 1-based row number three times, then the user code and the
                ' active flag. The user code is read from the first matrix column at row i + 1,
                ' because matrix cells are 1-based. Single quotes in it are doubled so the value
                ' cannot end the SQL string literal early. The active flag is read from dtUser at
                ' 0-based row i, and the company database name is passed last.
                strQueryUP = String.Format(strSql, i + 1, i + 1, i + 1, CStr(objmatrix.Columns.Item(0).Cells.Item(i + 1).Specific.String).Replace("'", "''"),
                                                            objudU.GetValue("active", i), GlobalCompany.oCompany.CompanyDB)

                objrs.DoQuery(strQueryUP)

            Next


            ' Commits only if the transaction is still open. The Catch path uses the same check
            ' before rolling back.
            If oCompany.InTransaction = True Then oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_Commit)


        Catch ex As Exception
            Util_GenErrorLog("SaveData", ex)
            If oCompany.InTransaction = True Then oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)
        Finally
            Util_ReleaseObject(objrs)
            objform = Nothing
            objudU = Nothing
            objmatrix = Nothing
        End Try

    End Sub

#End Region

End Class
