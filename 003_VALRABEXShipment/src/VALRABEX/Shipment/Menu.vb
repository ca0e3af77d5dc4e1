' Starts the Shipment add-on in the SAP Business One client and routes its menus. StartAddon
' connects to the DI API company, picks text and query resource sets, installs event filters, runs
' table, field and authorization setup when VerifySetupUpdateDd returns False, checks the license,
' maps table names to menu IDs, watches a folder, opens the SQL connection and loads the main
' menu. SBO_Application_MenuEvent ignores menus until StartAddon sets oStarted last. After that it
' applies license, modal-form and connection gates and passes each menu ID to a feature class made
' for that call. Both paths share oCompany, DbRes, gLicensed and arrayMenuItem.
Imports VALRABEX.Globals
Imports System.IO

Namespace VALRABEX.Shipment
Public Class Menu
    ''' <summary>
    ''' Declared WithEvents so that the Handles clause on SBO_Application_MenuEvent attaches to
    ''' whatever object is stored here. No menu event reaches this class until StartAddon assigns
    ''' the field.
    ''' </summary>
    Private WithEvents SBO_Application As SAPbouiCOM.Application

#Region "Methods"

    ''' <summary>
    ''' Must run once, after the client connection exists, and its steps depend on their order.
    ''' SetApplication sets oCompany, which ChooseDB reads for the server type. ChooseDB sets DbRes,
    ''' which DefaultMenuItem and the attachment query read. Any exception that escapes a step lands
    ''' in the outer Catch, which logs it and shows the startfailed text. oStarted then stays False,
    ''' so SBO_Application_MenuEvent returns at once for every menu. The attachment-folder block has
    ''' its own empty Catch, so a failure there does not stop startup.
    ''' </summary>
    Public Sub StartAddon()
        ' Assigning the WithEvents field here hooks up SBO_Application_MenuEvent. The status-bar
        ' calls below also go through this object, so it has to be set before anything else.
        SBO_Application = SAPbouiCOM.Framework.Application.SBO_Application
        ' Declared outside the inner Try so that the inner Finally can release the recordset even
        ' when the query throws. It is still Nothing there if GetBusinessObject failed.
        Dim objRs As SAPbobsCOM.Recordset = Nothing
        Try

            'SET APPLICATION 
            SetApplication()
            'LOAD LANGUAGE

            ChooseLanguage()

            'CHOSSE DB
            ChooseDB()
            'SET FILTER EVENTS
            SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startenablefilter"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
            ' SetFilter replaces this add-on's event filter in the client. From here on, only the
            ' event-type and form-type pairs listed in SetFilterEvent are delivered. If
            ' SetFilterEvent fails, it logs the error itself and startup goes on.
            SetFilterEvent()
            SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startchecklog"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

            'CHECK AND CREATE USER TABLES 
            If Not VerifySetupUpdateDd() Then
                ' This block runs only when VerifySetupUpdateDd returns False. Tables are created
                ' first, then fields, then authorizations, and UpdateVersionApp runs last, so it
                ' is reached only when all three creators return without throwing. An exception in
                ' any of them skips the rest, including UpdateVersionApp, and goes to the outer
                ' Catch, so startup stops there with the startfailed message.
                Dim oTables As New clsCreateUserTables
                oTables.CreateTables()
                oTables = Nothing

                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Dim oUdf As New clsCreateUDF
                oUdf.CreateUDFs()
                oUdf = Nothing

                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckauthorization"), SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                Dim oAuth As New clsCreateAuthorizations
                oAuth.CreateAuthorizations()
                oAuth = Nothing

                'Update Version Shipment Addon
                UpdateVersionApp()
            End If
            'VERIFY CURRENT LICENSE
            VerifyCurrentLicense()

            ' Fills arrayMenuItem before oStarted is set, so the menu cases that look up IDs by
            ' table name always see a map that has already been built. DefaultMenuItem logs its
            ' own errors, so an empty or partial map does not stop startup; the lookups in the
            ' menu handler then fail only when the menu is picked.
            DefaultMenuItem()

            Try
                ' Query 56 comes from the resource set ChooseDB picked and takes the company
                ' database name as its only format argument. Its first row must have an AttachPath
                ' column. A missing column or any query error is swallowed by the empty Catch
                ' below, so startup goes on without a folder watcher.
                objRs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
                objRs.DoQuery(String.Format(DbRes.GetString("56"), oCompany.CompanyDB))
                Dim CRPath As String = objRs.Fields.Item("AttachPath").Value.ToString.Trim

                ' A blank AttachPath, after trimming, only shows the adovedirectory warning; no
                ' watcher is created and no handler is attached.
                If CRPath <> "" Then
                    ' Watches only files whose names match *.ai, both in the folder and, through
                    ' IncludeSubdirectories, in every folder below it. The FileName and
                    ' DirectoryName flags let renames raise Renamed, and LastWrite lets content
                    ' writes raise Changed. FileSystemWatcher raises these events on a thread-pool
                    ' thread, not on the client's UI thread, so OnRenamed and OnChanged must not
                    ' touch client forms directly.
                    Dim watcher As FileSystemWatcher = New FileSystemWatcher(CRPath, "*.ai")
                    watcher.NotifyFilter = NotifyFilters.FileName Or NotifyFilters.DirectoryName Or NotifyFilters.LastWrite
                    AddHandler watcher.Renamed, AddressOf OnRenamed
                    AddHandler watcher.Changed, AddressOf OnChanged
                    watcher.IncludeSubdirectories = True
                    ' The watcher raises no events until EnableRaisingEvents is True. Setting it
                    ' last means the filter, both handlers and the subfolder option are all in
                    ' place before the first event can fire.
                    watcher.EnableRaisingEvents = True
                Else
                    SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("adovedirectory"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                End If
            Catch ex As Exception
            Finally
                ' Runs whether or not the query succeeded, so the COM recordset is released on
                ' every path out of the inner Try.
                Util_ReleaseObject(objRs)

            End Try
            ' A failed connection only skips the BD-Ok message and startup continues.
            ' SBO_Application_MenuEvent calls SQLConnect again on the next after-action menu event
            ' while oConnection is closed or broken.
            If (SQLConnect()) Then
                SBO_Application.StatusBar.SetText("Shipment - BD-Ok", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
            End If
            ' Runs after DefaultMenuItem and SQLConnect, so the menu appears only after the map
            ' has been built and a connection attempt has been made. AddShipmentMainMenu catches
            ' its own errors, so a menu failure still lets startup report success.
            AddShipmentMainMenu()

            ' Set only after every earlier step has returned. It is the first gate that
            ' SBO_Application_MenuEvent checks.
            oStarted = True
            SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startok"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

        Catch ex As Exception
            Util_GenErrorLog("StartAddon", ex)
            SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startfailed"), SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
        End Try

    End Sub

    ''' <summary>
    ''' Checks if the license added is the correct one for this installation
    ''' </summary>
    Private Function VerifyCurrentLicense() As Boolean
        ' Reads the stored license through clsLicenseManager and decrypts it with TripleDES, using
        ' the key, IV and length that clsSqlSetup supplies. It then compares the plain text with
        ' the client's installation ID. The only change it makes to gLicensed is setting it to
        ' False on a mismatch; a match or a blank stored license leaves gLicensed as it was. It
        ' returns True unless an exception occurs, and StartAddon does not read the result.
        Dim oLic As New clsLicenseManager
        Dim oPreLic As GeneralObjects.clsLicensesValues = Nothing
        Dim oSqlDev As clsSqlSetup
        Dim oQuery As String = ""
        ' The function name doubles as its return variable, so True is the result on every path
        ' that does not reach the Catch.
        VerifyCurrentLicense = True
        Try
            oPreLic = New GeneralObjects.clsLicensesValues
            oPreLic = oLic.GetPreviousLicenses()

            ' A blank stored license skips decryption and comparison, so gLicensed keeps its
            ' value. If GetPreviousLicenses returns Nothing, reading License throws and the Catch
            ' returns False.
            If oPreLic.License.Trim <> "" Then
                oSqlDev = New clsSqlSetup
                ' The stored length is passed along with the cipher text, key and IV. The
                ' decrypted string must equal InstallationId exactly for the check to pass.
                Dim oLicDev As String = oSqlDev.TripleDESDecrypt(oPreLic.License, oSqlDev.Get3DesKey, oSqlDev.Get3DesIV, oPreLic.LicenseLength)
                ' After a mismatch, SBO_Application_MenuEvent calls VerifyLicenseNew before every
                ' licensed menu until gLicensed becomes True again.
                If oLicDev <> SBO_Application.Company.InstallationId Then
                    gLicensed = False
                    SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("Shipmentlicenseinvalid"), SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                End If
            End If
        Catch ex As Exception
            ' The colon puts two statements on one line: the error is logged and the result
            ' becomes False, while gLicensed keeps its previous value.
            Util_GenErrorLog("VerifyCurrentLicense", ex) : VerifyCurrentLicense = False
        Finally
            oPreLic = Nothing
            oSqlDev = Nothing
        End Try
    End Function

    ' Define a handler for the change event.
    Private Shared Sub OnChanged(ByVal source As Object, ByVal e As FileSystemEventArgs)
        Dim oFilename As String = e.Name
        Dim oFullPath As String = e.FullPath
    End Sub
    ' Define a handler for the rename event.
    Private Shared Sub OnRenamed(ByVal source As Object, ByVal e As RenamedEventArgs)
        ' Old names are relative to the watched folder. Because IncludeSubdirectories is on, they
        ' can start with a subfolder name, which the lines below split off at the first backslash.
        ' A name with no backslash, from a file directly in the watched folder, is skipped.
        Dim oOldName As String = e.OldName
        ' The first test looks only at the last three characters, so "x.ai" passes and "x.ai.bak"
        ' does not. An old name shorter than three characters makes Substring throw.
        If oOldName.Substring(oOldName.Length - 3).Contains(".ai") AndAlso oOldName.IndexOf("\") >= 0 Then
            Dim oPath As String = source.Path.ToString
            ' Worked example: an OldName of "Fall_DCFiles\logo.ai" gives oFilename "Fall" and
            ' oNewName "logo.jpg". oNewPath is then the watcher's Path followed directly by
            ' "Fall\logo.jpg". Every "_DCFiles" is removed from both parts, and every ".ai" in the
            ' second part becomes ".jpg".
            Dim oFilename As String = oOldName.Substring(0, oOldName.IndexOf("\")).Replace("_DCFiles", "")
            Dim oNewName As String = oOldName.Substring(oOldName.IndexOf("\") + 1).Replace("_DCFiles", "").Replace(".ai", ".jpg")

            Dim oNewPath As String = oPath & oFilename & "\" & oNewName

        End If
    End Sub

    ''' <summary>
    ''' Runs query Q17 from the chosen resource set, with the company database name as its format
    ''' argument. Each returned TName is stored in arrayMenuItem under an ID built from the row's
    ''' position. Nothing here clears the map, so it keeps any earlier entries plus one new entry
    ''' for each row from 1 to 999.
    ''' </summary>
    Private Sub DefaultMenuItem()
        Dim oQuery As String
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Try
            oQuery = String.Format(DbRes.GetString("Q17"), oCompany.CompanyDB)
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oRecordSet.DoQuery(oQuery)
            ' Numbering starts at 1, so the first row gets "51201". Rows from 1000 on match no
            ' Case and get no entry, but i still grows with every row.
            Dim i As Integer = 1

            While Not oRecordSet.EoF
                ' The menu ID is always five characters and depends only on the row's position i,
                ' so the row order of the Q17 query decides which ID each table name gets. For
                ' example, i = 7 gives "51207", i = 42 gives "51242" and i = 157 gives 51200 +
                ' 157 = "51357".
                Select Case i.ToString.Length
                    Case 1
                        ' arrayMenuItem maps the TName value to its menu ID.
                        ' SBO_Application_MenuEvent looks IDs up by the names VALRABEX_NONPTIME,
                        ' VALRABEX_CNTM_PORT and VALRABEX_OTBGRP, so those names must be among the
                        ' rows Q17 returns.
                        arrayMenuItem.Add(oRecordSet.Fields.Item("TName").Value.ToString(), "5120" & Convert.ToString(i))
                    Case 2
                        arrayMenuItem.Add(oRecordSet.Fields.Item("TName").Value.ToString(), "512" & Convert.ToString(i))
                    Case 3
                        ' For three-digit positions the ID is 51200 + i, so "157" gives "51357".
                        arrayMenuItem.Add(oRecordSet.Fields.Item("TName").Value.ToString(), Convert.ToString(51200 + i))

                End Select
                i += 1
                oRecordSet.MoveNext()
            End While

        Catch ex As Exception
            ' An exception ends the loop. Entries already added stay in arrayMenuItem, and the
            ' recordset is still released in Finally.
            Util_GenErrorLog("DefaultMenuItem", ex)
        Finally
            Util_ReleaseObject(oRecordSet)
        End Try
    End Sub


    ''' <summary>
    ''' GetDICompany returns the DI API Company object tied to the UI session, so no separate login
    ''' is needed. The result goes to oCompany, which ChooseDB, DefaultMenuItem and the menu code
    ''' rely on. A failure only shows a message box and is not rethrown. With oCompany still
    ''' Nothing, ChooseDB then throws into StartAddon's outer Catch.
    ''' </summary>
    Private Sub SetApplication()
        Dim errMessage As String = ""
        Try

            oCompany = SBO_Application.Company.GetDICompany()

            ' Runs after oCompany is set. If GetCompanyVersion throws, oCompany is already
            ' assigned, so the message box shows the DI API's last error text instead of the
            ' exception message.
            ApplicationVersion = GetCompanyVersion()

        Catch ex As Exception
            ' The If operator falls back to ex.Message when no company object exists, because
            ' GetLastErrorDescription needs an instance.
            MsgBox(Ftrans("cannotconnectsap") & ". " & If(oCompany Is Nothing, ex.Message, oCompany.GetLastErrorDescription))
        End Try
    End Sub

    ''' <summary>
    ''' The four English variants and every unlisted language get the ENG set; the four Spanish
    ''' variants get SPA. ResourceManager does not check at construction that the named resources
    ''' exist in this assembly, so a wrong base name only surfaces when a text is looked up.
    ''' AddShipmentMainMenu groups languages the same way for its menu XML, so a language moved here
    ''' needs the same change there to keep menu and texts in one language.
    ''' </summary>
    Sub ChooseLanguage()
        Try
            Select Case SBO_Application.Language
                Case SAPbouiCOM.BoLanguages.ln_English, SAPbouiCOM.BoLanguages.ln_English_Cy, SAPbouiCOM.BoLanguages.ln_English_Gb, SAPbouiCOM.BoLanguages.ln_English_Sg
                    GRes = New Resources.ResourceManager("VALRABEX.Shipment.ENG", Me.GetType().Assembly)
                Case SAPbouiCOM.BoLanguages.ln_Spanish_Ar, SAPbouiCOM.BoLanguages.ln_Spanish_Pa, SAPbouiCOM.BoLanguages.ln_Spanish, SAPbouiCOM.BoLanguages.ln_Spanish_La
                    GRes = New Resources.ResourceManager("VALRABEX.Shipment.SPA", Me.GetType().Assembly)
                Case Else
                    GRes = New Resources.ResourceManager("VALRABEX.Shipment.ENG", Me.GetType().Assembly)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("ChooseLanguage", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must run after SetApplication because it reads oCompany. It has no Try of its own, so a
    ''' missing company object raises straight into StartAddon's outer Catch.
    ''' </summary>
    Sub ChooseDB()
        ' SQL Server 2005 to 2014 and dst_MSSQL2016 get the SQL query set. Every other server
        ' type, including any SQL Server version not listed here, gets the HANA set. Every
        ' DbRes.GetString query in this class depends on this choice.
        If oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then
            DbRes = New Resources.ResourceManager("VALRABEX.Shipment.SQL", Me.GetType().Assembly)
        Else
            DbRes = New Resources.ResourceManager("VALRABEX.Shipment.HANA", Me.GetType().Assembly) 'HANA
        End If
    End Sub

    ''' <summary>
    ''' Builds one EventFilter per event type in an EventFilters collection and hands the whole
    ''' collection to SetFilter in one call. Each AddEx adds a form type to whichever filter oFilter
    ''' points to at that moment, so each group of AddEx lines belongs to the oFilters.Add just
    ''' before it. Under an event type, only the listed form types reach this add-on, so a new form
    ''' needs its type listed under every event its handlers use. An exception before the last line
    ''' applies none of these filters.
    ''' </summary>
    Private Sub SetFilterEvent()

        Try
            Dim oFilters As SAPbouiCOM.EventFilters = New SAPbouiCOM.EventFilters()
            Dim oFilter As SAPbouiCOM.EventFilter

            ' oFilter is reassigned on the next line, so the et_ALL_EVENTS filter gets no form
            ' types. Every AddEx up to the next oFilters.Add goes to the et_ITEM_PRESSED filter.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_ALL_EVENTS)
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED)

            oFilter.AddEx("VALRABEX_APPTEXGRPS")
            oFilter.AddEx("VALRABEX_INSTALLID") 'Por motivo de validacion de licencias
            oFilter.AddEx("VALRABEX_SQLSETUP") 'Por motivo de validacion de licencias, SQL Setup
            oFilter.AddEx("VALRABEX_LOG")

            oFilter.AddEx("VALRABEX_UPCLABELS")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY2")

            oFilter.AddEx("VALRABEX_PARAMOTS")
            oFilter.AddEx("VALRABEX_FOAREPORT")
            oFilter.AddEx("VALRABEX_PARAMINVS")
            oFilter.AddEx("VALRABEX_PARAMMR")
            oFilter.AddEx("VALRABEX_PARAOLI")
            oFilter.AddEx("VALRABEX_SELECTGROUP")
            oFilter.AddEx("VALRABEX_PARAMOLIBA")
            oFilter.AddEx("VALRABEX_REPORTS_PICKLIST")
            oFilter.AddEx("VALRABEX_PRINTPICKLIST")
            oFilter.AddEx("VALRABEX_MANAGELICENSE")
            oFilter.AddEx("VALRABEX_USERLICENSE")
            oFilter.AddEx("VALRABEX_PARAMWIP")
            oFilter.AddEx("VALRABEX_UPCBLOCK")
            oFilter.AddEx("VALRABEX_UPCCLEAN")
            oFilter.AddEx("VALRABEX_SALESANALYSIS")
            oFilter.AddEx("VALRABEX_CUT_TICII")
            oFilter.AddEx("VALRABEX_SELECTPOCUT")
            oFilter.AddEx("VALRABEX_CUT_PXC")
            oFilter.AddEx("VALRABEX_COLORSEL")
            oFilter.AddEx("VALRABEX_FILESPREVIEW")
            oFilter.AddEx("VALRABEX_SOURCING")
            oFilter.AddEx("VALRABEX_SELECTPROD")

            oFilter.AddEx("VALRABEX_EE")
            oFilter.AddEx("VALRABEX_PRODLINE")
            oFilter.AddEx("VALRABEX_PROCREP")
            oFilter.AddEx("VALRABEX_STOCKSTATUS")
            oFilter.AddEx("VALRABEX_STOCKSDET1")
            oFilter.AddEx("VALRABEX_PARAMOTSS")

            oFilter.AddEx("VALRABEX_REPPATHSETUP")

            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_CUTTADJUST")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_PARAMOPO")
            oFilter.AddEx("VALRABEX_PARAOLIA")
            oFilter.AddEx("VALRABEX_PARAOLID")
            oFilter.AddEx("188")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MODLIST")
            oFilter.AddEx("VALRABEX_PRODWHSES")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_SELECTWHSTORE")
            oFilter.AddEx("65211")
            oFilter.AddEx("VALRABEX_PHASEMASTER")
            oFilter.AddEx("VALRABEX_PHASEROUTEMP")
            oFilter.AddEx("VALRABEX_COLLECTION")
            oFilter.AddEx("VALRABEX_AMBIENT")
            oFilter.AddEx("VALRABEX_POMDEF")
            oFilter.AddEx("VALRABEX_POMTEMPLATE")
            oFilter.AddEx("VALRABEX_POMMASTER")
            oFilter.AddEx("VALRABEX_MEASURE")
            oFilter.AddEx("VALRABEX_COMPOSITION")
            oFilter.AddEx("VALRABEX_SIMBOLS")
            oFilter.AddEx("VALRABEX_COMPOSICION")
            oFilter.AddEx("VALRABEX_DESADD")
            oFilter.AddEx("VALRABEX_DESITOOL")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_TASKMANAGER")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_WORKCENTER")
            oFilter.AddEx("VALRABEX_SHIFTS")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_CONTTOTAL")
            oFilter.AddEx("651")
            oFilter.AddEx("VALRABEX_DIAGACT")

            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("VALRABEX_SEL_RES")
            oFilter.AddEx("540000988")


            oFilter.AddEx("VALRABEX_STLBYCOLL")

            oFilter.AddEx("VALRABEX_DIAGCPOVERV")

            oFilter.AddEx("60100")

            oFilter.AddEx("VALRABEX_STLBYSEAS")
            oFilter.AddEx("VALRABEX_STLBYSGROUP")
            oFilter.AddEx("VALRABEX_BCPRINT")

            oFilter.AddEx("VALRABEX_REP_PSBO")
            oFilter.AddEx("VALRABEX_REP_PDCREGBE")
            oFilter.AddEx("VALRABEX_REP_MRBDR")
            oFilter.AddEx("VALRABEX_CRPATHIST")
            oFilter.AddEx("VALRABEX_MULTIMODEL")

            oFilter.AddEx("VALRABEX_REP_PDCREGBED")
            oFilter.AddEx("VALRABEX_REP_PDCBEPERF")
            oFilter.AddEx("VALRABEX_SELECTOWORCUT")
            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("VALRABEX_CRSETUP")

            oFilter.AddEx("VALRABEX_OPLIST_BEAS")
            oFilter.AddEx("VALRABEX_OPTEMPLIST_BEAS")
            oFilter.AddEx("VALRABEX_SIMBGRP")
            oFilter.AddEx("VALRABEX_SIMBLIST")
            oFilter.AddEx("63")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_SELECT_BATCH")
            oFilter.AddEx("VALRABEX_OPTEMLIST_BEAS")
            oFilter.AddEx("VALRABEX_SIZERUNSCALE")
            oFilter.AddEx("VALRABEX_STYLELIST")
            oFilter.AddEx("VALRABEX_STYLEPREVIEW")
            oFilter.AddEx("VALRABEX_STYLEDOCLIST")

            oFilter.AddEx("VALRABEX_STYLESKULIST")

            oFilter.AddEx("VALRABEX_MATSELPRICE")
            oFilter.AddEx("VALRABEX_SSTATUS")
            oFilter.AddEx("VALRABEX_PURMODEL")
            oFilter.AddEx("VALRABEX_SALMODEL")

            oFilter.AddEx("VALRABEX_ACTRELATED")
            oFilter.AddEx("VALRABEX_DIAGCPOVERVR")

            oFilter.AddEx("VALRABEX_LOGO")
            oFilter.AddEx("VALRABEX_RANGEP")

            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("VALRABEX_APPROVAL")
            oFilter.AddEx("VALRABEX_COPYCOSTSHEET")
            oFilter.AddEx("VALRABEX_SELECTCW")

            oFilter.AddEx("VALRABEX_INSSEL")
            oFilter.AddEx("VALRABEX_INSTRUCTION")
            oFilter.AddEx("VALRABEX_INSCHART")

            oFilter.AddEx("VALRABEX_BOMWIZ")

            oFilter.AddEx("VALRABEX_VARSEL")

            oFilter.AddEx("VALRABEX_MAINT_DB")

            oFilter.AddEx("VALRABEX_ALLOCWZD")
            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_DOCNUMBER")
            oFilter.AddEx("VALRABEX_SELECTOWORREG")
            oFilter.AddEx("VALRABEX_ALLOCSETUP")
            oFilter.AddEx("VALRABEX_ALLOCDATA")
            oFilter.AddEx("VALRABEX_SELWHBIN")

            oFilter.AddEx("VALRABEX_HARDALLOC")

            oFilter.AddEx("VALRABEX_SELNCMCODE")

            oFilter.AddEx("VALRABEX_SODETAIL")

            oFilter.AddEx("VALRABEX_FORMCOMMENT")
            oFilter.AddEx("VALRABEX_MODWHBIN")
            oFilter.AddEx("VALRABEX_ABCMODELREPORT")

            oFilter.AddEx("VALRABEX_LISTCSH")
            oFilter.AddEx("VALRABEX_STLGRID")
            oFilter.AddEx("VALRABEX_RAWGRID")
            oFilter.AddEx("VALRABEX_MULVENDOR")

            oFilter.AddEx("VALRABEX_ACTTRACK")
            oFilter.AddEx("VALRABEX_RESOURCE")
            oFilter.AddEx("540010007")
            oFilter.AddEx("VALRABEX_MPS")
            oFilter.AddEx("VALRABEX_PLANNING")
            oFilter.AddEx("VALRABEX_PACKINFO")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_SENDOUT_LIST")
            oFilter.AddEx("VALRABEX_SELECTPL")
            oFilter.AddEx("VALRABEX_SEARCHPL")
            oFilter.AddEx("VALRABEX_SELRESPROD")
            oFilter.AddEx("VALRABEX_COSTWIZ")
            oFilter.AddEx("VALRABEX_MULTISEASON")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_SIZEEQUIV")
            oFilter.AddEx("VALRABEX_VAREQUIV")
            oFilter.AddEx("VALRABEX_OPER_REPORT")
            oFilter.AddEx("VALRABEX_SENDPRICE")
            oFilter.AddEx("VALRABEX_REWORK")
            oFilter.AddEx("VALRABEX_MULRESOURCE")

            oFilter.AddEx("VALRABEX_PARAMINVSB")
            oFilter.AddEx("VALRABEX_SELMODELITEM")

            oFilter.AddEx("VALRABEX_ODBCMANAGER")
            oFilter.AddEx("VALRABEX_DISASSEMBLY")
            oFilter.AddEx("VALRABEX_CHANGETYPE")

            oFilter.AddEx("VALRABEX_MODAPPROVED")

            oFilter.AddEx("VALRABEX_STOCKINFO")
            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("VALRABEX_OTBITEM")
            oFilter.AddEx("VALRABEX_OTBSET1")
            oFilter.AddEx("VALRABEX_OTBSET6")
            oFilter.AddEx("VALRABEX_OTBRECOM")
            oFilter.AddEx("-1")


            oFilter.AddEx("VALRABEX_MOODBOARD")
            oFilter.AddEx("VALRABEX_SUBOPERTEMPLATE")
            oFilter.AddEx("VALRABEX_MERCHAN")
            oFilter.AddEx("VALRABEX_STLBYDIV")

            oFilter.AddEx("VALRABEX_SAMPLES")
            oFilter.AddEx("VALRABEX_SAMPLLIST")
            oFilter.AddEx("VALRABEX_SELRAWMAT")
            oFilter.AddEx("VALRABEX_ITMREEVAL")
            oFilter.AddEx("VALRABEX_PATTERN")
            oFilter.AddEx("VALRABEX_CUTTFOLIO")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")

            oFilter.AddEx("VALRABEX_PRO_BOM_UP")
            oFilter.AddEx("VALRABEX_PRO_BOM_LOG")

            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_CUSTSTAT")
            oFilter.AddEx("VALRABEX_SAMPLECOMMENT")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")
            oFilter.AddEx("VALRABEX_PODTL")
            oFilter.AddEx("VALRABEX_SO_PO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_ACTLIST")

            ' Each oFilters.Add from here starts a new event type, and the AddEx lines up to the
            ' next Add belong only to it. The same form type can appear under several event types
            ' because each filter is kept on its own.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_MENU_CLICK)
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SHPLIST")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST)

            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("VALRABEX_ASN856WIZ1")

            oFilter.AddEx("VALRABEX_BOM")
            oFilter.AddEx("VALRABEX_BPDEPTS")
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_DELIVERYWIZ")
            oFilter.AddEx("VALRABEX_EDI810")
            oFilter.AddEx("VALRABEX_EDI832")
            oFilter.AddEx("VALRABEX_EXPENSES")
            oFilter.AddEx("VALRABEX_FACAS1")
            oFilter.AddEx("VALRABEX_FACASLIST")
            oFilter.AddEx("VALRABEX_ITEMMASTER")
            oFilter.AddEx("VALRABEX_MATCREATE")
            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("VALRABEX_PACKWIZ")
            oFilter.AddEx("VALRABEX_PPMASTER")
            oFilter.AddEx("VALRABEX_PREPACKS")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("VALRABEX_SETUP")
            oFilter.AddEx("VALRABEX_SO_WIZARD")
            oFilter.AddEx("VALRABEX_UPCLABELS")
            oFilter.AddEx("VALRABEX_FACTOR_SETUP")
            oFilter.AddEx("VALRABEX_ADDGOODS")
            oFilter.AddEx("60090")
            oFilter.AddEx("VALRABEX_GOODSRECEIPT_LIST")
            oFilter.AddEx("VALRABEX_PURCHASEORDER_LIST")
            oFilter.AddEx("VALRABEX_INVENTORYTRANSFER_LIST")
            oFilter.AddEx("65214")
            oFilter.AddEx("VALRABEX_PARAMOTS")
            oFilter.AddEx("VALRABEX_FOAREPORT")
            oFilter.AddEx("VALRABEX_PARAMINVS")
            oFilter.AddEx("VALRABEX_PARAMMR")
            oFilter.AddEx("VALRABEX_PARAOLI")
            oFilter.AddEx("VALRABEX_PARAMOLIBA")
            oFilter.AddEx("VALRABEX_SIZERUNMAINT")
            oFilter.AddEx("62")
            oFilter.AddEx("VALRABEX_SO_SELITEMTOCO")

            oFilter.AddEx("VALRABEX_SO_PO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_GRPO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_IT_SELITEMTOCOPY")

            oFilter.AddEx("VALRABEX_PARAMWIP")
            oFilter.AddEx("VALRABEX_SELCREATEPP")
            oFilter.AddEx("VALRABEX_SALESANALYSIS")
            oFilter.AddEx("VALRABEX_CUT_TICII")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SOURCING")

            oFilter.AddEx("VALRABEX_PROCREP")
            oFilter.AddEx("VALRABEX_STOCKSTATUS")
            oFilter.AddEx("VALRABEX_STOCKSDET1")
            oFilter.AddEx("VALRABEX_PARAMOTSS")

            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_PARAMOPO")
            oFilter.AddEx("VALRABEX_PARAOLIA")
            oFilter.AddEx("VALRABEX_PARAOLID")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_AMBIENT")
            oFilter.AddEx("VALRABEX_COLLECTION")
            oFilter.AddEx("VALRABEX_POMTEMPLATE")

            oFilter.AddEx("VALRABEX_DESADD")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_CRPATH")

            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("651")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_STLBYCOLL")

            oFilter.AddEx("60100")
            oFilter.AddEx("VALRABEX_BCPRINT")
            oFilter.AddEx("VALRABEX_PHASEMASTER")
            oFilter.AddEx("VALRABEX_PHASEROUTEMP")
            oFilter.AddEx("VALRABEX_REP_PSBO")
            oFilter.AddEx("VALRABEX_REP_MRBDR")
            oFilter.AddEx("VALRABEX_CRPATHIST")
            oFilter.AddEx("VALRABEX_MULTIMODEL")
            oFilter.AddEx("VALRABEX_TASKMANAGER")
            oFilter.AddEx("VALRABEX_DIAGCPOVERV")

            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("63")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_MATSELPRICE")
            oFilter.AddEx("VALRABEX_SIZERUNSCALE")

            oFilter.AddEx("VALRABEX_STYLELIST")

            oFilter.AddEx("VALRABEX_PURMODEL")
            oFilter.AddEx("VALRABEX_SALMODEL")

            oFilter.AddEx("VALRABEX_DIAGCPOVERVR")
            oFilter.AddEx("VALRABEX_RANGEP")

            oFilter.AddEx("VALRABEX_INSTRUCTION")
            oFilter.AddEx("VALRABEX_INSCHART")

            oFilter.AddEx("VALRABEX_BOMWIZ")

            oFilter.AddEx("VALRABEX_ALLOCWZD")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")

            oFilter.AddEx("VALRABEX_ABCMODELREPORT")

            oFilter.AddEx("VALRABEX_LISTCSH")
            oFilter.AddEx("VALRABEX_STLGRID")
            oFilter.AddEx("VALRABEX_RAWGRID")
            oFilter.AddEx("VALRABEX_MULVENDOR")
            oFilter.AddEx("VALRABEX_ACTTRACK")
            oFilter.AddEx("VALRABEX_RESOURCE")
            oFilter.AddEx("VALRABEX_MPS")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_COSTWIZ")
            oFilter.AddEx("VALRABEX_SIZEEQUIV")

            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_VAREQUIV")
            oFilter.AddEx("VALRABEX_OPER_REPORT")
            oFilter.AddEx("VALRABEX_SENDPRICE")
            oFilter.AddEx("VALRABEX_REWORK")
            oFilter.AddEx("VALRABEX_MULRESOURCE")
            oFilter.AddEx("VALRABEX_PLANNING")

            oFilter.AddEx("VALRABEX_PARAMINVSB")

            oFilter.AddEx("VALRABEX_STOCKINFO")

            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("VALRABEX_OTBSET1")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_SELRAWMAT")
            oFilter.AddEx("VALRABEX_SAMPLES")
            oFilter.AddEx("VALRABEX_SAMPLLIST")
            oFilter.AddEx("VALRABEX_SALESORDER_LIST")

            oFilter.AddEx("VALRABEX_CUTTFOLIO")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_PRO_BOM_UP")
            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_CUSTSTAT")
            oFilter.AddEx("VALRABEX_FBOOK")


            ' Form types listed for validation are exactly the ones whose field validation reaches
            ' this add-on. A form handler that checks values on validate receives nothing unless
            ' its form type appears in this block.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_VALIDATE)

            oFilter.AddEx("41")

            oFilter.AddEx("VALRABEX_APPTEXGRPS")
            oFilter.AddEx("VALRABEX_BOM")
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_ITEMMASTER")
            oFilter.AddEx("VALRABEX_PPGRPS")
            oFilter.AddEx("VALRABEX_PPMASTER")
            oFilter.AddEx("VALRABEX_PREPACKS")
            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("VALRABEX_SO_WIZARD")
            oFilter.AddEx("VALRABEX_ADDGOODS")
            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("VALRABEX_SIZERUNMAINT")
            oFilter.AddEx("VALRABEX_CUT_TICII")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SOURCING")

            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_CUTTADJUST")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("651")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_SELECT_BATCH")
            oFilter.AddEx("VALRABEX_MATSELPRICE")

            oFilter.AddEx("VALRABEX_COMPOSICION")
            oFilter.AddEx("VALRABEX_BOMWIZ")
            oFilter.AddEx("VALRABEX_DOCNUMBER")
            oFilter.AddEx("VALRABEX_PRODWHSES")
            oFilter.AddEx("134")
            oFilter.AddEx("VALRABEX_HARDALLOC")
            oFilter.AddEx("VALRABEX_MODWHBIN")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_COSTWIZ")
            oFilter.AddEx("VALRABEX_PHASEMASTER")
            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("VALRABEX_COLORSEL")

            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("VALRABEX_OTBSET1")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_SUBOPERTEMP")
            oFilter.AddEx("VALRABEX_OTBSET6")
            oFilter.AddEx("VALRABEX_ITMREEVAL")
            oFilter.AddEx("VALRABEX_SAMPLES")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")

            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_ALLOCDATA")
            oFilter.AddEx("VALRABEX_PRO_BOM_UP")
            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")

            ' The data-load, combo, close, right-click and form-load blocks follow the same rule.
            ' A new form type that needs any of these events must be added to each matching block,
            ' not only to the item-pressed list.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD)

            oFilter.AddEx("VALRABEX_APPTEXGRPS")
            oFilter.AddEx("VALRABEX_PPGRPS")
            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("VALRABEX_ADDGOODS")
            oFilter.AddEx("VALRABEX_REPSERVSETUP")
            oFilter.AddEx("VALRABEX_SIZERUNMAINT")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_COL")
            oFilter.AddEx("651")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("65080")

            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_POMTEMPLATE")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("60100")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_CRSETUP")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_RANGEP")
            oFilter.AddEx("VALRABEX_INSCHART")

            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_ALLOCT")
            oFilter.AddEx("VALRABEX_VAR")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_SIZERUNSCALE")
            oFilter.AddEx("VALRABEX_SIZEEQUIV")
            oFilter.AddEx("VALRABEX_VAREQUIV")
            oFilter.AddEx("VALRABEX_PHASEROUTEMP")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_COMPOSICION")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("-1")
            oFilter.AddEx("672")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_PATTERN")
            oFilter.AddEx("VALRABEX_RESOURCE")
            oFilter.AddEx("VALRABEX_LOGO")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_PRO_BOM_LOG")
            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_CUSTSTAT")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")
            oFilter.AddEx("VALRABEX_PODTL")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_COMBO_SELECT)

            oFilter.AddEx("VALRABEX_ITEMMASTER")

            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")

            oFilter.AddEx("VALRABEX_BOM")
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_EDI832")
            oFilter.AddEx("VALRABEX_PPMASTER")
            oFilter.AddEx("VALRABEX_PREPACKS")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("VALRABEX_SO_WIZARD")
            oFilter.AddEx("VALRABEX_UPCLABELS")
            oFilter.AddEx("VALRABEX_FACTOR_SETUP")
            oFilter.AddEx("VALRABEX_SO_TOTALS")
            oFilter.AddEx("VALRABEX_SECURITY")
            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("62")
            oFilter.AddEx("VALRABEX_REPSERVSETUP")
            oFilter.AddEx("VALRABEX_EDILOG")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SOURCING")
            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_MANU_ORDER")

            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_COLORSEL")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_PHASEROUTEMP")
            oFilter.AddEx("VALRABEX_COMPOSICION")
            oFilter.AddEx("VALRABEX_POMTEMPLATE")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_AMBIENT")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_WORKCENTER")
            oFilter.AddEx("VALRABEX_CRPATH")

            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_STLBYSEAS")
            oFilter.AddEx("651")
            oFilter.AddEx("VALRABEX_MULTIMODEL")
            oFilter.AddEx("VALRABEX_TASKMANAGER")
            oFilter.AddEx("VALRABEX_DIAGCPOVERV")

            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("63")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("VALRABEX_MATSELPRICE")

            oFilter.AddEx("VALRABEX_STYLELIST")

            oFilter.AddEx("VALRABEX_DIAGCPOVERVR")

            oFilter.AddEx("VALRABEX_LOGO")
            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("134")
            oFilter.AddEx("VALRABEX_ATPREPORT")
            oFilter.AddEx("VALRABEX_ABCMODELREPORT")
            oFilter.AddEx("VALRABEX_ACTTRACK")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_MULTISEASON")
            oFilter.AddEx("VALRABEX_VAREQUIV")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_STYLEDOCLIST")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_CHANGETYPE")
            oFilter.AddEx("VALRABEX_PACKWIZ")
            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("VALRABEX_SETUP")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_SAMPLES")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_CUTTFOLIO")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_CLOSE)

            oFilter.AddEx("VALRABEX_CHOOSEREPORT")
            oFilter.AddEx("VALRABEX_EXPENSES")
            oFilter.AddEx("VALRABEX_SALESORDER_LIST")

            oFilter.AddEx("VALRABEX_COLSEL")
            oFilter.AddEx("VALRABEX_SO_SELITEMTOCO")
            oFilter.AddEx("VALRABEX_SO_PO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_GOODSRECEIPT_LIST")
            oFilter.AddEx("VALRABEX_GRPO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_PURCHASEORDER_LIST")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_INVENTORYTRANSFER_LIST")
            oFilter.AddEx("VALRABEX_IT_SELITEMTOCOPY")
            oFilter.AddEx("940")
            oFilter.AddEx("VALRABEX_CUT_PXC")
            oFilter.AddEx("VALRABEX_CUT_TICII_GD")
            oFilter.AddEx("VALRABEX_COLORSEL")
            oFilter.AddEx("VALRABEX_EE")
            oFilter.AddEx("VALRABEX_CUTTADJUST")
            oFilter.AddEx("VALRABEX_MANU_ORDER")

            oFilter.AddEx("133")
            oFilter.AddEx("140")
            oFilter.AddEx("139")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MODLIST")
            oFilter.AddEx("VALRABEX_PRODWHSES")
            oFilter.AddEx("VALRABEX_SELECTWHSTORE")
            oFilter.AddEx("VALRABEX_DESADD")
            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_COLLECTION")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_SEL_RES")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("VALRABEX_SENDOUT_STG")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_MODWHBIN")
            oFilter.AddEx("VALRABEX_COSTWIZ")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_AMBIENT")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_OTBSET1")
            oFilter.AddEx("VALRABEX_MERCHAN")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_PODTL")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_RIGHT_CLICK)
            oFilter.AddEx("VALRABEX_BOM")
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_ITEMMASTER")
            oFilter.AddEx("VALRABEX_PPMASTER")
            oFilter.AddEx("VALRABEX_PREPACKS")
            oFilter.AddEx("VALRABEX_REPSERVSETUP")
            oFilter.AddEx("VALRABEX_SO_WIZARD")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SOURCING")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_SIMBOLS")
            oFilter.AddEx("VALRABEX_AMBIENT")

            oFilter.AddEx("VALRABEX_PHASEMASTER")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_POMDEF")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("VALRABEX_WORKCENTER")
            oFilter.AddEx("VALRABEX_SHIFTS")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("VALRABEX_COST_SHEET")

            oFilter.AddEx("VALRABEX_PHASEROUTEMP")
            oFilter.AddEx("VALRABEX_POMTEMPLATE")
            oFilter.AddEx("VALRABEX_DIAGCPOVERV")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("VALRABEX_SIZERUNSCALE")
            oFilter.AddEx("VALRABEX_SSTATUS")
            oFilter.AddEx("VALRABEX_PREPACK")
            oFilter.AddEx("VALRABEX_RANGEP")
            oFilter.AddEx("VALRABEX_INSCHART")

            oFilter.AddEx("139")
            oFilter.AddEx("149")
            oFilter.AddEx("142")

            oFilter.AddEx("65211")
            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_DOCNUMBER")
            oFilter.AddEx("VALRABEX_ALLOCSETUP")
            oFilter.AddEx("VALRABEX_ALLOCDATA")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_MULVENDOR")
            oFilter.AddEx("VALRABEX_RESOURCE")
            oFilter.AddEx("VALRABEX_SIMBGRP")
            oFilter.AddEx("VALRABEX_COMPOSICION")
            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("VALRABEX_PLANNING")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_MULTISEASON")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_SIZEEQUIV")
            oFilter.AddEx("VALRABEX_VAREQUIV")

            oFilter.AddEx("VALRABEX_SENDPRICE")
            oFilter.AddEx("VALRABEX_MULRESOURCE")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_COLLECTION")
            oFilter.AddEx("60092")
            oFilter.AddEx("VALRABEX_OTBCAT")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_MOODBOARD")
            oFilter.AddEx("VALRABEX_OTBSET6")
            oFilter.AddEx("VALRABEX_SETUP")
            oFilter.AddEx("VALRABEX_BRAND")
            oFilter.AddEx("VALRABEX_PRODLINE")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_MULEMP")

            ' Form-load events are delivered only for the form types listed below. A handler that
            ' changes a form when it opens depends on the form's type being in this block.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_LOAD)
            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("134")
            oFilter.AddEx("-134")
            oFilter.AddEx("-139")
            oFilter.AddEx("60090")
            oFilter.AddEx("62")
            oFilter.AddEx("65081")
            oFilter.AddEx("651")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("60100")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("63")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("-1")
            oFilter.AddEx("672")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_CNTM_PORT")
            oFilter.AddEx("VALRABEX_PRO_BOM_UP")
            oFilter.AddEx("VALRABEX_PRO_BOM_LOG")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")
            oFilter.AddEx("VALRABEX_PODTL")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_GOT_FOCUS)

            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("VALRABEX_MATSELPRICE")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("-1")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_KEY_DOWN)
            oFilter.AddEx("VALRABEX_MATCREATE")
            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("VALRABEX_SETUP")
            oFilter.AddEx("VALRABEX_PARAMINVS")
            oFilter.AddEx("VALRABEX_PARAMMR")
            oFilter.AddEx("VALRABEX_PARAOLI")
            oFilter.AddEx("VALRABEX_PARAMOLIBA")
            oFilter.AddEx("VALRABEX_PARAMOTS")
            oFilter.AddEx("VALRABEX_FOAREPORT")
            oFilter.AddEx("VALRABEX_PARAMWIP")
            oFilter.AddEx("VALRABEX_SALESANALYSIS")
            oFilter.AddEx("VALRABEX_PROCREP")
            oFilter.AddEx("VALRABEX_STOCKSTATUS")
            oFilter.AddEx("VALRABEX_STOCKSDET1")
            oFilter.AddEx("VALRABEX_PARAMOTSS")
            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("VALRABEX_PARAMOPO")
            oFilter.AddEx("VALRABEX_PARAOLIA")
            oFilter.AddEx("VALRABEX_PARAOLID")
            oFilter.AddEx("VALRABEX_COLORSEL")
            oFilter.AddEx("VALRABEX_SELECTWHSTORE")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_ALLOCWZD")
            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_VARSEL")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_EECOLORWAY")
            oFilter.AddEx("VALRABEX_DOCNUMBER")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_MULEMP")
            oFilter.AddEx("VALRABEX_PODTL")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_MATRIX_LOAD)
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("65214")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_CCHART")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("VALRABEX_AMBIENT")
            oFilter.AddEx("VALRABEX_DOCNUMBER")
            oFilter.AddEx("VALRABEX_SEND_OPER")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_MOODBOARD")
            oFilter.AddEx("VALRABEX_RANGEP")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PRO_BOM_LOG")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")


            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_RESIZE)

            oFilter.AddEx("VALRABEX_BOM")
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_PREPACKS")
            oFilter.AddEx("VALRABEX_MATSEL")
            oFilter.AddEx("65214")
            oFilter.AddEx("65213")
            oFilter.AddEx("VALRABEX_PARAMOTS")
            oFilter.AddEx("VALRABEX_FOAREPORT")
            oFilter.AddEx("VALRABEX_PARAMINVS")
            oFilter.AddEx("VALRABEX_PARAMMR")
            oFilter.AddEx("VALRABEX_PARAOLI")
            oFilter.AddEx("VALRABEX_PARAMOLIBA")

            oFilter.AddEx("VALRABEX_ITEMMASTER")
            oFilter.AddEx("VALRABEX_PPMASTER")
            oFilter.AddEx("VALRABEX_SECURITY")
            oFilter.AddEx("VALRABEX_PARAMWIP")
            oFilter.AddEx("VALRABEX_UPCLABELS")
            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("81")
            oFilter.AddEx("60020")
            oFilter.AddEx("VALRABEX_SO_WIZARD")
            oFilter.AddEx("VALRABEX_SALESORDERANALYSIS")
            oFilter.AddEx("VALRABEX_SALESORDERANALYSISSUM")

            oFilter.AddEx("VALRABEX_MODEL")

            oFilter.AddEx("VALRABEX_CUT_TICII")
            oFilter.AddEx("VALRABEX_CUT_TICII_GD")
            oFilter.AddEx("VALRABEX_SOURCING")
            oFilter.AddEx("VALRABEX_CRYSTALINTEGRATOR")
            oFilter.AddEx("VALRABEX_PROCREP")
            oFilter.AddEx("VALRABEX_STOCKSTATUS")
            oFilter.AddEx("VALRABEX_STOCKSDET1")
            oFilter.AddEx("VALRABEX_PARAMOTSS")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_PARAMOPO")
            oFilter.AddEx("VALRABEX_PARAOLIA")
            oFilter.AddEx("VALRABEX_PARAOLID")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MATShipment")
            oFilter.AddEx("VALRABEX_FILESPREVIEW")

            oFilter.AddEx("VALRABEX_PROD_DATACOL")
            oFilter.AddEx("60100")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_BCPRINT")
            oFilter.AddEx("VALRABEX_MATSELRES")
            oFilter.AddEx("1250000940")

            oFilter.AddEx("VALRABEX_MATSELPRICE")
            oFilter.AddEx("VALRABEX_STYLEPREVIEW")
            oFilter.AddEx("VALRABEX_STYLELIST")
            oFilter.AddEx("VALRABEX_BOMWIZ")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_ALLOCDATA")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_BALANCE")

            oFilter.AddEx("VALRABEX_PARAMINVSB")

            oFilter.AddEx("VALRABEX_PLANNING")
            oFilter.AddEx("VALRABEX_OTBSET1")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_STOCKINFO")
            oFilter.AddEx("VALRABEX_MERCHAN")
            oFilter.AddEx("VALRABEX_SAMPLES")

            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_CNTMWIZ")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_CLICK)
            oFilter.AddEx("VALRABEX_CUTTIC")
            oFilter.AddEx("VALRABEX_SALESORDER_LIST")
            oFilter.AddEx("VALRABEX_SO_SELITEMTOCO")
            oFilter.AddEx("VALRABEX_SO_PO_SELITEMTOCOPY")

            oFilter.AddEx("133")
            oFilter.AddEx("134")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("180")
            oFilter.AddEx("60091")
            oFilter.AddEx("179")
            oFilter.AddEx("940")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("182")
            oFilter.AddEx("181")
            oFilter.AddEx("60092")
            oFilter.AddEx("721")
            oFilter.AddEx("720")
            oFilter.AddEx("60090")
            oFilter.AddEx("540000988")

            oFilter.AddEx("VALRABEX_GOODSRECEIPT_LIST")
            oFilter.AddEx("VALRABEX_GRPO_SELITEMTOCOPY")
            oFilter.AddEx("VALRABEX_PURCHASEORDER_LIST")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY")

            oFilter.AddEx("VALRABEX_INVENTORYTRANSFER_LIST")
            oFilter.AddEx("VALRABEX_IT_SELITEMTOCOPY")

            oFilter.AddEx("VALRABEX_CUTTICKET_LIST")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY2")

            oFilter.AddEx("VALRABEX_SELECTSEASON")
            oFilter.AddEx("VALRABEX_SELECTDIVISION")
            oFilter.AddEx("VALRABEX_SELECTYEAR")
            oFilter.AddEx("VALRABEX_SELECTGROUP")
            oFilter.AddEx("VALRABEX_SECURITY")
            oFilter.AddEx("VALRABEX_USERLICENSE")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_SELECTPOCUT")
            oFilter.AddEx("VALRABEX_CUT_TICII")
            oFilter.AddEx("VALRABEX_SOURCING")
            oFilter.AddEx("VALRABEX_SELECTPROD")
            oFilter.AddEx("VALRABEX_PARAMINVS")
            oFilter.AddEx("VALRABEX_MODLIST")
            oFilter.AddEx("VALRABEX_PRODWHSES")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_SELECT_BATCH")

            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_STYLELIST")

            oFilter.AddEx("VALRABEX_MODWHBIN")
            oFilter.AddEx("VALRABEX_MATShipment")

            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_ALLOCDATA")

            oFilter.AddEx("VALRABEX_PLANNING")

            oFilter.AddEx("VALRABEX_SETUP")

            oFilter.AddEx("VALRABEX_CUTTFOLIO")
            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CNTMS")
            oFilter.AddEx("VALRABEX_CPKG")
            oFilter.AddEx("VALRABEX_CNTSLP")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PODTL")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_PCOST_R")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_PACKCWIZ")
            oFilter.AddEx("VALRABEX_PRO_BOM_UP")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED)
            oFilter.AddEx("VALRABEX_SAMPLES")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGES")
            oFilter.AddEx("VALRABEX_ATPDETAIL")
            oFilter.AddEx("VALRABEX_ATPOVERALLDETAIL")
            oFilter.AddEx("VALRABEX_FILESPREVIEW")
            oFilter.AddEx("VALRABEX_MODEL")
            oFilter.AddEx("VALRABEX_ACTLIST")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_SENDOUT_STAGE")
            oFilter.AddEx("VALRABEX_STOCKSTATUS")

            oFilter.AddEx("VALRABEX_POMTEMPLATE")
            oFilter.AddEx("VALRABEX_COLLECTION")
            oFilter.AddEx("VALRABEX_OPERTEMPLATE")
            oFilter.AddEx("VALRABEX_SCHEMA")
            oFilter.AddEx("VALRABEX_SIMBOLS")
            oFilter.AddEx("VALRABEX_COST_SHEET")
            oFilter.AddEx("VALRABEX_CRPATHLIST")
            oFilter.AddEx("VALRABEX_CRPATH")
            oFilter.AddEx("VALRABEX_PROD_DATACOL")

            oFilter.AddEx("VALRABEX_POMDEF")
            oFilter.AddEx("VALRABEX_STYLEDOCLIST")
            oFilter.AddEx("VALRABEX_PURMODEL")
            oFilter.AddEx("VALRABEX_SALMODEL")
            oFilter.AddEx("VALRABEX_ACTRELATED")

            oFilter.AddEx("VALRABEX_APPROVAL")
            oFilter.AddEx("VALRABEX_INSCHART")
            oFilter.AddEx("VALRABEX_RANGEP")

            oFilter.AddEx("VALRABEX_ALLOCT")
            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_ALLOCDATA")
            oFilter.AddEx("VALRABEX_ALLOCWZD")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_HARDALLOC")

            oFilter.AddEx("VALRABEX_COMMENTLIST")
            oFilter.AddEx("VALRABEX_LISTCSH")

            oFilter.AddEx("VALRABEX_STLGRID")
            oFilter.AddEx("VALRABEX_RAWGRID")
            oFilter.AddEx("VALRABEX_RESOURCE")

            oFilter.AddEx("VALRABEX_MPS")
            oFilter.AddEx("VALRABEX_PLANNING")
            oFilter.AddEx("VALRABEX_SEARCHPL")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("VALRABEX_STOCKINFO")
            oFilter.AddEx("VALRABEX_OTBRECOM")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_MOODBOARD")
            oFilter.AddEx("VALRABEX_CCHART")

            oFilter.AddEx("VALRABEX_SAMPLLIST")

            oFilter.AddEx("VALRABEX_CNTM")
            oFilter.AddEx("VALRABEX_PACK")
            oFilter.AddEx("VALRABEX_CUTTFOLIO")
            oFilter.AddEx("VALRABEX_SHPLIST")
            oFilter.AddEx("VALRABEX_PROD_COST_SUM")
            oFilter.AddEx("VALRABEX_CNTMWIZ")
            oFilter.AddEx("VALRABEX_ALTSTYLE")
            oFilter.AddEx("VALRABEX_FBOOK")
            oFilter.AddEx("VALRABEX_MULEMP")
            oFilter.AddEx("VALRABEX_PODTL")
            oFilter.AddEx("VALRABEX_SO_PO_SELITEMTOCOPY")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_ACTIVATE)
            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("134")
            oFilter.AddEx("188")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("540000988")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("VALRABEX_LOGO")
            oFilter.AddEx("65211")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_SETUP")
            oFilter.AddEx("VALRABEX_OTBRECOM")
            oFilter.AddEx("VALRABEX_PACKCWIZ")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_DOUBLE_CLICK)
            oFilter.AddEx("VALRABEX_CUTTICKET_LIST")
            oFilter.AddEx("VALRABEX_SELECTSEASON")
            oFilter.AddEx("VALRABEX_SELECTDIVISION")

            oFilter.AddEx("VALRABEX_SELECTYEAR")
            oFilter.AddEx("VALRABEX_SELECTGROUP")
            oFilter.AddEx("VALRABEX_SELECTPOCUT")
            oFilter.AddEx("VALRABEX_SELECTPROD")
            oFilter.AddEx("VALRABEX_PO_SELITEMTOCOPY2")
            oFilter.AddEx("VALRABEX_SELECT_BATCH")

            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("-139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("181")
            oFilter.AddEx("60020")
            oFilter.AddEx("150")
            oFilter.AddEx("540000988")
            oFilter.AddEx("VALRABEX_PURMODEL")
            oFilter.AddEx("VALRABEX_SALMODEL")

            oFilter.AddEx("VALRABEX_ALLOCWZD")
            oFilter.AddEx("VALRABEX_ALLOC")
            oFilter.AddEx("VALRABEX_ALLOCWZDMN")
            oFilter.AddEx("VALRABEX_DOCNUMBERLIST")
            oFilter.AddEx("VALRABEX_MANU_ORDER")
            oFilter.AddEx("VALRABEX_ALLOCWZSTOCK")
            oFilter.AddEx("-1")
            oFilter.AddEx("VALRABEX_SAMPLLIST")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_DATA_ADD)
            oFilter.AddEx("60020")
            oFilter.AddEx("VALRABEX_SOURCING")

            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("540000988")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("-1")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_FORM_DATA_UPDATE)
            oFilter.AddEx("133")
            oFilter.AddEx("139")
            oFilter.AddEx("140")
            oFilter.AddEx("141")
            oFilter.AddEx("142")
            oFilter.AddEx("143")
            oFilter.AddEx("149")
            oFilter.AddEx("179")
            oFilter.AddEx("180")
            oFilter.AddEx("182")
            oFilter.AddEx("720")
            oFilter.AddEx("721")
            oFilter.AddEx("940")
            oFilter.AddEx("60091")
            oFilter.AddEx("60092")
            oFilter.AddEx("60090")
            oFilter.AddEx("150")
            oFilter.AddEx("VALRABEX_SCL")
            oFilter.AddEx("540000988")
            oFilter.AddEx("1250000940")
            oFilter.AddEx("-1")

            ' Picker clicks and lost-focus events come only from the form types listed in these
            ' two blocks. The "-1" entry appears in every filter in this method except the
            ' all-events and menu-click ones.
            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_PICKER_CLICKED)
            oFilter.AddEx("VALRABEX_LOGO")
            oFilter.AddEx("-1")

            oFilter = oFilters.Add(SAPbouiCOM.BoEventTypes.et_LOST_FOCUS)
            oFilter.AddEx("VALRABEX_RESOURCE")
            oFilter.AddEx("-1")


            ' Applies all filters in one call. Anything added to oFilters after this line would
            ' have no effect until SetFilter is called again.
            SBO_Application.SetFilter(oFilters)


        Catch ex As Exception
            ' The error is logged and not rethrown, so StartAddon carries on with the remaining
            ' steps.
            Util_GenErrorLog("SetFilterEvent", ex)
        End Try
    End Sub

    ''' <summary>
    ''' A non-empty pVal is turned into a Date through the DI API bridge object. Format_StringToDate
    ''' returns a recordset whose first field holds the converted value, and that value is returned.
    ''' On an exception the error is logged and the function ends without a Return, so the caller
    ''' gets the default Date value. Both COM objects are released in Finally, which also runs after
    ''' the Return.
    ''' </summary>
    Private Function Util_ToSystemDateNew(ByRef aCompany As SAPbobsCOM.Company, pVal As String, Optional WithHour As Boolean = False) As Date
        Dim oService As SAPbobsCOM.SBObob = Nothing
        Dim o_Ret As SAPbobsCOM.Recordset = Nothing
        Try
            oService = aCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoBridge)
            o_Ret = aCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            If pVal <> "" Then
                o_Ret = oService.Format_StringToDate(pVal)
                Return o_Ret.Fields.Item(0).Value
            Else
                pVal = DateAndTime.Now
            End If
        Catch ex As Exception
            Util_GenErrorLog("Util_ToSystemDateNew", ex)
        Finally
            Util_ReleaseObject(o_Ret)
            Util_ReleaseObject(oService)
        End Try
    End Function
    ''' <summary>
    ''' Picks the menu XML file by client language, grouping languages the same way as
    ''' ChooseLanguage. The file is loaded only when the top menu VALRABEX_ATMENU is missing. Errors
    ''' from loading the XML or setting the image fall through to the outer Catch and are logged, so
    ''' StartAddon still reaches oStarted and the startok message even without a menu.
    ''' </summary>
    Public Sub AddShipmentMainMenu()
        Try

            Dim sPath As String
            Select Case SBO_Application.Language
                Case SAPbouiCOM.BoLanguages.ln_English, SAPbouiCOM.BoLanguages.ln_English_Cy, SAPbouiCOM.BoLanguages.ln_English_Gb, SAPbouiCOM.BoLanguages.ln_English_Sg
                    sPath = "Shipmentmenu_english.xml"
                Case SAPbouiCOM.BoLanguages.ln_Spanish_Ar, SAPbouiCOM.BoLanguages.ln_Spanish_Pa, SAPbouiCOM.BoLanguages.ln_Spanish, SAPbouiCOM.BoLanguages.ln_Spanish_La
                    sPath = "Shipmentmenu_spanish.xml"
                Case Else
                    sPath = "Shipmentmenu_english.xml"
            End Select

            Dim UDOMenu As SAPbouiCOM.MenuItem
            Try
                ' Menus.Item throws when the ID is unknown, and that exception is the sign that
                ' the menu does not exist yet. The XML is therefore loaded only when
                ' VALRABEX_ATMENU is missing, and a second call leaves the menu as it is.
                UDOMenu = SBO_Application.Menus.Item("VALRABEX_ATMENU")
            Catch ex As Exception
                Util_LoadXMLMenu(sPath)
                ' The image path is the application folder plus menu.png. If the XML did not
                ' create VALRABEX_ATMENU, Menus.Item throws again here and the outer Catch logs
                ' it.
                SBO_Application.Menus.Item("VALRABEX_ATMENU").Image = My.Application.Info.DirectoryPath + "\" + "menu.png"
            End Try
        Catch ex As Exception
            Util_GenErrorLog("AddShipmentMainMenu", ex)
        End Try
    End Sub

    ''' <summary>
    ''' FileName is a name relative to the application folder. The file is parsed as XML first, so a
    ''' missing or malformed file throws before anything reaches the client. LoadBatchActions then
    ''' runs the actions in the document, and GetLastBatchResults returns the client's result text
    ''' for that batch. Any exception is logged and not passed on, so the caller only notices a
    ''' failure when it looks for the menu afterwards.
    ''' </summary>
    Private Sub Util_LoadXMLMenu(ByRef FileName As String)
        Try
            Dim sXML As String
            Dim oXMLDoc As New Xml.XmlDocument
            oXMLDoc.Load(My.Application.Info.DirectoryPath & "\" & FileName)
            sXML = oXMLDoc.OuterXml
            SBO_Application.LoadBatchActions(sXML)
            Dim sRes As String = SBO_Application.GetLastBatchResults
        Catch ex As Exception
            Util_GenErrorLog("Util_LoadXMLMenu", ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' The client calls this first with BeforeAction True, when setting BubbleEvent to False
    ''' cancels the client's own action. If that call does not cancel, it calls again with
    ''' BeforeAction False after the action. The body applies gates in order (started, license,
    ''' modal form, open connection), then runs two separate Select Case blocks on MenuUID, so one
    ''' ID can be handled in both. A case without a BeforeAction test runs on both calls.
    ''' </summary>
    Public Sub SBO_Application_MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean) Handles SBO_Application.MenuEvent

        Try
            ' Until StartAddon sets oStarted, every menu passes to the client untouched, with
            ' BubbleEvent left as the client passed it. This keeps a half-started add-on from
            ' opening its forms.
            If Not oStarted Then Exit Sub


            Select Case pVal.MenuUID

                Case "VALRABEX_ATSETUP", "VALRABEX_CRSETUP", "VALRABEX_CNTM", "VALRABEX_PACK", "VALRABEX_CNTMS",
                    "VALRABEX_CPKG", "VALRABEX_CNTSLP", "VALRABEX_SHPLIST", "VALRABEX_NONPTIME", "VALRABEX_PROD_COST_SUM",
                    "VALRABEX_PCOST_R", "VALRABEX_RAWLIST_GRID", "VALRABEX_CNTMWIZ", "VALRABEX_PACKCWIZ", "frmRawMatTree",
                    "VALRABEX_CNTM_PORT", "ContainerLandedCost", "PrintUPCLabelSO", "PrintUPCLabelPO",
                    "VALRABEX_AllocReportStck", "VALRABEXApproSamples", "VALRABEX_MAINT_DB", "VALRABEX_ODBCMANAGER"
                    ' Runs on both calls of each listed ID. gLicensed is checked again after
                    ' VerifyLicenseNew, and if it is still False the menu is cancelled and nothing
                    ' below runs. Some IDs in the list, such as frmRawMatTree and PrintUPCLabelSO,
                    ' have no case in this method, so for them this gate is the only work done
                    ' here.
                    If Not gLicensed Then
                        Call VerifyLicenseNew()
                        If Not gLicensed Then BubbleEvent = False : Exit Sub
                    End If
            End Select

            ' While GetModal returns a non-empty value, picking any menu other than 1283 with a
            ' form of another type active brings the stored form forward and cancels the event.
            ' The method does not exit here, so the cases below still run for the same event. The
            ' value is compared with TypeEx and also passed to Forms.Item, so it has to work as
            ' both.
            If GetModal() <> "" Then
                If Not pVal.MenuUID = "1283" And Not SBO_Application.Forms.ActiveForm.TypeEx = GetModal() Then
                    SBO_Application.Forms.Item(GetModal).Select()
                    BubbleEvent = False
                End If
            End If
            ' After-action events of every menu except VALRABEX_SQLSETUP need the ADO connection
            ' first, and this includes the standard menus handled further down. A closed or broken
            ' connection is reopened and the event is then dropped, so the user has to pick the
            ' menu again. VALRABEX_SQLSETUP is exempt so that the connection settings can still be
            ' opened when no connection can be made.
            If Not pVal.BeforeAction Then
                If Not pVal.MenuUID = "VALRABEX_SQLSETUP" Then
                    If oConnection.State = ConnectionState.Closed Or oConnection.State = ConnectionState.Broken Then
                        SQLConnect() : Exit Sub
                    End If
                End If
            End If


            Select Case pVal.MenuUID
                ' There is no BeforeAction check here, so clsCryRepSetup gets both calls and has
                ' to tell them apart itself. The same applies to VALRABEX_ATSETUP,
                ' VALRABEX_INSTALLID, VALRABEX_CRPTH and VALRABEX_LOG.
                Case "VALRABEX_CRSETUP"
                    Dim CRS As New clsCryRepSetup
                    CRS.MenuEvent(pVal, BubbleEvent)
                    CRS = Nothing
                Case "VALRABEX_ATSETUP"
                    Dim oSetup As New clsSetup
                    oSetup.MenuEvent(pVal, BubbleEvent)
                    oSetup = Nothing

                ' From here on, cases that test Not pVal.BeforeAction act only after the client
                ' has run its own action, so they never cancel it. Each creates a new handler
                ' object for that one call and drops it, so no handler state lasts from one menu
                ' pick to the next in this class.
                Case "VALRABEX_ODBCMANAGER"
                    If Not pVal.BeforeAction Then
                        Dim oOdbc As New clsOdbcManager
                        oOdbc.MenuEvent_OdbcManager(pVal, BubbleEvent, pVal.MenuUID)
                        oOdbc = Nothing
                    End If

                Case "VALRABEX_MAINT_DB"
                    If Not pVal.BeforeAction Then
                        Dim oDBMaint As New clsDbMaintenance
                        oDBMaint.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oDBMaint = Nothing
                    End If


                Case "VALRABEX_SQLSETUP"
                    If Not pVal.BeforeAction Then
                        Dim oSqlSetup As New clsSqlSetup
                        oSqlSetup.MenuEvent_SQLSetup(pVal, BubbleEvent)
                        oSqlSetup = Nothing
                    End If

                ' InnerEvent is True when the client raises the event as part of another action.
                ' This check, like the same check on the later cases, limits the UCC update to
                ' menu picks made directly by the user.
                Case "UpdateUCC"
                    If Not pVal.BeforeAction And Not pVal.InnerEvent Then
                        Dim oPContainer As New clsPackingAgainstContainer
                        Call oPContainer.AddUpdated_UCC
                        oPContainer = Nothing
                    End If

                ' The container cases pass MenuUID along with pVal and BubbleEvent, so the handler
                ' class receives the ID that was picked as a separate argument as well.
                Case "VALRABEX_CNTM"
                    If Not pVal.BeforeAction Then
                        Dim oConMgmt As New clsContainerMgmt
                        Call oConMgmt.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oConMgmt = Nothing
                    End If

                Case "VALRABEX_SHPLIST"
                    If Not pVal.BeforeAction Then
                        Dim oSHPLIST As New ClsContainerlists
                        Call oSHPLIST.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oSHPLIST = Nothing
                    End If

                Case "VALRABEX_NONPTIME"
                    If Not pVal.BeforeAction Then
                        ' Opens the table window through the ID that DefaultMenuItem stored under
                        ' VALRABEX_NONPTIME, so that name must be among the Q17 rows.
                        SBO_Application.ActivateMenuItem(arrayMenuItem("VALRABEX_NONPTIME"))
                    End If

                ' ContainerDeliveryNote, ContainerGoodsReceiptPO and LandedCost each create a
                ' clsContainer and call one method with no arguments. Those methods get no menu
                ' data from here.
                Case "ContainerDeliveryNote"
                    If Not pVal.BeforeAction Then
                        Dim oCont As New clsContainer
                        Call oCont.AddDeliveryNotes
                        oCont = Nothing
                    End If

                Case "ContainerGoodsReceiptPO"
                    If Not pVal.BeforeAction Then
                        Dim oCont As New clsContainer
                        Call oCont.AddContainerGRPO
                        oCont = Nothing
                    End If

                Case "LandedCost"
                    If Not pVal.BeforeAction Then
                        Dim oCont As New clsContainer
                        Call oCont.AddManualLandedCost
                        oCont = Nothing
                    End If

                Case "ContainerPacking"
                    If Not pVal.BeforeAction Then
                        Dim oConMgmt As New clsContainerMgmt
                        Call oConMgmt.ShowConatinerPacking(pVal, BubbleEvent, pVal.MenuUID)
                        oConMgmt = Nothing
                    End If


                Case "PackingList"
                    If Not pVal.BeforeAction Then
                        Dim oConMgmt As New clsContainerMgmt
                        Call oConMgmt.ShowPackingAgainstContainer(pVal, BubbleEvent, pVal.MenuUID)
                        oConMgmt = Nothing
                    End If

                Case "PackingListFrmContainer"
                    If Not pVal.BeforeAction Then
                        Dim oCont As New clsContainer
                        Call oCont.ShowPackingAgainstContainer(pVal, BubbleEvent, pVal.MenuUID)
                        oCont = Nothing
                    End If

                Case "ShowLandedCostByContainer"
                    If Not pVal.BeforeAction Then
                        Dim oCont As New clsContainer
                        Call oCont.ShowLandedCostByContainer(pVal, BubbleEvent, pVal.MenuUID)
                        oCont = Nothing
                    End If


                Case "VALRABEX_PACK"
                    If Not pVal.BeforeAction Then
                        Dim oPContainer As New clsPackingAgainstContainer
                        Call oPContainer.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oPContainer = Nothing
                    End If

                Case "VALRABEX_CNTMS"
                    If Not pVal.BeforeAction Then
                        Dim oCntiner As New clsContainerSetup
                        Call oCntiner.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oCntiner = Nothing
                    End If

                Case "VALRABEX_CPKG"
                    If Not pVal.BeforeAction Then
                        Dim oCntiner As New clsContainerMaster
                        Call oCntiner.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oCntiner = Nothing
                    End If

                Case "VALRABEX_CNTSLP"
                    If Not pVal.BeforeAction Then
                        Dim oCOn As New clsContainer
                        Call oCOn.MenuEvent(pVal, BubbleEvent, pVal.MenuUID)
                        oCOn = Nothing
                    End If

                ' Both IDs open the same table window through the ID stored under
                ' VALRABEX_CNTM_PORT.
                Case "PortOfEntry", "VALRABEX_CNTM_PORT"
                    If Not pVal.BeforeAction Then
                        SBO_Application.ActivateMenuItem(arrayMenuItem("VALRABEX_CNTM_PORT"))
                    End If


                Case "ContainerWizard"
                    If Not pVal.BeforeAction Then
                        Dim ocontMgmt As New clsContainerMgmt
                        Call ocontMgmt.ShowConatinerWizard(pVal, BubbleEvent, pVal.MenuUID)
                        ocontMgmt = Nothing
                    End If


                Case "CntnrWizPackingList"
                    If Not pVal.BeforeAction Then
                        Dim oContainerWizard As New clsContainerWizard
                        Call oContainerWizard.ShowConatinerPacking(pVal, BubbleEvent, pVal.MenuUID)
                        oContainerWizard = Nothing
                    End If

                Case "PackingWizard"
                    If Not pVal.BeforeAction Then
                        Dim oConMgmt As New clsContainerMgmt
                        Call oConMgmt.ShowConatinerPackingWizard(pVal, BubbleEvent, pVal.MenuUID)
                        oConMgmt = Nothing
                    End If

                ' The lookup key is VALRABEX_OTBGRP, without the trailing S of the menu ID. It
                ' must match a TName that DefaultMenuItem stored.
                Case "VALRABEX_OTBGRPS"
                    If Not pVal.BeforeAction Then
                        SBO_Application.ActivateMenuItem(arrayMenuItem("VALRABEX_OTBGRP"))
                    End If
                ' Cancel: when VALRABEX_CNTM is active, the client's own action is cancelled and
                ' CancelMenuEvent receives BubbleEvent already set to False.
                Case "1284"
                    If SBO_Application.Forms.ActiveForm.UniqueID = "VALRABEX_CNTM" Then
                        BubbleEvent = False
                        Dim oConMgmtStng As New clsContainerMgmt
                        Call oConMgmtStng.CancelMenuEvent(pVal, BubbleEvent)
                        oConMgmtStng = Nothing
                    End If

                ' Taken over only for the form whose UniqueID is VALRABEX_CNTM. On every other
                ' form the client handles this menu as usual.
                Case "1286"
                    If SBO_Application.Forms.ActiveForm.UniqueID = "VALRABEX_CNTM" Then
                        BubbleEvent = False
                        Dim oConMgmtStng As New clsContainerMgmt
                        Call oConMgmtStng.CloseMenuEvent(pVal, BubbleEvent)
                        oConMgmtStng = Nothing
                    End If

                Case "VALRABEX_INSTALLID"
                    Dim oIID As New clsInstallID
                    Call oIID.MenuEvent(pVal, BubbleEvent)
                    oIID = Nothing
                Case "VALRABEX_CRPTH"
                    Dim oRep As New clsReportsPathForm
                    Call oRep.MenuEvent(pVal, BubbleEvent)
                    oRep = Nothing
                Case "VALRABEX_LOG"
                    Dim oLog As New clsLog
                    Call oLog.MenuEvent(pVal, BubbleEvent)
                    oLog = Nothing

                ' These two call MenuEvent without pVal or BubbleEvent. They therefore run on both
                ' the before and after calls of one pick and cannot cancel the menu.
                Case "VALRABEX_LICFILEMANAGE"
                    Dim oLMngr As New clsLicenseManager
                    Call oLMngr.MenuEvent()
                    oLMngr = Nothing

                Case "VALRABEX_MANAGEUSRLIC"
                    Dim oLicUsr As New clsLicenseUser
                    Call oLicUsr.MenuEvent()
                    oLicUsr = Nothing

            End Select

            'copy Sale Order to Delivery
            Select Case pVal.MenuUID
                ' This second Select on the same MenuUID runs after the first block for every menu
                ' that got this far, including ones the first block already handled. For
                ' CopyToShipping, DocEntry and CardCode are read from the active form's OPOR data
                ' source, and an empty DocEntry skips the copy.
                Case "CopyToShipping"
                    Dim strCardCode As String
                    Dim strPODocEntry As String
                    Dim oCopyFromSOPO As New ClsCopyFromSOPO
                    Dim oKey As Object = Nothing

                    If pVal.BeforeAction = False And pVal.InnerEvent = False Then
                        strPODocEntry = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("OPOR").GetValue("DocEntry", 0)
                        strCardCode = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("OPOR").GetValue("CardCode", 0)
                        If Not String.IsNullOrEmpty(strPODocEntry) Then
                            oCopyFromSOPO.Load(strPODocEntry, "22", 1, False, "%")
                            oCopyFromSOPO = Nothing
                        End If
                    End If

                ' Reads DocEntry and CardCode from the active form's OPDN source. If query
                ' ContainerLandedCost04 returns 0, it shows a message and leaves. Otherwise it
                ' activates menu 2310 and drives the new active form through its items: card code
                ' into item 3, first combo entry on 10000104, document number into 6, clicks on 1
                ' and 53, then matrix 54 filled from query GRPOLandedCost01. Because all of this
                ' goes through UI item IDs, renaming those items in the target form breaks the
                ' fill.
                Case "ContainerLandedCost"
                    Dim oItem As SAPbouiCOM.Item
                    Dim oCombo As SAPbouiCOM.ComboBox
                    Dim oMatrix As SAPbouiCOM.Matrix
                    Dim oCol As SAPbouiCOM.Column
                    Dim oCell As SAPbouiCOM.Cell
                    Dim oForm As SAPbouiCOM.Form
                    Dim oRs As Object = Nothing
                    Dim oSQLString As String
                    Dim ocardcode As String
                    Dim oDocEntry As String

                    If Not pVal.BeforeAction And Not pVal.InnerEvent Then
                        oDocEntry = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("OPDN").GetValue("DocEntry", 0)
                        ocardcode = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("OPDN").GetValue("CardCode", 0)
                        If GetScalar(String.Format(DbRes.GetString("ContainerLandedCost04"), oDocEntry), Nothing) = 0 Then
                            SBO_Application.MessageBox("There is not any Landed Cost Linked for this Good Receipt PO", 1, "OK", "", "")
                            Exit Sub
                        End If
                        SBO_Application.ActivateMenuItem("2310")
                        oForm = SBO_Application.Forms.ActiveForm
                        ' oEdit is taken from the form that was active right after
                        ' ActivateMenuItem. ActiveForm is read again before items 6 and 53, so
                        ' those steps use whichever form is active at that moment.
                        Dim oEdit As SAPbouiCOM.EditText = oForm.Items.Item("3").Specific
                        Try
                            oForm.Freeze(True)
                            oEdit.Value = ocardcode.Trim

                            oItem = oForm.Items.Item("10000104")
                            oCombo = oItem.Specific
                            oCombo.Select(0, SAPbouiCOM.BoSearchKey.psk_Index)

                            oForm = SBO_Application.Forms.ActiveForm
                            oEdit = oForm.Items.Item("6").Specific
                            oEdit.Value = GetDocumentNum("OPDN", oDocEntry.Trim)
                            oForm.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

                            oForm = SBO_Application.Forms.ActiveForm
                            oForm.Items.Item("53").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

                            oMatrix = oForm.Items.Item("54").Specific
                            oSQLString = String.Format(DbRes.GetString("GRPOLandedCost01"), oDocEntry)
                            oRs = GetQuery(oSQLString)

                            ' Every reader row is compared with every matrix row, so the work
                            ' grows as reader rows times matrix rows. A matrix row matches when
                            ' its trimmed column-1 text equals AlcName. For a match, column 2's
                            ' combo gets U_OhType by value, column 3 gets U_CostSum, and the
                            ' column 10000020 cell is clicked once when U_InCustCalc is "Y".
                            ' Several matrix rows with the same name are all filled.
                            Do While oRs.Read
                                For i As Integer = 1 To oMatrix.RowCount
                                    Dim oCostName As String = oMatrix.GetCellSpecific("1", i).value.ToString.Trim
                                    If oCostName = oRs.Item("AlcName") Then
                                        oCol = oMatrix.Columns.Item("2")
                                        oCell = oCol.Cells.Item(i)
                                        oCombo = oCell.Specific
                                        oCombo.Select(oRs.Item("U_OhType"), SAPbouiCOM.BoSearchKey.psk_ByValue)

                                        oMatrix.Columns.Item("3").Cells.Item(i).Specific.Value = oRs.Item("U_CostSum")

                                        If oRs.Item("U_InCustCalc").ToString.Trim = "Y" Then
                                            oMatrix.Columns.Item("10000020").Cells.Item(i).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
                                        End If
                                    End If
                                Next

                            Loop
                        Catch ex As Exception
                            Util_GenErrorLog("Please check menuEvent for ContainerLandedCost", ex)
                        Finally
                            ' The reader is closed even when filling fails. Unfreezing in Finally
                            ' lets the client redraw once after all the changes made under
                            ' Freeze(True).
                            If oRs IsNot Nothing Then oRs.Close()
                            oForm.Freeze(False)
                        End Try
                    End If

                Case "CustOrdStatus"
                    If pVal.BeforeAction = False And pVal.InnerEvent = False Then
                        Dim oForm As SAPbouiCOM.Form = Nothing
                        Try
                            Dim oDoc As String
                            Dim oNumber As String
                            ' Both values are read from the sales order before VALRABEX_CUSTSTAT
                            ' is opened, because after that call ActiveForm is the new form.
                            oDoc = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("ORDR").GetValue("DocEntry", 0)
                            oNumber = SBO_Application.Forms.ActiveForm.DataSources.DBDataSources.Item("ORDR").GetValue("DocNum", 0)
                            SBO_Application.ActivateMenuItem("VALRABEX_CUSTSTAT")
                            oForm = SBO_Application.Forms.ActiveForm
                            Dim oEdit As SAPbouiCOM.EditText = oForm.Items.Item("Item_1").Specific
                            oEdit.Value = oDoc
                            oEdit = oForm.Items.Item("12").Specific
                            oEdit.Value = oNumber
                            oForm.Freeze(False)
                        Catch ex As Exception
                            Util_GenErrorLog("Please check menuEvent for CustOrdStatus", ex)
                        Finally
                            oForm = Nothing
                        End Try
                    End If

                ' The success text appears only when CalculateLandedCost returns without throwing.
                ' An exception skips the text and goes to the outer Catch.
                Case "CalculateFinalCost" 'Final Landed Cost Calculation
                    If Not pVal.BeforeAction And Not pVal.InnerEvent Then
                        Dim oContainerMgmt As New clsContainerMgmt
                        oContainerMgmt.CalculateLandedCost

                        SBO_Application.StatusBar.SetText("Shipment - Final landed cost completion is done.", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

                        oContainerMgmt = Nothing
                    End If

                ' Unlike the cases above, this one acts on the before call and leaves BubbleEvent
                ' unchanged, so the client's own action still follows. It always passes
                ' VALRABEX_CNTM to PrintContainer.
                Case "PrintContainer"
                    If pVal.BeforeAction = True Then
                        Dim oContainer As New clsContainerMgmt
                        Call oContainer.PrintContainer("VALRABEX_CNTM")
                        oContainer = Nothing
                    End If

                ' Find, Delete Row and Add Row reach clsSapMenues on both calls and for every
                ' active form, so those methods have to check the phase and form type themselves.
                ' BubbleEvent is passed by reference, so they can cancel.
                Case "1281" ' Find Record
                    Dim oSapMenue As New clsSapMenues
                    Call oSapMenue.FindMethod(pVal, BubbleEvent)
                    oSapMenue = Nothing

                Case "1293" ' Delete Row
                    Dim oSapMenue As New clsSapMenues
                    Call oSapMenue.DeleteRow(pVal, BubbleEvent)
                    oSapMenue = Nothing

                Case "1292" ' Add Row
                    Dim oSapMenue As New clsSapMenues
                    Call oSapMenue.AddRow(pVal, BubbleEvent)
                    oSapMenue = Nothing

                Case "1282" ' Add New record
                    If Not pVal.BeforeAction And Not pVal.InnerEvent Then
                        Dim oSapMenue As New clsSapMenues
                        Call oSapMenue.Common_Toolbar_Add(pVal, BubbleEvent)
                        oSapMenue = Nothing
                    End If

                ' On the before call with a VALRABEX_CNTM form active, the user is asked to
                ' confirm removal. MessageBox returns the 1-based number of the pressed button, so
                ' 2 (No) cancels. On Yes, CheckDeleted decides: True lets the client go ahead and
                ' False shows an error and cancels. This ID is also the one the modal-form gate
                ' lets through.
                Case "1283" ' validaciones antes de version 178 Login
                    Dim oForm As SAPbouiCOM.Form = Nothing
                    If pVal.BeforeAction Then
                        oForm = SBO_Application.Forms.ActiveForm
                        If oForm.TypeEx = "VALRABEX_CNTM" Then

                            Dim oContainerMgmt As New clsContainerMgmt
                            Dim oMessge As Integer = SBO_Application.MessageBox("Confirm to remove Shipment & Container Document No " & Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)) & "? After cancel document can't be accessed", 2, "Yes", "No")
                            If oMessge = 2 Then
                                BubbleEvent = False
                            Else
                                If oContainerMgmt.CheckDeleted(oForm) Then

                                Else
                                    SBO_Application.StatusBar.SetText("Shipment - Container Created. Document can't removed ", SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                                    BubbleEvent = False
                                    Exit Sub
                                End If
                            End If
                            oContainerMgmt = Nothing
                        End If
                    End If
                    oForm = Nothing

            End Select

        Catch ex As Exception
            ' Errors from any gate or case are logged here. BubbleEvent keeps whatever value it
            ' had when the exception was thrown, so the client's action goes ahead unless
            ' something had already set it to False.
            Util_GenErrorLog("SBO_Application_MenuEvent", ex)
        End Try

    End Sub

End Class
End Namespace
