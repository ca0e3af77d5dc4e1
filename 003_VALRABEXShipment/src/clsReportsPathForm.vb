' Lets a user choose the folder and language of the report files, then registers a fixed list of
' reports against that folder in @VALRABEX_REPSERV, with their parameter rows in
' @VALRABEX_REPSERVPAR. MenuEvent opens or reuses the form with UID VALRABEX_REPPATHSETUP.
' Main_Events routes button presses to Event_ItemPressed. A confirmed press of item "1" in add or
' update mode builds a folder and a language suffix and hands both to CreateReports. CreateReports
' takes one starting code from GetNextCode, then for each report either inserts a header row and
' its parameters under the next free code or only rewrites the file path of the existing row. The
' methods wrap their work in Try blocks and log caught exceptions through Util_GenErrorLog.
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.GlobalFunctions

''' <summary>
''' Setup screen that records the folder and language of the report files and registers each report,
''' with its default parameters, in VALRABEX_REPSERV and VALRABEX_REPSERVPAR.
''' </summary>
Public Class clsReportsPathForm
    Private boolFlag As Boolean = False
#Region "Menu Event Function"
    ''' <summary>
    ''' Handles the menu command that opens this setup form, and acts only after the menu click has
    ''' been processed, so the BeforeAction pass returns at once.
    ''' </summary>
    Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        If pVal.BeforeAction = True Then Exit Sub
        Dim oForm As SAPbouiCOM.Form
        Try
            ' Forms.Item throws when no form with this UID is open, so the Catch below is the path
            ' that creates the form; an already open form is just made visible again and keeps its
            ' current path and language choice.
            oForm = SBO_Application.Forms.Item("VALRABEX_REPPATHSETUP")
            oForm.Visible = True
        Catch
            Try
                ' The form layout comes from rpt-path.srf, and its UID must be
                ' "VALRABEX_REPPATHSETUP" for the lookups in this class to find it.
                Util_LoadFromXML("rpt-path.srf")
                Try
                    ' Looks the form up again after loading it; if that lookup fails, the method
                    ' leaves without logging anything and the option buttons are never bound.
                    oForm = SBO_Application.Forms.Item("VALRABEX_REPPATHSETUP")
                    ' Captions are translated before the form becomes visible, so the form first
                    ' appears with the Ftrans texts rather than the layout's own captions.
                    Translate()
                    oForm.Visible = True
                Catch ex As Exception
                    Exit Sub
                End Try
                ' One shared one-character user data source backs both option buttons; binding
                ' both to "OpBtnDS" and linking them with GroupWith makes them behave as a single
                ' choice.
                oForm.DataSources.UserDataSources.Add("OpBtnDS", SAPbouiCOM.BoDataType.dt_SHORT_TEXT, 1)
                Dim oOptionBtn As SAPbouiCOM.OptionBtn 'Spanish
                oOptionBtn = oForm.Items.Item("optSP").Specific
                ' After this link, selecting optSP clears optENG and the other way round.
                oOptionBtn.GroupWith("optENG")
                oOptionBtn.DataBind.SetBound(True, "", "OpBtnDS") 'Spanish
                oOptionBtn = oForm.Items.Item("optENG").Specific
                oOptionBtn.DataBind.SetBound(True, "", "OpBtnDS") '-English
                ' English is the default, so Event_ItemPressed passes an empty language suffix
                ' unless the user switches to Spanish.
                oOptionBtn.Selected = True
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
            End Try
        Finally
            ' Only the local reference is released; the form itself stays open.
            oForm = Nothing
        End Try
    End Sub
#End Region

#Region "Translate form"
    ''' <summary>
    ''' Sets the form title and the four captions from the Ftrans texts keyed by rsfpathform,
    ''' rsfpath, reportlang, spanish and english. The form is frozen while the captions change and
    ''' unfrozen in Finally, so an exception on one caption still leaves the form unfrozen.
    ''' </summary>
    Private Sub Translate()
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_REPPATHSETUP")

            oForm.Freeze(True)
            oForm.Title = Ftrans("rsfpathform")
            With oForm.Items
                .Item("lblPath").Specific.Caption = Ftrans("rsfpath")
                .Item("lblLang").Specific.Caption = Ftrans("reportlang")
                .Item("optSP").Specific.Caption = Ftrans("spanish")
                .Item("optENG").Specific.Caption = Ftrans("english")
            End With
        Catch ex As Exception
            Util_GenErrorLog("Translate", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub
#End Region

#Region "Item Event"
    ''' <summary>
    ''' Entry point for item events on this form; only et_ITEM_PRESSED is handled, and every other
    ''' event type passes through with BubbleEvent unchanged.
    ''' </summary>
    Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select

        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the setup when the button with UID "1" is pressed, on the before-action pass, and only
    ''' while the form is in add or update mode; in any other mode the press does nothing here.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oItem As SAPbouiCOM.Item
        Dim oSpe As SAPbouiCOM.OptionBtn

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            Select Case pVal.ItemUID
                Case "1"
                    If pVal.BeforeAction Then
                        Select Case oForm.Mode
                            Case SAPbouiCOM.BoFormMode.fm_ADD_MODE, SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                                Dim iAnswer As Integer
                                ' MessageBox returns the 1-based index of the pressed button, so 1
                                ' means the Ftrans("ok") button and 2 the Ftrans("cancel") one;
                                ' cancel leaves before anything is written to the database.
                                iAnswer = SBO_Application.MessageBox(Ftrans("pathwarning"), 1, Ftrans("ok"), Ftrans("cancel"), "")
                                If iAnswer = 2 Then
                                    Exit Sub
                                End If
                                oItem = oForm.Items.Item("txtPath")
                                ' The folder is read as typed, without any check that it exists.
                                Dim sPath As String = oItem.Specific.String
                                ' Makes sure the folder ends with a backslash so file names can be
                                ' appended directly. For example, "C:\Reports" becomes
                                ' "C:\Reports\" and "C:\Reports\" stays as it is; an empty box
                                ' gives "\".
                                Dim sChar As String = Right(sPath, 1)
                                If Not sChar = "\" Then
                                    sPath = sPath & "\"
                                End If
                                ' Suffix placed before ".rpt": "_esp" when Spanish is selected,
                                ' otherwise empty. This gives
                                ' SalesOrderDSMatrix_portrait_N_esp.rpt versus
                                ' SalesOrderDSMatrix_portrait_N.rpt.
                                Dim sLang As String = ""
                                oSpe = oForm.Items.Item("optSP").Specific
                                If oSpe.Selected = True Then
                                    sLang = "_esp"
                                End If
                                ' CreateReports runs inside this before-action handler, so the
                                ' database work completes before the button's own action
                                ' continues.
                                CreateReports(sPath, sLang)
                        End Select
                    End If
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
        Finally
            ' Releases the local COM wrappers; the form stays open.
            oForm = Nothing
            oItem = Nothing
            oSpe = Nothing
        End Try
    End Sub
#End Region

    'This function populates the VALRABEX_REPSERV Table with the default Reports located in the reports path specified by the user
    'This function also populates the VALRABEX_REPSERVPAR Table with the default parameters
    Private Sub CreateReports(ByVal ReportsPath As String, ByVal Lang As String)
        ' Works through a fixed list of reports in order. For each, it checks whether a row with
        ' that U_Report already exists, then either inserts the report with its parameters or
        ' updates only U_CrstPath. Running it again is therefore expected and only repoints paths.
        ' An exception in any step jumps to the Catch, so later reports are skipped while rows
        ' written by earlier steps remain.
        Try
            Dim sDocEntry As Integer
            Dim sQuery As String
            ' Doubles each single quote in the folder so it can sit inside the SQL string literals
            ' below; for example, C:\Bob's\ becomes C:\Bob''s\. Lang arrives from
            ' Event_ItemPressed as either "" or "_esp".
            ReportsPath = Replace(ReportsPath, "'", "''")
            ' Each report step begins with a status bar message from Ftrans so the user can follow
            ' progress through the list.
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingreports"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            ' Taken once, before any report: the highest numeric Code in the whole table plus one.
            ' Each insert below uses it and then adds one, while updates leave it alone. Example:
            ' codes 1 to 5 exist and only Pick List and TechPack are new, so Pick List gets 6 and
            ' TechPack 7.
            sDocEntry = GetNextCode()
            'Populate table VALRABEX_REPSERV with Reports
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingSO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            'Sales Order
            Dim sVal As String = ""
            ' Existence test by report name. MAX over no rows is NULL, ISNULL turns it into 0, and
            ' 0+1 gives 1, so "1" means no Sales Order row exists yet; an existing row with a
            ' positive code gives a larger number. The value is only compared, never used as a
            ' code.
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Sales Order'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' The new row's Code and DocEntry both take sDocEntry. The path is folder plus
                ' file name plus suffix; for example, with C:\Rep\ and Spanish it becomes
                ' C:\Rep\SalesOrderDSMatrix_portrait_N_esp.rpt.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV](Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES(" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Sales Order', 139,'N', 'Y', '2','" _
                    & ReportsPath & "SalesOrderDSMatrix_portrait_N" & Lang & ".rpt')"
                ' The header row is written before its parameter row, and both use the same code
                ' value.
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR](Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF) VALUES(" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'ORDR', 'DocEntry')"
                ' The parameter row shares the header's Code and uses LineID 1; it names the
                ' report parameter doc_num and points it at the DocEntry field of ORDR.
                ExecuteQuery(sQuery, Nothing)
                ' Advances the code only after both inserts, so the next newly inserted report
                ' gets the following value.
                sDocEntry = sDocEntry + 1
            Else
                ' For an existing report, only the file path is rewritten, on every row with that
                ' U_Report. Code, U_FormUID and the parameter rows are left as they are, and no
                ' code is consumed.
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "SalesOrderDSMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Sales Order'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Credit Memo
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingCM"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            ' sVal is cleared before each step, although the GetScalar result replaces it in any
            ' case.
            sVal = ""
            ' Same existence test, keyed on the exact text 'Credit Memo'. This text must match the
            ' U_Report written by the insert below; otherwise each run would find nothing and
            ' insert another row.
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Credit Memo'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Credit Memo', 179,'N', 'Y', '2','" _
                    & ReportsPath & "ARCreditMemoMatrix_portrait_N" & Lang & ".rpt')"
                ' Credit Memo rows get U_FormUID 179 and the ARCreditMemoMatrix_portrait_N file.
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR](Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF) VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'ORIN', 'DocEntry')"
                ' The Credit Memo doc_num parameter reads DocEntry from ORIN.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                ' A later run with the other language lands here and swaps only the suffix; for
                ' example, ARCreditMemoMatrix_portrait_N.rpt becomes
                ' ARCreditMemoMatrix_portrait_N_esp.rpt.
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "ARCreditMemoMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Credit Memo'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'AP Credit Memo
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingDEL"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'AP Credit Memo'"
            ' AP Credit Memo is checked by its own name, so it is registered independently of the
            ' AR Credit Memo row above.
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'AP Credit Memo', 181,'N', 'Y', '2','" _
                    & ReportsPath & "APCreditMemoMatrix_portrait_N" & Lang & ".rpt')"
                ' Stored with U_FormUID 181 and the APCreditMemoMatrix_portrait_N file.
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'ORPC', 'DocEntry')"
                ' The AP Credit Memo doc_num parameter reads DocEntry from ORPC.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "APCreditMemoMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'AP Credit Memo'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Prod Order
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingPRODO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'AF Production Order'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Unlike the document reports above, U_FormUID here is the text
                ' 'VALRABEX_CUT_TICKET' rather than a number, and the file is CutTicket_N plus the
                ' suffix.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'AF Production Order', 'VALRABEX_CUT_TICKET','N', 'Y', '2','" _
                    & ReportsPath & "CutTicket_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', '@VALRABEX_CUTTIC', 'DocEntry')"
                ' This parameter reads DocEntry from the user table @VALRABEX_CUTTIC instead of a
                ' document table.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "CutTicket_N" & Lang & ".rpt' WHERE U_Report = 'AF Production Order'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Prod Order SO
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingPRODOSO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'AF Production Order - SendOuts'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Shares U_FormUID 'VALRABEX_CUT_TICKET' and the @VALRABEX_CUTTIC parameter source
                ' with 'AF Production Order', but is registered as a separate report with its own
                ' code and the CutTicket_SENDOUT_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'AF Production Order - SendOuts', 'VALRABEX_CUT_TICKET','N', 'Y', '2','" _
                    & ReportsPath & "CutTicket_SENDOUT_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', '@VALRABEX_CUTTIC', 'DocEntry')"
                ' Because the two production order reports are separate rows, each carries its own
                ' doc_num parameter row under its own code.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "CutTicket_SENDOUT_N" & Lang & ".rpt' WHERE U_Report = 'AF Production Order - SendOuts'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'AR Invoice
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingARINV"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'AR Invoice'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' AR Invoice is stored with U_FormUID 133 and the ARInvoiceMatrix_portrait_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & "VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'AR Invoice', 133,'N', 'Y', '2','" _
                    & ReportsPath & "ARInvoiceMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'OINV', 'DocEntry')"
                ' The AR Invoice doc_num parameter reads DocEntry from OINV.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "ARInvoiceMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'AR Invoice'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'AP Invoice
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingAPINV"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'AP Invoice'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' AP Invoice is stored with U_FormUID 141 and the APInvoiceMatrix_portrait_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'AP Invoice', 141,'N', 'Y', '2','" _
                    & ReportsPath & "APInvoiceMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'OPCH', 'DocEntry')"
                ' The AP Invoice doc_num parameter reads DocEntry from OPCH.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "APInvoiceMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'AP Invoice'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'GRPO
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingGRPO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Goods Receipt PO'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Goods Receipt PO is stored with U_FormUID 143 and the
                ' POGoodReceiptMatrix_portrait_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & "VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Goods Receipt PO', 143,'N', 'Y', '2','" _
                    & ReportsPath & "POGoodReceiptMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'OPDN', 'DocEntry')"
                ' Its doc_num parameter reads DocEntry from OPDN.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "POGoodReceiptMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Goods Receipt PO'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Delivery
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingDEL"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Delivery'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Delivery is stored with U_FormUID 140 and the DeliveryDSMatrix_portrait_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Delivery', 140,'N', 'Y', '2','" _
                    & ReportsPath & "DeliveryDSMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'ODLN', 'DocEntry')"
                ' Its doc_num parameter reads DocEntry from ODLN.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "DeliveryDSMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Delivery'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Purchase Order
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingPO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Purchase Order'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Purchase Order is stored with U_FormUID 142 and the PurchaseOrdMatrix_portrait_N
                ' file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Purchase Order', 142,'N', 'Y', '2','" _
                    & ReportsPath & "PurchaseOrdMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'OPOR', 'DocEntry')"
                ' Its doc_num parameter reads DocEntry from OPOR.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "PurchaseOrdMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Purchase Order'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Return
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingRET"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Return'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Return gives U_FormUID as the quoted text '180' rather than a bare number, and
                ' uses the ReturnMatrix_portrait_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Return', '180', 'N', 'Y', '2','" _
                    & ReportsPath & "ReturnMatrix_portrait_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR](Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES(" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', 'Document Entry', 'N', 'ORDN', 'DocEntry')"
                ' The Return doc_num parameter reads DocEntry from ORDN.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "ReturnMatrix_portrait_N" & Lang & ".rpt' WHERE U_Report = 'Return'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Pick List
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingPICK"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Pick List'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Pick List also uses U_FormUID '180'. Its file name SOPickListMatrix_N has no
                ' portrait part, and the suffix still goes between _N and .rpt.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Pick List', '180', 'N', 'Y', '2','" _
                    & ReportsPath & "SOPickListMatrix_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR](Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES(" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'doc_num', '', 'N', 'dtParam', 'docs')"
                ' Pick List gets two parameters, both with empty descriptions and both taken from
                ' dtParam rather than a document table: LineID 1 doc_num from field docs, and
                ' LineID 2 ShowBackOrder from field backOrd.
                ExecuteQuery(sQuery, Nothing)
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR](Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES(" & sDocEntry & ", 2, 'VALRABEX_REPSERV', 'ShowBackOrder', '', 'N', 'dtParam', 'backOrd')"
                ExecuteQuery(sQuery, Nothing)
                ' The code advances once per report, after both parameter lines, not once per
                ' line.
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "SOPickListMatrix_N" & Lang & ".rpt' WHERE U_Report = 'Pick List'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Tech Pack
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingTP"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            ' TechPack takes its single parameter, prod_code, from the Code field of
            ' @VALRABEX_MODEL rather than from a document DocEntry.
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'TechPack'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' TechPack is stored with U_FormUID 'VALRABEX_MODEL' and the Techpack_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'TechPack', 'VALRABEX_MODEL','N', 'Y', '2','" _
                    & ReportsPath & "Techpack_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'prod_code', 'Product Code', 'N', '@VALRABEX_MODEL', 'Code')"
                ' Its only parameter is LineID 1, prod_code, with the description Product Code.
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "Techpack_N" & Lang & ".rpt' WHERE U_Report = 'TechPack'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Cost Sheet
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingCS"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Cost Sheet'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Cost Sheet is stored with U_FormUID 'VALRABEX_BOM' and the CostSheet_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Cost Sheet', 'VALRABEX_BOM','N', 'Y', '2','" _
                    & ReportsPath & "CostSheet_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)

                'Populate table VALRABEX_REPSERVPAR with Reports Parameters
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 1, 'VALRABEX_REPSERV', 'item_code', 'Item Code', '', '', '')"
                ' Cost Sheet gets two parameters, item_code and price_list. U_Fixed, U_FromDS and
                ' U_FromDF are left empty for both, so no source field is recorded for them.
                ExecuteQuery(sQuery, Nothing)
                sQuery = "INSERT INTO [@VALRABEX_REPSERVPAR] (Code, LineID, Object, U_ParName, U_ParDesc, U_Fixed, U_FromDS, U_FromDF)" _
                    & " VALUES (" & sDocEntry & ", 2, 'VALRABEX_REPSERV', 'price_list', 'Price List', '', '', '')"
                ExecuteQuery(sQuery, Nothing)
                ' As with Pick List, one code is used for the header and both parameter lines.
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "CostSheet_N" & Lang & ".rpt' WHERE U_Report = 'Cost Sheet'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Inventory Status
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingINVS"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Inventory Status'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Reports tied to a parameter form get no VALRABEX_REPSERVPAR rows, unlike the
                ' document reports above, which each get a doc_num parameter.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Inventory Status', 'VALRABEX_PARAMINVS', 'N', 'Y', '2','" _
                    & ReportsPath & "InventoryStatus_W_N" & Lang & ".rpt')"
                ' Stored with U_FormUID 'VALRABEX_PARAMINVS' and the InventoryStatus_W_N file.
                ExecuteQuery(sQuery, Nothing)
                ' Only the header insert happened here, yet the code still advances by one so the
                ' next new report gets a fresh value.
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "InventoryStatus_W_N" & Lang & ".rpt' WHERE U_Report = 'Inventory Status'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Open To Sell
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOTSS"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Open To Sell - Sumarized'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Stored with U_FormUID 'VALRABEX_PARAMOTSS'. The report name keeps the spelling
                ' 'Sumarized' while the file is OpentoSell_Summarized_N. The existence test and
                ' the update use the same spelling, so they keep finding this row.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Open To Sell - Sumarized', 'VALRABEX_PARAMOTSS', 'N', 'Y', '2','" _
                    & ReportsPath & "OpentoSell_Summarized_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OpentoSell_Summarized_N" & Lang & ".rpt' WHERE U_Report = 'Open To Sell - Sumarized'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Open To Sell - Detailed
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOTSD"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Open To Sell - Detailed'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' The detailed variant is a separate report, with U_FormUID 'VALRABEX_PARAMOTS'
                ' and the OpentoSell_Detailed_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Open To Sell - Detailed', 'VALRABEX_PARAMOTS', 'N', 'Y', '2','" _
                    & ReportsPath & "OpentoSell_Detailed_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OpentoSell_Detailed_N" & Lang & ".rpt' WHERE U_Report = 'Open To Sell - Detailed'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Order Line Item
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOLIS"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Order Line Item - Sumarized'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Order Line Item summarized is stored with U_FormUID 'VALRABEX_PARAOLI' and the
                ' OrderLine_N file, and its name uses the same 'Sumarized' spelling as the check
                ' above.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                   & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Order Line Item - Sumarized', 'VALRABEX_PARAOLI', 'N', 'Y', '2','" _
                   & ReportsPath & "OrderLine_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OrderLine_N" & Lang & ".rpt' WHERE U_Report = 'Order Line Item - Sumarized'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Order Line Item - Detailed
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOLID"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Order Line Item - Detailed'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Stored with U_FormUID 'VALRABEX_PARAOLID' and the OrderLine_Detailed_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                   & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Order Line Item - Detailed', 'VALRABEX_PARAOLID', 'N', 'Y', '2','" _
                   & ReportsPath & "OrderLine_Detailed_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OrderLine_Detailed_N" & Lang & ".rpt' WHERE U_Report = 'Order Line Item - Detailed'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Order Line Item - Detailed by Account
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOLIDA"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Order Line Item - Detailed by Account'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Stored with U_FormUID 'VALRABEX_PARAOLIA' and the OrderLine_Detailed_ByAccount_N
                ' file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Order Line Item - Detailed by Account', 'VALRABEX_PARAOLIA', 'N', 'Y', '2','" _
                    & ReportsPath & "OrderLine_Detailed_ByAccount_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OrderLine_Detailed_ByAccount_N" & Lang & ".rpt' WHERE U_Report = 'Order Line Item - Detailed by Account'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Material Requirements
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingMR"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Material Requirements'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Material Requirements is stored with U_FormUID 'VALRABEX_PARAMMR' and the
                ' MaterialRequirements_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Material Requirements', 'VALRABEX_PARAMMR', 'N', 'Y', '2','" _
                    & ReportsPath & "MaterialRequirements_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "MaterialRequirements_N" & Lang & ".rpt' WHERE U_Report = 'Material Requirements'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'WIP Report
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingWIP"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'WIP Report'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' WIP Report is stored with U_FormUID 'VALRABEX_PARAMWIP' and the WIP_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'WIP Report', 'VALRABEX_PARAMWIP', 'N', 'Y', '2','" _
                    & ReportsPath & "WIP_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "WIP_N" & Lang & ".rpt' WHERE U_Report = 'WIP Report'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'Open AF Production Orders
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingOAFPO"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Open AF Production Orders'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' Open AF Production Orders is stored with U_FormUID 'VALRABEX_PARAMOPO' and the
                ' OpenProdOrders_N file.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Open AF Production Orders', 'VALRABEX_PARAMOPO', 'N', 'Y', '2','" _
                    & ReportsPath & "OpenProdOrders_N" & Lang & ".rpt')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "OpenProdOrders_N" & Lang & ".rpt' WHERE U_Report = 'Open AF Production Orders'"
                ExecuteQuery(sQuery, Nothing)
            End If

            'XD Reports
            SBO_Application.StatusBar.SetText("Apparel and Footwear - " & Ftrans("connectingXD"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            sVal = ""
            sQuery = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV] where U_Report = 'Product Sales / Total Sales'"
            sVal = CStr(GetScalar(sQuery, Nothing))
            If sVal = "1" Then
                ' The last entry points to a .swf file with U_Type '3' instead of '2', and its
                ' U_FormUID is 'VALRABEX_MODEL'. SPTS.swf takes no language suffix, so both
                ' language choices store the same path, and no parameter rows are written for it.
                sQuery = "INSERT INTO [@VALRABEX_REPSERV] (Code, DocEntry, Object, UserSign, CreateDate, CreateTime, DataSource, U_Report, U_FormUID, U_Service, U_Active, U_Type, U_CrstPath)" _
                    & " VALUES (" & sDocEntry & ", " & sDocEntry & ", 'VALRABEX_REPSERV', 1, " & Date.Today & ", 0, 'I', 'Product Sales / Total Sales', 'VALRABEX_MODEL','N', 'Y', '3','" _
                    & ReportsPath & "SPTS.swf')"
                ExecuteQuery(sQuery, Nothing)
                sDocEntry = sDocEntry + 1
            Else
                ' A rerun only moves this entry to the new folder, because its file name never
                ' changes with the language.
                sQuery = "UPDATE [@VALRABEX_REPSERV] SET U_CrstPath = '" & ReportsPath & "SPTS.swf' WHERE U_Report = 'Product Sales / Total Sales'"
                ExecuteQuery(sQuery, Nothing)
            End If
        Catch ex As Exception
            ' Any failure is logged here and the method returns; nothing written before the
            ' failure is undone by this method.
            Util_GenErrorLog("CreateReports", ex, Nothing, Nothing, True)
        Finally

        End Try
    End Sub

    'Function to get the next Code in the VALRABEX_REPSERV Table
    Private Function GetNextCode() As String
        ' Returns the highest numeric Code across all report rows plus one, as text; for example,
        ' codes 1, 2 and 10 give "11", and an empty table gives "1". The CAST to NUMERIC makes the
        ' comparison numeric rather than textual, so "10" ranks above "9".
        Try
            Dim strSQL As String
            strSQL = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV]"
            Return GetScalar(strSQL, Nothing)

        Catch ex As Exception
            ' On failure the result is an empty string. CreateReports assigns it to an Integer,
            ' and that conversion fails on "", so CreateReports goes to its Catch before any
            ' report is written.
            GetNextCode = ""
            Util_GenErrorLog("GetNextCode", ex, Nothing, Nothing, True)

        End Try

    End Function
End Class
