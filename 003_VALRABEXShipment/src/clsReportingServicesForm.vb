' Drives the setup form for report definitions in the SAP Business One UI API. The form is opened
' from a menu, captioned through Ftrans, and given one of two layouts depending on the report
' type. Header and parameter-row keys are filled from the database before an add or update, and
' parameter rows are validated, appended and deleted. A separate path removes a menu entry both
' from the language-specific menu XML file and from the live menus. The boolFlag field carries the
' result of the recursive XML search back to DeleteXmlNodeMenu.
Option Explicit On

Imports Microsoft.VisualBasic
Imports System

Public Class clsReportingServicesForm
    ''' <summary>
    ''' Set to True by FindAndDeleteNode whenever it removes a matching node. DeleteXmlNodeMenu
    ''' reads it to decide whether to save and remove the live menu, then resets it to False so the
    ''' next deletion starts clean.
    ''' </summary>
    Dim boolFlag As Boolean = False

    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)

        ' Work is done only in the after-action pass, so the form is opened once per menu click.
        If pVal.BeforeAction = True Then
            Return
        End If

        Dim xmlString As String
        Dim objForm As SAPbouiCOM.Form
        Try
            ' Forms.Item raises when no form with this UID is open. That exception, rather than a
            ' lookup, selects the path below that loads the form definition.
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")
            objForm.Visible = True
        Catch
            Try
                xmlString = "sqlreportingservicessetup.srf"

                ' The .srf definition is loaded through Util_LoadFromXML. The form can be fetched
                ' by UID only after this call.
                Util_LoadFromXML(xmlString)

                Try
                    objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")
                    ' Captions are set after the form exists but before it is shown, so the user
                    ' never sees the untranslated labels.
                    Translate()
                    objForm.Visible = True
                Catch ex As Exception
                    ' If the freshly loaded form still cannot be fetched, the method returns
                    ' before the browse and mode settings, which would otherwise run on Nothing.
                    Return
                End Try

                With objForm
                    ' Record navigation keys on the docentry field, and the form opens in add mode
                    ' ready for a new definition.
                    .DataBrowser.BrowseBy = "docentry"
                    .Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE
                    .Visible = True
                End With

            Catch ex As Exception
                Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
            Finally
                objForm = Nothing
            End Try
        End Try
    End Sub

    Public Sub DeleteXmlNodeMenu(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim intSelected As Integer
        Dim objForm As SAPbouiCOM.Form
        Dim strXMLMenu As String
        Dim oXmlDoc As Xml.XmlDocument

        Try
            ' The box has two buttons and returns 1 for the first (yes). Any other result falls to
            ' Case Else and cancels the event.
            intSelected = SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(Ftrans("removereportandmenu"), 2, Ftrans("yes"), Ftrans("no"))
            Select Case intSelected
                Case 1
                    objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.ActiveForm
                    ' Only Spanish variants use the Spanish menu file. Every other language,
                    ' English or not, uses the English file.
                    Select Case SAPbouiCOM.Framework.Application.SBO_Application.Language
                        Case SAPbouiCOM.BoLanguages.ln_English, SAPbouiCOM.BoLanguages.ln_English_Sg, SAPbouiCOM.BoLanguages.ln_English_Gb, SAPbouiCOM.BoLanguages.ln_English_Cy
                            strXMLMenu = "Shipmentmenu_english.xml"
                        Case SAPbouiCOM.BoLanguages.ln_Spanish_Ar, SAPbouiCOM.BoLanguages.ln_Spanish_Pa, SAPbouiCOM.BoLanguages.ln_Spanish, SAPbouiCOM.BoLanguages.ln_Spanish_La
                            strXMLMenu = "Shipmentmenu_spanish.xml"
                        Case Else
                            strXMLMenu = "Shipmentmenu_english.xml"
                    End Select

                    oXmlDoc = New Xml.XmlDocument
                    ' The menu XML is read from the application's own directory. It is saved back
                    ' to the same path, so the change persists for later loads of that file.
                    oXmlDoc.Load(My.Application.Info.DirectoryPath & "\" & strXMLMenu)

                    Dim strUID As String
                    ' The UID to remove is taken from the txtmenuuid field of the active form,
                    ' which is expected to be this setup form.
                    strUID = objForm.Items.Item("txtmenuuid").Specific.String

                    ' A blank UID skips both the file edit and the live-menu removal.
                    If strUID.Trim <> "" Then
                        ' The search starts from the document's first child node and descends from
                        ' there.
                        FindAndDeleteNode(oXmlDoc.ChildNodes(0), strUID)

                        ' The file is saved and the live menu removed only when at least one node
                        ' was deleted. A UID missing from the file therefore leaves the running
                        ' menus untouched.
                        If boolFlag = True Then
                            oXmlDoc.Save(My.Application.Info.DirectoryPath & "\" & strXMLMenu)
                            DeleteShipmentMainMenu(strUID)
                            boolFlag = False
                        End If
                    End If
                Case Else
                    BubbleEvent = False
            End Select
        Catch ex As Exception
            Util_GenErrorLog("DeleteXmlNodeMenu", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
            oXmlDoc = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Depth-first search that removes every Menu element whose UniqueID attribute equals the
    ''' trimmed UID. Each removal is reported through boolFlag rather than a return value.
    ''' </summary>
    Public Sub FindAndDeleteNode(ByVal oXmlNodeFirst As Xml.XmlNode, ByVal strMenuUID As String)
        Dim oXmlNode As Xml.XmlNode
        Dim i As Integer

        Try
            ' Children are visited from last to first, so removing one does not shift the indices
            ' of the siblings still to be checked.
            For i = oXmlNodeFirst.ChildNodes.Count - 1 To 0 Step -1
                oXmlNode = oXmlNodeFirst.ChildNodes(i)
                If oXmlNode.Name = "Menu" Then
                    ' A matching node is removed together with its whole subtree and is not
                    ' searched further. A non-matching Menu is searched for nested matches.
                    If oXmlNode.Attributes.Item("UniqueID").InnerText = strMenuUID.Trim Then
                        oXmlNode.ParentNode.RemoveChild(oXmlNode)
                        boolFlag = True
                    Else
                        FindAndDeleteNode(oXmlNode, strMenuUID)
                    End If
                Else
                    ' Nodes of any other name, including text nodes, are also searched. Nodes
                    ' without children simply end the recursion.
                    FindAndDeleteNode(oXmlNode, strMenuUID)
                End If
            Next
        Catch ex As Exception
            ' An exception, for example from a Menu element without a UniqueID attribute, ends the
            ' scan at that level and is logged. Removals already made stay in place, and boolFlag
            ' keeps its value.
            Util_GenErrorLog("FindAndDeleteNode", ex, Nothing, Nothing, True)
        Finally
            oXmlNode = Nothing
        End Try
    End Sub

    Public Sub DeleteShipmentMainMenu(ByVal strMenuUID As String)
        Dim oMenus As SAPbouiCOM.Menus

        Try
            oMenus = SAPbouiCOM.Framework.Application.SBO_Application.Menus
            ' Removes the entry with this UID from the running application's menus. An error is
            ' logged instead of being raised to DeleteXmlNodeMenu.
            oMenus.RemoveEx(strMenuUID)
        Catch ex As Exception
            Util_GenErrorLog("DeleteShipmentMainMenu", ex, Nothing, Nothing, True)
        Finally
            oMenus = Nothing
        End Try
    End Sub

    Private Sub Util_LoadXMLMenu(ByRef FileName As String)
        Dim errorText As String
        Dim oXmlDoc As Xml.XmlDocument

        Try
            oXmlDoc = New Xml.XmlDocument
            oXmlDoc.Load(My.Application.Info.DirectoryPath & "\" & FileName)
            ' Load to SBO UI
            SAPbouiCOM.Framework.Application.SBO_Application.LoadBatchActions(oXmlDoc.OuterXml)
            errorText = SAPbouiCOM.Framework.Application.SBO_Application.GetLastBatchResults
        Catch ex As Exception
            Util_GenErrorLog("Util_LoadXMLMenu", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Private Sub Translate()
        Dim objForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix

        Try

            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")
            ' Freezing suspends redraws while many captions change. The Finally block unfreezes
            ' the form even when a caption assignment fails.
            objForm.Freeze(True)

            With objForm
                .Title = Ftrans("sqlrepservsetup")

                With .Items
                    .Item("lblintcode").Specific.Caption = Ftrans("internalcode")
                    .Item("lbldoc").Specific.Caption = Ftrans("reportname")
                    .Item("lblformuid").Specific.Caption = Ftrans("formuniqueid")
                    .Item("lblmnunid").Specific.Caption = Ftrans("menuuniqueid")
                    .Item("lblrepsurl").Specific.Caption = Ftrans("reportserverurl")
                    .Item("lblreppat").Specific.Caption = Ftrans("reportpath")
                    .Item("lblservdoc").Specific.Caption = Ftrans("servicedocument")
                    .Item("lblactive").Specific.Caption = Ftrans("active")
                    .Item("lblpar").Specific.Caption = Ftrans("parameters")
                    .Item("lblType").Specific.Caption = Ftrans("reporttype")
                    .Item("lblRepPath").Specific.Caption = Ftrans("reportfilepath")
                    .Item("btnloadpar").Specific.Caption = Ftrans("loadparametersfromrep")
                    .Item("btnadd").Specific.Caption = Ftrans("addparam")
                    .Item("btndel").Specific.Caption = Ftrans("deleteparam")
                    .Item("btntest").Specific.Caption = Ftrans("test")

                End With

                ' Column titles are set through each column's TitleObject, separately from the
                ' item captions above.
                oMatrix = .Items.Item("matrix").Specific
                With oMatrix.Columns
                    .Item("parname").TitleObject.Caption = Ftrans("parametername")
                    .Item("pardesc").TitleObject.Caption = Ftrans("parameterdescription")
                    .Item("fixvalue").TitleObject.Caption = Ftrans("fixedvalue")
                    .Item("Value").TitleObject.Caption = Ftrans("value")
                    .Item("ftable").TitleObject.Caption = Ftrans("datasourcedbtable")
                    .Item("fdbfield").TitleObject.Caption = Ftrans("datafield")
                End With

            End With

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex, Nothing, Nothing, True)
        Finally
            objForm.Freeze(False)
            objForm = Nothing
            oMatrix = Nothing
        End Try

    End Sub

    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            ' Only item presses and combo selections are acted on. The other listed event types
            ' match but do nothing.
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                Case SAPbouiCOM.BoEventTypes.et_FORM_DEACTIVATE
                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Call Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                    Call Event_ComboSelect(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_FORM_ACTIVATE
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form
        Dim objCombo As SAPbouiCOM.ComboBox
        Dim strValue As String

        Try
            ' The layout switch runs after the selection is applied, so the combo's Selected value
            ' is the new one.
            If pVal.BeforeAction = True Then
                Return
            End If
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            If pVal.ItemUID = "cboType" Then
                objCombo = CType(objForm.Items.Item("cboType").Specific, SAPbouiCOM.ComboBox)
                If objCombo.Selected Is Nothing Then
                    Return
                End If
                strValue = objCombo.Selected.Value
                ' Type "1" gets the report-service layout. Types "2" and "3" share the
                ' ShowControlsCrystal layout, and any other value leaves the layout unchanged.
                Select Case strValue
                    Case "1" : ShowControlsRepService(objForm)
                    Case "2" : ShowControlsCrystal(objForm)
                    Case "3" : ShowControlsCrystal(objForm)
                End Select

            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ComboSelect", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
            objCombo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Shows the server URL and report path fields, hides the report file path field, and moves the
    ''' service, active and related labels down 15 units to make room.
    ''' </summary>
    Public Sub ShowControlsRepService(ByVal oForm As SAPbouiCOM.Form)
        Try
            oForm.Freeze(True)

            With oForm.Items
                .Item("lblrepsurl").Visible = True
                .Item("txtserver").Visible = True
                .Item("lblreppat").Visible = True
                .Item("txtpath").Visible = True

                .Item("lblRepPath").Visible = False
                .Item("txtRepPath").Visible = False

                ' Top is compared with the string "111", which the language converts to a number.
                ' For example, lblservdoc at 96 moves to 111, and a second call at 111 moves
                ' nothing. This guard keeps repeated calls from pushing the controls lower each
                ' time.
                If .Item("lblservdoc").Top < "111" Then
                    .Item("lblservdoc").Top = .Item("lblservdoc").Top + 15
                    .Item("chkservice").Top = .Item("chkservice").Top + 15
                    .Item("lblactive").Top = .Item("lblactive").Top + 15
                    .Item("chkactive").Top = .Item("chkactive").Top + 15
                End If

            End With


        Catch ex As Exception
            Util_GenErrorLog("ShowControlsRepService", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Opposite of ShowControlsRepService: shows the file path field and hides the server fields.
    ''' </summary>
    Private Sub ShowControlsCrystal(ByVal oForm As SAPbouiCOM.Form)
        Try
            oForm.Freeze(True)

            With oForm.Items
                .Item("lblRepPath").Visible = True
                .Item("txtRepPath").Visible = True
                .Item("lblrepsurl").Visible = False
                .Item("txtserver").Visible = False
                .Item("lblreppat").Visible = False
                .Item("txtpath").Visible = False

                ' Mirrors the guard in ShowControlsRepService. A Top of 111 moves back to 96, and
                ' a Top of 96 stays, so the two methods can alternate without drift.
                If .Item("lblservdoc").Top > "96" Then
                    .Item("lblservdoc").Top = .Item("lblservdoc").Top - 15
                    .Item("chkservice").Top = .Item("chkservice").Top - 15
                    .Item("lblactive").Top = .Item("lblactive").Top - 15
                    .Item("chkactive").Top = .Item("chkactive").Top - 15
                End If
            End With


        Catch ex As Exception
            Util_GenErrorLog("ShowControlsCrystal", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Produces the same layout as ShowControlsCrystal. SetControlsStatus calls it for a stored
    ''' type of "3".
    ''' </summary>
    Private Sub ShowControlsXcelsius(ByVal oForm As SAPbouiCOM.Form)
        Try
            oForm.Freeze(True)

            With oForm.Items
                .Item("lblRepPath").Visible = True
                .Item("txtRepPath").Visible = True
                .Item("lblrepsurl").Visible = False
                .Item("txtserver").Visible = False
                .Item("lblreppat").Visible = False
                .Item("txtpath").Visible = False

                If .Item("lblservdoc").Top > "96" Then
                    .Item("lblservdoc").Top = .Item("lblservdoc").Top - 15
                    .Item("chkservice").Top = .Item("chkservice").Top - 15
                    .Item("lblactive").Top = .Item("lblactive").Top - 15
                    .Item("chkactive").Top = .Item("chkactive").Top - 15
                End If
            End With


        Catch ex As Exception
            Util_GenErrorLog("ShowControlsXcelsius", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
        End Try
    End Sub

    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim objForm As SAPbouiCOM.Form
        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
            Select Case pVal.ItemUID
                ' Item "1" is the form's add/update button. Before the action, in add or update
                ' mode, the rows are validated and keys filled. If validation fails, BubbleEvent
                ' is False and the save is cancelled.
                Case "1"
                    If pVal.BeforeAction = True Then
                        Select Case objForm.Mode
                            Case SAPbouiCOM.BoFormMode.fm_ADD_MODE, SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                                If (CheckBeforeAdd(BubbleEvent) = True) Then BeforeAddUpdate()
                        End Select
                    Else
                        If pVal.ActionSuccess = True Then
                            Select Case objForm.Mode
                                Case SAPbouiCOM.BoFormMode.fm_ADD_MODE
                                    ' After a successful add, the form shows the report-service
                                    ' layout again for the next entry.
                                    ShowControlsRepService(objForm)
                            End Select
                        End If
                    End If

                Case "btndel"
                    ' The parameter buttons act in the before-action pass and ignore the
                    ' after-action pass.
                    If pVal.BeforeAction = False Then Return
                    DeleteParameter()

                Case "btnadd"
                    If pVal.BeforeAction = False Then Return
                    AddNewLine()

                Case "btntest"
                    ' In the before-action pass, btntest reaches the end of the Select without any
                    ' action.
                    If pVal.BeforeAction = False Then Return

            End Select
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills database keys just before the form saves. The header Code and missing parameter
    ''' LineIds are taken from the database and written into the bound data sources.
    ''' </summary>
    Private Sub BeforeAddUpdate()
        Dim i As Integer
        Dim strCode As String
        Dim oDBSource As SAPbouiCOM.DBDataSource
        Dim objForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")

            oDBSource = objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERV")

            ' A blank Code means a new definition, so the next free numeric code is assigned. An
            ' existing code is kept and reused for the rows.
            If Trim(oDBSource.GetValue("Code", 0)) = "" Then
                strCode = GetNextCode()
                oDBSource.SetValue("Code", 0, strCode)
            Else
                strCode = Trim(oDBSource.GetValue("Code", 0))
            End If

            oDBSource = objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERVPAR")
            oMatrix = objForm.Items.Item("matrix").Specific

            Dim intNextLineId As Integer = 0
            For i = 1 To oMatrix.VisualRowCount
                oMatrix.GetLineData(i)
                ' Each row's values are read and written through the parameter data source record
                ' at index Size - 1. Every row is stamped with the header code.
                oDBSource.SetValue("Code", oDBSource.Size - 1, strCode)
                If Trim(oDBSource.GetValue("LineId", oDBSource.Size - 1)) = "" Then
                    ' The database is queried once, at the first row without a LineId. Later new
                    ' rows count up locally. For example, if code 7 already has LineIds 1 to 3,
                    ' two new rows get 4 and 5.
                    If intNextLineId = 0 Then intNextLineId = CInt(Val(GetNextLineID(strCode)))
                    oDBSource.SetValue("LineId", oDBSource.Size - 1, CStr(intNextLineId))
                    intNextLineId += 1
                End If
                ' Writes the edited record back into the same matrix row.
                oMatrix.SetLineData(i)
            Next

            ' Pushes all matrix rows into the data source so the save that follows includes the
            ' codes and LineIds set above.
            oMatrix.FlushToDataSource()

        Catch ex As Exception
            Util_GenErrorLog("BeforeAddUpdate", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
            oMatrix = Nothing
            oDBSource = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns True when every remaining parameter row has a name. On failure it also sets
    ''' BubbleEvent to False so the add or update is cancelled.
    ''' </summary>
    Private Function CheckBeforeAdd(ByRef BubbleEvent As Boolean) As Boolean
        Dim i As Integer
        Dim oDBSource As SAPbouiCOM.DBDataSource
        Dim objForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")
            oDBSource = objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERVPAR")
            oMatrix = objForm.Items.Item("matrix").Specific

            ' A trailing blank row, such as one left by AddNewLine, is dropped quietly when there
            ' are other rows. A single blank row is kept and is reported as an error on row 1.
            If oMatrix.VisualRowCount > 1 Then
                oMatrix.GetLineData(oMatrix.RowCount)
                If Trim(oDBSource.GetValue("U_ParName", oDBSource.Size - 1)) = "" Then
                    oMatrix.DeleteRow(oMatrix.RowCount)
                End If
            End If

            ' Example: with rows named A and blank, the blank last row is deleted and the check
            ' passes. With rows blank and B, row 1 is reported and the save is stopped.
            For i = 1 To oMatrix.VisualRowCount
                oMatrix.GetLineData(i)
                If Trim(oDBSource.GetValue("U_ParName", oDBSource.Size - 1)) = "" Then
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("parnamereqline") & " " & i, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                    BubbleEvent = False
                    Return False
                End If

            Next

            Return True

        Catch
            ' Any exception fails the check without logging. BubbleEvent keeps its value in that
            ' case.
            Return False
        Finally
            objForm = Nothing
            oMatrix = Nothing
            oDBSource = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Appends one blank parameter row unless a row without a name already exists. This keeps at
    ''' most one unfinished row in the matrix.
    ''' </summary>
    Public Sub AddNewLine()
        Dim i As Integer
        Dim oDBSource As SAPbouiCOM.DBDataSource
        Dim objForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")

            oDBSource = objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERVPAR")
            oMatrix = objForm.Items.Item("matrix").Specific


            For i = 1 To oMatrix.RowCount
                oMatrix.GetLineData(i)
                If Trim(oDBSource.GetValue("U_ParName", oDBSource.Size - 1)) = "" Then
                    Exit Sub
                End If
            Next

            ' Clearing every field of the last record before AddRow(1) makes the new row start
            ' empty instead of repeating the previous row's values.
            For i = 0 To oDBSource.Fields.Count - 1
                oDBSource.SetValue(i, oDBSource.Size - 1, "")
            Next
            oMatrix.AddRow(1)

        Catch ex As Exception
            Util_GenErrorLog("AddNewLine", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
            oMatrix = Nothing
            oDBSource = Nothing
        End Try
    End Sub

    Private Function GetNextCode() As String
        Dim strsql As String
        Try
            ' Returns one more than the largest numeric Code, or 1 when the table is empty. For
            ' example, codes 1 to 5 give "6". On error it logs and returns an empty string.
            strsql = "SELECT ISNULL(MAX(CAST(CODE AS NUMERIC)),0)+1 AS Code FROM [@VALRABEX_REPSERV]"
            Return GetScalar(strsql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetNextCode", ex, Nothing, Nothing, True)
            Return ""
        End Try
    End Function

    Private Function GetNextLineID(ByVal pCode As String) As String
        Dim strsql As String
        Try
            ' Numbers lines within one header code only. Quotes in the code are doubled before
            ' being placed in the literal. For example, code 7 with LineIds 1 and 2 gives "3".
            strsql = "SELECT ISNULL(MAX(CAST(LineId AS NUMERIC)),0)+1 AS LineId FROM [@VALRABEX_REPSERVPAR] WHERE Code='" & Replace(pCode, "'", "''") & "'"
            Return GetScalar(strsql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetNextLineID", ex, Nothing, Nothing, True)
            Return ""
        End Try
    End Function

    Private Sub DeleteParameter()
        Dim i As Integer
        Dim intSelected As Integer
        Dim strCode As String
        Dim strLineId As String
        Dim strSql As String
        Dim objForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_REPSERVSETUP")
            oMatrix = objForm.Items.Item("matrix").Specific

            ' Deletion is allowed only for a saved record shown in OK or update mode. In add mode
            ' a status message is shown and nothing is deleted.
            Select Case objForm.Mode
                Case SAPbouiCOM.BoFormMode.fm_OK_MODE, SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                Case Else
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("removeparnotallowed"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                    Exit Sub
            End Select

            If oMatrix.RowCount < 1 Then Exit Sub

            ' Uses the first selected row. Nothing happens when no row is selected.
            i = oMatrix.GetNextSelectedRow
            If i < 1 Then Exit Sub

            intSelected = SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(Ftrans("confirmedelpar") & " " & oMatrix.Columns.Item("parname").Cells.Item(i).Specific.string, 1, Ftrans("yes"), Ftrans("no"))
            If intSelected <> 1 Then Exit Sub

            strCode = Trim(oMatrix.Columns.Item("intcode").Cells.Item(i).Specific.string)
            strLineId = Trim(oMatrix.Columns.Item("#").Cells.Item(i).Specific.string)

            ' A row with a LineId already exists in the database and is deleted there at once,
            ' without waiting for the form to be saved. A row without a LineId exists only in the
            ' matrix.
            If strLineId <> "" Then
                ' LineId is passed through Val, so it enters the statement as a number without
                ' quotes. Code is quoted with its quotes doubled.
                strSql = "DELETE [@VALRABEX_REPSERVPAR] WHERE Code='" & Replace(strCode, "'", "''") & "' AND LineId=" & Val(strLineId)
                ExecuteQuery(strSql, Nothing)
            End If

            ' The matrix row is removed in both cases, whether or not a database row was deleted.
            oMatrix.DeleteRow(i)

        Catch ex As Exception
            Util_GenErrorLog("DeleteParameter", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    Public Sub Main_FormDataEvents_ReportSetup(ByRef BusinessObjectInfo As SAPbouiCOM.BusinessObjectInfo, ByRef BubbleEvent As Boolean)
        Try
            Select Case BusinessObjectInfo.EventType
                Case SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD
                    ' After a record is loaded into the form, the layout is set to match its
                    ' stored type.
                    If BusinessObjectInfo.BeforeAction = False Then SetControlsStatus(BusinessObjectInfo.FormUID)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_FormDataEvents_ReportSetup", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Private Sub SetControlsStatus(ByVal strFormUID As String)
        Dim objForm As SAPbouiCOM.Form
        Try
            objForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(strFormUID)

            ' U_Type "3" and "2" get their own layouts. Any other value, including blank, falls
            ' back to the report-service layout.
            If objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERV").GetValue("U_Type", 0).Trim = "3" Then
                ShowControlsXcelsius(objForm)
            ElseIf objForm.DataSources.DBDataSources.Item("@VALRABEX_REPSERV").GetValue("U_Type", 0).Trim = "2" Then
                ShowControlsCrystal(objForm)
            Else
                ShowControlsRepService(objForm)
            End If

        Catch ex As Exception
            Util_GenErrorLog("SetControlsStatus", ex, Nothing, Nothing, True)
        Finally
            objForm = Nothing
        End Try
    End Sub
End Class
