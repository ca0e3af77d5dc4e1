' Starts the Shipment add-on in the SAP Business One client and routes the client's events to the
' add-on's form classes. Main connects, starts the Menu, attaches the module's handlers and then
' blocks in Run. Item, data and right-click events are switched on form type, or on unique ID, and
' passed to a new instance of the matching class. Before that, item events go through guards for
' an open modal form and for item 1 clicks on style-status and UPC-label data. App events close a
' form and end the process, or rebuild the menu when the language changes, while status-bar events
' keep the last message to show it again.
Imports SAPbouiCOM.Framework
Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.Capabilities
Imports VALRABEX.Globals
Imports VALRABEX.Shipment.Util


Namespace VALRABEX.Shipment
''' <summary>
''' Module-level state lasts for the whole add-on session, and oMenu must be set by Main before any
''' language-change event arrives.
''' </summary>
Module Module1

    Dim li_indexApp As Integer
    ' The started Menu: the one whose SBO_Application is set, so the language change goes through it.
    Dim oMenu As Menu
    ''' <summary>
    ''' Prefix put in front of every status-bar message this module writes, so users can see which
    ''' add-on raised it.
    ''' </summary>
    Private Const package_for_SAP As String = "Shipment"

    ''' <summary>
    ''' Starts the add-on inside the client: connects to it (with the connection string the client
    ''' passes, when there is one), runs the start-up, attaches this module's handlers to the
    ''' client's events and runs until the client session ends.
    ''' </summary>
    <STAThread()>
    Sub Main(ByVal args() As String)
        Dim oApp As Application
        ' With no arguments the parameterless constructor is used; otherwise only the first
        ' argument is read and any others are ignored.
        If args.Length < 1 Then
            oApp = New Application
        Else
            oApp = New Application(args(0))
        End If
        ' oMenu is assigned before any handler is attached, so SBO_Application_AppEvent never
        ' finds it unset.
        oMenu = New Menu
        oMenu.StartAddon()
        ' Handlers are attached only after StartAddon returns, so client events raised during
        ' start-up reach none of them.
        AddHandler Application.SBO_Application.AppEvent, AddressOf SBO_Application_AppEvent
        AddHandler Application.SBO_Application.ItemEvent, AddressOf SBO_Application_ItemEvent
        AddHandler Application.SBO_Application.FormDataEvent, AddressOf SBO_Application_FormDataEvent
        AddHandler Application.SBO_Application.RightClickEvent, AddressOf SBO_Application_RightClickEvent
        AddHandler Application.SBO_Application.PrintEvent, AddressOf SBO_Application_PrintEvent
        AddHandler Application.SBO_Application.StatusBarEvent, AddressOf SBO_Application_StatusBarEvent
        ' Run blocks until the message loop ends, which SBO_Application_AppEvent causes on
        ' termination, shutdown or exit.
        oApp.Run()
    End Sub
    Public Sub SBO_Application_AppEvent(ByVal EventType As SAPbouiCOM.BoAppEventTypes)
        ' Every case that ends the add-on either stops the WinForms message loop, which lets Run
        ' in Main return, or, with no loop running, ends the process with exit code 1.
        Select Case EventType
            Case SAPbouiCOM.BoAppEventTypes.aet_ServerTerminition
                Dim oForm As SAPbouiCOM.Form
                ' If the form cannot be fetched or closed, for example because no
                ' VALRABEX_MANU_ORDER form is open, the empty Catch lets the exit still go ahead.
                Try
                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_MANU_ORDER")
                    oForm.Close()
                Catch ex As Exception
                End Try
                If System.Windows.Forms.Application.MessageLoop Then
                    System.Windows.Forms.Application.Exit()
                Else
                    System.Environment.Exit(1)
                End If
            ' Unlike the termination and exit-app cases, shutdown does not close
            ' VALRABEX_MANU_ORDER first.
            Case SAPbouiCOM.BoAppEventTypes.aet_ShutDown
                If System.Windows.Forms.Application.MessageLoop Then
                    System.Windows.Forms.Application.Exit()
                Else
                    System.Environment.Exit(1)
                End If
            ' ChooseLanguage runs before the main menu is added again, so the rebuilt menu follows
            ' whatever ChooseLanguage sets up for the new language.
            Case SAPbouiCOM.BoAppEventTypes.aet_LanguageChanged
                oMenu.ChooseLanguage()
                oMenu.AddShipmentMainMenu()
            Case SAPbouiCOM.BoAppEventTypes.aet_ExitApp
                Dim oForm As SAPbouiCOM.Form
                Try
                    oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_MANU_ORDER")
                    oForm.Close()
                Catch ex As Exception
                End Try
                If System.Windows.Forms.Application.MessageLoop Then
                    System.Windows.Forms.Application.Exit()
                Else
                    System.Environment.Exit(1)
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Every item event from the client passes through here: the modal guard first, then the click
    ''' checks, then dispatch to a form class chosen by form type.
    ''' </summary>
    Private Sub SBO_Application_ItemEvent(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        ' Until oStarted is True, events are ignored and BubbleEvent is left as the client passed
        ' it.
        If oStarted = False Then Exit Sub
        Try
            If GetModal() Is Nothing = False Then
                ' Events from the modal form's own type and from types 1, 10127, 10204 and 60016
                ' pass through untouched, and any other form type is blocked.
                Select Case pVal.FormTypeEx
                    Case GetModal()
                    Case "1"
                    Case "10127"
                    Case "10204"
                    Case "60016"
                    Case Else
                        Try
                            ' When the modal form is FormSelectColor, forms of type VALRABEX_COL
                            ' still get their events.
                            If GetModal().ToString = "FormSelectColor" Then
                                Dim oForm As SAPbouiCOM.Form = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
                                If oForm.TypeEx = "VALRABEX_COL" Then
                                Else
                                    ' Brings the modal form to the front and cancels the event,
                                    ' but the code below still runs with BubbleEvent False.
                                    SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(GetModal()).Select()
                                    BubbleEvent = False
                                End If
                            Else
                                SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(GetModal()).Select()
                                BubbleEvent = False
                            End If
                        Catch ex As Exception
                        End Try

                End Select
            End If

            ' Checks run only on the before-action click, so cancelling here stops the client's
            ' own handling of that click.
            If pVal.BeforeAction = True And pVal.EventType = SAPbouiCOM.BoEventTypes.et_CLICK Then
                Dim oForm As SAPbouiCOM.Form = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
                If oForm.DataSources.DBDataSources.Count > 0 Then
                    Dim oDBDataSource As SAPbouiCOM.DBDataSource
                    ' This count is not reset for each data source. Rows from every
                    ' @VALRABEX_UPCLABEL source on the form are added together.
                    Dim iPrintCCount As Integer = 0
                    For i As Integer = 0 To oForm.DataSources.DBDataSources.Count - 1
                        oDBDataSource = oForm.DataSources.DBDataSources.Item(i)
                        ' Item 1 is blocked on any form that carries the style-status table,
                        ' except VALRABEX_SSTATUS itself.
                        If oDBDataSource.TableName = "@VALRABEX_STYLE_STATUS" And oForm.UniqueID <> "VALRABEX_SSTATUS" Then
                            ' Return leaves the whole handler, so the form-type dispatch below is
                            ' skipped for a blocked click.
                            If pVal.ItemUID = "1" Then
                                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText(package_for_SAP & " - " & Ftrans("cantmodifySttyleStatus"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                BubbleEvent = False
                                Return
                            End If
                        ElseIf oDBDataSource.TableName = "@VALRABEX_UPCLABEL" Then
                            If pVal.ItemUID = "1" Then
                                ' Each row whose U_Print, once trimmed, is "C" adds one to the
                                ' count. With rows A, C, C the count reaches 2 on the third row,
                                ' which blocks the click; a single C row is allowed.
                                For l As Integer = 0 To oDBDataSource.Size - 1
                                    If oDBDataSource.GetValue("U_Print", l).Trim = "C" Then
                                        iPrintCCount = iPrintCCount + 1
                                        If iPrintCCount > 1 Then
                                            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText(package_for_SAP & " - " & "You can't create more then one UPC Labels Types withc Print is Shipment Print Report", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                            BubbleEvent = False
                                            Return
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If
            ' A fresh handler instance is built for each event and dropped afterwards, so nothing
            ' kept on the instance survives to the next event. Form types without a case here get
            ' no add-on handling.
            Select Case pVal.FormTypeEx
                ' The four form types share one handler class, and clsSapForms must tell them
                ' apart from pVal or FormUID itself.
                Case "142", "139", "143", "651"
                    'clsSapForms
                    Dim oSapForms As clsSapForms
                    oSapForms = New clsSapForms
                    oSapForms.Main_Events(FormUID, pVal, BubbleEvent)
                    oSapForms = Nothing

                Case "VALRABEX_APRTEX_SETUP"
                    'clsSetup
                    Dim obj As New clsSetup
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                ' Entry method names differ between classes (MainEvents, Main_Events,
                ' Main_Events_SQLSetup), so each case has to call the name its class defines.
                Case "VALRABEX_USERLICENSE"
                    Dim obj As New clsLicenseUser
                    obj.MainEvents(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_MANAGELICENSE"
                    Dim obj As New clsLicenseManager
                    obj.MainEvents(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_MAINT_DB"
                    Dim obj As New clsDbMaintenance
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_LOG"
                    Dim obj As New clsLog
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_SQLSETUP"
                    Dim obj As New clsSqlSetup
                    obj.Main_Events_SQLSetup(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_INSTALLID"
                    Dim obj As New clsInstallID
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_SHPLIST"
                    Dim oLst As New ClsContainerlists
                    oLst.Main_Events(FormUID, pVal, BubbleEvent)
                    oLst = Nothing

                Case "VALRABEX_CNTM"
                    Dim obj As New clsContainerMgmt
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CNTSLP"
                    Dim obj As New clsContainer
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CNTMS"
                    Dim obj As New clsContainerSetup
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CPKG"
                    Dim obj As New clsContainerMaster
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CHOOSEREPORT"
                    Dim obj As New clsChooseReport
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_PACK"
                    Dim obj As New clsPackingAgainstContainer
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CNTMWIZ"
                    Dim obj As New clsContainerWizard
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_PACKCWIZ"
                    Dim obj As New clsWizardPackingSlip
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_SO_PO_SELITEMTOCOPY"
                    Dim obj As New ClsCopyFromSOPO
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_PODTL"
                    Dim obj As New clsCopyFromPO
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_ACTLIST"
                    Dim obj As New ClsContainerActivity
                    obj.MainEvents(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CRSETUP"
                    Dim obj As New clsCryRepSetup
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_REPPATHSETUP"
                    Dim obj As New clsReportsPathForm
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_ODBCMANAGER"
                    Dim obj As New clsOdbcManager
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing

                Case "VALRABEX_CHANGETYPE"
                    Dim obj As New clsChangeUdfType
                    obj.Main_Events(FormUID, pVal, BubbleEvent)
                    obj = Nothing
            End Select
        Catch ex As Exception
            ' Any exception from the guards or from a form class is logged under this method's
            ' name. The event is not cancelled by the Catch, so BubbleEvent keeps whatever value
            ' it had when the exception was thrown.
            Util_GenErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex)

        End Try
    End Sub
    ''' <summary>
    ''' Only VALRABEX_CNTM forms get data events. Events from every other form type pass through
    ''' untouched.
    ''' </summary>
    Private Sub SBO_Application_FormDataEvent(ByRef BusinessObjectInfo As SAPbouiCOM.BusinessObjectInfo, ByRef BubbleEvent As Boolean)
        ' Events are ignored until oStarted is True, as in the item handler.
        If oStarted = False Then Exit Sub
        Select Case BusinessObjectInfo.FormTypeEx
            Case "VALRABEX_CNTM"
                Dim obj As New clsContainerMgmt
                obj.Main_FormDataEvents_Model(BusinessObjectInfo, BubbleEvent)
                obj = Nothing

        End Select
    End Sub
    ''' <summary>
    ''' Context-menu events: the first Select chooses on the active form's type, while oForm is the
    ''' form named in the event, and the second Select chooses on the event form's unique ID.
    ''' </summary>
    Private Sub SBO_Application_RightClickEvent(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)
        If oStarted = False Then Exit Sub
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(eventInfo.FormUID)
            ' The four container form types hand the whole event to their class, which decides on
            ' the menu entries and BubbleEvent.
            Select Case SAPbouiCOM.Framework.Application.SBO_Application.Forms.ActiveForm.TypeEx
                Case "VALRABEX_CNTM"
                    Dim obj As clsContainerMgmt
                    obj = New clsContainerMgmt
                    obj.MainRightClick(eventInfo, BubbleEvent)
                    obj = Nothing
                Case "VALRABEX_CPKG"
                    Dim obj As New clsContainerMaster
                    obj.MainRightClick(eventInfo, BubbleEvent)
                    obj = Nothing
                Case "VALRABEX_CNTSLP"
                    Dim obj As New clsContainer
                    obj.MainRightClick(eventInfo, BubbleEvent)
                    obj = Nothing
                Case "VALRABEX_PACK"
                    Dim obj As New clsPackingAgainstContainer
                    obj.MainRightClick(eventInfo, BubbleEvent)
                    obj = Nothing
                Case "VALRABEX_CRPATH"
                    ' Menu entries are set before the context menu opens, based on the form's
                    ' current mode and data.
                    If eventInfo.BeforeAction = True Then
                        Dim oDBDataSource As SAPbouiCOM.DBDataSource
                        oDBDataSource = Nothing
                        oDBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CRPATHACT")
                        oForm.EnableMenu("ViewTimeAndAction", False)
                        ' ViewTimeAndAction is turned off first and turned back on only in OK or
                        ' update mode, so in add or find mode it stays disabled.
                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Or oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                            oForm.EnableMenu("ViewTimeAndAction", True)
                        End If
                        'ATCreateActivitiesVALRABEX_CRPATH
                        If oDBDataSource.GetValue("U_ActSAP", 0).ToString.Trim <> "" Then
                            oForm.EnableMenu("ATCreateActivitiesVALRABEX_CRPATH", False)
                        Else
                            oForm.EnableMenu("ATCreateActivitiesVALRABEX_CRPATH", True)
                        End If
                    End If
            End Select
            Select Case eventInfo.FormUID
                Case "VALRABEX_CRSETUP"
                    If eventInfo.BeforeAction = True Then
                        Select Case eventInfo.ItemUID
                            Case "matrix"
                                ' For a matrix row, a "Y" in the txtarep field removes both
                                ' add-row and delete-row from the menu, and any other value gives
                                ' both back.
                                If eventInfo.Row >= 0 Then
                                    If oForm.Items.Item("txtarep").Specific.Value = "Y" Then
                                        oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_DELETE_ROW), False)
                                        oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), False)
                                    Else
                                        oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_DELETE_ROW), True)
                                        oForm.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), True)
                                    End If

                                End If
                            ' An empty ItemUID means the click was not on an item, and menu 1283
                            ' then follows the same txtarep "Y" rule.
                            Case ""
                                If oForm.Items.Item("txtarep").Specific.Value = "Y" Then
                                    oForm.EnableMenu(1283, False)
                                Else
                                    oForm.EnableMenu(1283, True)
                                End If
                        End Select
                    End If
                ' Menu 1283 is disabled while the matrix menu is built (before action) and enabled
                ' again on the after-action event for the same click.
                Case "VALRABEX_REPSERVSETUP"
                    If eventInfo.ItemUID = "matrix" Then
                        If eventInfo.BeforeAction = True Then
                            oForm.EnableMenu(1283, False)
                        Else
                            oForm.EnableMenu(1283, True)
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' Errors are logged with the method name and the event goes on unchanged, because
            ' BubbleEvent is not touched here.
            Util_GenErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex)

            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Print events are accepted and left as they are.
    ''' </summary>
    Private Sub SBO_Application_PrintEvent(ByRef eventInfo As SAPbouiCOM.PrintEventInfo, ByRef BubbleEvent As Boolean)

    End Sub


    ''' <summary>
    ''' The most recent status-bar text and its type, kept so the text can be shown again when the
    ''' marker message appears.
    ''' </summary>
    Dim _LastStatusBarMessage As String
    Dim _LastStatusBarMessageType As SAPbouiCOM.BoStatusBarMessageType
    Private Sub SBO_Application_StatusBarEvent(ByVal Text As String, ByVal MessageType As SAPbouiCOM.BoStatusBarMessageType)
        Try
            ' The search is case-sensitive. Text containing the marker is not stored, so repeated
            ' marker messages keep showing the same earlier text again, now as an error with the
            ' package prefix.
            If InStr(Text, "UI_API -7780", vbBinaryCompare) > 0 Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText(package_for_SAP & " - " & _LastStatusBarMessage, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            Else
                ' Every other message becomes the text to show again, whatever type it was first
                ' shown with.
                _LastStatusBarMessage = Text
                _LastStatusBarMessageType = MessageType
            End If
        Catch ex As Exception
            Util_GenErrorLog(Reflection.MethodInfo.GetCurrentMethod.Name.ToString, ex)

        End Try
    End Sub

End Module
End Namespace
