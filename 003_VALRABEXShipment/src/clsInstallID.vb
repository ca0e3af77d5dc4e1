' Shows a form that displays the SAP Business One installation ID. The menu handler reuses the
' form if it is already open, or loads it from its layout file, translates its captions and adds
' one row to its data table. Pressing the get button then writes the company's installation ID
' into row 0 of that table. Item events reach Event_ItemPressed through Main_Events, which handles
' only item presses.
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals

Public Class clsInstallID

    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)

        ' Only the after-action phase of the menu click opens the form.
        If pVal.BeforeAction = True Then Exit Sub

        Dim oForm As SAPbouiCOM.Form

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_INSTALLID")
            oForm.Visible = True
        Catch
            ' Forms.Item throws when the form is not open, so this catch path loads the form from
            ' its layout file.
            Try
                Util_LoadFromXML("addonlicense.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_INSTALLID")
                    Translate()
                    oForm.Visible = True
                Catch ex As Exception
                    ' If the form still cannot be found after loading, the handler exits without
                    ' logging and no row is added.
                    Exit Sub
                End Try
                ' This row is the row 0 that the get button fills, and it is added only when the
                ' form is freshly loaded.
                oForm.DataSources.DataTables.Item("dt").Rows.Add()
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex)
            End Try
        Finally
            oForm = Nothing
        End Try

    End Sub

    Private Sub Translate()

        Dim oform As SAPbouiCOM.Form = Nothing

        Try

            oform = SBO_Application.Forms.Item("VALRABEX_INSTALLID")
            oform.Freeze(True)

            oform.Title = Ftrans("getinstallationid")
            oform.Items.Item("lblid").Specific.Caption = Ftrans("installationid")
            oform.Items.Item("btnget").Specific.Caption = Ftrans("get")

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            oform.Freeze(False)
            oform = Nothing
        End Try

    End Sub

    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex)
        End Try
    End Sub

    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim oform As SAPbouiCOM.Form = Nothing

        Try

            If pVal.BeforeAction = False Then

            Else
                oform = SBO_Application.Forms.Item("VALRABEX_INSTALLID")
                Select Case pVal.ItemUID
                    Case "btnget"
                        ' This runs in the before-action phase of the press and writes into row 0,
                        ' relying on the row MenuEvent added on load.
                        oform.DataSources.DataTables.Item("dt").SetValue("id", 0, SBO_Application.Company.InstallationId)
                End Select
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            oform = Nothing
        End Try

    End Sub

End Class
