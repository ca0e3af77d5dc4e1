' Runs the add-on's setup form "VALRABEX_SETUP". MenuEvent shows the form, or loads it from
' addonsetup.srf and passes it to FormatForm, which translates captions, fills combos, reads the
' header table @VALRABEX_APRTEX_SETUP and the child tables SETUP1 to SETUP4 for Code 1, adds
' controls at run time and applies visibility rules from stored flags. Main_Events receives item
' events and hands them to private handlers. The season matrix "mtxpas", bound to SETUP4, is
' flushed to its data source before a handler reads it and reloaded after a handler writes it.
' When the form is saved, BeforeUpdate and CheckData run before the application's own update, and
' CheckData calls SaveSizeRun to copy the chosen option button into U_UseQtySR.
Imports VALRABEX.Globals.GlobalCompany
Imports SAPbouiCOM.Framework.Application
Imports SAPbobsCOM

''' <summary>
''' The class has no fields of its own. Each method finds the form again by UID, so methods share
''' state only through the form's controls and data sources. Names such as oCompany, DbRes, Ftrans,
''' GetScalar, GetQuery and Util_GenErrorLog are not declared in this class and come from the
''' imported modules.
''' </summary>
Public Class clsSetup
    ''' <summary>
    ''' Acts only after the menu action, since the before-action pass exits at once. Forms.Item
    ''' throws when no form with that UID is open. So an open form is only made visible, and the
    ''' Catch branch loads the .srf and formats it. As a result FormatForm runs only when the form
    ''' is first loaded, never when an open form is shown again.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        If pVal.BeforeAction = True Then
            Exit Sub
        End If
        Dim objForm As SAPbouiCOM.Form

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objForm.Visible = True
        Catch ex As Exception
            Try
                ' The .srf must create a form whose UID is VALRABEX_SETUP. If the lookup after
                ' loading still fails, the method returns without logging anything and without
                ' formatting.
                Util_LoadFromXML("addonsetup.srf")

                Try
                    objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
                Catch ex1 As Exception
                    Exit Sub

                End Try

                ' FormatForm finds the form by UID, so it has to run after the form exists. It
                ' sets up everything that is not defined in the .srf file.
                FormatForm()
            Catch exc As Exception
                Util_GenErrorLog("MenuEvent", exc)
            End Try
        Finally
            objForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Replaces captions of labels, check boxes, folders and option buttons, and the column titles
    ''' of two matrices, with Ftrans lookups keyed by resource names. The form is frozen while
    ''' captions change and unfrozen in Finally. If an item UID is missing, the exception is logged
    ''' and none of the later captions are translated.
    ''' </summary>
    Private Sub Translate()

        '*****************************************************
        'Procedure to translate the stting of Form
        '******************************************************

        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim myMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objForm.Freeze(True)
            objForm.Title = Ftrans("apparelonesetup")

            With objForm.Items
                ' Caption is reached through the late-bound Specific object, so the control's real
                ' type decides at run time whether the property exists. A control without a
                ' Caption raises an error here and stops the rest of the list.
                .Item("186").Specific.Caption() = Ftrans("onlyapproved")
                .Item("chkuser").Specific.Caption() = Ftrans("useexchangerate")
                .Item("lblserd").Specific.Caption() = Ftrans("satandardexchangerate")
                .Item("foitmas").Specific.Caption() = Ftrans("itemmaster")
                .Item("fodocset").Specific.Caption() = Ftrans("documentsettings")
                .Item("foprod").Specific.Caption() = Ftrans("production")
                .Item("folabel").Specific.Caption() = Ftrans("labeling")
                .Item("fopath").Specific.Caption() = Ftrans("path")
                .Item("focrpath").Specific.Caption() = Ftrans("criticalpath")
                .Item("lblupc").Specific.Caption() = Ftrans("upccode")
                .Item("lblupcfix").Specific.Caption() = Ftrans("upcfixdig")
                .Item("lblmandfld").Specific.Caption() = Ftrans("mandatoryfields")
                .Item("lblfacass").Specific.Caption() = Ftrans("factoringassignments")
                .Item("lblFactor").Specific.Caption() = Ftrans("deffactor")
                .Item("lblFdesc").Specific.Caption() = Ftrans("namedesc")
                .Item("lblNewF").Specific.Caption() = Ftrans("newfactor")
                .Item("lblTPC").Specific.Caption() = Ftrans("tpcode")
                .Item("lblEDIVend").Specific.Caption() = Ftrans("edivendor")
                .Item("lblfacnext").Specific.Caption() = Ftrans("factoringnextassignmentno")
                .Item("lbledi850").Specific.Caption() = Ftrans("edi850")
                .Item("lbl850exe").Specific.Caption() = Ftrans("edi850exe")
                .Item("lbledi856").Specific.Caption() = Ftrans("edi856")
                .Item("lbledi810").Specific.Caption() = Ftrans("edi810")
                .Item("lbledi832").Specific.Caption() = Ftrans("edi832")
                .Item("lbledi940").Specific.Caption() = Ftrans("edi940")
                .Item("lbledi945O").Specific.Caption() = Ftrans("edi945o")
                .Item("lblfact").Specific.Caption() = Ftrans("factoringfiles")
                .Item("lblitempic").Specific.Caption() = Ftrans("itempictures")
                .Item("lblmatprin").Specific.Caption() = Ftrans("labelmatrixprintcommand")
                .Item("lblucc").Specific.Caption() = Ftrans("ucc128labelfile")
                .Item("lblpllabel").Specific.Caption() = Ftrans("pricelistlabels")
                .Item("lblElecInv").Specific.Caption() = Ftrans("ElectronicInv")
                .Item("lblcommon").Specific.Caption() = Ftrans("common")
                .Item("lblsender").Specific.Caption() = Ftrans("senderid")
                .Item("lbl832").Specific.Caption() = Ftrans("edi832")
                .Item("lbldefwhpl").Specific.Caption() = Ftrans("defaultwholesalepricelist")
                .Item("lblretpric").Specific.Caption() = Ftrans("defaultretailpricelist")
                .Item("lbldefpl").Specific.Caption() = Ftrans("defaultpricelist")
                .Item("lbldefcur").Specific.Caption() = Ftrans("defaultcurrency")
                .Item("lblcuttic").Specific.Caption() = Ftrans("cutticket")
                .Item("lblsendout").Specific.Caption() = Ftrans("sendout")
                .Item("lblgoodsis").Specific.Caption() = Ftrans("goodsissuedecacc")
                .Item("lblucc128").Specific.Caption() = Ftrans("eanucc128code")
                .Item("lbluccfix").Specific.Caption() = Ftrans("ucc128fixcompanydigits")
                .Item("lbluccnex").Specific.Caption() = Ftrans("ucc128nextserialnumber")
                .Item("lblSS2FOF").Specific.Caption() = Ftrans("selseg2832")
                .Item("lblcryrep").Specific.Caption() = Ftrans("cryreppath")
                .Item("lblwh").Specific.Caption() = Ftrans("badqtywh")
                .Item("chkautbat").Specific.Caption() = Ftrans("autobatchrollsequence")
                .Item("chksowiz").Specific.Caption() = Ftrans("showlogsow")
                .Item("chklokpwiz").Specific.Caption() = Ftrans("showlogdw")
                .Item("chkcutrmne").Specific.Caption() = Ftrans("warcutticnegstock")
                .Item("chknlkneg").Specific.Caption() = Ftrans("blockcutticnegstock")
                .Item("chkfilpp").Specific.Caption() = Ftrans("filtercustpp")
                .Item("chkAppReq").Specific.Caption() = Ftrans("approvalreq")
                .Item("chkUEE").Specific.Caption() = Ftrans("useee")
                .Item("chkDispIMD").Specific.Caption() = Ftrans("displayIMDForm")
                .Item("chkmatrix").Specific.Caption() = Ftrans("displayMatForm")
                .Item("chkQtyDec").Specific.Caption() = Ftrans("UseSboQtyDec")
                .Item("chkMergQty").Specific.Caption() = Ftrans("MergQtyIP")
                .Item("chkudw").Specific.Caption() = Ftrans("usedefaultwarehouse")
                .Item("chkModBP").Specific.Caption() = Ftrans("FilterModBP")
                .Item("chkCreMxt").Specific.Caption() = Ftrans("createfrommatrix")
                .Item("chkPhantom").Specific.Caption() = Ftrans("usephantomitem")
                .Item("chkIssProd").Specific.Caption() = Ftrans("issuefromprodauto")
                .Item("chkGIssue").Specific.Caption() = Ftrans("issuefromprodautoSpecialOrders")
                .Item("chkRemEmp").Specific.Caption() = Ftrans("removeemptyfield")
                .Item("chkActPre").Specific.Caption() = Ftrans("allowcloseprede")
                .Item("checkInst").Specific.Caption() = Ftrans("allowrepeatinst")
                .Item("splitinv").Specific.Caption() = Ftrans("splitinv")
                .Item("splitsales").Specific.Caption() = Ftrans("splitsales")
                .Item("chksize").Specific.Caption() = Ftrans("DispAllSize")
                .Item("chkvsr").Specific.Caption() = Ftrans("validatesizerun")
                ' The three option buttons grouped in LoadSizeRun get their captions here. Their
                ' selected state is set later, from U_UseQtySR.
                .Item("opUseQty").Specific.Caption() = Ftrans("useSizeRun")
                .Item("opUsePer").Specific.Caption() = Ftrans("usepercentage")
                .Item("opUseBoth").Specific.Caption() = Ftrans("userboth")
                .Item("167").Specific.Caption() = Ftrans("blockcellsonmatrix")
                .Item("chkDataOwn").Specific.Caption() = Ftrans("endataowership")
                .Item("chkByCol").Specific.Caption() = Ftrans("imagebycolor")
                .Item("chkAllPom").Specific.Caption() = Ftrans("showallpom")
            End With

            'For Matrix Columns
            myMatrix = objForm.Items.Item("matmand").Specific
            ' Matrix column titles are set through each column's TitleObject, not through a
            ' Caption on the column itself.
            With myMatrix.Columns
                .Item("desc").TitleObject.Caption() = Ftrans("description")
                .Item("oitm").TitleObject.Caption() = Ftrans("oitmfield")
                .Item("mand").TitleObject.Caption() = Ftrans("mandatory")
            End With

            'For Matrix Columns
            myMatrix = objForm.Items.Item("matdocset").Specific
            With myMatrix.Columns
                .Item("doc").TitleObject.Caption() = Ftrans("document")
                .Item("blkdupit").TitleObject.Caption() = Ftrans("blockdupitems")
                .Item("wardupit").TitleObject.Caption() = Ftrans("warndupitems")
                .Item("blkduppo").TitleObject.Caption() = Ftrans("blockdupcustpono")
                .Item("warduppo").TitleObject.Caption() = Ftrans("warndupcustpono")
                .Item("blkdupupc").TitleObject.Caption() = Ftrans("blockitemswithoutupc")
                .Item("wardupupc").TitleObject.Caption() = Ftrans("warnitemswithoutupc")
            End With
            With objForm.Items
                .Item("lblPrefix").Specific.Caption() = Ftrans("prefix")
                .Item("lblPrefix").TextStyle() = 1
            End With
        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            myMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Formats the form once, right after it is loaded. It translates captions, fills combos, picks
    ''' the starting folder, queries the five setup tables, adds run-time controls and applies
    ''' visibility rules from stored flags. One Catch covers the whole method, so a failure halfway,
    ''' such as a missing item UID, leaves every later control unadded and every later rule
    ''' unapplied.
    ''' </summary>
    Private Sub FormatForm()

        Dim objForm As SAPbouiCOM.Form

        Dim myCombo As SAPbouiCOM.ComboBox
        Dim myButton As SAPbouiCOM.Button

        Dim myMatrix As SAPbouiCOM.Matrix

        Dim oCons As SAPbouiCOM.Conditions
        Dim oCon As SAPbouiCOM.Condition

        Dim objCombo As New clsComboData
        Dim objItem As SAPbouiCOM.Item
        Dim objlbl As SAPbouiCOM.Item


        Dim strUserEEU As String
        Dim objupl As SAPbouiCOM.EditText
        Dim objUserSER As SAPbouiCOM.CheckBox

        Dim ORecordset As SAPbobsCOM.Recordset
        Dim strUseSLMod As String

        Dim objUserSplitCusSep As SAPbouiCOM.CheckBox
        Dim lbl As SAPbouiCOM.StaticText
        Dim ob As SAPbouiCOM.EditText

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")

            '====================================================================
            'Translate form title and controls
            '====================================================================
            Translate()

            ' The form is made visible before its combos are filled and its data is queried. The
            ' steps below then work on a form that is already on screen.
            objForm.Visible = True

            '====================================================================
            'Add image to the button to find for new factor
            '====================================================================

            myButton = objForm.Items.Item("btnNewF").Specific
            ' The bitmap path is built from the folder of the running executable, so btnNew.bmp
            ' must sit next to it. The value is set as a plain string concatenation.
            myButton.Image = System.Windows.Forms.Application.StartupPath + "\btnNew.bmp"

            ' The first two price-list combos are filled with the third argument set to True, and
            ' the wholesale and retail combos without it. clsComboData decides what that flag
            ' changes. Each combo is passed as the control behind its item.
            With objCombo
                '===================================================================
                'Creting the Default Price List Combo
                '===================================================================

                .LoadPriceLists(objForm.Items.Item("cmbdefpl").Specific, , True)

                '===================================================================
                'Creting the Default Sales Price List Combo
                '===================================================================

                .LoadPriceLists(objForm.Items.Item("cmbdefspl").Specific, , True)

                '===================================================================
                'Creting the wholesale Default Price List Combo
                '===================================================================

                .LoadPriceLists(objForm.Items.Item("cmbdefwhpl").Specific)

                '===================================================================
                'Creting the Retail Default Price List Combo
                '===================================================================

                .LoadPriceLists(objForm.Items.Item("cmbretpric").Specific)

                '===================================================================
                'Creting the Default Currency Combo
                '===================================================================
                myCombo = objForm.Items.Item("cmbdefcur").Specific

                ' LoadCurrencies fills the default-currency combo from the same clsComboData
                ' instance. That instance is released further down, after the item-group combo is
                ' filled.
                .LoadCurrencies(myCombo)

            End With
            '===================================================================
            'Seting the initial folder
            '===================================================================

            Select Case objForm.PaneLevel
                ' PaneLevel comes from the loaded .srf. Each known pane is matched by clicking its
                ' folder. Pane levels not listed here, such as 9, 13 or 15, fall to Case Else and
                ' open the item-master folder.
                Case 1 'Item Master
                    objForm.Items.Item("foitmas").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 3
                    objForm.Items.Item("fodocset").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 5
                    objForm.Items.Item("foprod").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 7
                    objForm.Items.Item("folabel").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 10
                    objForm.Items.Item("foedi").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 11
                    objForm.Items.Item("fopath").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 12
                    objForm.Items.Item("focrpath").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case 14
                    objForm.Items.Item("foudf").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
                Case Else
                    objForm.Items.Item("foitmas").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
            End Select


            ' The condition keeps only the row whose Code equals "1". The setup header is always
            ' read as that single record.
            oCons = New SAPbouiCOM.Conditions
            oCon = oCons.Add
            oCon.Alias = "Code"
            oCon.CondVal = "1"
            oCon.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL

            '===================================================================
            'Loading the data for the configuration areas
            '===================================================================
            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").Query(oCons)
            ' This unfiltered Query loads every SETUP1 row. The filtered Query on SETUP1 further
            ' down replaces that content before the matrix is loaded.
            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP1").Query()


            ' A fresh Conditions object with the same Code = "1" filter is built here. It is then
            ' used for SETUP1 through SETUP4.
            oCons = New SAPbouiCOM.Conditions
            oCon = oCons.Add
            oCon.Alias = "Code"
            oCon.CondVal = "1"
            oCon.Operation = SAPbouiCOM.BoConditionOperation.co_EQUAL

            With objForm
                ' Each child-table query is followed by loading the matching matrix: matmand shows
                ' SETUP1, matdocset SETUP2, mtxudf SETUP3 and mtxpas SETUP4. The section comments
                ' inside this block name the pair that follows them.
                .DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP1").Query(oCons)


                'Document Set up
                .Items.Item("matmand").Specific.LoadFromDataSource()
                .DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP2").Query(oCons)

                'Prefixes Set up
                .Items.Item("matdocset").Specific.LoadFromDataSource()
                .DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP3").Query(oCons)

                'UDFs Set up
                .Items.Item("mtxudf").Specific.LoadFromDataSource()
                .DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4").Query(oCons)

                'Password Set up
                .Items.Item("mtxpas").Specific.LoadFromDataSource()

                ' The form is put in OK mode, and OK is the only supported automatic mode. Loading
                ' the data therefore does not count as a change. Handlers below switch to update
                ' mode themselves when they write to the data source.
                .Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                .SupportedModes = SAPbouiCOM.BoAutoFormMode.afm_Ok

            End With

            'Seting if the Duty Paid and Bonded Batches are the same
            strUserEEU = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_EUDutyPaid", 0).ToString.Trim
            ' Only when U_EUDutyPaid is "Y" are the duty-paid and bonded batch fields passed to
            ' LoadBatchName, together with the stored U_DutyPaid and U_Bonded names, trimmed.
            If strUserEEU = "Y" Then
                objCombo.LoadBatchName(objForm.Items.Item("txtDPBatch").Specific, objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_DutyPaid", 0).Trim)
                objCombo.LoadBatchName(objForm.Items.Item("txtBBatch").Specific, objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_Bonded", 0).Trim)
            End If

            '=========================================================
            'This code is to procedure the new buttons on screen
            'for the item Group
            'on the Price List Label Pane
            '=========================================================

            objItem = objForm.Items.Add("cmbigroup", SAPbouiCOM.BoFormItemTypes.it_COMBO_BOX)
            ' The new combo sits one row, 18 units, below txtPrepSep and copies its left edge,
            ' width and pane range. It therefore shows only on the panes where the separator field
            ' shows.
            objItem.Top = objForm.Items.Item("txtPrepSep").Top + 18
            objItem.Left = objForm.Items.Item("txtPrepSep").Left
            objItem.Width = objForm.Items.Item("txtPrepSep").Width
            objItem.FromPane = objForm.Items.Item("txtPrepSep").FromPane
            objItem.ToPane = objForm.Items.Item("txtPrepSep").ToPane

            ' The label copies the position and panes of lblPrepSep in the same way. LinkTo ties
            ' it to the new combo.
            objlbl = objForm.Items.Add("lbligroup", SAPbouiCOM.BoFormItemTypes.it_STATIC)
            objlbl.Top = objForm.Items.Item("lblPrepSep").Top + 18
            objlbl.Left = objForm.Items.Item("lblPrepSep").Left
            objlbl.Width = objForm.Items.Item("lblPrepSep").Width
            objlbl.FromPane = objForm.Items.Item("lblPrepSep").FromPane
            objlbl.ToPane = objForm.Items.Item("lblPrepSep").ToPane
            objlbl.Specific.Caption = Ftrans("itemgroup") + " (Prepack) "
            objlbl.LinkTo = "cmbigroup"

            'Item Group Combo Setting
            myCombo = objItem.Specific
            ' Binding to U_ItemGr makes the combo read from, and save to, the setup header along
            ' with the other fields. DisplayDesc shows the description instead of the code.
            myCombo.DataBind.SetBound(True, "@VALRABEX_APRTEX_SETUP", "U_ItemGr")
            myCombo.Item.DisplayDesc = True
            objCombo.LoadItemGroups(myCombo, True)


            'Pagination Size
            objlbl = objForm.Items.Add("lblPagSiz", SAPbouiCOM.BoFormItemTypes.it_STATIC)
            ' The page-size label and field sit 16 units below lbldisitem and take their left
            ' edge, width and panes from lbllog and cbolog. This lines them up under that pair.
            ' The caption is a fixed English string, not an Ftrans lookup.
            objlbl.Top = objForm.Items.Item("lbldisitem").Top + 16
            objlbl.Left = objForm.Items.Item("lbllog").Left
            objlbl.Width = objForm.Items.Item("lbllog").Width
            objlbl.FromPane = objForm.Items.Item("lbllog").FromPane
            objlbl.ToPane = objForm.Items.Item("lbllog").ToPane
            objlbl.Specific.Caption = "Styles per Page"

            ' Items.Add throws if the UID already exists on the form. Each run-time item is added
            ' only once because FormatForm runs only right after the .srf is loaded.
            objItem = objForm.Items.Add("txtPagSiz", SAPbouiCOM.BoFormItemTypes.it_EDIT)
            objItem.Top = objForm.Items.Item("lbldisitem").Top + 16
            objItem.Left = objForm.Items.Item("cbolog").Left
            objItem.Width = objForm.Items.Item("cbolog").Width
            objItem.FromPane = objForm.Items.Item("cbolog").FromPane
            objItem.ToPane = objForm.Items.Item("cbolog").ToPane


            objupl = objItem.Specific
            ' The edit field is bound to U_PagSize of the header, so its value is saved with the
            ' rest of the setup.
            objupl.DataBind.SetBound(True, "@VALRABEX_APRTEX_SETUP", "U_PagSize")

            With objForm.Items
                ' Switching folders must not put the form into update mode. Otherwise just
                ' browsing panes would look like an unsaved change.
                .Item("foitmas").AffectsFormMode = False
                .Item("fodocset").AffectsFormMode = False
                .Item("foprod").AffectsFormMode = False
                .Item("folabel").AffectsFormMode = False
                .Item("fofact").AffectsFormMode = False
                .Item("foedi").AffectsFormMode = False
                .Item("fopath").AffectsFormMode = False
                .Item("focrpath").AffectsFormMode = False
                .Item("foudf").AffectsFormMode = False
            End With

            objCombo = Nothing

            ' Data table dt1 gets one row so that LoadFactorCode can write col1 at row 0. Writing
            ' to a table with no rows would fail.
            objForm.DataSources.DataTables.Item("dt1").Rows.Add(1)

            'Settin default values for new controls on Formated Item Master Folder
            If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_CompUsesAlloc", 0).Trim = "Y" Then
                ' Item 158 is disabled when the header's U_CompUsesAlloc, trimmed, equals "Y". For
                ' any other value it is left as the .srf defines it.
                objForm.Items.Item("158").Enabled = False
            End If

            'Seting the fields to Show Serial in the documents
            If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseSER", 0) = "Y" Then
                ' Used only when U_UseSER is "Y". If chkuser is unchecked, the date field and
                ' label are hidden and U_SERDate is cleared. If it is checked, they are shown and
                ' chkusercs is unchecked, so the two boxes are not both checked after loading.
                objUserSER = objForm.Items.Item("chkuser").Specific
                objUserSplitCusSep = objForm.Items.Item("chkusercs").Specific
                ob = objForm.Items.Item("txbserd").Specific
                lbl = objForm.Items.Item("lblserd").Specific

                If objUserSER.Checked = False Then
                    ob.Item.Visible = False
                    lbl.Item.Visible = False
                    objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_SERDate", 0, "")
                Else
                    ob.Item.Visible = True
                    lbl.Item.Visible = True
                    objUserSplitCusSep.Checked = False
                End If
            End If


            '================================================================================================
            'Function User and Password *******************
            '================================================================================================

            ORecordset = oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)

            ' Column V_2 of the season matrix gets its valid values here. A blank entry comes
            ' first, then one Code/Name pair for each row that query Q1049 returns.
            myMatrix = objForm.Items.Item("mtxpas").Specific

            ' The blank entry sits at index 0. Event_ComboSelect selects that index to clear a
            ' duplicate season code.
            myMatrix.Columns.Item("V_2").ValidValues.Add("", "")

            ' The query text comes from resource key Q1049, and the company database name fills
            ' placeholder {0}.
            ORecordset.DoQuery(String.Format(DbRes.GetString("Q1049"), oCompany.CompanyDB))

            ' The EoF check skips MoveFirst when the result is empty. In that case the column
            ' offers only the blank entry.
            If ORecordset.EoF = False Then
                ORecordset.MoveFirst()
                Do Until ORecordset.EoF
                    myMatrix.Columns.Item("V_2").ValidValues.Add(ORecordset.Fields.Item("Code").Value, ORecordset.Fields.Item("Name").Value)
                    ORecordset.MoveNext()
                Loop
            End If

            '================================================================================================
            '   Usage of SL
            '================================================================================================

            strUseSLMod = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseSLMod", 0)

            If strUseSLMod = "Y" Then

                ' Items 190 to 195 are shown or hidden together depending on U_UseSLMod. The press
                ' handler for item 189 applies the same rule after each change.
                objForm.Items.Item("193").Visible = True
                objForm.Items.Item("192").Visible = True
                objForm.Items.Item("191").Visible = True
                objForm.Items.Item("190").Visible = True
                objForm.Items.Item("195").Visible = True
                objForm.Items.Item("194").Visible = True
            Else

                objForm.Items.Item("193").Visible = False
                objForm.Items.Item("192").Visible = False
                objForm.Items.Item("191").Visible = False
                objForm.Items.Item("190").Visible = False
                objForm.Items.Item("195").Visible = False
                objForm.Items.Item("194").Visible = False
            End If

            'Seting the Visual options for the separator of Customer Names and on Prepacks
            If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseCusSep", 0) = "Y" Then
                ' When U_UseCusSep is "Y", the separator label and field are shown. If query
                ' clssetup01 returns a count above 0 (for example 3), the field is made read-only.
                ' Focus moves to txtupc before txtPrepSep is disabled or hidden, because SAP
                ' Business One does not allow that on the item that has focus.
                objForm.Items.Item("lblPrepSep").Visible = True
                objForm.Items.Item("txtPrepSep").Visible = True

                ' The scalar result goes through CInt before the comparison, so the query must
                ' return something convertible to an integer.
                If CInt(GetScalar(String.Format(DbRes.GetString("clssetup01"), oCompany.CompanyDB), Nothing)) > 0 Then
                    objForm.Items.Item("txtupc").Click()
                    objForm.Items.Item("txtPrepSep").Enabled = False
                End If
            Else
                objForm.Items.Item("txtupc").Click()
                objForm.Items.Item("lblPrepSep").Visible = False
                objForm.Items.Item("txtPrepSep").Visible = False
            End If

            ' Clicking foitmas here means that, once formatting completes, the form shows the
            ' item-master folder whichever folder the Select Case above clicked.
            objForm.Items.Item("foitmas").Click()
        Catch ex As Exception
            Util_GenErrorLog("FormatForm", ex)
        Finally
            objForm = Nothing
            oCons = Nothing
            oCon = Nothing
            objCombo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After a combo selection in mtxpas, this handler refuses a season code already used on
    ''' another row. The matrix is flushed so SETUP4 matches the screen. Each other record's U_SCode
    ''' is compared with the new selection, and a match resets the cell to the blank entry, clears
    ''' the record's code and shows a warning. If there is no duplicate and the column is V_2,
    ''' GetSeasonDescription fills the code and the name.
    ''' </summary>
    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        'Event to check that each row has a different code
        Dim i As Integer
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim myCombo As SAPbouiCOM.ComboBox
        Dim objMatrix As SAPbouiCOM.Matrix
        Dim objDBD As SAPbouiCOM.DBDataSource

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objMatrix = objForm.Items.Item("mtxpas").Specific
            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")

            If pVal.BeforeAction = False Then

                If pVal.ItemUID = "mtxpas" Then
                    ' Matrix rows are numbered from 1 and data-source records from 0. Matrix row 3
                    ' is therefore record 2, which is why pVal.Row - 1 is used below.
                    myCombo = objMatrix.Columns.Item("V_2").Cells.Item(pVal.Row).Specific

                    objMatrix.FlushToDataSource()

                    For i = 0 To objDBD.Size - 1

                        ' The edited row is skipped so it does not match itself. For example, when
                        ' editing row 2, index 1 is not compared.
                        If i = pVal.Row - 1 Then
                        ElseIf myCombo.Selected.Value = objDBD.GetValue("U_SCode", i).Trim Then
                            SBO_Application.StatusBar.SetText("Apparel and Footwear - A season with this code already exists.", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                            myCombo.Select(0, SAPbouiCOM.BoSearchKey.psk_Index)
                            objDBD.SetValue("U_SCode", pVal.Row - 1, "")
                            BubbleEvent = False
                            Exit Sub
                        End If
                    Next
                End If
                Select Case pVal.ItemUID

                    Case "mtxpas"
                        If pVal.ColUID = "V_2" Then

                            GetSeasonDescription(pVal.Row)
                        End If
                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ComboSelect_Setup", ex)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs query GetSeasonDescription with the selected code and the company database name. It
    ''' writes the returned Code and Name into U_SCode and U_SDesc of record pRowIndex - 1. If
    ''' several rows come back, the last one read is kept. If none come back, the record keeps what
    ''' the flush wrote. oRs is late-bound and used like a data reader: HasRows, Read, IsClosed and
    ''' Close.
    ''' </summary>
    Private Sub GetSeasonDescription(ByVal pRowIndex As Integer)

        Dim myCombo As SAPbouiCOM.ComboBox
        Dim myMatrix As SAPbouiCOM.Matrix
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim strSQL As String
        Dim oRs As Object = Nothing

        ' The form is fetched outside the Try, so a missing form raises to the caller.
        ' Event_ComboSelect logs that error.
        Dim objForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_SETUP")

        Try
            objForm.Freeze(True)


            'Find the desciption for the selected code
            myMatrix = objForm.Items.Item("mtxpas").Specific
            myMatrix.FlushToDataSource()
            myCombo = myMatrix.Columns.Item("V_2").Cells.Item(pRowIndex).Specific

            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")
            ' Single quotes in the code are doubled so the value stays inside its SQL literal. For
            ' example, O'S becomes O''S.
            strSQL = String.Format(DbRes.GetString("GetSeasonDescription"), myCombo.Selected.Value.Replace("'", "''"), oCompany.CompanyDB)

            oRs = GetQuery(strSQL)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    objDBD.SetValue("U_SCode", pRowIndex - 1, oRs("Code").ToString.Trim)
                    objDBD.SetValue("U_SDesc", pRowIndex - 1, oRs("Name").ToString.Trim)
                End While
            End If

            ' The reader is closed on the normal path. Finally closes it only if it is still open,
            ' which covers exceptions thrown before this line.
            oRs.Close()
            myMatrix.LoadFromDataSource()
        Catch ex As Exception
            Util_GenErrorLog("GetSeasonDescription", ex)
        Finally
            objForm.Freeze(False)
            If oRs IsNot Nothing AndAlso oRs.IsClosed = False Then
                oRs.Close()
            End If
            objForm = Nothing
            myCombo = Nothing
            myMatrix = Nothing
            objDBD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds an empty season record to SETUP4 when the last matrix row passes ValidateRow, then
    ''' redraws the matrix. It returns True whenever no exception occurs, so True does not mean that
    ''' a row was added; a failed validation also returns True.
    ''' </summary>
    Public Function AddNewSeasonLine() As Boolean
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objMatrix As SAPbouiCOM.Matrix
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim myEdit As SAPbouiCOM.EditText
        Try

            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objForm.Freeze(True)


            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")
            objMatrix = objForm.Items.Item("mtxpas").Specific
            objMatrix.FlushToDataSource()

            'Se agrega la primer linea del matrix cuando viene en blanco
            If objDBD.Size = 1 Then
                ' With exactly one record in SETUP4, a matrix row is added on screen before
                ' validation runs. ValidateRow then checks the row numbered by Size.
                objMatrix.AddRow()
            End If

            ' ValidateRow reads matrix row number objDBD.Size, which is the last record. With 3
            ' records, it checks row 3.
            If ValidateRow() = True Then
                With objDBD
                    ' InsertRecord at index Size appends a record after the last one, and LineId
                    ' is set to the new Size. With 3 records, the insert goes to index 3, Size
                    ' becomes 4 and that record gets LineId 4.
                    .InsertRecord(objDBD.Size)
                    .SetValue("LineId", .Size - 1, .Size)
                End With
                objMatrix.LoadFromDataSource()
            End If

            AddNewSeasonLine = True
        Catch ex As Exception
            Util_GenErrorLog("AddNewSeasonLine", ex)
            AddNewSeasonLine = False
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objMatrix = Nothing
            objDBD = Nothing
            myEdit = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Removes the first selected mtxpas row from SETUP4 (row n is record n-1) and redraws the
    ''' matrix. OK mode becomes update mode so the removal is saved. BubbleEvent is set to False so
    ''' the application's own row removal does not also run. With no selected row,
    ''' GetNextSelectedRow returns a value below 1, nothing changes and the event continues.
    ''' </summary>
    Public Sub DeleteSeasonLine(ByRef BubbleEvent As Boolean)
        'Delets a line in the matrix and of the DB
        Dim objForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_SETUP")
        Dim objMatrix As SAPbouiCOM.Matrix
        Dim objDBD As SAPbouiCOM.DBDataSource

        Try
            objForm.Freeze(True)
            objMatrix = objForm.Items.Item("mtxpas").Specific
            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")

            If objMatrix.GetNextSelectedRow > 0 Then
                ' GetNextSelectedRow starts from the top each time it is called, so this second
                ' call returns the same row as the test above. Selected row 4 removes record 3.
                objDBD.RemoveRecord(objMatrix.GetNextSelectedRow - 1)
                objMatrix.LoadFromDataSource()
                If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                    objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                End If
                BubbleEvent = False
            End If
        Catch ex As Exception
            Util_GenErrorLog("DeleteSeasonLine", ex)
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objMatrix = Nothing
            objDBD = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Returns False when the last season row has no selection in combo V_2 or an empty V_1 text.
    ''' It returns True when both are filled or the matrix has no rows, and False after an
    ''' exception. The row is located by SETUP4's Size, so the data source must be flushed first, as
    ''' AddNewSeasonLine does, for Size to match the screen.
    ''' </summary>
    Public Function ValidateRow() As Boolean
        'validating raw happens before adding a new ban line on the Factor lookupo or the season lokup matrices
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim objMatrix As SAPbouiCOM.Matrix
        Dim myCombo As SAPbouiCOM.ComboBox
        Dim objEDIT As SAPbouiCOM.EditText

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objForm.Freeze(True)

            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")
            objMatrix = objForm.Items.Item("mtxpas").Specific
            If objMatrix.RowCount > 0 Then
                ' With Size 2, this reads the cell in matrix row 2, the last data row. Size and
                ' row count must agree, or a different row is checked.
                myCombo = objMatrix.Columns.Item("V_2").Cells.Item(objDBD.Size).Specific
                If myCombo.Selected Is Nothing = True Then
                    ValidateRow = False
                    Exit Function
                Else
                    objEDIT = objMatrix.Columns.Item("V_1").Cells.Item(objDBD.Size).Specific

                    If objEDIT.Value = "" Then
                        ValidateRow = False
                        Exit Function
                    End If
                End If
            End If
            ValidateRow = True

        Catch ex As Exception
            Util_GenErrorLog("ValidateRow_SeasonSetup", ex)
            ValidateRow = False
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objMatrix = Nothing
            objDBD = Nothing
            myCombo = Nothing
            objEDIT = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Before the context menu opens, menus 1292 and 1293 are enabled only over mtxpas, and 1293 is
    ''' disabled again when no row is selected. Right-clicking anywhere else disables both. The form
    ''' is looked up by the UID the event carries.
    ''' </summary>
    Public Sub MainRightClick(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim intSelRow As Integer

        Try
            'Get the UDF Form
            oForm = SBO_Application.Forms.Item(eventInfo.FormUID)

            If eventInfo.BeforeAction = True Then

                Select Case eventInfo.ItemUID
                    Case "mtxpas"
                        oForm.EnableMenu(1293, True)
                        oForm.EnableMenu(1292, True)
                        oMatrix = oForm.Items.Item("mtxpas").Specific
                        intSelRow = oMatrix.GetNextSelectedRow()
                        If intSelRow < 1 Then
                            'Disable the remove Line
                            oForm.EnableMenu(1293, False)
                        End If
                    Case Else
                        oForm.EnableMenu(1293, False)
                        oForm.EnableMenu(1292, False)
                End Select
            End If

        Catch ex As Exception
            Util_GenErrorLog("MainRightClick", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds the three size-run option buttons to the one-character user data source BD_resDS and
    ''' selects the button that matches U_UseQtySR: "Y" selects opUseQty, "N" opUsePer, "B"
    ''' opUseBoth, and anything else, empty included, selects opUsePer. Form-mode tracking is off
    ''' while the selection is made, so loading does not mark the form as changed. It is turned back
    ''' on so that user choices do.
    ''' </summary>
    Private Sub LoadSizeRun()
        Dim objField As SAPbouiCOM.UserDataSource = Nothing
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objUserOP As SAPbouiCOM.OptionBtn
        Dim objUserPC As SAPbouiCOM.OptionBtn
        Dim objUserBoth As SAPbouiCOM.OptionBtn

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")

            Try

                ' Add throws when BD_resDS already exists on the form, and the Catch then takes
                ' the existing source. This lets LoadSizeRun run again each time fodocset is
                ' opened with no option selected.
                objField = objForm.DataSources.UserDataSources.Add("BD_resDS", SAPbouiCOM.BoDataType.dt_SHORT_TEXT, 1)

            Catch ex As Exception

                objField = objForm.DataSources.UserDataSources.Item("BD_resDS")

            End Try
            objForm.Items.Item("opUseQty").AffectsFormMode = False
            objForm.Items.Item("opUsePer").AffectsFormMode = False
            objForm.Items.Item("opUseBoth").AffectsFormMode = False

            objUserOP = objForm.Items.Item("opUseQty").Specific
            objUserOP.DataBind.SetBound(True, "", "BD_resDS")
            objUserPC = objForm.Items.Item("opUsePer").Specific
            objUserPC.DataBind.SetBound(True, "", "BD_resDS")
            ' GroupWith links opUsePer to opUseQty and opUseBoth to opUsePer. This chains all
            ' three into one group where only one can be selected.
            objUserPC.GroupWith("opUseQty")
            objUserBoth = objForm.Items.Item("opUseBoth").Specific
            objUserBoth.DataBind.SetBound(True, "", "BD_resDS")
            objUserBoth.GroupWith("opUsePer")

            Select Case objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseQtySR", 0).ToString
                Case "Y"
                    objUserOP.Selected = True
                Case "N"
                    objUserPC.Selected = True
                Case "B"
                    objUserBoth.Selected = True
                Case Else
                    objUserPC.Selected = True
            End Select

            objForm.Items.Item("opUseQty").AffectsFormMode = True
            objForm.Items.Item("opUsePer").AffectsFormMode = True
            objForm.Items.Item("opUseBoth").AffectsFormMode = True

        Catch ex As Exception
            Util_GenErrorLog("LoadSizeRun", ex)
        Finally
            objForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Writes the selected option back to U_UseQtySR as "Y", "N" or "B"; with none selected, the
    ''' field keeps its value. The buttons are bound only to BD_resDS, so this copy, called from
    ''' CheckData during save, is how the choice reaches the setup table.
    ''' </summary>
    Private Sub SaveSizeRun()
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objUserOP As SAPbouiCOM.OptionBtn
        Dim objUserPC As SAPbouiCOM.OptionBtn
        Dim objUserBoth As SAPbouiCOM.OptionBtn

        Try

            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objUserOP = objForm.Items.Item("opUseQty").Specific
            objUserPC = objForm.Items.Item("opUsePer").Specific
            objUserBoth = objForm.Items.Item("opUseBoth").Specific

            If objUserOP.Selected = True Then
                objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_UseQtySR", 0, "Y")
            End If
            If objUserPC.Selected = True Then
                objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_UseQtySR", 0, "N")
            End If
            If objUserBoth.Selected = True Then
                objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_UseQtySR", 0, "B")
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadSizeRun", ex)
        Finally
            objForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Reads U_Factor from the header. If it is not blank, it runs Q225 with the trimmed code
    ''' (quotes doubled) and the company database name, and writes the scalar result to dt1 col1 row
    ''' 0. That row must exist, which FormatForm ensures. A blank result leaves dt1 unchanged.
    ''' </summary>
    Private Sub LoadFactorCode(ByVal oForm As SAPbouiCOM.Form)
        'Look for the name of the Factor from the factor code on the setup
        Dim objDBD As SAPbouiCOM.DBDataSource

        Dim strSQL As String
        Dim strFactorCode As String = ""

        Try
            objDBD = oForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP")
            strFactorCode = objDBD.GetValue("U_Factor", 0)

            If strFactorCode.Trim <> "" Then
                strSQL = String.Format(DbRes.GetString("Q225"), strFactorCode.Trim.Replace("'", "''"), oCompany.CompanyDB)

                ' strFactorCode is reused to hold the looked-up result, so the code itself is no
                ' longer available after this line.
                strFactorCode = GetScalar(strSQL, Nothing)

                If strFactorCode.Trim <> "" Then
                    oForm.DataSources.DataTables.Item("dt1").SetValue("col1", 0, strFactorCode)
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadFactorCode", ex)
        Finally

            objDBD = Nothing

        End Try
    End Sub

    'This make part of the ItemEvent class, so this is the point of entrance for the itemEvent parts.
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            ' Five item event types are handed on here: press, choose-from-list, activate,
            ' combo-select and click. Other item events are ignored by this method. Each handler
            ' checks BeforeAction or ActionSuccess itself.
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_FORM_ACTIVATE
                    Event_FormActivate(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                    Event_ComboSelect(FormUID, pVal, BubbleEvent)

                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)

            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex)
        End Try
    End Sub

    ''' <summary>
    ''' After each activation, UDFs_format makes U_SqlPass read-only again on the active form.
    ''' </summary>
    Private Sub Event_FormActivate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            If pVal.BeforeAction = False Then

                'Set Read-Only For UDFs
                UDFs_format()

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_FormActivate", ex)

        End Try

    End Sub

    ''' <summary>
    ''' Works on two sides of the press. After the action, button 1 reloads oLogging, and 189 and
    ''' chkUseCus reapply visibility from the changed data source. Before the action, button 1 in
    ''' update mode runs the save checks, folder items set PaneLevel, and path buttons store a
    ''' chosen folder or file and set update mode. Several check boxes enforce their links to other
    ''' fields and may cancel the press.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form = Nothing

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")

            Dim strSQLQuery As String
            Dim intvalidate As Integer
            Dim strValue As String
            Dim chkbeasint As SAPbouiCOM.CheckBox
            Dim strUseSLMod As String
            Dim strUseCusSep As String
            Dim objFilesNS As clsFiles
            Dim dateSERDate As Date
            If pVal.BeforeAction = False Then
                '============================================================
                'Validate that the UPC does no have a Prepack Separator
                '============================================================
                Select Case pVal.ItemUID
                    ' After the save has been done, the logging flag is reloaded from the saved
                    ' setup through Q227.
                    Case "1"

                        strSQLQuery = String.Format(DbRes.GetString("Q226"), oCompany.CompanyDB)

                        strValue = GetScalar(strSQLQuery, Nothing)

                        oLogging = GetScalar(String.Format(DbRes.GetString("Q227"), oCompany.CompanyDB), Nothing)

                        Exit Sub

                    Case "189"


                        'If Use SL Modifier is no user then
                        'Having them set on default
                        strUseSLMod = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseSLMod", 0)

                        ' U_UseSLMod is read after item 189 has been pressed. Items 190 to 195 are
                        ' shown only when it equals "Y", the same rule FormatForm applies at load.
                        If strUseSLMod = "Y" Then
                            objForm.Items.Item("193").Visible = True
                            objForm.Items.Item("192").Visible = True
                            objForm.Items.Item("191").Visible = True
                            objForm.Items.Item("190").Visible = True
                            objForm.Items.Item("195").Visible = True
                            objForm.Items.Item("194").Visible = True
                        Else
                            objForm.Items.Item("193").Visible = False
                            objForm.Items.Item("192").Visible = False
                            objForm.Items.Item("191").Visible = False
                            objForm.Items.Item("190").Visible = False
                            objForm.Items.Item("195").Visible = False
                            objForm.Items.Item("194").Visible = False
                        End If
                        Exit Sub
                    Case "chkUseCus"

                        'Seting the Visual options for the separator of Customer Names and on Prepacks
                        strUseCusSep = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseCusSep", 0)

                        If strUseCusSep = "Y" Then
                            objForm.Items.Item("lblPrepSep").Visible = True
                            objForm.Items.Item("txtPrepSep").Visible = True
                        Else
                            ' Focus moves to txtupc before txtPrepSep is hidden, for the same
                            ' reason as in FormatForm.
                            objForm.Items.Item("txtupc").Click()
                            objForm.Items.Item("lblPrepSep").Visible = False
                            objForm.Items.Item("txtPrepSep").Visible = False
                        End If
                        Exit Sub

                End Select


            Else
                Select Case pVal.ItemUID
                    Case "1" 'Click to add or update the Setup data

                        ' The checks run only in update mode. In OK mode, pressing button 1 goes
                        ' ahead without them.
                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
                            ' Season lines with no code are dropped before the save.
                            BeforeUpdate()
                            ' CheckData may set BubbleEvent to False, but the exchange-rate check
                            ' below still runs. A False from either step cancels the save.
                            CheckData(BubbleEvent)
                            'Check if SER Use is set to YES
                            Dim strser As String = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseSER", 0)
                            If strser = "Y" Then
                                'Retrive the SER Rate Date from the User's Form
                                dateSERDate = convertDate(objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_SERDate", 0).ToString)
                                ' When no rate exists for that date, the save is cancelled, a
                                ' warning is shown and menu 3333 is activated. The user can then
                                ' enter the rate before saving again.
                                If ValidateExchangeRateExists(dateSERDate) = False Then
                                    SBO_Application.StatusBar.SetText("Apparel and Footwear - Please, enter Exchange Rate for especific Date", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                                    BubbleEvent = False
                                    'Open the Exchange Rate Form
                                    objForm = SBO_Application.Forms.ActiveForm
                                    SBO_Application.ActivateMenuItem("3333")
                                    'Set the Copy From Date
                                    objForm = SBO_Application.Forms.ActiveForm
                                    Exit Sub
                                End If
                            End If
                        End If

                    Case "chkbeasint"
                        ' chkbeasint can change only when query Q228 returns a non-zero value.
                        ' When it returns 0, the box is set unchecked and the press is cancelled,
                        ' whichever state the box had.
                        strSQLQuery = String.Format(DbRes.GetString("Q228"), oCompany.CompanyDB)
                        intvalidate = GetScalar(strSQLQuery, Nothing)
                        If intvalidate = 0 Then
                            chkbeasint = objForm.Items.Item("chkbeasint").Specific
                            chkbeasint.Checked = False
                            BubbleEvent = False
                            Exit Sub
                        End If


                    Case "btnMBoard"
                        ' Each path button opens a folder chooser from clsFiles and stores
                        ' whatever FolderSelect returns directly in its header field, without
                        ' checks. The form then goes to update mode so the path is saved with the
                        ' next update.
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhMBoard", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi850"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhEDI850", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi856"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhEDI856", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi810"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhEDI810", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi940"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhEDI940", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi945O"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PEDI945O", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnedi832"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhEDI832", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btnitempic"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhPic", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btncryrep"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhCryRep", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btnucc"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhUCC128", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btnfacpa"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhFac", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btnpllabel"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_PhPll", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btnElecInv"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_ElecInv", 0, objFilesNS.FolderSelect())
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                    Case "btnmatprin"
                        objFilesNS = New clsFiles()
                        ' btnmatprin and btn850exe call OpenFileDialog with "EXE" instead of
                        ' FolderSelect, so they store a file path rather than a folder.
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_LMWPRINT", 0, objFilesNS.OpenFileDialog("EXE"))
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "btn850exe"
                        objFilesNS = New clsFiles()
                        objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_Ph850Exe", 0, objFilesNS.OpenFileDialog("EXE"))
                        objFilesNS = Nothing
                        objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

                    Case "foitmas"
                        ' Folders map to pane levels: foitmas 1, fodocset 3, foprod 5, folabel 7,
                        ' fofact 9, foedi 10, fopath 11, focrpath 12, fodisplay 13, foudf 14 and
                        ' foAlloc 15. The pane is set before the press, so the folder opens on its
                        ' matching controls.
                        If objForm.PaneLevel <> 1 Then
                            objForm.PaneLevel = 1
                        End If

                    Case "fodocset"
                        If objForm.PaneLevel <> 3 Then
                            objForm.PaneLevel = 3
                        End If
                        ' When none of the three size-run buttons is selected, as on the first
                        ' visit, LoadSizeRun binds and selects them from U_UseQtySR. Later visits
                        ' skip this and keep the user's current choice.
                        If objForm.Items.Item("opUseQty").Specific.Selected = False And objForm.Items.Item("opUsePer").Specific.Selected = False And objForm.Items.Item("opUseBoth").Specific.Selected = False Then
                            LoadSizeRun()
                        End If

                    Case "foprod"
                        If objForm.PaneLevel <> 5 Then
                            objForm.PaneLevel = 5
                        End If
                    Case "folabel"
                        If objForm.PaneLevel <> 7 Then
                            objForm.PaneLevel = 7
                        End If

                    Case "fofact"
                        If objForm.PaneLevel <> 9 Then
                            objForm.PaneLevel = 9
                        End If

                    Case "foedi"
                        If objForm.PaneLevel <> 10 Then
                            objForm.PaneLevel = 10
                        End If

                    Case "fopath"
                        If objForm.PaneLevel <> 11 Then
                            objForm.PaneLevel = 11
                        End If

                    Case "focrpath"
                        If objForm.PaneLevel <> 12 Then
                            objForm.PaneLevel = 12
                        End If

                    Case "fodisplay"
                        If objForm.PaneLevel <> 13 Then
                            objForm.PaneLevel = 13
                        End If

                    Case "foudf"
                        If objForm.PaneLevel <> 14 Then
                            objForm.PaneLevel = 14
                        End If
                    Case "foAlloc"
                        If objForm.PaneLevel <> 15 Then
                            objForm.PaneLevel = 15
                        End If
                    Case "btnNewF"
                        ' btnNewF opens the factor form in add mode. lnkFact passes the trimmed
                        ' U_Factor so the form opens in find mode on that code.
                        ShowFormFactorSetUp(FormUID, pVal, BubbleEvent)
                    Case "lnkFact"
                        ShowFormFactorSetUp(FormUID, pVal, BubbleEvent, objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_Factor", 0).Trim)
                    Case "chkuser"
                        Dim objUserSER As SAPbouiCOM.CheckBox
                        Dim objUserSplitCusSep As SAPbouiCOM.CheckBox
                        Dim lbl As SAPbouiCOM.StaticText
                        Dim ob As SAPbouiCOM.EditText
                        objUserSER = objForm.Items.Item("chkuser").Specific
                        objUserSplitCusSep = objForm.Items.Item("chkusercs").Specific
                        ob = objForm.Items.Item("txbserd").Specific
                        lbl = objForm.Items.Item("lblserd").Specific
                        ' Before the press the box still holds its old state. Checking chkuser shows
                        ' the date field, unchecks chkusercs and clears the stored date, so a new date
                        ' must be entered. Unchecking it hides the date field and clears the date.
                        If objUserSER.Checked = False Then
                            ob.Item.Visible = True
                            lbl.Item.Visible = True
                            objUserSplitCusSep.Checked = False
                            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_SERDate", 0, "")
                        Else
                            ob.Active = False
                            ob.Item.Visible = False
                            lbl.Item.Visible = False
                            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_SERDate", 0, "")
                        End If
                    Case "chkusercs"
                        Dim objUserSER As SAPbouiCOM.CheckBox
                        Dim objUserSplitCusSep As SAPbouiCOM.CheckBox
                        Dim lbl As SAPbouiCOM.StaticText
                        Dim ob As SAPbouiCOM.EditText
                        objUserSER = objForm.Items.Item("chkuser").Specific
                        objUserSplitCusSep = objForm.Items.Item("chkusercs").Specific
                        ob = objForm.Items.Item("txbserd").Specific
                        lbl = objForm.Items.Item("lblserd").Specific
                        ' As with chkuser, Checked still holds the state before the press. If
                        ' chkusercs was checked, chkuser is unchecked and the date is cleared. If
                        ' it was unchecked, the date field and label are shown and the date is
                        ' cleared.
                        If objUserSplitCusSep.Checked = True Then
                            objUserSER.Checked = False
                            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_SERDate", 0, "")
                        Else
                            ob.Item.Visible = True
                            lbl.Item.Visible = True
                            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_SERDate", 0, "")
                        End If

                    Case "chkUseCus"
                        ' If clssetup01 returns more than zero, a warning is shown, U_UseCusSep is
                        ' forced to "Y" and the press is cancelled, so the option stays "Y". If it
                        ' returns 0, the press goes ahead and the after-action branch updates the
                        ' separator's visibility.
                        If CInt(GetScalar(String.Format(DbRes.GetString("clssetup01"), oCompany.CompanyDB), Nothing)) > 0 Then
                            SBO_Application.StatusBar.SetText("Apparel and Footwear - " + Ftrans("prepackcreated"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                            objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").SetValue("U_UseCusSep", 0, "Y")
                            BubbleEvent = False
                        End If

                End Select
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            objForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Parses an eight-character yyyyMMdd string: characters 0 to 3 are the year, 4 to 5 the month
    ''' and 6 to 7 the day. The strings are converted to integers implicitly for the Date
    ''' constructor. A shorter string or an invalid day or month is logged, and the function returns
    ''' the default Date value.
    ''' </summary>
    Public Function convertDate(ByVal strDate As String) As Date
        Try
            Dim strD As String = strDate.Substring(6, 2)
            Dim strM As String = strDate.Substring(4, 2)
            Dim strY As String = strDate.Substring(0, 4)
            convertDate = New Date(strY, strM, strD, 0, 0, 0)
        Catch ex As Exception
            Util_GenErrorLog("convertDate_Setup", ex)

        End Try
    End Function

    ''' <summary>
    ''' After a selection, copies one column of the first selected row into a header field chosen by
    ''' CFL UID: FormatCode for the account lists, Code for CFLUPC and CFL_FACTOR, CardCode for
    ''' CFLBPDEF and WhsCode for CFLWH. Paired UIDs write to the same field. OK mode becomes update
    ''' mode so the value is saved, and other modes are left as they are.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        'Function to select some values from a CFL
        Dim objCFLEv As SAPbouiCOM.IChooseFromListEvent
        Dim objDT As SAPbouiCOM.DataTable
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim objForm As SAPbouiCOM.Form

        Try

            If pVal.BeforeAction = False Then

                objForm = SBO_Application.Forms.Item(FormUID)
                objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP")

                ' The item event is cast to IChooseFromListEvent to reach the list's UID and its
                ' SelectedObjects table.
                objCFLEv = pVal
                objDT = objCFLEv.SelectedObjects

                'If is a remove object, the cfl returns empty
                If objDT Is Nothing Then
                    Exit Sub
                End If

                Select Case objCFLEv.ChooseFromListUID
                    Case "CFLFAC11", "CFLFAC12" 'CFL for Selecting  General Factor Account
                        objDBD.SetValue("U_Fac01Acc", 0, objDT.GetValue("FormatCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If
                    Case "CFLFAC21", "CFLFAC22" 'CFL for Selecting Factor Disputes Account
                        objDBD.SetValue("U_Fac02Acc", 0, objDT.GetValue("FormatCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                    Case "CFLCLEACC", "CFLCLEACC1" 'CFL for Selecting COGS Clearing Account

                        objDBD.SetValue("U_FacClAcc", 0, objDT.GetValue("FormatCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                    Case "CFLUPC" 'CFL for Selecting company numbers

                        objDBD.SetValue("U_FixComNo", 0, objDT.GetValue("Code", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                    Case "CFLGIACC", "CFLGIACC1" 'CFL for Selecting Goods Issue Account

                        objDBD.SetValue("U_SOGIAcc", 0, objDT.GetValue("FormatCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                    Case "CFL_FACTOR"
                        objDBD.SetValue("U_Factor", 0, objDT.GetValue("Code", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If
                    Case "CFLBPDEF"
                        objDBD.SetValue("U_BPDef", 0, objDT.GetValue("CardCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If
                    Case "CFLWH"
                        objDBD.SetValue("U_BadQtyWH", 0, objDT.GetValue("WhsCode", 0))

                        If objForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            objForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                End Select

            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ChooseFromList", ex)
        Finally
            objForm = Nothing
            objCFLEv = Nothing
            objDT = Nothing
            objDBD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Before a key reaches txtFactor, a CharPressed value of 9 opens the factor form in add mode,
    ''' and BubbleEvent False stops the key. Other keys and other items pass through untouched.
    ''' </summary>
    Private Sub Event_KeyDown(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form = Nothing
        Try

            If pVal.BeforeAction = True Then

                objForm = SBO_Application.Forms.Item(FormUID)

                Select Case pVal.ItemUID

                    'Show Form for the especific Factor
                    Case "txtFactor"
                        If pVal.CharPressed = "9" Then

                            ShowFormFactorSetUp(FormUID, pVal, BubbleEvent)


                            BubbleEvent = False
                        End If

                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex)
        Finally
            objForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Validation that runs during save. Each failing rule shows a warning, sets BubbleEvent to
    ''' False and returns at once, so only the first problem is reported. txtupc and txtuccfix, when
    ''' filled, need at least six characters. With U_EUDutyPaid "Y", both batch names are required.
    ''' SaveSizeRun runs only if those checks pass. With U_UseSER "Y", U_SERDate is required.
    ''' </summary>
    Private Sub CheckData(ByRef BubbleEvent As Boolean)
        'Function used to check some values before adding th setup data
        Dim strValue As String
        Dim objForm As SAPbouiCOM.Form

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")

            strValue = objForm.Items.Item("txtupc").Specific.String
            If strValue.Trim <> "" Then
                ' The length is counted on the untrimmed String. For example, "12345" is 5
                ' characters and fails, while "123456" passes.
                If Len(objForm.Items.Item("txtupc").Specific.String) < 6 Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " + Ftrans("upcfixsix"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If
            End If

            strValue = objForm.Items.Item("txtuccfix").Specific.String
            If strValue.Trim <> "" Then
                If Len(objForm.Items.Item("txtuccfix").Specific.String) < 6 Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " + Ftrans("uccfixsix"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If
            End If

            strValue = objForm.Items.Item("txtuccnex").Specific.String
            If strValue.Trim <> "" Then

                If Len(objForm.Items.Item("txtuccnex").Specific.String) < 1 Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " + Ftrans("uccfixone"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If
            End If


            'If User decide to manage Duty Paid and Bonded Batches as one, each group must have value
            If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_EUDutyPaid", 0) = "Y" Then

                If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_DutyPaid", 0) = "" Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - Please, select Duty Paid Batch Name", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If

                If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_Bonded", 0) = "" Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - Please, select Bonded Batch Name", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If
            End If

            'Save the Size Run Options
            SaveSizeRun()

            'Check if SER Use is set to YES

            If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_UseSER", 0) = "Y" Then
                If objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP").GetValue("U_SERDate", 0) = "" Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - Please, select Standard Exchange Rate Date", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    BubbleEvent = False
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("CheckData", ex)
        Finally
            objForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Puts the date, formatted as yyyyMMdd, into query Existsexchangerate. It returns False when
    ''' the scalar equals 0 and True for any other value. After an exception, the error is logged
    ''' and the function reaches its end without a Return, so it yields the Boolean default, False.
    ''' </summary>
    Private Function ValidateExchangeRateExists(pcurrentdate As Date) As Boolean
        Dim strSql As String
        Dim numDifference As Double = 0
        Try

            strSql = String.Format(DbRes.GetString("Existsexchangerate"), Format(pcurrentdate, "yyyyMMdd"), oCompany.CompanyDB)
            If GetScalar(strSql, Nothing) = 0 Then
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Util_GenErrorLog("ValidateExchangeRateExists", ex)
        End Try
    End Function

    ''' <summary>
    ''' Shows VALRABEX_FACTOR_SETUP if it is already open. Otherwise it loads factor_setup.srf and
    ''' browses by txtCode. With no factor code it opens in add mode with focus on txtCode. With a
    ''' code it switches to find mode, enters the code and presses item 1 to search. When the form
    ''' is already open, the code passed in is not used.
    ''' </summary>
    Private Sub ShowFormFactorSetUp(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean, Optional ByVal strFactorCode As String = "")

        'Creating the New Factor Form for the setup screen
        Dim objForm As SAPbouiCOM.Form = Nothing
        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_FACTOR_SETUP")
            objForm.Visible = True
        Catch ex As Exception
            Try
                Util_LoadFromXML("factor_setup.srf")

                Try
                    objForm = SBO_Application.Forms.Item("VALRABEX_FACTOR_SETUP")
                Catch ex1 As Exception
                    Exit Sub

                End Try
                objForm.DataBrowser.BrowseBy = "txtCode"
                If strFactorCode = "" Then
                    objForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE
                    objForm.Items.Item("txtCode").Click()
                Else
                    objForm.Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE
                    With objForm.Items
                        .Item("txtCode").Specific.String() = strFactorCode
                        .Item("1").Click()

                    End With
                End If
            Catch exc As Exception
                Util_GenErrorLog("MenuEvent", exc)
            Finally
                objForm = Nothing
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Works on whatever form is active, not on the setup form found by UID. It disables U_SqlPass
    ''' there, and any error, such as the active form lacking that item, is swallowed without
    ''' logging.
    ''' </summary>
    Public Sub UDFs_format()


        Dim objForm As SAPbouiCOM.Form

        Try

            objForm = SBO_Application.Forms.ActiveForm


            'Making UDF field Read Only

            objForm.Items.Item("U_SqlPass").Enabled = False

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs before the save (see Event_ItemPressed). It drops season lines with an empty code from
    ''' SETUP4 and returns how many lines remain, or 0 on error.
    ''' </summary>
    Private Function BeforeUpdate() As Integer
        'Delete the sizes that are set to blank when adding the new line
        Dim i As Integer
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim objMatrix As SAPbouiCOM.Matrix

        Dim count As Integer = 0

        Try
            objForm = SBO_Application.Forms.Item("VALRABEX_SETUP")
            objForm.Freeze(True)
            objMatrix = objForm.Items.Item("mtxpas").Specific
            objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")
            ' Flushing first makes the removal below see codes typed or picked on screen, not only
            ' what was last loaded.
            objMatrix.FlushToDataSource()

            'Remove the lines that do not have season
            For i = objDBD.Size - 1 To 0 Step -1
                ' The loop goes from the last record down, so RemoveRecord does not shift records
                ' not yet visited. With 3 records, removing index 2 and then index 0 leaves the
                ' old index 1 as the only record.
                If objDBD.GetValue("U_SCode", i) = "" Then
                    objDBD.RemoveRecord(i)
                End If
            Next
            objMatrix.LoadFromDataSource()

            BeforeUpdate = objDBD.Size
        Catch ex As Exception
            Util_GenErrorLog("BeforeAddUpdate", ex)
            BeforeUpdate = 0
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objDBD = Nothing
        End Try

    End Function
    'handles the row marking of default on the season matrix
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Dim i As Integer = 0
        Dim objForm As SAPbouiCOM.Form = SBO_Application.Forms.Item(FormUID)
        Dim objDBD As SAPbouiCOM.DBDataSource
        Dim objMatrix As SAPbouiCOM.Matrix

        Try
            ' After a successful click in column V_0 on a data row, the matrix is flushed. If the
            ' clicked record's U_Current is now "Y", every other record is set to "N", leaving one
            ' current season. For example, clicking row 2 of 3 sets records 0 and 2 to "N" and
            ' record 1 to "Y". Clicking a row to "N" changes nothing else.
            If pVal.ActionSuccess Then
                If pVal.ItemUID = "mtxpas" AndAlso pVal.ColUID = "V_0" Then
                    If pVal.Row > 0 Then
                        objDBD = objForm.DataSources.DBDataSources.Item("@VALRABEX_APRTEX_SETUP4")
                        objMatrix = objForm.Items.Item("mtxpas").Specific
                        objMatrix.FlushToDataSource()
                        If Trim(objDBD.GetValue("U_Current", pVal.Row - 1)) = "Y" Then
                            objForm.Freeze(True)
                            For i = 0 To objDBD.Size - 1

                                If i <> pVal.Row - 1 Then
                                    objDBD.SetValue("U_Current", i, "N")
                                Else
                                    objDBD.SetValue("U_Current", i, "Y")
                                End If
                            Next

                        End If
                        ' The matrix is reloaded even when no other record changed, so the screen
                        ' always matches SETUP4 after the flush.
                        objMatrix.LoadFromDataSource()
                    End If
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_Click", ex)
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            objMatrix = Nothing
        End Try
    End Sub
End Class
