' Shows a list form of activities for one product code and, when an item in its matrix is pressed,
' carries that row's activity number into another form to search for it. ShowActivities reuses the
' form "VALRABEX_ACTLIST" if it is open, or loads it from activitieslist.srf. It then calls
' Translate to set the title and column captions, and LoadActivities to fill the matrix through
' data table "dt1". MainEvents must be fed this form's item events, and the press handler relies
' on "dt1" holding its rows in the same order the matrix shows them.
Imports VALRABEX.Globals
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports SAPbouiCOM.Framework.Application

Public Class ClsContainerActivity

    Sub ShowActivities(ByVal strProductCode As String)
        Dim oForm As SAPbouiCOM.Form

        Try
            ' Forms.Item throws when the list form is not open, so an open form is reloaded for
            ' the given product and made visible, and otherwise the catch below loads it.
            oForm = SBO_Application.Forms.Item("VALRABEX_ACTLIST")
            Translate(strProductCode) : LoadActivities(strProductCode)
            oForm.Visible = True
        Catch ex As Exception
            Try
                ' Reached only when the form was not open; if the form still cannot be found after
                ' loading the XML, the method leaves without logging anything.
                Util_LoadFromXML("activitieslist.srf") : Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_ACTLIST") : Translate(strProductCode)
                Catch ex1 As Exception : Exit Sub : End Try
                LoadActivities(strProductCode) : oForm.Visible = True
            Catch exx As Exception
                Util_GenErrorLog("ShowActivities", exx)
            End Try
        Finally
            oForm = Nothing
        End Try
    End Sub

    Private Sub Translate(ByVal strProductCode As String)
        Dim oForm As SAPbouiCOM.Form = Nothing

        Dim oColumns As SAPbouiCOM.Columns
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            ' Freezing stops the form from redrawing after each caption change; the Finally block
            ' unfreezes it.
            oForm = SBO_Application.Forms.Item("VALRABEX_ACTLIST") : oForm.Freeze(True)
            ' The product code is trimmed, so a padded code such as "P100  " shows in the title as
            ' "(P100)".
            oForm.Title = Ftrans("activitieslist") & " (" & strProductCode.Trim & ")"

            oMatrix = CType(oForm.Items.Item("mtxAct").Specific, SAPbouiCOM.Matrix)
            oColumns = oMatrix.Columns
            oColumns.Item("col1").TitleObject.Caption = Ftrans("activitinro")
            oColumns.Item("col2").TitleObject.Caption = Ftrans("type")
            oColumns.Item("col3").TitleObject.Caption = "Container No"
            oColumns.Item("col4").TitleObject.Caption = Ftrans("remarks")
            oColumns = Nothing

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            oForm.Freeze(False) : oForm = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    Private Sub LoadActivities(ByVal strProductCode As String)
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDataTable As SAPbouiCOM.DataTable
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_ACTLIST")
            oMatrix = CType(oForm.Items.Item("mtxAct").Specific, SAPbouiCOM.Matrix)
            oDataTable = oForm.DataSources.DataTables.Item("dt1")
            ' Single quotes in the product code are doubled so it stays inside the SQL string
            ' literal, so O'Neil becomes O''Neil; the company database name is passed as the
            ' second format argument.
            oDataTable.ExecuteQuery(String.Format(DbRes.GetString("Q413"), strProductCode.Trim.Replace("'", "''"), oCompany.CompanyDB))
            ' After the query replaces the rows of "dt1", the matrix is refilled from its data
            ' sources.
            oMatrix.LoadFromDataSource()
        Catch ex As Exception
            Util_GenErrorLog("LoadActivities", ex)
        Finally
            oForm = Nothing : oDataTable = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    Sub MainEvents(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            ' Only item-pressed events are handled; all other event types pass through unchanged.
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    EventItemPressedActivitie(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("MainEvents", ex)
        End Try
    End Sub

    Private Sub EventItemPressedActivitie(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim activitynr As String = ""
        Try
            If pVal.BeforeAction = True Then
                ' Cancelling before the action stops the default press handling; the after-action
                ' pass does nothing.
                BubbleEvent = False
                oForm = SBO_Application.Forms.Item("VALRABEX_ACTLIST")
                oDataTable = oForm.DataSources.DataTables.Item("dt1")
                ' Matrix rows count from 1 and data table rows from 0, so pressing row 3 reads row
                ' 2 of "dt1".
                activitynr = oDataTable.GetValue("col1", pVal.Row - 1).ToString.Trim
                SBO_Application.ActivateMenuItem("2563")
                ' The form opened by the menu item becomes the active form and is used from here
                ' on; the list form is no longer referenced.
                oForm = SBO_Application.Forms.ActiveForm()
                oForm.Freeze(True)
                ' In find mode, writing the number into item "5" and clicking item "1" runs the
                ' search for that activity.
                oForm.Mode = BoFormMode.fm_FIND_MODE
                oForm.Items.Item("5").Specific.String = activitynr
                oForm.Items.Item("1").Click(BoCellClickType.ct_Regular)
            End If
        Catch ex As Exception
            Util_GenErrorLog("EventItemPressedActivitie", ex)
        Finally
            ' Checked for Nothing because an exception raised before a form was fetched leaves
            ' oForm unset.
            If oForm IsNot Nothing Then oForm.Freeze(False)
            oForm = Nothing
            oDataTable = Nothing
        End Try
    End Sub

End Class
