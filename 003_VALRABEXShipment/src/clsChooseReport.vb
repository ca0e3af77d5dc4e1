' Shows one modal report-picker form, fills its matrix with the reports a database query returns
' for the calling menu form, and on item 1 passes the chosen report code and name/value parameters
' to clsCryRepPrinting. Each MenuEvent overload either reshows the open form with the fixed UID or
' loads it from choosereport.srf, makes it modal, calls LoadReports, sets the title and copies the
' caller's SortedList entries into the dt_params (and optionally dt_dparams) data tables. Those
' data tables carry the parameters from opening the form to Event_ItemPressed, which reads them
' back into new SortedLists. Main_Events routes item presses there and clears the modal state when
' the form closes.
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application

Public Class clsChooseReport

#Region "Declarations"
    Private gForm As SAPbouiCOM.Form
#End Region

    ''' <summary>
    ''' Forms.Item throws when no form has this UID, so the outer Catch is the path that builds the
    ''' form. When the form is already open it is only made visible, and its title, report list and
    ''' parameters stay as the earlier call left them.
    ''' </summary>
    Public Sub MenuEvent(ByVal pMenuFormID As String, ByVal pTitle As String, ByVal pParams As SortedList)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
            oForm.Visible = True
        Catch
            Try
                Util_LoadFromXML("choosereport.srf")
                ' If the form still cannot be found after the XML load, the method returns without
                ' logging anything.
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
                Catch ex As Exception
                    Exit Sub
                End Try
                SetModal("VALRABEX_CHOOSEREPORT")
                LoadReports("VALRABEX_CHOOSEREPORT", pMenuFormID)
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                oForm.Items.Item("tbx_title").Specific.Value = pTitle
                Dim oDt As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("dt_params")
                Dim v As Integer
                Dim oKeys, oValues As IList
                oKeys = pParams.GetKeyList
                oValues = pParams.GetValueList
                ' GetKeyList and GetValueList are index-aligned and in sorted key order, so the
                ' rows appear sorted by name. An empty list adds no rows (the loop runs 0 To -1),
                ' and a Nothing list or value throws and is logged below.
                For v = 0 To pParams.Count - 1
                    oDt.Rows.Add()
                    ' Rows.Count - 1 is the row just added: after the third Add, Rows.Count is 3
                    ' and the name goes into row 2.
                    oDt.SetValue("name", oDt.Rows.Count - 1, oKeys(v).ToString)
                    oDt.SetValue("value", oDt.Rows.Count - 1, oValues(v).ToString)
                Next
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex)
            End Try
        Finally
            ' Finally also runs when the inner Exit Sub leaves early.
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the first overload, plus a second list copied into dt_dparams. Whether that
    ''' table has rows later decides which LoadReport overload Event_ItemPressed calls.
    ''' </summary>
    Public Sub MenuEvent(ByVal pMenuFormID As String, ByVal pTitle As String, ByVal pParams As SortedList, ByVal pDParams As SortedList)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
            oForm.Visible = True
        Catch
            Try
                Util_LoadFromXML("choosereport.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
                Catch ex As Exception
                    Exit Sub
                End Try
                SetModal("VALRABEX_CHOOSEREPORT")
                LoadReports("VALRABEX_CHOOSEREPORT", pMenuFormID)
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                oForm.Items.Item("tbx_title").Specific.Value = pTitle
                Dim oDtParams As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("dt_params")
                Dim oDtDParams As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("dt_dparams")
                Dim v As Integer
                Dim oKeys, oValues, oDkeys, oDValues As IList
                oKeys = pParams.GetKeyList
                oValues = pParams.GetValueList
                oDkeys = pDParams.GetKeyList
                oDValues = pDParams.GetValueList
                For v = 0 To pParams.Count - 1
                    oDtParams.Rows.Add()
                    oDtParams.SetValue("name", oDtParams.Rows.Count - 1, oKeys(v).ToString)
                    oDtParams.SetValue("value", oDtParams.Rows.Count - 1, oValues(v).ToString)
                Next
                ' A Nothing pDParams throws here after dt_params is already filled; the exception
                ' is logged and the form stays open with the rows added so far.
                For v = 0 To pDParams.Count - 1
                    oDtDParams.Rows.Add()
                    oDtDParams.SetValue("name", oDtDParams.Rows.Count - 1, oDkeys(v).ToString)
                    oDtDParams.SetValue("value", oDtDParams.Rows.Count - 1, oDValues(v).ToString)
                Next
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex)
            End Try
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Differs from the first overload only by passing pName to the three-argument LoadReports.
    ''' </summary>
    Public Sub MenuEvent(ByVal pMenuFormID As String, ByVal pTitle As String, ByVal pName As String, ByVal pParams As SortedList)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
            oForm.Visible = True
        Catch
            Try
                Util_LoadFromXML("choosereport.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_CHOOSEREPORT")
                Catch ex As Exception
                    Exit Sub
                End Try
                SetModal("VALRABEX_CHOOSEREPORT")
                LoadReports("VALRABEX_CHOOSEREPORT", pMenuFormID, pName)
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                oForm.Items.Item("tbx_title").Specific.Value = pTitle
                Dim oDt As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("dt_params")
                Dim v As Integer
                Dim oKeys, oValues As IList
                oKeys = pParams.GetKeyList
                oValues = pParams.GetValueList
                For v = 0 To pParams.Count - 1
                    oDt.Rows.Add()
                    oDt.SetValue("name", oDt.Rows.Count - 1, oKeys(v).ToString)
                    oDt.SetValue("value", oDt.Rows.Count - 1, oValues(v).ToString)
                Next
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex)
            End Try
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs resource query Q1035, filled with the menu form ID twice, pName and the company
    ''' database name, and appends one data table row per result row. The rows are then pushed into
    ''' the matrix. Rows are appended, not replaced, so a second call on the same form would
    ''' duplicate the list.
    ''' </summary>
    Public Sub LoadReports(ByVal FormUID As String, ByVal pMenuFormID As String, ByVal pName As String)
        Dim sQuery As String
        Dim oForm As SAPbouiCOM.Form
        Dim oDt As SAPbouiCOM.DataTable
        Dim oReports As Object = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oDt = oForm.DataSources.DataTables.Item("dt")
            oMatrix = oForm.Items.Item("matrix").Specific
            ' SqlText doubles apostrophes before the values are placed into the query text, e.g. a
            ' menu ID of O'Brien becomes O''Brien.
            sQuery = String.Format(DbRes.GetString("Q1035"), SqlText(pMenuFormID), SqlText(pMenuFormID), SqlText(pName), GlobalCompany.oCompany.CompanyDB)
            oReports = GetQuery(sQuery)

            Do While oReports.Read
                oDt.Rows.Add()
                oDt.SetValue("code", oDt.Rows.Count - 1, oReports.Item("Code"))
                oDt.SetValue("rep", oDt.Rows.Count - 1, oReports.Item("Name"))
                ' Only the exact value "Y" is labeled a shipment report; anything else, including
                ' an empty value, is shown as a user report.
                If oReports.Item("U_ShipmentRep") = "Y" Then
                    oDt.SetValue("type", oDt.Rows.Count - 1, "Shipment Report")
                Else
                    oDt.SetValue("type", oDt.Rows.Count - 1, "User Report")
                End If
            Loop
            oReports.Close()
            oMatrix.LoadFromDataSource()

        Catch ex As Exception
            Util_GenErrorLog("LoadReports", ex)
        Finally
            oForm = Nothing
            oDt = Nothing
            ' Closes the reader when an exception interrupts the loop before the Close above is
            ' reached.
            If oReports IsNot Nothing Then oReports.Close()
            oReports = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as the three-argument overload but uses query Q1036, which receives no report name.
    ''' </summary>
    Public Sub LoadReports(ByVal FormUID As String, ByVal pMenuFormID As String)
        Dim sQuery As String
        Dim oForm As SAPbouiCOM.Form
        Dim oDt As SAPbouiCOM.DataTable
        Dim oReports As Object = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oDt = oForm.DataSources.DataTables.Item("dt")
            oMatrix = oForm.Items.Item("matrix").Specific
            sQuery = String.Format(DbRes.GetString("Q1036"), SqlText(pMenuFormID), SqlText(pMenuFormID), GlobalCompany.oCompany.CompanyDB)
            oReports = GetQuery(sQuery)

            Do While oReports.Read
                oDt.Rows.Add()
                oDt.SetValue("code", oDt.Rows.Count - 1, oReports.Item("Code"))
                oDt.SetValue("rep", oDt.Rows.Count - 1, oReports.Item("Name"))
                If oReports.Item("U_ShipmentRep") = "Y" Then
                    oDt.SetValue("type", oDt.Rows.Count - 1, "Shipment Report")
                Else
                    oDt.SetValue("type", oDt.Rows.Count - 1, "User Report")
                End If
            Loop
            oReports.Close()
            oMatrix.LoadFromDataSource()

        Catch ex As Exception
            Util_GenErrorLog("LoadReports", ex)
        Finally
            oForm = Nothing
            oDt = Nothing
            If oReports IsNot Nothing Then oReports.Close()
            oReports = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only item-pressed and form-close events are handled; every other event type passes through
    ''' unchanged.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            If pVal.EventType = SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED Then
                Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End If
            If pVal.EventType = SAPbouiCOM.BoEventTypes.et_FORM_CLOSE Then
                ClearModal()
            End If
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Item 1 gathers dt_params into oSParams, opens the report printer with the title text and
    ''' loads the report whose code is in the selected matrix row. If dt_dparams has rows, they are
    ''' passed as a second list. Clicking a matrix row selects it.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oCrystal As New clsCryRepPrinting
        Dim oForm As SAPbouiCOM.Form
        Dim oDt, oDtDParams, oDtParams As SAPbouiCOM.DataTable
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim iSelectedRow As Integer
        Dim oSParams As New SortedList
        Dim v2 As Integer
        Dim oSDparams As New SortedList
        Dim crreport As String
        Dim query As String
        Dim crrepname As String
        Dim crrepreport As String
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oDt = oForm.DataSources.DataTables.Item("dt")
            oDtParams = oForm.DataSources.DataTables.Item("dt_params")
            oDtDParams = oForm.DataSources.DataTables.Item("dt_dparams")
            Select Case pVal.ItemUID
                Case "1"
                    oMatrix = oForm.Items.Item("matrix").Specific
                    ' Matrix rows are 1-based and a value below 1 means no row is selected.
                    ' Data table rows are 0-based, so matrix row 3 is data table row 2 (iSelectedRow -
                    ' 1).
                    iSelectedRow = oMatrix.GetNextSelectedRow
                    If iSelectedRow < 1 Then
                        Exit Sub
                    End If
                    ' SortedList.Add throws ArgumentException on a duplicate key; the names come
                    ' from a SortedList, so they are distinct unless a caller already supplied
                    ' "database".
                    For v2 = 0 To oDtParams.Rows.Count - 1
                        oSParams.Add(oDtParams.GetValue("name", v2), oDtParams.GetValue("value", v2))
                    Next
                    crreport = oForm.Items.Item("tbx_title").Specific.Value
                    oCrystal.OpenCrystal(crreport)

                    'This is an ugly fix but in the meantime is necessary
                    Dim sCode As String = oDt.GetValue("code", iSelectedRow - 1)
                    If GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_HANADB Then

                        ' Both lookups are keyed by the selected report code and return the first
                        ' column of the first row.
                        query = String.Format(DbRes.GetString("getcrsetupmenuid"), SqlText(sCode))
                        crrepname = GetScalar(query, Nothing)

                        query = String.Format(DbRes.GetString("getcrsetupreport"), SqlText(sCode))
                        crrepreport = GetScalar(query, Nothing)

                        ' Only these two report files under this menu ID get the extra "database"
                        ' parameter, set to the current company database name. If dt_params
                        ' already held that key, Add throws and the report is not loaded.
                        If (crrepname = "VALRABEX_REPINVSTATUS" And (crrepreport = "InventoryStatus_Bin_N.rpt" Or crrepreport = "InventoryStatus_Bin_N_esp.rpt")) Then

                            oSParams.Add("database", GlobalCompany.oCompany.CompanyDB)

                        End If

                    End If
                    ' The two LoadReport overloads are chosen by whether dt_dparams has rows, not
                    ' by which MenuEvent overload opened the form.
                    If oDtDParams.Rows.Count > 0 Then
                        For v2 = 0 To oDtDParams.Rows.Count - 1
                            oSDparams.Add(oDtDParams.GetValue("name", v2), oDtDParams.GetValue("value", v2))
                        Next
                        oCrystal.LoadReport(oDt.GetValue("code", iSelectedRow - 1), oSParams, oSDparams)
                    Else
                        oCrystal.LoadReport(oDt.GetValue("code", iSelectedRow - 1), oSParams)
                    End If
                    oCrystal = Nothing
                Case "matrix"
                    ' Row 0 or less is not a data row, so no row is selected. SelectRow with False
                    ' replaces the current selection rather than adding to it.
                    If pVal.Row > 0 Then
                        Try
                            oMatrix = oForm.Items.Item("matrix").Specific
                            oMatrix.SelectRow(pVal.Row, True, False)
                        Catch
                        End Try
                    End If
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            oForm = Nothing
            oMatrix = Nothing
            oDt = Nothing
            Util_ReleaseObject(oCrystal)
            oDtParams = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Doubles each apostrophe so the value can sit inside a quoted SQL literal, e.g. it's becomes
    ''' it''s. Nothing is returned as Nothing, which String.Format writes as an empty string.
    ''' </summary>
    Private Function SqlText(ByVal pValue As String) As String
        If pValue Is Nothing Then
            Return Nothing
        End If
        Return pValue.Replace("'", "''")
    End Function

End Class
