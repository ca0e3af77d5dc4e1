' Runs a report setup form in the SAP Business One UI. It opens the form from a menu, translates
' its captions, copies an existing report with its parameter lines, and prepares codes and line
' numbers before a save. MenuEvent shows the open form or loads a new one from XML, fills the
' report-type combo, and opens record 1 through Find mode. Item presses go through Main_Events to
' Event_ItemPressed, which calls BeforeAddUpdate before an add or update and
' CopyReportAndParameters after the copy button. Header values live in the @VALRABEX_CRSETUP data
' source and matrix lines in @VALRABEX_CRSETUPPAR.
#Region "Using"

Imports VALRABEX.Globals
Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.GlobalObjects
Imports VALRABEX.Globals.GlobalCompany

#End Region

Public Class clsCryRepSetup
    Private boolFlag As Boolean = False

#Region "Menu Event"

    ''' <summary>
    ''' Acts only after the menu action, when BeforeAction is False. Forms.Item throws when no form
    ''' with that unique ID is open. So the Try shows an instance that already exists, and the Catch
    ''' branch builds a new one, which means a second menu click reuses the same form.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim oTemp As SAPbouiCOM.EditText
        Dim oForm As SAPbouiCOM.Form

        If pVal.BeforeAction = True Then
        Else
            Try
                oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")
                oForm.Visible = True
            Catch
                Try
                    ' Load form from XML
                    Util_LoadFromXML("cryrepsetup.srf")
                    'set datasource
                    Try

                        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")

                        ' Record navigation on the form is keyed on txtdoce, the field that holds
                        ' the header code.
                        oForm.DataBrowser.BrowseBy = "txtdoce"

                        'load combobox data
                        LoadReportType(CType(oForm.Items.Item("cbxreptype").Specific, SAPbouiCOM.ComboBox))

                        'translate control caption
                        Translate()
                    Catch ex As Exception
                        ' If the form or its combo and captions cannot be set up, the method
                        ' returns before the mode and editability settings below are applied.
                        Exit Sub
                    End Try
                    With oForm

                        ' disable menu
                        .EnableMenu("1282", False)
                        ' set mode
                        .Mode = SAPbouiCOM.BoFormMode.fm_FIND_MODE

                        ' set code 1
                        oTemp = .Items.Item("txtdoce").Specific
                        ' In Find mode button "1" runs the search, so entering 1 and clicking it
                        ' opens the record with code 1 instead of an empty form.
                        oTemp.Value = 1
                        .Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

                        ' display the form
                        .Visible = True

                        ' set form properties
                        .Items.Item("txtdoce").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        ' With the call above, txtdoce is locked in View, Add and Ok modes. Its
                        ' Find behaviour is left at the default, so the user can still search by
                        ' code.
                        .Items.Item("txtdoce").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtdoce").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)


                        ' The report type is locked in all four managed modes. In this class it
                        ' changes only through the default from LoadReportType or the selection
                        ' made by CopyReportAndParameters.
                        .Items.Item("cbxreptype").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("cbxreptype").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("cbxreptype").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("cbxreptype").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)

                        ' Report name and report stay editable in every mode listed for them.
                        .Items.Item("txtrepname").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                        .Items.Item("txtrepname").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                        .Items.Item("txtrepname").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_True)

                        .Items.Item("txtreport").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                        .Items.Item("txtreport").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                        .Items.Item("txtreport").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_True)
                        .Items.Item("txtreport").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_True)

                        ' The three ID fields txtmenuuid, txtformuid and txtmcid are read-only in
                        ' Find, View, Add and Ok modes. In this class they are filled only by
                        ' CopyReportAndParameters.
                        .Items.Item("txtmenuuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmenuuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmenuuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmenuuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)


                        .Items.Item("txtformuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtformuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtformuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtformuid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)

                        .Items.Item("txtmcid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Find, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmcid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_View, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmcid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Add, SAPbouiCOM.BoModeVisualBehavior.mvb_False)
                        .Items.Item("txtmcid").SetAutoManagedAttribute(SAPbouiCOM.BoAutoManagedAttr.ama_Editable, SAPbouiCOM.BoAutoFormMode.afm_Ok, SAPbouiCOM.BoModeVisualBehavior.mvb_False)

                    End With

                Catch ex As Exception
                    Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
                Finally
                    oForm = Nothing
                End Try
            End Try
        End If
    End Sub
#End Region

#Region "Load ComboBox Report Type"
    ''' <summary>
    ''' Adds values only when the combo has none, so calling it again on a loaded form adds no
    ''' duplicates. Value "1" is Form and "2" is Menu, and these are the values
    ''' CopyReportAndParameters matches U_Type against. Selecting index 0 makes Form the default.
    ''' </summary>
    Public Sub LoadReportType(ByRef pCombo As SAPbouiCOM.ComboBox)
        Try
            If pCombo.ValidValues.Count = 0 Then
                pCombo.ValidValues.Add("1", "Form")
                pCombo.ValidValues.Add("2", "Menu")

                If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadReportType", ex, Nothing, Nothing, True)
        End Try
    End Sub

#End Region

#Region "Translate Caption"

    ''' <summary>
    ''' Caption texts come from Ftrans with fixed keys. Matrix column headers are changed through
    ''' each column's TitleObject. Freeze stops the form repainting after each caption change, and
    ''' Finally unfreezes it even when a lookup throws.
    ''' </summary>
    Private Sub Translate()
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Try

            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")

            oForm.Freeze(True)

            ' FORM CAPTION
            oForm.Title = Ftrans("cryrepsetup")

            'FIXED STRING

            With oForm.Items
                .Item("lblrepname").Specific.Caption = Ftrans("reportname")
                .Item("lblformuid").Specific.Caption = Ftrans("formuniqueid")
                .Item("lblmnunid").Specific.Caption = Ftrans("menuuniqueid")
                .Item("lblactive").Specific.Caption = Ftrans("active")
                .Item("lblpar").Specific.Caption = Ftrans("parameters")
                .Item("lblreptype").Specific.Caption = Ftrans("reporttype")
            End With

            'MATRIX COLUMN TITLE
            oMatrix = oForm.Items.Item("matrix").Specific
            With oMatrix.Columns
                .Item("parname").TitleObject.Caption = Ftrans("parametername")
                .Item("pardesc").TitleObject.Caption = Ftrans("parameterdescription")
            End With
        Catch ex As Exception
            Util_GenErrorLog("Translate", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oMatrix = Nothing
        End Try
    End Sub

#End Region

#Region "Item Event"
    ''' <summary>
    ''' Only item-pressed events are routed. Other event types pass through, and BubbleEvent is
    ''' handed on unchanged.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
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
    ''' Looks up the form by the UID of the event rather than the fixed ID. For button "1",
    ''' BeforeAddUpdate runs only before the action and only in Add or Update mode, so Code and
    ''' LineId are in the data sources before the save goes ahead.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim strCode As String
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            Select Case pVal.ItemUID
                Case "1"
                    If pVal.BeforeAction = True Then
                        Select Case oForm.Mode
                            Case SAPbouiCOM.BoFormMode.fm_ADD_MODE, SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                                BeforeAddUpdate()
                        End Select
                    Else

                    End If
                ' The copy is split across both phases of the press. Before the action the current
                ' code is stored in txtcodeaux. After the action the form switches to Add mode,
                ' and that stored code selects the source record. For example, while viewing
                ' record 7, pressing btncopy stores "7" and fills a new record with record 7's
                ' header and parameter lines.
                Case "btncopy"
                    If pVal.BeforeAction = True Then
                        strCode = oForm.Items.Item("txtdoce").Specific.Value.ToString.Trim
                        oForm.Items.Item("txtcodeaux").Specific.Value = strCode
                    Else
                        With oForm

                            ' Switching to Add mode first gives the copied values a new record to
                            ' land in. That is why the source code is read from txtcodeaux and not
                            ' from txtdoce.
                            .Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE
                            strCode = oForm.Items.Item("txtcodeaux").Specific.Value.ToString.Trim

                            CopyReportAndParameters(strCode)

                        End With
                    End If
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Copies a stored report into the form with two queries, Q1467 for the header and Q1468 for
    ''' the parameter lines. Both are formatted with the code, its single quotes doubled as SQL
    ''' string literals require, and the company database name. The header loop overwrites the
    ''' fields for each row, so if several rows come back the last one wins.
    ''' </summary>
    Public Sub CopyReportAndParameters(ByVal Code As String)
        Dim objRecordsetHead As Object = Nothing
        Dim strSQL As String
        Dim strType As String
        Dim oCombo As SAPbouiCOM.ComboBox
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDBDataSource As SAPbouiCOM.DBDataSource
        Try


            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")
            oDBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CRSETUPPAR")
            oMatrix = oForm.Items.Item("matrix").Specific

            strSQL = String.Format(DbRes.GetString("Q1467"), Replace(Code, "'", "''"), oCompany.CompanyDB)
            objRecordsetHead = GetQuery(strSQL)

            If objRecordsetHead.HasRows = True Then
                While objRecordsetHead.Read = True
                    strType = objRecordsetHead.Item("U_Type")
                    oCombo = oForm.Items.Item("cbxreptype").Specific
                    ' Selecting by value expects U_Type to hold one of the values LoadReportType
                    ' added, "1" or "2".
                    oCombo.SelectExclusive(strType, SAPbouiCOM.BoSearchKey.psk_ByValue)

                    oForm.Items.Item("txtrepname").Specific.Value = objRecordsetHead.Item("Name")
                    oForm.Items.Item("txtreport").Specific.Value = objRecordsetHead.Item("U_Report")
                    oForm.Items.Item("txtmenuuid").Specific.Value = objRecordsetHead.Item("U_MenuUID")
                    oForm.Items.Item("txtformuid").Specific.Value = objRecordsetHead.Item("U_FormUID")
                    ' The copied record gets "N" in txtarep whatever the source held.
                    oForm.Items.Item("txtarep").Specific.Value = "N"
                    oForm.Items.Item("txtmcid").Specific.Value = objRecordsetHead.Item("U_IDMnuCtxt")
                End While
            End If
            objRecordsetHead.Close()


            strSQL = String.Format(DbRes.GetString("Q1468"), Replace(Code, "'", "''"), oCompany.CompanyDB)
            objRecordsetHead = GetQuery(strSQL)

            If objRecordsetHead.HasRows = True Then
                ' The line data source is cleared only when the source report has parameter lines.
                ' Each line is inserted at index Size and then written at Size - 1, which after
                ' the insert is the new record. With two returned lines, the first lands at index
                ' 0 and the second at 1.
                oDBDataSource.Clear()
                While objRecordsetHead.Read = True
                    oDBDataSource.InsertRecord(oDBDataSource.Size)
                    oDBDataSource.SetValue("U_ParName", oDBDataSource.Size - 1, objRecordsetHead.Item("U_ParName"))
                    oDBDataSource.SetValue("U_ParDesc", oDBDataSource.Size - 1, objRecordsetHead.Item("U_ParDesc"))
                End While
            End If
            objRecordsetHead.Close()

            ' The matrix shows the rebuilt records only after this reload from the data source.
            oMatrix.LoadFromDataSource()
        Catch ex As Exception
            ' Closing the reader here covers a failure between GetQuery and the normal Close
            ' calls.
            If Not IsNothing(objRecordsetHead) Then objRecordsetHead.Close()
            Util_GenErrorLog("CopyReport", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDBDataSource = Nothing
            oMatrix = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the header and lines before a save. An empty header Code takes a new value from
    ''' GetNextCode, otherwise the existing code is kept. Either way, that code is then written into
    ''' every matrix row.
    ''' </summary>
    Private Sub BeforeAddUpdate()
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDBDatasource As SAPbouiCOM.DBDataSource
        Dim lngRow As Integer
        Dim strCode As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")

            oDBDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CRSETUP")

            If Trim(oDBDatasource.GetValue("Code", 0)) = "" Then
                strCode = GetNextCode()
                oDBDatasource.SetValue("Code", 0, strCode)
            Else
                strCode = Trim(oDBDatasource.GetValue("Code", 0))
            End If

            If Trim(oDBDatasource.GetValue("Code", 0)) = "" Then
                oDBDatasource.SetValue("Name", 0, oForm.Items.Item("txtrepname").Specific.Value)
            End If


            oDBDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CRSETUPPAR")

            oMatrix = oForm.Items.Item("matrix").Specific

            Dim intNextLineId As Integer = 0
            ' For each visible row, GetLineData loads the row into the data source, and the code
            ' then sets Code on the record at Size - 1. It also sets LineId there if it is blank,
            ' and SetLineData writes the record back to the row. Rows that already have a LineId
            ' keep it. Blank ones get consecutive numbers that start at GetNextLineID's result,
            ' fetched while the counter is still 0. If GetNextLineID returns "4" and rows 2 and 3
            ' are new, they get 4 and 5.
            For lngRow = 1 To oMatrix.VisualRowCount

                oMatrix.GetLineData(lngRow)

                oDBDatasource.SetValue("Code", oDBDatasource.Size - 1, strCode)

                If Trim(oDBDatasource.GetValue("LineId", oDBDatasource.Size - 1)) = "" Then
                    If intNextLineId = 0 Then intNextLineId = CInt(Val(GetNextLineID(strCode)))
                    oDBDatasource.SetValue("LineId", oDBDatasource.Size - 1, CStr(intNextLineId))
                    intNextLineId += 1
                End If
                oMatrix.SetLineData(lngRow)
            Next

            ' After the row loop, the whole matrix is copied back into the line data source so the
            ' save sees the updated Code and LineId values.
            oMatrix.FlushToDataSource()
        Catch ex As Exception
            Util_GenErrorLog("BeforeAddUpdate", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oMatrix = Nothing
            oDBDatasource = Nothing
        End Try
    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Adds a parameter line in one of three cases. If the data source is empty, it inserts a
    ''' record and reloads. If the data source has records but the matrix has no rows, it appends a
    ''' matrix row. Otherwise it adds a record only when the last one has a parameter name, so
    ''' repeated calls do not stack blank lines. A last line named "Date" gets a new line after it,
    ''' while a blank last line gets nothing.
    ''' </summary>
    Public Sub AddNewParamLine()
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oDBDatasource As SAPbouiCOM.DBDataSource
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CRSETUP")
            oDBDatasource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CRSETUPPAR")
            oMatrix = oForm.Items.Item("matrix").Specific


            If oDBDatasource.Size = 0 Then
                oDBDatasource.InsertRecord(oDBDatasource.Size)
                oMatrix.LoadFromDataSource()
            Else
                If oMatrix.RowCount = 0 Then
                    oMatrix.AddRow(1, -1)
                Else
                    If Not oDBDatasource.GetValue("U_ParName", oDBDatasource.Size - 1) = "" Then
                        oDBDatasource.InsertRecord(oDBDatasource.Size)
                        oMatrix.LoadFromDataSource()
                    End If
                End If
            End If


        Catch ex As Exception
            Util_GenErrorLog("AddNewParamLine", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oMatrix = Nothing
            oDBDatasource = Nothing
        End Try
    End Sub

#End Region

#Region "Util Functions"

    ''' <summary>
    ''' Q57 is formatted only with the company database name, and its scalar result is the next
    ''' header code. On failure it returns "", which leaves Code empty in BeforeAddUpdate.
    ''' </summary>
    Private Function GetNextCode() As String
        Dim strSQL As String
        Try
            strSQL = String.Format(DbRes.GetString("Q57"), oCompany.CompanyDB)
            Return GetScalar(strSQL, Nothing)
        Catch ex As Exception
            GetNextCode = ""
            Util_GenErrorLog("GetNextCode", ex, Nothing, Nothing, True)
        End Try

    End Function

    ''' <summary>
    ''' Q1469 is formatted with the header code and the company database name. BeforeAddUpdate
    ''' converts the result with Val, so a non-numeric value also becomes 0.
    ''' </summary>
    Private Function GetNextLineID(ByVal pCode As String) As String
        Dim strSQL As String
        Try
            strSQL = String.Format(DbRes.GetString("Q1469"), Replace(pCode, "'", "''"), oCompany.CompanyDB)
            Return GetScalar(strSQL, Nothing)
        Catch ex As Exception
            ' Returning "" on error makes BeforeAddUpdate number the new lines from 0.
            GetNextLineID = ""
            Util_GenErrorLog("GetNextLineID", ex, Nothing, Nothing, True)
        End Try

    End Function


#End Region
End Class
