' Lets the user create an ODBC data source from an SAP Business One form whose unique ID is
' VALRABEX_ODBCMANAGER. The menu handler loads the form from OdbcManager.srf when it is not
' already open, then sets its captions, seeds the DT_Header data table and fills the driver combo.
' Item events are routed through Main_Events to Event_ItemPressed. When btnCreate is pressed, the
' four fields in row 0 of DT_Header are checked, then passed with the company database name to
' ODBCManager.CreateDSN, and the outcome is shown on the status bar.
Imports VALRABEX.Globals.GlobalCompany
Imports VALRABEX.Globals
Imports SAPbobsCOM
Imports SAPbouiCOM.Framework
Imports SAPbouiCOM.Framework.Application

Public Class clsOdbcManager

    Public Sub MenuEvent_OdbcManager(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Try
            ' Work is done only in the after-action pass, so the menu click has already been
            ' processed by the application.
            If pVal.BeforeAction Then Exit Sub


            ' Translate and FormatForm run only for a freshly loaded form. Reopening an existing
            ' form just shows it again and keeps any values already entered.
            If Not GlobalFunctions.ExistForm("VALRABEX_ODBCMANAGER") Then '  Sólo crear formularios no activos
                Call GlobalFunctions.Util_LoadFromXML("OdbcManager.srf")
                Translate()
                FormatForm()
            End If


            SBO_Application.Forms.Item("VALRABEX_ODBCMANAGER").Visible = True

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("MenuEvent_OdbcManager", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the form title and the label captions from Ftrans keys. Rendering is frozen while the
    ''' captions change and released in the Finally block. The Driver label is fixed text and is not
    ''' translated.
    ''' </summary>
    Private Sub Translate()
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            Try
                oForm = SBO_Application.Forms.Item("VALRABEX_ODBCMANAGER")
                oForm.Freeze(True)
                oForm.Title = GlobalFunctions.Ftrans("odbcmanager")

                With oForm.Items
                    .Item("lblServer").Specific.Caption = GlobalFunctions.Ftrans("servername")
                    .Item("lblDsn").Specific.Caption = GlobalFunctions.Ftrans("dsnname")
                    .Item("lblDesc").Specific.Caption = GlobalFunctions.Ftrans("description")
                    .Item("lblDriver").Specific.Caption = "Driver"

                End With

            Catch ex As Exception
                GlobalFunctions.Util_GenErrorLog("Translate", ex)
            End Try
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form data. Row 0 of DT_Header is the single record that ValidateForm and
    ''' Event_ItemPressed read. The combo's values become the driver name that is passed to
    ''' CreateDSN.
    ''' </summary>
    Private Sub FormatForm()
        Dim clsSqlSetup As New clsSqlSetup
        Dim oForm As SAPbouiCOM.Form
        Dim oCombo As SAPbouiCOM.ComboBox
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_ODBCMANAGER")

            With oForm.DataSources.DataTables
                ' The row must be added before SetValue writes to index 0, because a new data
                ' table has no rows.
                .Item("DT_Header").Rows.Add()
                ' The DSN name field starts with the value returned by clsSqlSetup.GetHANAODBC,
                ' and the user can still edit it.
                .Item("DT_Header").SetValue("dsnname", 0, clsSqlSetup.GetHANAODBC)
            End With
            clsSqlSetup = Nothing

            ' Each pair is a driver key (the stored value) and its display text. Two HANA keys
            ' share the same label, so the user sees duplicate entries.
            oCombo = oForm.Items.Item("cboDriver").Specific
            With oCombo.ValidValues
                .Add("B1CRHPROXY", "ODBC for HANA")
                .Add("HDBODBC", "ODBC for HANA")
                .Add("B1CRHPROXY32", "ODBC for HANA 32-Bits")
                .Add("HDBODBC32", "ODBC for HANA 32-bits")
                .Add("SQL Server Native Client 10.0", "ODBC for SQL2008")
                .Add("SQL Server Native Client 11.0", "ODBC for SQL2012")
            End With

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("FormatForm", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checks, in order, server, dsnname, desc and driver in row 0. Each value is trimmed, so text
    ''' made only of spaces counts as empty. The first empty field stops the check and shows an
    ''' error naming that field. On each early Exit Function the function result was never assigned,
    ''' so it returns its default of False. Only when all four fields are filled is True assigned.
    ''' For example, if server is "  ", the user sees a server-name error and the result is False.
    ''' </summary>
    Public Function ValidateForm(ByVal oDT As SAPbouiCOM.DataTable) As Boolean
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim myValue As String
        Dim myResultValue As Boolean = True
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_ODBCMANAGER")
            myValue = oDT.GetValue("server", 0)
            If String.IsNullOrEmpty(myValue.Trim) Then
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("entervalue") & Ftrans("servername"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                myResultValue = False
                Exit Function
            End If

            myValue = oDT.GetValue("dsnname", 0)
            If String.IsNullOrEmpty(myValue.Trim) Then
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("entervalue") & Ftrans("dsnname"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                myResultValue = False
                Exit Function
            End If
            myValue = oDT.GetValue("desc", 0)
            If String.IsNullOrEmpty(myValue.Trim) Then
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("entervalue") & Ftrans("description"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                myResultValue = False
                Exit Function
            End If
            myValue = oDT.GetValue("driver", 0)
            If String.IsNullOrEmpty(myValue.Trim) Then
                ' The driver is chosen from the combo, so the message uses the selectvalue key
                ' instead of entervalue.
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("selectvalue") & "Driver", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                myResultValue = False
                Exit Function
            End If
            ValidateForm = myResultValue

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ValidateForm", ex)
            ValidateForm = False
        Finally
            oForm = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Only item-pressed events are handled here. All other event types pass through untouched.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Main_Events", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Everything runs in the before-action pass. Setting BubbleEvent to False there cancels the
    ''' press, so a failed validation or a failed DSN creation stops the event.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oDT As SAPbouiCOM.DataTable = Nothing
        Dim myErrorValue As String = String.Empty
        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            If pVal.BeforeAction Then

                Select Case pVal.ItemUID
                    Case "btnCreate"

                        oDT = oForm.DataSources.DataTables.Item("DT_Header")
                        If Not ValidateForm(oDT) Then
                            BubbleEvent = False
                            Exit Sub
                        Else
                            ' CreateDSN returns error text, and an empty or whitespace result
                            ' means success. The arguments are the DSN name, server, description,
                            ' driver key and the connected company's database, in that order.
                            myErrorValue = ODBCManager.CreateDSN(oDT.GetValue("dsnname", 0).ToString.Trim, _
                                                                        oDT.GetValue("server", 0).ToString.Trim, _
                                                                        oDT.GetValue("desc", 0).ToString.Trim, _
                                                                        oDT.GetValue("driver", 0).ToString.Trim, _
                                                                        oCompany.CompanyDB)
                            If String.IsNullOrEmpty(myErrorValue.Trim) Then
                                SBO_Application.StatusBar.SetText("Shipment - ODBC Was Created Successfully", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                            Else
                                SBO_Application.StatusBar.SetText("Shipment - " & myErrorValue, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                            End If
                        End If

                End Select

            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub

End Class
