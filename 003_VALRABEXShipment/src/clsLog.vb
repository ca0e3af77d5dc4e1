' Shows the add-on's shipment log in a matrix. The menu handler reuses the form if it is already
' open, or loads it from its layout file, translates its captions and fills the matrix. The
' refresh and clear buttons act after the press completes. Log_Load runs a resource query against
' the company database and replaces each row's status code with an icon path and display text. It
' then binds the matrix columns to the data table by column position and reloads the matrix.
' Log_Clear asks for confirmation, runs the clearing query and reloads.
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals

Public Class clsLog

    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)

        If pVal.BeforeAction = True Then Exit Sub

        Dim oForm As SAPbouiCOM.Form

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_LOG")
            oForm.Visible = True
        Catch
            ' This path is reached when the form is not open. If the form cannot be found after
            ' loading, the handler exits before the log is filled.
            Try
                Util_LoadFromXML("log.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_LOG")
                    Translate()
                    oForm.Visible = True
                Catch ex As Exception
                    Exit Sub
                End Try
                Log_Load()
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex)
            End Try
        Finally
            oForm = Nothing
        End Try


    End Sub

    Private Sub Translate()

        Dim oform As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix

        Try

            oform = SBO_Application.Forms.Item("VALRABEX_LOG")
            oform.Freeze(True)

            oform.Title = Ftrans("Shipmentlog")

            oMatrix = CType(oform.Items.Item("matlog").Specific, SAPbouiCOM.Matrix)
            With oMatrix.Columns
                .Item("icon").TitleObject.Caption = Ftrans("icon")
                .Item("type").TitleObject.Caption = Ftrans("type")
                .Item("date").TitleObject.Caption = Ftrans("date")
                .Item("module").TitleObject.Caption = Ftrans("module")
                .Item("desc").TitleObject.Caption = Ftrans("description")
                .Item("user").TitleObject.Caption = Ftrans("user")
            End With

            With oform.Items
                .Item("btn_clear").Specific.Caption = Ftrans("clearlog")
                .Item("btn_refrsh").Specific.Caption = Ftrans("refresh")
            End With

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            oform.Freeze(False)
            oMatrix = Nothing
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
        Dim oform As SAPbouiCOM.Form

        Try
            ' The buttons act only after the press has been processed, so both the refresh and the
            ' clear action run in the after-action phase.
            If pVal.BeforeAction = False Then
                oform = SBO_Application.Forms.Item(FormUID)
                Select Case pVal.ItemUID
                    Case "btn_refrsh"
                        Log_Load()
                    Case "btn_clear"
                        Log_Clear()
                End Select
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        End Try
    End Sub

    Private Sub Log_Load()

        Dim oForm As SAPbouiCOM.Form
        Dim oData As SAPbouiCOM.DataTable
        Dim oColumns As SAPbouiCOM.Columns

        Dim i As Integer
        Dim query As String

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_LOG")
            oData = oForm.DataSources.DataTables.Item("dbLog")

            ' Q302 is a resource query whose placeholder receives the company database name.
            query = String.Format(DbRes.GetString("Q302"), oCompany.CompanyDB)
            oData.ExecuteQuery(query)

            ' Column 2 holds the raw status code, and column 1 receives the matching icon path. A
            ' status other than error, ok or inf is left as it is and gets no icon.
            For i = 0 To oData.Rows.Count - 1
                Select Case oData.GetValue(oData.Columns.Item(2).Name, i)
                    Case "error"
                        oData.SetValue(oData.Columns.Item(1).Name, i, My.Application.Info.DirectoryPath & "\fail.bmp")
                        oData.SetValue(oData.Columns.Item(2).Name, i, Ftrans("error"))
                    Case "ok"
                        oData.SetValue(oData.Columns.Item(1).Name, i, My.Application.Info.DirectoryPath & "\ok.bmp")
                        ' Ok is shown untranslated, unlike the other two statuses.
                        oData.SetValue(oData.Columns.Item(2).Name, i, "Ok")
                    Case "inf"
                        oData.SetValue(oData.Columns.Item(1).Name, i, My.Application.Info.DirectoryPath & "\inf.bmp")
                        oData.SetValue(oData.Columns.Item(2).Name, i, Ftrans("inf"))
                End Select
            Next

            oColumns = oForm.Items.Item("matlog").Specific.Columns
            With oColumns
                ' Binding is by position, so the query must return at least eight columns in this
                ' order: row number, icon, type, date, module, description, user and stack. The
                ' stack column is bound here but Translate gives it no caption.
                .Item("#").DataBind.Bind(oData.UniqueID, oData.Columns.Item(0).Name)
                .Item("icon").DataBind.Bind(oData.UniqueID, oData.Columns.Item(1).Name)
                .Item("type").DataBind.Bind(oData.UniqueID, oData.Columns.Item(2).Name)
                .Item("date").DataBind.Bind(oData.UniqueID, oData.Columns.Item(3).Name)
                .Item("module").DataBind.Bind(oData.UniqueID, oData.Columns.Item(4).Name)
                .Item("desc").DataBind.Bind(oData.UniqueID, oData.Columns.Item(5).Name)
                .Item("user").DataBind.Bind(oData.UniqueID, oData.Columns.Item(6).Name)
                .Item("stack").DataBind.Bind(oData.UniqueID, oData.Columns.Item(7).Name)
            End With

            ' The matrix copies data only when this call runs, so the status rewrites above appear
            ' only after it.
            oForm.Items.Item("matlog").Specific.LoadFromDataSource()

        Catch ex As Exception
            Util_GenErrorLog("Log_Load", ex)
        Finally
            oForm = Nothing
            oData = Nothing
            oColumns = Nothing
        End Try

    End Sub

    Private Sub Log_Clear()

        Dim query As String
        Dim Anws As Integer
        Try

            ' Button 1 is the yes option, so only an answer of 1 clears the log.
            Anws = SBO_Application.MessageBox(Ftrans("clearlog?"), 1, Ftrans("yes"), Ftrans("no") _
                                              )

            If Anws = 1 Then

                query = String.Format(DbRes.GetString("Q303"), oCompany.CompanyDB)
                ExecuteQuery(query, Nothing)

                ' Reloading shows the emptied log without the user pressing refresh.
                Log_Load()
            End If

        Catch ex As Exception
            Util_GenErrorLog("Log_Clear", ex)
        End Try

    End Sub

End Class
