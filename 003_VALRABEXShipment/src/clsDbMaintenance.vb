' Runs a maintenance window that shows the application and database versions and, on confirmed
' button presses, updates the database schema, strips spaces from user-defined object names, or
' registers controls. MenuEvent opens the window once, translates it and fills its single
' data-table row through ShowData. Main_Events passes item presses to Event_ItemPressed, which
' asks for confirmation and then calls the matching private routine. The oForm field is shared by
' these methods and is reset to Nothing at the end of each entry point.
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application
Imports System.Runtime.InteropServices

Public Class clsDbMaintenance

    ''' <summary>
    ''' Set again from the application's form collection by each method that uses it, so it is never
    ''' relied on between events.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form

#Region "Menu Event"

    ''' <summary>
    ''' Forms.Item throws when no form has that UID, so success means the window is already open and
    ''' the Finally block still clears oForm; the Catch branch builds the window from the srf file.
    ''' </summary>
    Public Sub MenuEvent(pVal As SAPbouiCOM.MenuEvent, bubbleEvent As Boolean, menuUid As String)
        Try
            SBO_Application.Forms.Item("VALRABEX_MAINT_DB")
            Exit Sub
        Catch
            Try
                GlobalFunctions.Util_LoadFromXML("MaintenanceDB.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_MAINT_DB")
                    Translate()
                    oForm.Visible = True
                Catch
                End Try
                ' Runs even when the inner block above fails, so the control-registration button
                ' stays disabled.
                oForm.Items.Item("btnUpCtrl").Enabled = False
                With oForm
                    ' ShowData writes to row 0, so a row must exist before it is called.
                    .DataSources.DataTables.Item("DT_Maint").Rows.Add()
                    Me.ShowData()
                End With
            Catch ex As Exception
                GlobalFunctions.Util_GenErrorLog("MenuEvent_MaintenanceDb", ex, , , True)
            End Try
        Finally
            oForm = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Freezing the form batches the caption changes into one redraw, and the Catch branch
    ''' unfreezes it so a failed caption lookup does not leave the form frozen.
    ''' </summary>
    Private Sub Translate()
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_MAINT_DB")
            oForm.Freeze(True)
            oForm.Title = GlobalFunctions.Ftrans("maindb")

            With oForm.Items
                .Item("lblAppVer").Specific.Caption = GlobalFunctions.Ftrans("appversion")
                .Item("lblDBVer").Specific.Caption = GlobalFunctions.Ftrans("dbversion")
                .Item("btnMaint").Specific.Caption = GlobalFunctions.Ftrans("toupdate") & " " & "DB"
                .Item("btnUpUdo").Specific.Caption = GlobalFunctions.Ftrans("toupdate") & " " & "UDO"
            End With
            oForm.Freeze(False)
        Catch ex As Exception
            oForm.Freeze(False)
        End Try


    End Sub

    Private Sub ShowData()
        Dim v_linea As String = String.Empty
        Dim ReadFile As System.IO.StreamReader
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_MAINT_DB")

            ReadFile = New System.IO.StreamReader(My.Application.Info.DirectoryPath & "\setupDB.txt")
            ' Each line overwrites row 0, so the displayed application version is the file's last
            ' line; for lines "1.0" and "1.1" it shows "1.1".
            Do While ReadFile.EndOfStream = False
                oForm.DataSources.DataTables.Item("DT_Maint").SetValue("appversion", 0, ReadFile.ReadLine)
            Loop
            ReadFile.Close()

            ' The query text comes from the Q1470 resource with the company database name in its
            ' placeholder; when no value is returned the version field keeps its previous content.
            Dim DbVersion = GlobalFunctions.GetScalarSetup(String.Format(DbRes.GetString("Q1470"), oCompany.CompanyDB))
            If DbVersion IsNot Nothing Then
                oForm.DataSources.DataTables.Item("DT_Maint").SetValue("dbversion", 0, DbVersion.ToString())
            End If

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ShowData", ex, , , True)
        End Try


    End Sub

#End Region

#Region "Event Handler"

    ''' <summary>
    ''' Only item-pressed events are handled; every other event type passes through without action.
    ''' </summary>
    Public Sub Main_Events(FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Main_Events", ex, , , True)
        End Try
    End Sub

    Private Sub Event_ItemPressed(formUid As String, ByRef ItemEvent As SAPbouiCOM.ItemEvent, ByRef bubbleEvent As Boolean)
        Dim clsUdf As clsChangeUdfType
        Try
            oForm = SBO_Application.Forms.Item(formUid)

            ' Work runs in the before-action phase, so a "no" answer can set bubbleEvent to False
            ' and stop the press from going on.
            If ItemEvent.BeforeAction = True Then
                Select Case ItemEvent.ItemUID
                    Case "btnMaint"
                        ' MessageBox returns the 1-based index of the chosen button, so 2 means
                        ' the second button, "no".
                        If SBO_Application.MessageBox(GlobalFunctions.Ftrans("confirmupdatedb"), 1, GlobalFunctions.Ftrans("yes"), GlobalFunctions.Ftrans("no")) = 2 Then
                            bubbleEvent = False : Exit Sub
                        End If

                        Me.UpdateDataBase()

                    Case "btnUpUdo"
                        If SBO_Application.MessageBox(GlobalFunctions.Ftrans("confirmupudoname"), 1, GlobalFunctions.Ftrans("yes"), GlobalFunctions.Ftrans("no")) = 2 Then
                            bubbleEvent = False : Exit Sub
                        End If

                        Me.UpdateUdoName()

                    Case "btnUpCtrl"
                        If SBO_Application.MessageBox(GlobalFunctions.Ftrans("confirmupactxctrl"), 1, GlobalFunctions.Ftrans("yes"), GlobalFunctions.Ftrans("no")) = 2 Then
                            bubbleEvent = False : Exit Sub
                        End If

                        Me.ActiveXRegistration()

                    ' Opens the field-type window directly, with no confirmation prompt.
                    Case "btnUdf"

                        clsUdf = New clsChangeUdfType
                        clsUdf.MenuEvent()
                        clsUdf = Nothing

                End Select
            End If


        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("Event_ItemPressed", ex, , , True)
        Finally
            oForm = Nothing
        End Try


    End Sub

#End Region

#Region "Udos"

    Private Sub UpdateUdoName()
        Dim code, name As String
        Dim dtCode As DataTable
        Dim uoUdo As SAPbobsCOM.UserObjectsMD
        Dim query As String
        Dim iCounter, take As Integer
        Try
            ' The MaintSelect01 query, formatted with the company database name, must return a
            ' Code column that is used as the key of each object to rename.
            query = String.Format(DbRes.GetString("MaintSelect01"), oCompany.CompanyDB)
            dtCode = GlobalFunctions.GetQueryDT(query)

            If dtCode.Rows.Count > 0 Then
                uoUdo = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserObjectsMD)

                For iCounter = 0 To dtCode.Rows.Count - 1
                    ' One-based position for the status text, so the third of ten rows shows
                    ' "3/10".
                    take = iCounter + 1
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("updating") & " " & take.ToString & "/" & dtCode.Rows.Count.ToString, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

                    ' Codes that do not resolve to an object are skipped without a message.
                    If uoUdo.GetByKey(dtCode.Rows(iCounter)("Code").ToString()) = True Then
                        ' Removes every space, so "My Object" becomes "MyObject".
                        name = uoUdo.Name.Replace(" ", "")
                        uoUdo.Name = name

                        ' A nonzero result is a failure; its description is shown and the loop
                        ' moves on to the next code.
                        If uoUdo.Update <> 0 Then
                            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & oCompany.GetLastErrorDescription, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                        End If
                    End If
                Next
            End If

            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("updatesuce"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("UpdateUdoName", ex, , , True)
        Finally
            ' Releases the COM metadata object whether the loop finished or threw.
            GlobalFunctions.Util_ReleaseObject(uoUdo)
        End Try


    End Sub

#End Region

#Region "x86 & x64 platforms"

    Private Sub ActiveXRegistration()

        Dim rs As New RegistrationServices
        Dim folder As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly().Location)

        ' IntPtr.Size is 4 in a 32-bit process and 8 in a 64-bit one, so the batch file matches
        ' the process bitness; any other size launches nothing.
        If IntPtr.Size = 4 Then
            System.Diagnostics.Process.Start(folder & "\RegisterControls.bat")
        ElseIf IntPtr.Size = 8 Then
            System.Diagnostics.Process.Start(folder & "\RegisterControls64.bat")
        End If

    End Sub

#End Region

#Region "Update DataBase"

    Private Sub UpdateDataBase()
        Dim clsTables As New clsCreateUserTables
        Dim clsInsert As New clsInserts
        Try
            ' Releases any progress bar left in the shared field before creating a new one.
            GlobalFunctions.Util_ReleaseObject(oProgBar)
            oProgBar = SBO_Application.StatusBar.CreateProgressBar("Apparel And Textil Progress Bar - Update Database", 100, True)
            oProgBar.Value = 0

            ' The steps run in order, tables, then fields, then the setup rows; an exception in
            ' any step skips the later ones and jumps to the Catch block, which stops the bar.
            clsTables.CreateTables()

            Dim clsFields As New clsCreateUDF
            clsFields.CreateUDFs()
            clsFields = Nothing

            'Setup de relaciones UDF-Configuraciones
            clsInsert.SetupUDFConfigOITM()
            oProgBar.Stop()

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("UpdateDataBase", ex, , , True)
            If oProgBar IsNot Nothing Then oProgBar.Stop()
        Finally
            clsTables = Nothing
            clsInsert = Nothing
        End Try


    End Sub

#End Region

    ''' <summary>
    ''' Shows the warning form only when a form of that type is not already open; returns True once
    ''' that check is done, or False if an exception is logged.
    ''' </summary>
    Private Function ChecApparelEntitiesIntegrity() As Boolean
        Try

            If GlobalFunctions.ExistFormB1("VALRABEX.ApparelAndFootwear.frmdbwarning") = False Then
                Dim frmdbw As New VALRABEX.Shipment.frmdbwarning
                frmdbw.Show()
                frmdbw = Nothing
            End If

            Return True

        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("ChecApparelEntitiesIntegrity", ex, , , True)
            Return False
        End Try

    End Function

End Class
