' Implements a form for changing the type and subtype of an existing user-defined field on one of
' the add-in's tables while keeping the data stored in it. Selecting a table fills the field combo
' and looks up the UDO that owns the table; selecting a field reads its current type into the
' single row of the DT_Header data table. On Save, the values are read through a query, the field
' is removed and re-created with the new type, and the values are written back through the UDO,
' all inside one company transaction. The DT_Header row and the member fields are state shared
' across these steps.
Option Explicit On
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals.GlobalCompany

''' <summary>
''' Form controller for the form with UID VALRABEX_CHANGETYPE. MenuEvent opens it and Main_Events
''' receives its item events; every other member is private and reached from these two.
''' </summary>
Public Class clsChangeUdfType
    ''' <summary>
    ''' Selections captured by ChangeUdfType at save time and then read by RemoveUDF and CreateUDF.
    ''' mField is the field's numeric id as text, mFieldName its description, and mType/mSubType the
    ''' one-letter codes chosen in cmbType/cmbSubTyp.
    ''' </summary>
    Private mTable, mType, mSubType, mField, mFieldName As String
    ''' <summary>
    ''' Set by RemoveUDF when the field could not be removed.
    ''' </summary>
    Private mRemoveFailed As Boolean

    ''' <summary>
    ''' Opens the form, building it only on first use so the combo values are added once; later
    ''' calls just show the existing form again.
    ''' </summary>
    Public Sub MenuEvent()
        Try
            If Not GlobalFunctions.ExistForm("VALRABEX_CHANGETYPE") Then
                GlobalFunctions.Util_LoadFromXML("ChangeUdfType.srf")
                ' Translate and FormatForm both look the form up by UID, so they must run after
                ' Util_LoadFromXML has created it.
                Call Translate()
                Call FormatForm()
            End If
            SBO_Application.Forms.Item("VALRABEX_CHANGETYPE").Visible = True
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the DT_Header row and fills the table, type and UDO-type combos with their fixed
    ''' values.
    ''' </summary>
    Private Sub FormatForm()
        Dim oform As SAPbouiCOM.Form = Nothing
        Dim oCombo As SAPbouiCOM.ComboBox = Nothing
        Dim oLData As New clsComboData
        Try
            oform = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
           
            ' Adds the single row (index 0) that every later GetValue/SetValue on DT_Header
            ' addresses; without it those calls have no row to read or write.
            oform.DataSources.DataTables.Item("DT_Header").Rows.Add(1)
            
            oLData.LoadVALRABEXTable(CType(oform.Items.Item("cmbTable").Specific, SAPbouiCOM.ComboBox))
            oLData = Nothing

            oCombo = CType(oform.Items.Item("cmbType").Specific, SAPbouiCOM.ComboBox)
            ' These one-letter codes are the same ones GetInternalType produces and GetFieldType
            ' and GetFieldSubType read, so a code added here needs a matching case in all three.
            oCombo.ValidValues.Add("A", "Alphanumeric")
            oCombo.ValidValues.Add("N", "Numeric")
            oCombo.ValidValues.Add("D", "Date/Time")
            oCombo.ValidValues.Add("U", "Units and Totals")
            oCombo.ValidValues.Add("G", "General")

            oCombo = CType(oform.Items.Item("cmbTaTyp").Specific, SAPbouiCOM.ComboBox)
            ' The empty first entry lets the UDO type show blank when the chosen table has no UDO;
            ' LoadFieldandfather writes "" to udotype in that case.
            oCombo.ValidValues.Add("", "")
            oCombo.ValidValues.Add("1", "Master")
            oCombo.ValidValues.Add("3", "Document")

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("FormatForm", ex, Nothing, Nothing, True)
        Finally
            oform = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets the form title and label captions from translation keys; the form stays frozen during
    ''' the updates and is unfrozen in Finally even if a caption fails.
    ''' </summary>
    Private Sub Translate()
        Dim oform As SAPbouiCOM.Form
        oform = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
        Try
            oform.Freeze(True)
            oform.Title = GlobalFunctions.Ftrans("udfmain")
            With oform.Items
                .Item("lblTable").Specific.Caption = GlobalFunctions.Ftrans("appareltable")
                .Item("lblFather").Specific.Caption = GlobalFunctions.Ftrans("fathertable")
                .Item("lblUdf").Specific.Caption = GlobalFunctions.Ftrans("udf")
                .Item("lblType").Specific.Caption = GlobalFunctions.Ftrans("type")
                .Item("lblUdo").Specific.Caption = GlobalFunctions.Ftrans("udoname")
                .Item("lblChild").Specific.Caption = GlobalFunctions.Ftrans("childtable")
                .Item("lblTatype").Specific.Caption = GlobalFunctions.Ftrans("udotype")
                .Item("lblSubTyp").Specific.Caption = GlobalFunctions.Ftrans("structure1")
                .Item("lblNType").Specific.Caption = GlobalFunctions.Ftrans("newtype")
                .Item("lblNSubTyp").Specific.Caption = GlobalFunctions.Ftrans("newstructure")
                .Item("btnSave").Specific.Caption = GlobalFunctions.Ftrans("toupdate")
            End With

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("RangePlan.Translate", ex, Nothing, Nothing, True)
        Finally
            oform.Freeze(False)
            oform = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches the form's item events; only item presses and combo selections are handled, all
    ''' other event types are ignored.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Call Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                    Call Event_ComboSelect(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Table and field selections are handled in the after-action pass, once the combo holds the
    ''' new value; the type combo is handled only when the selection succeeded.
    ''' </summary>
    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oform As SAPbouiCOM.Form = Nothing
        Try
            oform = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
            If Not pVal.BeforeAction Then
                If pVal.ItemUID = "cmbTable" Then
                    Call LoadFieldandfather(oform)
                End If
                ' Choosing a field reads its current type into DT_Header, which ValidateForm later
                ' requires before a save is allowed.
                If pVal.ItemUID = "cmbUdf" Then
                    Call SelectTypeAndSubTypeField(oform)
                End If
            End If

            If pVal.ActionSuccess Then
                If pVal.ItemUID = "cmbType" Then
                    Call LoadComboFieldSubtypes()
                End If
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Event_ComboSelect", ex, Nothing, Nothing, True)
        Finally
            oform = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the subtype combo so it offers only the subtypes valid for the selected new type.
    ''' </summary>
    Private Sub LoadComboFieldSubtypes()
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oComboSubType As SAPbouiCOM.ComboBox
        Dim oComboType As SAPbouiCOM.ComboBox
        oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
        oComboType = CType(oForm.Items.Item("cmbType").Specific, SAPbouiCOM.ComboBox)
        oComboSubType = CType(oForm.Items.Item("cmbSubTyp").Specific, SAPbouiCOM.ComboBox)

        oComboSubType.Item.Enabled = True
        ' Removes entries from the last index down so each remaining index stays valid while the
        ' list shrinks.
        For index As Integer = oComboSubType.ValidValues.Count - 1 To 0 Step -1
            oComboSubType.ValidValues.Remove(index, SAPbouiCOM.BoSearchKey.psk_Index)
        Next

        ' The same letter means different things under different types, e.g. "R" is Regular under
        ' "A" but Rate under "U", and "A" is Address under "A" but Amount under "U";
        ' GetFieldSubType always reads the letter together with the type.
        If oComboType.Selected.Value = "A" Then
            oComboSubType.ValidValues.Add("R", "Regular")
            oComboSubType.ValidValues.Add("A", "Address")
            oComboSubType.ValidValues.Add("P", "Telephone No.")
            oComboSubType.ValidValues.Add("T", "Text")
        ElseIf oComboType.Selected.Value = "N" Then
            ' Numeric fields have no subtype choice, so the combo is left empty and disabled;
            ' ChangeUdfType fixes the subtype as "N" for this type instead of reading the combo.
            oComboSubType.Item.Enabled = False
        ElseIf oComboType.Selected.Value = "D" Then
            oComboSubType.ValidValues.Add("D", "Date")
            oComboSubType.ValidValues.Add("H", "Hour")
        ElseIf oComboType.Selected.Value = "U" Then
            oComboSubType.ValidValues.Add("R", "Rate")
            oComboSubType.ValidValues.Add("A", "Amount")
            oComboSubType.ValidValues.Add("P", "Price")
            oComboSubType.ValidValues.Add("Q", "Quantity")
            oComboSubType.ValidValues.Add("%", "Percent")
            oComboSubType.ValidValues.Add("M", "Measure")
        ElseIf oComboType.Selected.Value = "G" Then
            oComboSubType.ValidValues.Add("L", "Link")
            oComboSubType.ValidValues.Add("I", "Image")
        End If

    End Sub

    ''' <summary>
    ''' Fills the field combo for the chosen table, then fills udoname, father, child and udotype in
    ''' DT_Header from the UDO that uses the table, or clears them.
    ''' </summary>
    Private Sub LoadFieldandfather(ByRef oForm As SAPbouiCOM.Form)
        Dim sSql As String
        Dim oLData As New clsComboData
        Dim oData As System.Data.DataTable = Nothing
        Dim ocomboTable As SAPbouiCOM.ComboBox = Nothing
        Dim oHeaderTable As SAPbouiCOM.DataTable = Nothing
        Try
            oHeaderTable = oForm.DataSources.DataTables.Item("DT_Header")
            ocomboTable = CType(oForm.Items.Item("cmbTable").Specific, SAPbouiCOM.ComboBox)
            ' The field combo is reloaded before the empty check, so it is refilled even when the
            ' table selection is cleared.
            oLData.LoadVALRABEXField(CType(oForm.Items.Item("cmbUdf").Specific, SAPbouiCOM.ComboBox), ocomboTable.Selected.Value)
            oLData = Nothing
            If ocomboTable.Selected.Value <> "" Then
                ' The query text comes from the resource key chaneudftype05 with the table name
                ' minus its first character and the company database; e.g. a value "XABC" is
                ' passed as "ABC". The result is read by the columns UdoName, Father, Child and
                ' UdoType.
                sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype05"), ocomboTable.Selected.Value.Substring(1, ocomboTable.Selected.Value.Length - 1), oCompany.CompanyDB)
                oData = GlobalFunctions.GetQueryDT(sSql)

                'LOADING UDO NAME VALUE SEARCHING IN LINE TABLE AN UDO LINE
                If oData.Rows.Count > 0 Then
                    ' A match here means the table is a UDO child table, so all four values come
                    ' from the row and the header lookup below is skipped by Exit Sub.
                    oHeaderTable.SetValue("udoname", 0, oData.Rows(0).Item("UdoName"))
                    oHeaderTable.SetValue("father", 0, oData.Rows(0).Item("Father"))
                    oHeaderTable.SetValue("child", 0, oData.Rows(0).Item("Child"))
                    oHeaderTable.SetValue("udotype", 0, oData.Rows(0).Item("UdoType"))
                    Exit Sub
                End If

                ' Reached only when no child-table match was found; the same table name is tried
                ' with the chaneudftype06 query, whose result has no Child column, so child is set
                ' to "".
                sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype06"), ocomboTable.Selected.Value.Substring(1, ocomboTable.Selected.Value.Length - 1), oCompany.CompanyDB)
                oData = GlobalFunctions.GetQueryDT(sSql)

                'LOADING UDO NAME VALUE SEARCHING IN HEADER TABLE AN UDO LINE
                If oData.Rows.Count > 0 Then
                    oHeaderTable.SetValue("udoname", 0, oData.Rows(0).Item("UdoName"))
                    oHeaderTable.SetValue("father", 0, oData.Rows(0).Item("Father"))
                    oHeaderTable.SetValue("child", 0, "")
                    oHeaderTable.SetValue("udotype", 0, oData.Rows(0).Item("UdoType"))
                Else
                    ' No UDO uses this table: the UDO values are cleared, which later makes
                    ' SaveUDOValues return False for this table.
                    oHeaderTable.SetValue("udoname", 0, "")
                    oHeaderTable.SetValue("father", 0, "")
                    oHeaderTable.SetValue("child", 0, "")
                    oHeaderTable.SetValue("udotype", 0, "")
                End If

            Else
                'CLEAR UDO DATA
                oHeaderTable.SetValue("udoname", 0, "")
                oHeaderTable.SetValue("father", 0, "")
                oHeaderTable.SetValue("child", 0, "")
                oHeaderTable.SetValue("udotype", 0, "")
                oHeaderTable.SetValue("udfname", 0, "")
                oHeaderTable.SetValue("type", 0, "")
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("LoadFieldandfather", ex, Nothing, Nothing, True)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Reads the selected field's metadata through the DI API and writes the current type into
    ''' DT_Header: the one-letter code in "type" and the display labels in "typeName" and
    ''' "sTypeName".
    ''' </summary>
    Private Sub SelectTypeAndSubTypeField(ByRef oForm As SAPbouiCOM.Form)
        Dim sUdf, sTable As String
        Dim oData As System.Data.DataTable = Nothing
        Dim oCom As SAPbouiCOM.ComboBox = Nothing
        Dim oHeaderTable As SAPbouiCOM.DataTable = Nothing
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
            oHeaderTable = oForm.DataSources.DataTables.Item("DT_Header")
            oCom = CType(oForm.Items.Item("cmbUdf").Specific, SAPbouiCOM.ComboBox)
            sUdf = oCom.Selected.Value
            oCom = CType(oForm.Items.Item("cmbTable").Specific, SAPbouiCOM.ComboBox)
            sTable = oCom.Selected.Value

            Dim oUfd As SAPbobsCOM.UserFieldsMD
            Dim lFieldType As SAPbobsCOM.BoFieldTypes
            Dim lFieldSubType As SAPbobsCOM.BoFldSubTypes
            oUfd = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' The field combo's value is used as the numeric field id, so it must convert with
            ' CInt; together with the table name it forms the key of the user field.
            oUfd.GetByKey(sTable, CInt(sUdf))
            lFieldType = oUfd.Type
            lFieldSubType = oUfd.SubType
            GlobalFunctions.Util_ReleaseObject(oUfd)

            ' Example: a db_Memo field with st_Link gives "G", "General" and "Link"; a db_Memo
            ' field with st_None gives "A", "Alphanumeric" and "Text".
            oHeaderTable.SetValue("type", 0, GetInternalType(lFieldType, lFieldSubType))
            oHeaderTable.SetValue("typeName", 0, LoadFieldType(lFieldType, lFieldSubType))
            oHeaderTable.SetValue("sTypeName", 0, LoadFieldSubType(lFieldType, lFieldSubType))

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SelectTypeField", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Handles the Save button in the before-action pass, where setting BubbleEvent to False
    ''' cancels the press.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oform As SAPbouiCOM.Form = Nothing
        Dim oData As SAPbouiCOM.DataTable = Nothing
        Dim ID As String = String.Empty
        Try
            oform = SBO_Application.Forms.Item(FormUID)
            If pVal.BeforeAction Then
                Select Case pVal.ItemUID
                    Case "btnSave"
                        ' ValidateForm clears BubbleEvent when a required selection is missing;
                        ' the confirmation and the change are then skipped.
                        Call ValidateForm(BubbleEvent)
                        If Not BubbleEvent Then
                            Exit Sub
                        End If
                        ' The message box returns the number of the pressed button, so 2 means the
                        ' second button, the translated "no".
                        If SBO_Application.MessageBox(GlobalFunctions.Ftrans("savechanges"), 1, GlobalFunctions.Ftrans("yes"), GlobalFunctions.Ftrans("no"), "") = 2 Then
                            BubbleEvent = False
                            Exit Sub
                        End If
                        ' The change runs while the press is still in its before-action pass;
                        ' ChangeUdfType sets BubbleEvent to False when it rolls back.
                        Call ChangeUdfType(BubbleEvent)
                End Select
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
        Finally
            oform = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Checks that a table is chosen and that DT_Header holds the field's current type code; the
    ''' type code is present only after a field has been selected, so this also checks the field.
    ''' Each failure shows a status-bar error and clears BubbleEvent.
    ''' </summary>
    Private Sub ValidateForm(ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")

            If String.IsNullOrEmpty(CStr(oForm.Items.Item("cmbTable").Specific.Selected.Value)) Then
                SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("selectvalue") & GlobalFunctions.Ftrans("appareltable"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                BubbleEvent = False
                Exit Sub
            End If

            If String.IsNullOrEmpty(CType(oForm.DataSources.DataTables.Item("DT_Header").GetValue("type", 0), String)) Then
                SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("selectvalue") & GlobalFunctions.Ftrans("udf"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                BubbleEvent = False
                Exit Sub
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ValidateForm", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the selections into the member fields, then replaces the field only when the new
    ''' type or subtype differs from the stored one.
    ''' </summary>
    Private Sub ChangeUdfType(ByRef BubbleEvent As Boolean)
        Dim sSql As String
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oData As System.Data.DataTable = Nothing
        Dim oDataOption As System.Data.DataTable = Nothing
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
            ' The field combo holds the field id as value and its description as the text used for
            ' the re-created field's description.
            mField = CStr(oForm.Items.Item("cmbUdf").Specific.Selected.Value)
            mFieldName = CStr(oForm.Items.Item("cmbUdf").Specific.Selected.Description)
            mTable = CStr(oForm.Items.Item("cmbTable").Specific.Selected.Value)
            mType = CStr(oForm.Items.Item("cmbType").Specific.Selected.Value)
            ' For numeric fields the subtype combo is disabled and empty, so the subtype is fixed
            ' as "N"; this is what is compared with EditType below.
            If mType = "N" Then
                mSubType = "N"
            Else
                mSubType = CStr(oForm.Items.Item("cmbSubTyp").Specific.Selected.Value)
            End If

            ' Query from resource key chaneudftype03 with table, field id and company database;
            ' its first row supplies the EditType and AliasID columns used below. With no row,
            ' nothing happens and no message is shown.
            sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype03"), mTable, mField, oCompany.CompanyDB)
            oData = GlobalFunctions.GetQueryDT(sSql)

            If oData.Rows.Count > 0 Then
                ' The new type is compared with the current one, and the new subtype with the
                ' stored EditType. When both are equal, nothing is changed and no message is shown.
                If mType <> CType(oForm.DataSources.DataTables.Item("DT_Header").GetValue("type", 0), String).Trim OrElse mSubType.Trim <> oData.Rows(0).Item("EditType").ToString.Trim Then
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("updating") & "...", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    ' The values are read before the field is removed, so they can be written back
                    ' after the field is re-created with the new type.
                    oDataOption = LoadUDOValues(oData)
                    oCompany.StartTransaction()
                    ' RemoveUDF reports failure only through mRemoveFailed, which it resets at its
                    ' start, so the flag must be checked right after the call.
                    RemoveUDF()
                    If mRemoveFailed Then
                        oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)
                        BubbleEvent = False
                        Exit Sub
                    End If
                    ' The field is re-created with the same alias and description; False keeps the
                    ' user name from being appended to either.
                    CreateUDF(oData.Rows(0).Item("AliasID").ToString.Trim, False)
                    ' A False result, including the case of a table with no UDO, rolls the
                    ' transaction back and leaves BubbleEvent False.
                    If Not SaveUDOValues(oData, oDataOption) Then
                        oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_RollBack)
                        SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("error"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                        BubbleEvent = False
                        Exit Sub
                    Else
                        oCompany.EndTransaction(SAPbobsCOM.BoWfTransOpt.wf_Commit)
                        SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalFunctions.Ftrans("operationcompletedsuccessfully"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                    End If
                End If
            End If

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ChangeUdfType", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try

    End Sub
    ''' <summary>
    ''' Reads the existing values of the field together with the keys needed to write them back,
    ''' choosing the key columns from the UDO type and whether the table is a child table.
    ''' </summary>
    Private Function LoadUDOValues(ByVal oData As System.Data.DataTable) As System.Data.DataTable
        Dim sSql As String
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oHeaderTable As SAPbouiCOM.DataTable = Nothing
        Dim oSelectTable As System.Data.DataTable = Nothing
        Dim sField As String = String.Empty
        ' Chr(34) is the double quote, used to quote column identifiers in the query; e.g. AliasID
        ' "Color" gives the column "U_Color" in quotes.
        Dim strQuote As String = Chr(34)
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
            oHeaderTable = oForm.DataSources.DataTables.Item("DT_Header")
            sField = strQuote & "U_" & oData.Rows(0).Item("AliasID").ToString.Trim & strQuote
            Select Case oHeaderTable.GetValue("udotype", 0)
                Case "1"   'MASTER DATA
                    If Not String.IsNullOrEmpty(CType(oHeaderTable.GetValue("child", 0), String)) Then
                        ' The chaneudftype04 query takes {0} the column list, {1} mTable and {2}
                        ' the company database. Master data rows are keyed by Code, and child
                        ' lines add LineId.
                        sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype04"), " ""Code"", ""LineId"", " & sField, mTable, oCompany.CompanyDB)
                        oSelectTable = GlobalFunctions.GetQueryDT(sSql)

                    Else
                        sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype04"), """Code""," & sField, mTable, oCompany.CompanyDB)
                        oSelectTable = GlobalFunctions.GetQueryDT(sSql)
                    End If

                ' Document rows are keyed by DocEntry, and child lines add LineId.
                Case "3"    'DOCUMENT
                    If Not String.IsNullOrEmpty(CType(oHeaderTable.GetValue("child", 0), String)) Then
                        sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype04"), """DocEntry"", ""LineId"", " & sField, mTable, oCompany.CompanyDB)
                        oSelectTable = GlobalFunctions.GetQueryDT(sSql)
                    Else
                        sSql = String.Format(GlobalObjects.DbRes.GetString("chaneudftype04"), """DocEntry""," & sField, mTable, oCompany.CompanyDB)
                        oSelectTable = GlobalFunctions.GetQueryDT(sSql)
                    End If
            End Select
            ' Without a Case Else, a udotype other than "1" or "3" leaves oSelectTable as Nothing,
            ' which is returned to the caller.
            Return oSelectTable
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SaveUDOValues", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
        End Try
    End Function


    ''' <summary>
    ''' Writes the read values back row by row through clsManageUDOdata, choosing one of four update
    ''' calls by UDO type and child table. It stops at the first failed update and returns False,
    ''' which makes ChangeUdfType roll back.
    ''' </summary>
    Private Function SaveUDOValues(ByVal oData As System.Data.DataTable, ByRef oSelectTable As System.Data.DataTable) As Boolean
        Dim oClsUDO As New clsManageUDOdata
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oHeaderTable As SAPbouiCOM.DataTable = Nothing
        Dim rField As clsManageUDOdata.stRecordLine(,) = Nothing
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_CHANGETYPE")
            oHeaderTable = oForm.DataSources.DataTables.Item("DT_Header")
            Select Case oHeaderTable.GetValue("udotype", 0)
                Case "1"
                    If Not String.IsNullOrEmpty(CType(oHeaderTable.GetValue("child", 0), String)) Then
                        If oSelectTable.Rows.Count > 0 Then
                            ' One array slot holds the single field being updated; it is filled
                            ' again for each row before the update call.
                            ReDim rField(0, 0)
                            For line As Integer = 0 To oSelectTable.Rows.Count - 1
                                rField(0, 0).FiedName = "U_" & oData.Rows(0).Item("AliasID").ToString.Trim
                                ' Convert.ToString with the invariant culture writes numbers with
                                ' "." as decimal separator, e.g. 1.5 becomes "1.5"; a DBNull value
                                ' becomes an empty string.
                                rField(0, 0).FieldValue = Convert.ToString(oSelectTable.Rows(line).Item("U_" & oData.Rows(0).Item("AliasID").ToString.Trim), Globalization.CultureInfo.InvariantCulture)

                                ' Master-data child lines are addressed by UDO name, parent Code,
                                ' child table and LineId, with "Code" named as the key column.
                                If Not oClsUDO.UpdateUDORecordMasterDataLines(CType(oHeaderTable.GetValue("udoname", 0), String), CStr(oSelectTable.Rows(line).Item("Code")), CType(oHeaderTable.GetValue("child", 0), String), rField, "Code", CInt(oSelectTable.Rows(line).Item("LineId"))) Then
                                    Return False
                                End If
                            Next
                        End If
                    Else
                        If oSelectTable.Rows.Count > 0 Then
                            ReDim rField(0, 0)
                            For line As Integer = 0 To oSelectTable.Rows.Count - 1
                                rField(0, 0).FiedName = "U_" & oData.Rows(0).Item("AliasID").ToString.Trim
                                rField(0, 0).FieldValue = Convert.ToString(oSelectTable.Rows(line).Item("U_" & oData.Rows(0).Item("AliasID").ToString.Trim), Globalization.CultureInfo.InvariantCulture)
                                If Not oClsUDO.UpdateUDORecordMasterData(CType(oHeaderTable.GetValue("udoname", 0), String), CStr(oSelectTable.Rows(line).Item("Code")), rField) Then
                                    Return False
                                End If
                            Next
                        End If
                    End If

                Case "3"
                    If Not String.IsNullOrEmpty(CType(oHeaderTable.GetValue("child", 0), String)) Then
                        If oSelectTable.Rows.Count > 0 Then
                            ReDim rField(0, 0)
                            For line As Integer = 0 To oSelectTable.Rows.Count - 1
                                rField(0, 0).FiedName = "U_" & oData.Rows(0).Item("AliasID").ToString.Trim
                                rField(0, 0).FieldValue = Convert.ToString(oSelectTable.Rows(line).Item("U_" & oData.Rows(0).Item("AliasID").ToString.Trim), Globalization.CultureInfo.InvariantCulture)
                                ' Document lines take the child table before the field array, then
                                ' DocEntry and LineId, an argument order unlike the master-data
                                ' call.
                                If Not oClsUDO.UpdateUDORecordDocumentLines(CType(oHeaderTable.GetValue("udoname", 0), String), CType(oHeaderTable.GetValue("child", 0), String), rField, CStr(oSelectTable.Rows(line).Item("DocEntry")), CInt(oSelectTable.Rows(line).Item("LineId"))) Then
                                    Return False
                                End If
                            Next
                        End If
                    Else
                        If oSelectTable.Rows.Count > 0 Then
                            ReDim rField(0, 0)
                            For line As Integer = 0 To oSelectTable.Rows.Count - 1
                                rField(0, 0).FiedName = "U_" & oData.Rows(0).Item("AliasID").ToString.Trim
                                rField(0, 0).FieldValue = Convert.ToString(oSelectTable.Rows(line).Item("U_" & oData.Rows(0).Item("AliasID").ToString.Trim), Globalization.CultureInfo.InvariantCulture)
                                If Not oClsUDO.UpdateUDORecordDocument(CType(oHeaderTable.GetValue("udoname", 0), String), CStr(oSelectTable.Rows(line).Item("DocEntry")), rField) Then
                                    Return False
                                End If
                            Next
                        End If
                    End If

                ' Also reached when LoadUDOValues found no UDO; if oSelectTable is Nothing in
                ' cases "1" or "3", reading Rows throws and the Catch returns False.
                Case Else
                    ' No UDO to write the values back through.
                    Return False
            End Select

            ' Reached only for udotype "1" or "3".
            Return True
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SaveUDOValues", ex, Nothing, Nothing, True)
            Return False
        Finally
            oClsUDO = Nothing
        End Try
    End Function


    ''' <summary>
    ''' Removes the field given by mTable and mField. A failed Remove sets mRemoveFailed and shows
    ''' the DI error text; a field not found by GetByKey or an exception leaves the flag False.
    ''' </summary>
    Private Sub RemoveUDF()
        Dim oUfd As SAPbobsCOM.UserFieldsMD = Nothing
        mRemoveFailed = False
        Try
            oUfd = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            If oUfd.GetByKey(mTable, CInt(mField)) Then
                If oUfd.Remove <> 0 Then
                    mRemoveFailed = True
                    SBO_Application.StatusBar.SetText("Apparel and Footwear - " & oCompany.GetLastErrorDescription, SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                End If
            End If
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("UpdateUDF", ex, Nothing, Nothing, True)
        Finally
            GlobalFunctions.Util_ReleaseObject(oUfd)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new field on mTable from mType and mSubType and hands it to clsCommonCreate.AddUDF.
    ''' With pCopyField True the company user name is appended to name and description; the only
    ''' call here passes False.
    ''' </summary>
    Private Sub CreateUDF(ByVal pName As String, ByVal pCopyField As Boolean)
        Dim oUfd As SAPbobsCOM.UserFieldsMD = Nothing
        Dim oCreateUdf As New clsCommonCreate
        Try
            oUfd = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUfd
                .TableName = mTable
                If pCopyField Then
                    .Name = pName & oCompany.UserName
                    .Description = mFieldName & oCompany.UserName
                Else
                    .Name = pName
                    .Description = mFieldName
                End If
                .Type = GetFieldType(mType, mSubType)
                .SubType = GetFieldSubType(mType, mSubType)
                ' Only alphanumeric fields get a size of 254; memo, numeric, date and float fields
                ' keep the size chosen by the DI API.
                If .Type = SAPbobsCOM.BoFieldTypes.db_Alpha Then
                    .Size = 254
                End If
            End With
            oCreateUdf.AddUDF(oUfd, mTable)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("CreateUDF", ex, Nothing, Nothing, True)
        Finally
            oCreateUdf = Nothing
            GlobalFunctions.Util_ReleaseObject(oUfd)
        End Try
    End Sub

    ''' <summary>
    ''' Maps a type code to the DI field type. "A" with subtype "T" becomes db_Memo, as does "G", so
    ''' two codes share a database type.
    ''' </summary>
    Private Function GetFieldType(ByVal pType As String, ByVal pSubType As String) As SAPbobsCOM.BoFieldTypes
        Try

            Select Case pType
                Case "A"
                    If pSubType = "T" Then
                        Return SAPbobsCOM.BoFieldTypes.db_Memo
                    Else
                        Return SAPbobsCOM.BoFieldTypes.db_Alpha
                    End If

                Case "N"
                    Return SAPbobsCOM.BoFieldTypes.db_Numeric

                Case "D"
                    Return SAPbobsCOM.BoFieldTypes.db_Date

                Case "U"
                    Return SAPbobsCOM.BoFieldTypes.db_Float

                Case "G"
                    Return SAPbobsCOM.BoFieldTypes.db_Memo
            End Select

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("GetFieldType", ex, Nothing, Nothing, True)
        End Try
    End Function

    ''' <summary>
    ''' Reverse of GetFieldType, giving the code shown in the type combo. A memo with link or image
    ''' subtype maps to "G" and any other memo to "A"; e.g. a Text field written as db_Memo reads
    ''' back as "A".
    ''' </summary>
    Private Function GetInternalType(ByVal pType As SAPbobsCOM.BoFieldTypes, ByVal pSubType As SAPbobsCOM.BoFldSubTypes) As String
        Try
            If pType = SAPbobsCOM.BoFieldTypes.db_Alpha Then
                Return "A"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Numeric Then
                Return "N"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Date Then
                Return "D"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Float Then
                Return "U"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Memo Then
                If pSubType = SAPbobsCOM.BoFldSubTypes.st_Image Or pSubType = SAPbobsCOM.BoFldSubTypes.st_Link Then
                    Return "G"
                Else
                    Return "A"
                End If
            End If
            ' Any other DI type yields "", which ValidateForm treats as no field selected.
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Maps a type and subtype code pair to the DI subtype. Regular and Text both give st_None;
    ''' they differ only by the db_Alpha or db_Memo type GetFieldType picks.
    ''' </summary>
    Private Function GetFieldSubType(ByVal type As String, ByVal pSubType As String) As SAPbobsCOM.BoFldSubTypes
        Try
            Select Case type
                Case "A"
                    If pSubType = "R" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_None
                    ElseIf pSubType = "A" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Address
                    ElseIf pSubType = "P" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Phone
                    ElseIf pSubType = "T" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_None
                    End If

                Case "N"
                    Return SAPbobsCOM.BoFldSubTypes.st_None

                Case "D"
                    If pSubType = "D" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_None
                    ElseIf pSubType = "H" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Time
                    End If

                Case "U"
                    If pSubType = "R" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Rate
                    ElseIf pSubType = "A" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Sum
                    ElseIf pSubType = "P" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Price
                    ElseIf pSubType = "Q" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Quantity
                    ElseIf pSubType = "%" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Percentage
                    ElseIf pSubType = "M" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Measurement
                    End If

                Case "G"
                    If pSubType = "L" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Link
                    ElseIf pSubType = "I" Then
                        Return SAPbobsCOM.BoFldSubTypes.st_Image
                    End If

            End Select
            ' Pairs not matched above, such as an empty subtype, fall through to st_None.
            Return SAPbobsCOM.BoFldSubTypes.st_None
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("GetFieldSubType", ex, Nothing, Nothing, True)
            Return SAPbobsCOM.BoFldSubTypes.st_None
        End Try
    End Function

    ''' <summary>
    ''' Gives the type label shown on the form; the labels equal the cmbType descriptions, and memo
    ''' fields split between "General" and "Alphanumeric" as in GetInternalType.
    ''' </summary>
    Private Function LoadFieldType(ByVal pType As SAPbobsCOM.BoFieldTypes, ByVal SubtypeId As SAPbobsCOM.BoFldSubTypes) As String
        Try
            If pType = SAPbobsCOM.BoFieldTypes.db_Alpha Then
                Return "Alphanumeric"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Numeric Then
                Return "Numeric"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Date Then
                Return "Date/Time"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Float Then
                Return "Units and Totals"
            End If
            If pType = SAPbobsCOM.BoFieldTypes.db_Memo Then
                If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Image Or SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Link Then
                    Return "General"
                Else
                    Return "Alphanumeric"
                End If
            End If
            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Gives the subtype label shown on the form. st_None is named after the type (Regular, Date,
    ''' Text, or empty for numeric), and any other type with st_None, such as db_Float, shows
    ''' "None".
    ''' </summary>
    Private Function LoadFieldSubType(ByVal type As SAPbobsCOM.BoFieldTypes, ByVal SubtypeId As SAPbobsCOM.BoFldSubTypes) As String
        Try
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Address Then
                Return "Address"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Image Then
                Return "Image"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Link Then
                Return "Link"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Measurement Then
                Return "Measurement"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_None Then
                If type = SAPbobsCOM.BoFieldTypes.db_Alpha Then
                    Return "Regular"
                End If
                If type = SAPbobsCOM.BoFieldTypes.db_Date Then
                    Return "Date"
                End If
                If type = SAPbobsCOM.BoFieldTypes.db_Memo Then
                    Return "Text"
                End If
                If type = SAPbobsCOM.BoFieldTypes.db_Numeric Then
                    Return ""
                End If
                Return "None"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Percentage Then
                Return "Percentage"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Phone Then
                Return "Phone"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Price Then
                Return "Price"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Quantity Then
                Return "Quantity"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Rate Then
                Return "Rate"
            End If

            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Sum Then
                Return "Amount"
            End If
            If SubtypeId = SAPbobsCOM.BoFldSubTypes.st_Time Then
                Return "Hour"
            End If

            Return ""
        Catch ex As Exception
            Return ""
        End Try
    End Function

End Class
