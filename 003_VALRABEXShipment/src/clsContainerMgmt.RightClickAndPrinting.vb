' Handles the container form's file attachments, its right-click menu and the printing of the
' container document, as part of clsContainerMgmt. CreatePopUpMenues adds seven custom entries to
' the form menu. On each right-click, MainRightClick first turns most of them off through
' ActiveDesactiveMenu, then turns them back on according to the clicked item, row, pane, form mode
' and scalar database queries. PrintContainer counts the matching Crystal reports and either
' offers a chooser, shows an error or loads the single report with the document key. FindFiles
' adds a row describing a picked file to the file data source shown in matrix 2_U_G.
Imports System.Xml
Imports System.IO
Imports VALRABEX.Globals

Partial Public Class clsContainerMgmt

#Region "FromSCTEx"
    Private Sub FindFiles()

        Dim oFiles As New clsFiles
        Dim oTempForm As SAPbouiCOM.Form
        Dim oDBDS_Files As SAPbouiCOM.DBDataSource = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDTInst As SAPbouiCOM.DataTable = Nothing
        Dim oDTTrns As SAPbouiCOM.DataTable = Nothing

        Try
            'Set the form for manipulating
            oTempForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oDBDS_Files = oTempForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_FILE")
            oMatrix = oTempForm.Items.Item("2_U_G").Specific
            ' A blank 0_U_E blocks the attachment with a translated status message, and the matrix
            ' is still reloaded below.
            If oTempForm.Items.Item("0_U_E").Specific.String.ToString.Trim = "" Then
                SAPbouiCOM.Framework.Application.SBO_Application.SetStatusBarMessage(Ftrans("inscode"), SAPbouiCOM.BoMessageTime.bmt_Short, True)
            ElseIf CheckDestinationFolder() Then
                ' The dialog runs before the empty check, so the Container subfolder is created
                ' even when no file is picked; the Trim check below then adds no row.
                Dim lFile As String = oFiles.OpenFileDialog("all", "")
                If Not Directory.Exists(GetDestinationFolder() & "Container") Then
                    Directory.CreateDirectory(GetDestinationFolder() & "Container")
                End If
                ' GetDestinationFolder's result is joined without a separator, so it must end with
                ' one. If it returns "D:\Docs\" and GetFileName returns "bl.pdf", sFile is
                ' "D:\Docs\Container\bl.pdf".
                Dim sFile As String = GetDestinationFolder() & "Container\" & GetFileName(lFile).Trim
                If Trim(lFile) <> "" Then
                    ' When CheckFileIntoDbDs returns False, nothing is added and the form mode is
                    ' left alone.
                    If CheckFileIntoDbDs(lFile, oDBDS_Files) Then
                        Dim iType As String = GetFileType(lFile)
                        ' A last row with a blank U_File is reused rather than followed by a new
                        ' one. After this step, every SetValue targets Size - 1, which is the row
                        ' being filled.
                        If oDBDS_Files.GetValue("U_File", oDBDS_Files.Size - 1).Trim <> "" Then
                            oDBDS_Files.InsertRecord(oDBDS_Files.Size)
                        End If
                        oDBDS_Files.SetValue("U_File", oDBDS_Files.Size - 1, GetFileName(lFile).Trim)
                        oDBDS_Files.SetValue("U_FType", oDBDS_Files.Size - 1, GetFileType(lFile).Trim)
                        oDBDS_Files.SetValue("U_SrcPath", oDBDS_Files.Size - 1, lFile)
                        oDBDS_Files.SetValue("U_Path", oDBDS_Files.Size - 1, sFile)
                        oDBDS_Files.SetValue("U_Status", oDBDS_Files.Size - 1, "U")

                        ' Moving from OK to Update mode lets the user save the new row. Add mode
                        ' is kept as it is.
                        If oTempForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            oTempForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If
                        oFiles = Nothing

                    End If
                End If
            End If

            ' Runs on every path that does not throw, so the grid always mirrors the data source
            ' after an attempt.
            oMatrix.LoadFromDataSource()
        Catch ex As Exception
            Util_GenErrorLog("FindFiles", ex, Nothing, Nothing, True)
        Finally
            oTempForm = Nothing
            oDBDS_Files = Nothing
            oMatrix = Nothing
            oDTInst = Nothing
            oDTTrns = Nothing
            oFiles = Nothing
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Adds seven string entries, at positions 1 to 7, to the form's menu. Each AddEx has its own
    ''' empty Catch, so an entry that cannot be added (for example because it already exists) does
    ''' not stop the others. The creation params object is released and recreated for every entry.
    ''' The UniqueIDs are the names that ActiveDesactiveMenu and MainRightClick toggle, so a rename
    ''' must be made in all three places.
    ''' </summary>
    Private Sub CreatePopUpMenues()
        Dim oCreationPackage As SAPbouiCOM.MenuCreationParams
        Dim oForm As SAPbouiCOM.Form

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "ContainerWizard"
                .String = "Auto Create Container /Shipment Wizard"
                .Enabled = True
                .Position = 1
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "ContainerPacking"
                .String = "Create / Update Containers"
                .Enabled = True
                .Position = 2
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "PackingList"
                .String = "Packing List"
                .Enabled = True
                .Position = 3
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "PackingWizard"
                .String = "Packing List Wizard"
                .Enabled = True
                .Position = 4
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "PrintContainer"
                ' Only this caption goes through Ftrans; the other six captions are fixed English
                ' text.
                .String = Ftrans("PrintContainer")
                .Enabled = True
                .Position = 5
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "PortOfEntry"
                .String = "Port Of Entry"
                .Enabled = True
                .Position = 6
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

            oCreationPackage = SAPbouiCOM.Framework.Application.SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "CalculateFinalCost"
                .String = "Calculate Final Cost"
                .Enabled = True
                .Position = 7
            End With
            Try
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception

            End Try

            Util_ReleaseObject(oCreationPackage)

        Catch ex As Exception
            Util_GenErrorLog("CreatePopUpMenues", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oCreationPackage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Prints the current container through a Crystal report keyed on the header's DocEntry. The
    ''' "Dockey" parameter is always passed, and "database" is added only for some server types. The
    ''' number of matching reports decides whether a chooser, an error or a direct load follows.
    ''' </summary>
    Public Sub PrintContainer(ByVal FormUID As String)

        Dim oCrystal As New clsCryRepPrinting
        Dim oData As clsGetData = Nothing
        Dim htParam As New SortedList
        Dim lCount As Integer
        Dim sSQL As String
        Dim oDBDS_Header As SAPbouiCOM.DBDataSource
        Dim oForm As SAPbouiCOM.Form

        Dim DocKey As String
        Dim repName As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            oDBDS_Header = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")
            DocKey = oDBDS_Header.GetValue("DocEntry", 0).Trim

            htParam.Add("Dockey", DocKey)

            repName = "Crystal Report - " & Ftrans("PrintContainer")

            ' The empty Then branch means the five listed SQL Server types get no "database"
            ' parameter. Any other server type, including SQL Server versions not listed here,
            ' falls into Else and gets the company database name.
            If oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then
            Else
                htParam.Add("database", oCompany.CompanyDB)
            End If

            sSQL = String.Format(DbRes.GetString("ExistsMCPrintContainer"), oCompany.CompanyDB)
            lCount = GetScalar(sSQL, Nothing)
            ' If the count query returns 3, the user picks one report from clsChooseReport. If it
            ' returns 0, only a status-bar error is shown. A count of exactly 1 goes to the Else
            ' branch.
            If lCount > 1 Then
                'Existe + de 1 informe con mismo nombre chooser
                Dim oChoose As New clsChooseReport
                oChoose.MenuEvent("VALRABEX_CNTM", repName, "Print Shipment and Container", htParam)
                oChoose = Nothing
            ElseIf lCount = 0 Then
                'No existe informe
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("noactivereport"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            Else

                ' The report's code is read by a second query, and OpenCrystal must run before
                ' LoadReport receives that code and the parameters.
                sSQL = String.Format(DbRes.GetString("GetCodeMCPrintContainer"), oCompany.CompanyDB)
                Dim Code As String = GetScalar(sSQL, Nothing)

                oCrystal.OpenCrystal(repName)
                oCrystal.LoadReport(Code, htParam)

            End If

        Catch ex As Exception
            ' The error is logged under "ShowReport", not this method's name, so search the log
            ' for that label.
            Util_GenErrorLog("ShowReport", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oData = Nothing
            oCrystal = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sets "1293" and six custom entries to pMenu in one step. PortOfEntry is not among them, so
    ''' MainRightClick sets it explicitly in both of its branches.
    ''' </summary>
    Private Sub ActiveDesactiveMenu(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByVal pMenu As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(eventInfo.FormUID)

            oForm.EnableMenu("1293", pMenu)
            oForm.EnableMenu("ContainerPacking", pMenu)
            oForm.EnableMenu("PackingList", pMenu)
            oForm.EnableMenu("PrintContainer", pMenu)
            oForm.EnableMenu("ContainerWizard", pMenu)
            oForm.EnableMenu("PackingWizard", pMenu)
            oForm.EnableMenu("CalculateFinalCost", pMenu)
        Catch ex As Exception
            Util_GenErrorLog("ActiveDesactiveMenu", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Decides which context-menu entries are available for the clicked spot. Every entry starts
    ''' disabled through ActiveDesactiveMenu, then later steps switch entries on or off. Because
    ''' each EnableMenu overwrites the previous state of that entry, the order of the blocks below
    ''' decides the final state. BubbleEvent is left as passed.
    ''' </summary>
    Public Sub MainRightClick(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)
        'Menu para la matrix de Outbound AKA - Tambien para editar Container y Items
        Dim Cont As Integer = 0
        Dim Sql As String
        Dim ObjType As String
        Dim grid As SAPbouiCOM.Grid
        Dim Matrix2 As SAPbouiCOM.Matrix
        Dim flg_ContinueWizardCont As Boolean = True

        Try

            ActiveDesactiveMenu(eventInfo, False)

            ' oForm is not declared here, so it is a class member shared with the rest of the
            ' class. The Finally block sets it to Nothing after every right-click.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(eventInfo.FormUID)
            ' Clicks on 1_U_G disable "1283" and leave at once, so every other entry stays off
            ' from the first call. The Finally block still runs.
            If eventInfo.ItemUID = "1_U_G" Then
                oForm.EnableMenu("1283", False)
                Exit Sub
            End If
            grid = oForm.Items.Item("grdCntnr").Specific
            Matrix2 = oForm.Items.Item("0_U_G").Specific

            'Habilita opciones de Menu para Delete y Duplicate Row
            oForm.EnableMenu("1283", True)

            ' The three count checks form a chain that continues only while the flag is True, so
            ' the first non-zero count ends it. For example, if Container19 returns 0 and
            ' Container20 returns 2, the flag becomes False and the third query is skipped.
            ' After-action events, or an empty 0_U_G, run no query and keep the flag True.
            If (eventInfo.BeforeAction = True) And (Matrix2.VisualRowCount > 0) And flg_ContinueWizardCont Then
                'Validacion agregada para que el Menu Item del Wizrd de creacion de Contenedores se pueda seleccionar
                Sql = String.Format(DbRes.GetString("Container19"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
                Cont = GetScalar(Sql, Nothing)
                If Cont = 0 Then
                    flg_ContinueWizardCont = True
                Else
                    flg_ContinueWizardCont = False
                End If
            End If

            If (eventInfo.BeforeAction = True) And (Matrix2.VisualRowCount > 0) And flg_ContinueWizardCont Then
                Sql = String.Format(DbRes.GetString("Container20"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
                Cont = GetScalar(Sql, Nothing)
                If Cont = 0 Then
                    flg_ContinueWizardCont = True
                Else
                    flg_ContinueWizardCont = False
                End If
            End If

            If (eventInfo.BeforeAction = True) And (Matrix2.VisualRowCount > 0) And flg_ContinueWizardCont Then
                ObjType = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
                ' U_ObjType "22" selects query Container18, and every other value selects
                ' Container17.
                If ObjType = "22" Then
                    Sql = String.Format(DbRes.GetString("Container18"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
                Else
                    Sql = String.Format(DbRes.GetString("Container17"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
                End If
                Cont = GetScalar(Sql, Nothing)
                If Cont = 0 Then
                    flg_ContinueWizardCont = True
                Else
                    flg_ContinueWizardCont = False
                End If
            End If
            oForm.EnableMenu("ContainerWizard", flg_ContinueWizardCont)

            'Habilita opciones de Menu para Delete y Duplicate Row
            If (eventInfo.BeforeAction) And (eventInfo.ItemUID = "0_U_G") Then
                If Matrix2.RowCount > 0 Then
                    If Matrix2.GetNextSelectedRow() > 0 Then
                        oForm.EnableMenu("1293", True)
                    End If
                End If
            Else
                oForm.EnableMenu("ContainerPacking", True)
            End If

            If (eventInfo.BeforeAction) And (eventInfo.ItemUID = "grdCntnr") Then
                ' Row -1 means no grid row was hit. A non-leaf row enables the packing entries and
                ' disables "773". A leaf row only switches ContainerPacking off.
                If eventInfo.Row <> -1 Then
                    If grid.Rows.IsLeaf(eventInfo.Row) = False Then
                        oForm.EnableMenu("PackingList", True)
                        oForm.EnableMenu("ContainerPacking", False)
                        oForm.EnableMenu("PackingWizard", True)
                        oForm.EnableMenu("773", False)
                    Else
                        oForm.EnableMenu("ContainerPacking", False)
                    End If
                End If
            End If

            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                oForm.EnableMenu("ContainerPacking", False)
                oForm.EnableMenu("PackingWizard", False)
                oForm.EnableMenu("ContainerWizard", False)
            Else
                oForm.EnableMenu("ContainerPacking", True)
                oForm.EnableMenu("PackingWizard", True)
                oForm.EnableMenu("ContainerWizard", True)
            End If

            ' Rows of grdShipDoc switch everything off again, and also "773", undoing the enables
            ' made above for this click.
            If (eventInfo.BeforeAction) And (eventInfo.ItemUID = "grdShipDoc") Then
                If eventInfo.Row <> -1 Then
                    ActiveDesactiveMenu(eventInfo, False)
                    oForm.EnableMenu("1293", False)
                    oForm.EnableMenu("773", False)
                End If
            End If

            ' On pane 3, any row above 0 in 2_U_G (the file matrix filled by FindFiles) enables
            ' "1293".
            If (eventInfo.BeforeAction) And (oForm.PaneLevel = 3) Then
                If Not eventInfo.Row <= 0 Then
                    If eventInfo.ItemUID = "2_U_G" Then
                        oForm.EnableMenu("1293", True)
                    End If
                End If
            End If

            'CreateReport Menu
            If (eventInfo.BeforeAction) And (oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE) Then
                oForm.EnableMenu("PrintContainer", True)
            End If

            ' Port Of Entry is offered only when the click hits no item and the form is not in
            ' Find mode.
            If (eventInfo.BeforeAction) And (eventInfo.ItemUID = "") And (oForm.Mode <> SAPbouiCOM.BoFormMode.fm_FIND_MODE) Then
                oForm.EnableMenu("PortOfEntry", True)
            Else
                oForm.EnableMenu("PortOfEntry", False)
            End If
            ' CalculateFinalCost is enabled only when ContainerLandedCost03 returns 0. When the
            ' matrix is empty or the event is after-action, this block is skipped and the entry
            ' keeps its earlier disabled state.
            If (eventInfo.BeforeAction = True) And (Matrix2.VisualRowCount > 0) Then
                'Validacion agregada para que el Menu Item del Wizrd de creacion de Contenedores se pueda seleccionar
                Sql = String.Format(DbRes.GetString("ContainerLandedCost03"), Trim(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0)), oCompany.CompanyDB)
                Cont = GetScalar(Sql, Nothing)
                If Cont = 0 Then
                    oForm.EnableMenu("CalculateFinalCost", True)
                Else
                    oForm.EnableMenu("CalculateFinalCost", False)
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("MainRightClick", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

End Class
