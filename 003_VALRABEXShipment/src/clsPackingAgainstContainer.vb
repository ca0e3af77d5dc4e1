' Runs the packing form VALRABEX_PACK for one container: package rows in matrix 4 (DT_1), open
' inventory lines in matrix 9 (DT_2) and the content of one package in matrix 15 (DT_3), while
' DT_4 keeps content rows of every package. FormLoad prepares the form, LoadData fills all four
' tables, and clicking a package's '#' cell swaps DT_3 through ReoladUpdatePackage. Buttons 10 and
' 11 move quantities between DT_2 and DT_3/DT_4, and UpdatePackageWeight then recomputes weights
' from DT_4. Pressing item 1 copies the packing into form VALRABEX_CNTM. The fields oForm and
' Matrix0 and pIndexGlobal are shared between calls.
Option Explicit On

Imports System.Globalization
Imports System.Collections
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.GlobalObjects
Imports VALRABEX.Globals.GlobalCompany

''' <summary>
''' Every method looks its form up again by UID before use, because several methods clear the shared
''' form fields in their Finally blocks.
''' </summary>
Public Class clsPackingAgainstContainer

    ''' <summary>
    ''' Backing field for the Form property, which AddUpdated_UCC uses as its form reference and
    ''' CopyPackageToBase clears in its Finally.
    ''' </summary>
    Private _Form As Object
    Private Property Form() As Object
        Get
            Return _Form
        End Get
        Set(ByVal value As Object)
            _Form = value
        End Set
    End Property

    ''' <summary>
    ''' Shared form reference that most methods set from SBO_Application.Forms and some clear in
    ''' Finally; a callee must not set it to Nothing while its caller, such as Event_ItemPressed,
    ''' still unfreezes through it afterwards.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form
    Private gClass As String = "clsPackingAgainstContainer"
    ''' <summary>
    ''' Form UID read only by AddUpdated_UCC; the other methods write the UID as a literal.
    ''' </summary>
    Private gForm As String = "VALRABEX_PACK"
    Private bModal As Boolean
    ''' <summary>
    ''' Points at whichever matrix the last method assigned (item 4, 9 or 15); after FormLoad it is
    ''' item 15, so set it before reading from it.
    ''' </summary>
    Private WithEvents Matrix0 As SAPbouiCOM.Matrix

#Region "Manage Events"

    ''' <summary>
    ''' Routes item events for this form to the handlers below by event type; errors are logged
    ''' rather than rethrown, and BubbleEvent is left unchanged.
    ''' </summary>
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Call Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT
                    Call Event_ComboSelect(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE
                    Call Event_Resize(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Call Event_Click(FormUID, pVal, BubbleEvent)
                ' Key-down, link-pressed and all the grouped types below do nothing, like Case
                ' Else; only item-pressed, combo-select, choose-from-list, resize, click and
                ' got-focus reach a handler.
                Case SAPbouiCOM.BoEventTypes.et_KEY_DOWN
                Case SAPbouiCOM.BoEventTypes.et_GOT_FOCUS
                    Call Event_GotFocus(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED
                Case SAPbouiCOM.BoEventTypes.et_DOUBLE_CLICK, SAPbouiCOM.BoEventTypes.et_MATRIX_COLLAPSE_PRESSED, _
                SAPbouiCOM.BoEventTypes.et_DATASOURCE_LOAD To SAPbouiCOM.BoEventTypes.et_FORM_DEACTIVATE, _
                SAPbouiCOM.BoEventTypes.et_FORM_KEY_DOWN To SAPbouiCOM.BoEventTypes.et_EDIT_REPORT
                Case SAPbouiCOM.BoEventTypes.et_LOST_FOCUS, SAPbouiCOM.BoEventTypes.et_VALIDATE, _
                SAPbouiCOM.BoEventTypes.et_MATRIX_LOAD, SAPbouiCOM.BoEventTypes.et_FORM_CLOSE
                Case Else
            End Select

        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

#End Region

#Region "Menu Event"

    ''' <summary>
    ''' Opens the form from ValrabexPackingSlip.srf after the menu action, only when no
    ''' VALRABEX_PACK form exists; a menu click while it is open does nothing.
    ''' </summary>
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)

        Try

            If pVal.BeforeAction = False Then

                If Not ExistForm("VALRABEX_PACK") Then

                    'Load Form
                    Call Util_LoadFromXML("ValrabexPackingSlip.srf")

                    ' FormLoad runs before the form is made visible, so the combo values and
                    ' selection modes are set while it is still hidden.
                    oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
                    Call FormLoad()
                    oForm.Visible = True

                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try

    End Sub

#End Region

    ''**********************************************************
    'Purpose            :   Load the form's initial properties
    ''**********************************************************
    Private Sub FormLoad()
        ' Prepares a freshly loaded form: empties DT_1 to DT_3, adds the UCC popup entry, fills
        ' the WeightUnit combo of matrix 4 from query PackingAgainstContainer01 (UnitCode as
        ' value, UnitName as description) and sets selection modes. The tables themselves are
        ' filled by LoadData.
        Try
            Dim oConf As SAPbouiCOM.Column
            Dim oEdit As SAPbouiCOM.EditText = Nothing
            Dim oDT As SAPbouiCOM.DataTable
            ' Resetting pIndexGlobal to -1 means the first '#' click in matrix 4 never equals it,
            ' so Event_Click reloads matrix 15 for that package whenever DT_4 has rows.
            pIndexGlobal = -1

            ''Modify properties at run time
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")


            Dim oLastDocEntry As Integer
            Dim xmlDocument As String
            Dim Path As String



            Dim oRs As SAPbobsCOM.Recordset
            Dim sQuery As String


            oRs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)


            Matrix0 = oForm.Items.Item("4").Specific

            ' DT_4, the content of all packages, is not cleared here; LoadData rebuilds it.
            oDT = oForm.DataSources.DataTables.Item("DT_1")
            oDT.Rows.Clear()

            oDT = oForm.DataSources.DataTables.Item("DT_2")
            oDT.Rows.Clear()
            oDT = oForm.DataSources.DataTables.Item("DT_3")
            oDT.Rows.Clear()

            oForm.Freeze(True)
            ' The UCC popup entry is added on each form load; CreatePopUpMenues ignores an AddEx
            ' error so the rest of this setup still runs.
            CreatePopUpMenues()

            'load types        
            oRs.DoQuery(String.Format(DbRes.GetString("PackingAgainstContainer01")))

            If Not oRs.EoF Then
                oRs.MoveFirst()

                ' Each result row becomes one valid value of the WeightUnit column; with no rows
                ' the combo has no choices and every package weight later computes to 0.
                While Not oRs.EoF

                    Matrix0.Columns.Item("WeightUnit").ValidValues.Add(oRs.Fields.Item("UnitCode").Value, oRs.Fields.Item("UnitName").Value)
                    oRs.MoveNext()

                End While


            End If


            With Matrix0.Columns

                ' The cell value that UpdatePackageWeight passes to query
                ' PackingAgainstContainer06 is the UnitCode, while the description part carries
                ' UnitName.
                .Item("WeightUnit").ExpandType = SAPbouiCOM.BoExpandType.et_ValueDescription

                oConf = Matrix0.Columns.Item("WeightUnit")
                ' Form settings are bound to matrix 9 at load; Event_Click rebinds them to
                ' whichever item is clicked.
                With oForm.Settings


                    .Enabled = True
                    .MatrixUID = "9"

                End With

                ' Matrix 4 keeps automatic selection while matrices 9 and 15 allow one row at a
                ' time; after these lines Matrix0 refers to matrix 15.
                Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Auto

                Matrix0 = oForm.Items.Item("9").Specific
                Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Single

                Matrix0 = oForm.Items.Item("15").Specific
                Matrix0.SelectionMode = SAPbouiCOM.BoMatrixSelect.ms_Single


            End With
            oForm.Freeze(False)

        Catch ex As Exception
            Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads a container's saved packing: package rows into DT_1 (matrix 4), open inventory into
    ''' DT_2, every content row into DT_4, and the rows whose CntnrNum equals the container into
    ''' DT_3 (matrix 15). The codes go into user data sources first, because ValidateNewLine and
    ''' CopyPackageToBase read the container from there.
    ''' </summary>
    Public Sub LoadData(ByVal pConatinerCode As String, pDocEntry As String)
        Dim sQuery As String = ""
        Dim oRSTemp As Object
        Dim DT_C As SAPbouiCOM.DataTable

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")

            oForm.Freeze(True)
            oForm.DataSources.UserDataSources.Item("CntnrNum").Value = pConatinerCode
            With oForm.DataSources.UserDataSources
                .Item("DocEntry").ValueEx = pDocEntry
                .Item("CntnrNum").ValueEx = pConatinerCode

            End With

            Matrix0 = oForm.Items.Item("4").Specific
            Matrix0.Clear()


            Dim oDtPkg As SAPbouiCOM.DataTable
            Dim oDtContMapping As SAPbouiCOM.DataTable
            Dim oDtOp As SAPbouiCOM.DataTable

            oDtPkg = oForm.DataSources.DataTables.Item("DT_1")
            oDtContMapping = oForm.DataSources.DataTables.Item("DT_3")
            oDtOp = oForm.DataSources.DataTables.Item("DT_4")

            'Get Saved data
            sQuery = String.Format(DbRes.GetString("PackingAgainstContainer02"), SqlText(pDocEntry), SqlText(pConatinerCode))

            ' GetQuery returns a reader-style object (HasRows, Read, Item, Close); it is closed
            ' before the variable is reused for the next query.
            oRSTemp = GetQuery(sQuery)

            oDtPkg.Rows.Clear()
            If oRSTemp.HasRows = True Then
                While oRSTemp.Read = True

                    oDtPkg.Rows.Add()
                    ' The '#' column holds the 1-based row number: after the first Add, Rows.Count
                    ' is 1, so row index 0 gets '#' = 1.
                    oDtPkg.SetValue("#", oDtPkg.Rows.Count - 1, oDtPkg.Rows.Count)
                    oDtPkg.SetValue("PackageNum", oDtPkg.Rows.Count - 1, oRSTemp.Item("PackageNum").ToString)
                    oDtPkg.SetValue("PackageTyp", oDtPkg.Rows.Count - 1, oRSTemp.Item("PackageTyp").ToString)
                    oDtPkg.SetValue("Weight", oDtPkg.Rows.Count - 1, oRSTemp.Item("Weight").ToString)
                    oDtPkg.SetValue("WeightUnit", oDtPkg.Rows.Count - 1, oRSTemp.Item("WeightUnit").ToString)
                    ' Database fields U_CntnerNum and U_VALRABEX_UCC128 land in the DT_1 columns
                    ' CntnrNum and UCC, which CopyPackageToBase writes back under the same
                    ' database names.
                    oDtPkg.SetValue("CntnrNum", oDtPkg.Rows.Count - 1, oRSTemp.Item("U_CntnerNum").ToString)
                    oDtPkg.SetValue("UCC", oDtPkg.Rows.Count - 1, oRSTemp.Item("U_VALRABEX_UCC128").ToString)

                End While
            End If
            oRSTemp.Close()

            ' Matrix 4 now shows DT_1; open inventory follows in matrix 9 before the content
            ' tables are built.
            Matrix0.LoadFromDataSource()


            'OPEN PACKING VIEW IN Pane 9
            LoadPackingOpenInventory(pDocEntry, pConatinerCode)

            'MAPPING VIEW
            sQuery = String.Format(DbRes.GetString("PackingAgainstContainer03"), SqlText(pDocEntry), SqlText(pConatinerCode))
            ' Query PackingAgainstContainer03 returns the content rows for the document and
            ' container, each with its PackageNum, so DT_4 can supply any package later without
            ' another query.
            oRSTemp = GetQuery(sQuery)

            oDtOp.Rows.Clear()
            If oRSTemp.HasRows = True Then
                While oRSTemp.Read = True
                    oDtOp.Rows.Add()
                    oDtOp.SetValue("CntnrNum", oDtOp.Rows.Count - 1, oRSTemp.Item("U_CntnerNum").ToString)
                    oDtOp.SetValue("ItemCode", oDtOp.Rows.Count - 1, oRSTemp.Item("ItemCode").ToString)
                    ' Numbers are read as text and parsed with the invariant culture, so '2.5'
                    ' becomes 2.5 whatever the regional settings; a non-numeric value throws and
                    ' the rest of the load is skipped through the Catch.
                    oDtOp.SetValue("Quantity", oDtOp.Rows.Count - 1, Convert.ToDouble(oRSTemp.Item("Quantity").ToString, CultureInfo.InvariantCulture))
                    oDtOp.SetValue("UgpEntry", oDtOp.Rows.Count - 1, oRSTemp.Item("UgpEntry").ToString)
                    oDtOp.SetValue("itmPerUnit", oDtOp.Rows.Count - 1, Convert.ToDouble(oRSTemp.Item("itmPerUnit").ToString, CultureInfo.InvariantCulture))
                    oDtOp.SetValue("DocEntry", oDtOp.Rows.Count - 1, oRSTemp.Item("DocEntry").ToString)
                    oDtOp.SetValue("DocNum", oDtOp.Rows.Count - 1, oRSTemp.Item("DocNum").ToString)
                    oDtOp.SetValue("LineNum", oDtOp.Rows.Count - 1, oRSTemp.Item("LineNum").ToString)
                    oDtOp.SetValue("PackageNum", oDtOp.Rows.Count - 1, oRSTemp.Item("PackageNum").ToString)
                End While
            End If
            oRSTemp.Close()


            Matrix0 = oForm.Items.Item("15").Specific
            Matrix0.Clear()
            Matrix0.FlushToDataSource


            'CLEAR DT_3
            oDtContMapping.Rows.Clear()

            Dim pCntnrNumItem As String

            ' Copies into DT_3 the DT_4 rows whose trimmed CntnrNum equals the container; a blank
            ' CntnrNum is never copied. DT_3 therefore starts with the content of every package of
            ' this container, e.g. three rows spread over packages 1 and 2, until a '#' click in
            ' matrix 4 narrows it to one package.
            For N As Integer = 0 To oDtOp.Rows.Count - 1
                pCntnrNumItem = oDtOp.GetValue("CntnrNum", N).Trim
                If pCntnrNumItem = pConatinerCode AndAlso Not String.IsNullOrEmpty(pCntnrNumItem) Then
                    oDtContMapping.Rows.Add()
                    oDtContMapping.SetValue("PackageNum", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("PackageNum", N).Trim)
                    oDtContMapping.SetValue("ItemCode", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("ItemCode", N).Trim)
                    oDtContMapping.SetValue("Quantity", oDtContMapping.Rows.Count - 1, Convert.ToDouble(oDtOp.GetValue("Quantity", N).ToString, CultureInfo.InvariantCulture))
                    oDtContMapping.SetValue("Weight", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("Weight", N).Trim)
                    oDtContMapping.SetValue("UgpEntry", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("UgpEntry", N).Trim)
                    oDtContMapping.SetValue("itmPerUnit", oDtContMapping.Rows.Count - 1, Convert.ToDouble(oDtOp.GetValue("itmPerUnit", N).ToString, CultureInfo.InvariantCulture))
                    oDtContMapping.SetValue("DocEntry", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("DocEntry", N).Trim)
                    oDtContMapping.SetValue("DocNum", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("DocNum", N).Trim)
                    oDtContMapping.SetValue("LineNum", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("LineNum", N).Trim)
                    oDtContMapping.SetValue("CntnrNum", oDtContMapping.Rows.Count - 1, oDtOp.GetValue("CntnrNum", N).Trim)
                End If
            Next

            ' Matrix0 is matrix 15 at this point, so the rebuilt DT_3 appears there.
            Matrix0.LoadFromDataSource()

            SBO_Application.ActivateMenuItem("1300")

        Catch ex As Exception
            Util_GenErrorLog("LoadData", ex, Nothing, Nothing, True)
        Finally
            ' Unfreezing in Finally keeps the form usable when any query or conversion above
            ' fails.
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Fills DT_2 and matrix 9 with open inventory lines for the document and container from query
    ''' PackingAgainstContainer04, mapping SWeight1 to Weight and ItemPerUnit to itmPerUnit.
    ''' </summary>
    Public Sub LoadPackingOpenInventory(pDocEntry As String, pConatinerCode As String)
        Dim sQuery As String
        Dim oRSTemp As Object
        Dim DT As SAPbouiCOM.DataTable
        Try

            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            Matrix0 = oForm.Items.Item("9").Specific
            DT = oForm.DataSources.DataTables.Item("DT_2")
            DT.Rows.Clear()

            sQuery = String.Format(DbRes.GetString("PackingAgainstContainer04"), SqlText(pDocEntry), SqlText(pConatinerCode.Trim))

            oRSTemp = GetQuery(sQuery)

            DT.Rows.Clear()

            If oRSTemp.HasRows = True Then

                While oRSTemp.Read = True

                    DT.Rows.Add()
                    DT.SetValue("#", DT.Rows.Count - 1, DT.Rows.Count)
                    DT.SetValue("ItemCode", DT.Rows.Count - 1, oRSTemp.Item("ItemCode").ToString)
                    DT.SetValue("ItemName", DT.Rows.Count - 1, oRSTemp.Item("ItemName").ToString)
                    DT.SetValue("DocEntry", DT.Rows.Count - 1, oRSTemp.Item("DocEntry").ToString)
                    DT.SetValue("DocNum", DT.Rows.Count - 1, oRSTemp.Item("DocNum").ToString)
                    DT.SetValue("LineNum", DT.Rows.Count - 1, oRSTemp.Item("LineNum").ToString)
                    DT.SetValue("Quantity", DT.Rows.Count - 1, Convert.ToDouble(oRSTemp.Item("Quantity").ToString, CultureInfo.InvariantCulture))
                    DT.SetValue("Weight", DT.Rows.Count - 1, oRSTemp.Item("SWeight1").ToString)
                    DT.SetValue("UgpEntry", DT.Rows.Count - 1, oRSTemp.Item("UgpEntry").ToString)
                    DT.SetValue("UgpName", DT.Rows.Count - 1, oRSTemp.Item("UgpName").ToString)
                    DT.SetValue("itmPerUnit", DT.Rows.Count - 1, Convert.ToDouble(oRSTemp.Item("ItemPerUnit").ToString, CultureInfo.InvariantCulture))
                    DT.SetValue("CntnrNum", DT.Rows.Count - 1, oRSTemp.Item("U_CntnerNum").ToString)

                End While

            Else

                ' With no result one blank row is added; SubstractUpdatePackage reuses a last row
                ' whose ItemCode is empty instead of appending, and it reads that last row, so the
                ' table needs at least one row.
                DT.Rows.Add()

            End If
            oRSTemp.Close()

            Matrix0.LoadFromDataSource()

        Catch ex As Exception
            Util_GenErrorLog("LoadContainerInventory", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Appends the next package row to matrix 4 and then selects row pIndex, or the last visible
    ''' row when pIndex is negative. An empty DT_1 or empty matrix gets package 1; otherwise a row
    ''' is added only when the last row already has a package number. Each new row takes its
    ''' container from user data source CntnrNum.
    ''' </summary>
    Public Sub ValidateNewLine(Optional ByVal pIndex As Integer = 1)
        Dim oDtPkg As SAPbouiCOM.DataTable
        Dim WorkingIndex As Integer
        Dim lastPackageNum As Integer

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oForm.Freeze(True)
            oDtPkg = oForm.DataSources.DataTables.Item("DT_1")


            Matrix0 = oForm.Items.Item("4").Specific
            ' The first two branches type into matrix cells and flush them into DT_1; the third
            ' writes into DT_1 directly, and all three end at LoadFromDataSource below.
            If oDtPkg.Rows.Count = 0 Then
                Matrix0.AddRow(1)
                Matrix0.Columns.Item("PackageNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = 1
                Matrix0.Columns.Item("CntnrNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = _
                    oForm.DataSources.UserDataSources.Item("CntnrNum").ValueEx
                Matrix0.FlushToDataSource()

            ElseIf Matrix0.RowCount = 0 Then
                Matrix0.AddRow(1)
                Matrix0.Columns.Item("PackageNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = 1
                Matrix0.Columns.Item("CntnrNum").Cells.Item(Matrix0.VisualRowCount).Specific.Value = _
                    oForm.DataSources.UserDataSources.Item("CntnrNum").ValueEx
                Matrix0.FlushToDataSource()

            Else
                ' Example: a last PackageNum of '3' adds a row with PackageNum 4; a blank last
                ' PackageNum adds nothing, so repeated calls do not pile up empty packages.
                ' lastPackageNum is an Integer, so a non-numeric package number throws and is
                ' logged.
                If Not String.IsNullOrEmpty(oDtPkg.GetValue("PackageNum", oDtPkg. _
                                                                    Rows.Count - 1)) Then
                    lastPackageNum = oDtPkg.GetValue("PackageNum", oDtPkg. _
                                                                    Rows.Count - 1).Trim
                    oDtPkg.Rows.Add()
                    oDtPkg.SetValue("PackageNum", oDtPkg.Rows.Count - 1, lastPackageNum + 1)
                    oDtPkg.SetValue("CntnrNum", oDtPkg.Rows.Count - 1, _
                        oForm.DataSources.UserDataSources.Item("CntnrNum").ValueEx)
                End If

            End If

            ' Each pass writes into the last row, so only that row's '#' changes, ending at
            ' Rows.Count; with four rows it is set to 1, 2, 3 and finally 4.
            For WorkingIndex = 0 To oDtPkg.Rows.Count - 1
                oDtPkg.SetValue("#", oDtPkg.Rows.Count - 1, WorkingIndex + 1)
            Next

            Matrix0.LoadFromDataSource()

            ' pIndex is a 1-based matrix row; Event_ChooseFromList passes the row just edited, so
            ' that row is selected again after the reload.
            If pIndex >= 0 Then
                Matrix0.Columns.Item("#").Cells.Item(pIndex).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            Else
                Matrix0.Columns.Item("#").Cells.Item(Matrix0.VisualRowCount).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            End If

        Catch ex As Exception
            Util_GenErrorLog("ValidateNewLine", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Before the context menu opens, the standard add-row and delete-row entries are disabled on
    ''' the form, so those menus cannot change the rows.
    ''' </summary>
    Public Sub MainRightClick(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByRef BubbleEvent As Boolean)
        Dim pKey As Boolean
        Dim oFormCont As SAPbouiCOM.Form = Nothing
        Dim oMatrixCont As SAPbouiCOM.Matrix = Nothing

        Try
            If eventInfo.BeforeAction Then
                oFormCont = SBO_Application.Forms.Item(eventInfo.FormUID)
                oMatrixCont = oFormCont.Items.Item("4").Specific()
                oFormCont.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_ADD_ROW), False) 'Add row
                oFormCont.EnableMenu(CStr(SAPbouiCOM.BoMenuID.mnu_DELETE_ROW), False) 'Delete row
            End If

        Catch ex As Exception
            Util_GenErrorLog("MainRightClick", ex, Nothing, Nothing, True)
        Finally
            oFormCont = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Deletes package row pIndex (1-based) from DT_1 and matrix 4, hands the content listed for
    ''' that package in DT_3 back to open inventory through SubstractUpdatePackage, and selects a
    ''' neighbouring row. Only rows currently in DT_3 are handed back, so the result depends on
    ''' which package matrix 15 is showing.
    ''' </summary>
    Public Sub VerifyDeleteLine(ByVal pIndex As Integer, ByRef BubbleEvent As Boolean)
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oDtSource As SAPbouiCOM.DataTable
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim constByValIndex As Integer
        Dim sPackageNum As String
        Dim SaveRowIndex As Integer

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oForm.Freeze(True)

            oMatrix = oForm.Items.Item("4").Specific
            oDtMapping = oForm.DataSources.DataTables.Item("DT_1")

            ' The package number is read before the row is removed, since it is needed afterwards
            ' to find the content rows.
            sPackageNum = oDtMapping.GetValue("PackageNum", pIndex - 1).Trim
            oDtMapping.Rows.Remove(pIndex - 1)
            oMatrix.LoadFromDataSource()

            If Not String.IsNullOrEmpty(sPackageNum) Then

                oDtSource = oForm.DataSources.DataTables.Item("DT_3")

                ' The loop runs backwards because SubstractUpdatePackage removes matching rows
                ' from DT_3 while it runs; going down keeps the indices not yet visited valid.
                ' Quantity is passed as the raw table value and parsed there with the invariant
                ' culture.
                For index As Integer = oDtSource.Rows.Count - 1 To 0 Step -1
                    If sPackageNum = oDtSource.GetValue("PackageNum", index).Trim Then

                        Call SubstractUpdatePackage(oDtSource.GetValue("ItemCode", index).Trim, _
                                                    oDtSource.GetValue("Quantity", index), _
                            oDtSource.GetValue("Weight", index).Trim, _
                            oDtSource.GetValue("UgpEntry", index).Trim, oDtSource.GetValue("PackageNum", index).Trim, _
                            oDtSource.GetValue("itmPerUnit", index).Trim, True, index + 1, _
                            oDtSource.GetValue("DocEntry", index).Trim, oDtSource.GetValue("DocNum", index).Trim, _
                            oDtSource.GetValue("LineNum", index).Trim, oDtSource.GetValue("CntnrNum", index).Trim)

                    End If

                Next
            End If

            oMatrix = oForm.Items.Item("4").Specific
            ' With one row left, row 1 is selected; deleting row 1 keeps row 1; otherwise the row
            ' above is chosen, so deleting row 3 of 5 selects row 2. With no rows left nothing is
            ' clicked.
            If oMatrix.VisualRowCount = 1 Then
                oMatrix.Columns.Item("#").Cells.Item(1).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            ElseIf oMatrix.VisualRowCount > 1 And pIndex = 1 Then
                oMatrix.Columns.Item("#").Cells.Item(pIndex).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            ElseIf oMatrix.VisualRowCount > 1 And pIndex > 1 Then
                oMatrix.Columns.Item("#").Cells.Item(pIndex - 1).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            ElseIf oMatrix.VisualRowCount = 0 Then
            End If

        Catch ex As Exception
            Util_GenErrorLog("DeleteLine", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub
#Region "Custom Events"
    ''' <summary>
    ''' After a choice from list on matrix 4, stores the chosen package type and appends the next
    ''' package. For list 205 it writes the first selected PkgType into DT_1 at the event's row and
    ''' switches OK mode to update mode; ValidateNewLine then reloads the matrix.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim oCFL As SAPbouiCOM.ChooseFromList
        Dim oDataTable As SAPbouiCOM.DataTable
        Dim oDTLines As SAPbouiCOM.DataTable = Nothing
        Dim IsSearchable As Boolean = True
        Dim oConditions As SAPbouiCOM.Conditions
        Dim oCondition As SAPbouiCOM.Condition
        Dim Name As String
        Dim Value As String
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try

            oForm = SBO_Application.Forms.Item(FormUID)
            oDTLines = oForm.DataSources.DataTables.Item("DT_1")

            If pVal.BeforeAction = False Then
                oMatrix = oForm.Items.Item("4").Specific

                oCFLEvento = pVal
                Dim sCFL_ID As String = oCFLEvento.ChooseFromListUID
                oCFL = oForm.ChooseFromLists.Item(sCFL_ID)
                oDataTable = oCFLEvento.SelectedObjects
                ' SelectedObjects is Nothing when the list closes without a choice; leaving here
                ' skips ValidateNewLine, while the Finally still runs.
                If oDataTable Is Nothing Then
                    Exit Sub
                End If

                Select Case sCFL_ID

                    Case "205"

                        ' Flushing first copies unsaved cell edits of matrix 4 into DT_1, so the
                        ' LoadFromDataSource in ValidateNewLine does not wipe them.
                        oMatrix.FlushToDataSource()

                        ' pVal.Row is 1-based, so the DT_1 index is Row - 1; matrix row 2 writes
                        ' DT_1 row 1.
                        oDTLines.SetValue("PackageTyp", pVal.Row - 1, _
                            oDataTable.GetValue("PkgType", 0))

                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If

                End Select

                ' Runs for any list UID, not only 205, and passes the edited row so it is clicked
                ' again after the reload.
                Call ValidateNewLine(pVal.Row)
            End If

        Catch ex As Exception
            Util_GenErrorLog("Event_ChooseFromList", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oDataTable = Nothing
            oCFLEvento = Nothing
            oCFL = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Handles clicks after the action: a cell click in matrix 9 or 15 selects that row through its
    ''' '#' cell and enables button 10 or 11, and a '#' click in matrix 4 shows that package in
    ''' label 16 and reloads matrix 15 with its content. Every click also points the form settings
    ''' at the clicked item.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim pKey As Boolean
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim i As Integer
        Dim Settings As SAPbouiCOM.FormSettings
        Dim oLabel As SAPbouiCOM.StaticText
        Dim oDtMapping As SAPbouiCOM.DataTable

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            oMatrix = oForm.Items.Item("4").Specific()

            ' A click in any column other than '#' is turned into a click on the same row's '#'
            ' cell, which selects the row in single-selection mode.
            If pVal.ItemUID = "9" AndAlso Not pVal.InnerEvent AndAlso Not pVal.BeforeAction AndAlso pVal.Row > 0 _
            AndAlso pVal.ColUID <> "#" Then


                oMatrix = oForm.Items.Item("9").Specific()

                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
                oForm.Items.Item("10").Enabled = True
            End If

            If pVal.ItemUID = "9" AndAlso Not pVal.InnerEvent AndAlso Not pVal.BeforeAction AndAlso pVal.Row > 0 _
            AndAlso Not oForm.Items.Item("10").Enabled Then
                oForm.Items.Item("10").Enabled = True
            End If

            If pVal.ItemUID = "15" AndAlso Not pVal.InnerEvent AndAlso Not pVal.BeforeAction AndAlso pVal.Row > 0 _
            AndAlso pVal.ColUID <> "#" Then
                oMatrix = oForm.Items.Item("15").Specific()
                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
                oForm.Items.Item("11").Enabled = True

            End If

            If pVal.ItemUID = "15" AndAlso Not pVal.InnerEvent AndAlso Not pVal.BeforeAction AndAlso pVal.Row > 0 _
            AndAlso Not oForm.Items.Item("10").Enabled Then
                oForm.Items.Item("11").Enabled = True
            End If

            ' oMatrix still refers to matrix 4 here, because the earlier blocks reassign it only
            ' when the clicked item is 9 or 15.
            If pVal.ItemUID = "4" AndAlso Not pVal.InnerEvent AndAlso pVal.ColUID = "#" _
                AndAlso Not pVal.BeforeAction AndAlso pVal.Row > 0 Then

                oLabel = oForm.Items.Item("16").Specific()
                oLabel.Caption = oMatrix.GetCellSpecific("PackageNum", pVal.Row).Value.ToString
                oDtMapping = oForm.DataSources.DataTables.Item("DT_4")

                ' pIndexGlobal holds the last row whose '#' was clicked, so clicking the same row
                ' again skips the reload, and nothing reloads while DT_4 is empty. The clicked
                ' row's PackageNum is what ReoladUpdatePackage matches against DT_4.
                If oDtMapping.Rows.Count > 0 And pIndexGlobal <> pVal.Row Then
                    Call ReoladUpdatePackage(oMatrix.GetCellSpecific("PackageNum", pVal.Row).Value.ToString)
                End If
                pIndexGlobal = pVal.Row
            End If

            ' Errors raised while rebinding the settings are caught and ignored here, so they do
            ' not reach the outer log.
            Try
                Settings = oForm.Settings
                Settings.Enabled = True
                Settings.MatrixUID = pVal.ItemUID

            Catch ex As Exception

            End Try


        Catch ex As Exception
            Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oMatrix = Nothing
            i = 0
            oLabel = Nothing
            oDtMapping = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Handles buttons before their action: item 1 copies the packing into form VALRABEX_CNTM, item
    ''' 10 moves selected open-inventory rows of matrix 9 into the package selected in matrix 4, and
    ''' item 11 returns selected content rows of matrix 15 to open inventory.
    ''' </summary>
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixPop As SAPbouiCOM.Matrix
        Dim oMatrixMap As SAPbouiCOM.Matrix
        Dim oMatrixOpen As SAPbouiCOM.Matrix
        Dim oDtStatus As SAPbouiCOM.DataTable
        Dim oDtPkg As SAPbouiCOM.DataTable
        Dim oDtOp As SAPbouiCOM.DataTable
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim NewMapOpQuantity As Double
        Dim InRowMapQuantity As Double
        Dim InRowMapIndex As Integer
        Dim constByValIndex As Integer
        Dim bIsDeleteInRow As Boolean = False
        Dim pIndex As Integer
        Dim sItemNewCode, sItemNewWhCode, sItemNewQty, sItemNewUomCode, sItemNewWeight, _
            sItemNewPerUnit, sNewPkgNum, sNewUgpCode As String
        Dim sNewCntnrNum As String = ""
        Dim sBaseRef As String
        Dim sBaseEntry As String
        Dim sBaseLine As String
        Dim tmpLineNum As Integer

        Dim arr As New ArrayList

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            If pVal.BeforeAction Then

                Select Case pVal.ItemUID

                    ' Only add and update modes copy to the base form; in other modes it is left
                    ' alone.
                    Case "1"
                        If oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Or _
                            oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                            Call CopyPackageToBase()
                        End If
                    Case "10"
                        oMatrixPop = oForm.Items.Item("4").Specific
                        oMatrix = oForm.Items.Item("9").Specific
                        oMatrixMap = oForm.Items.Item("15").Specific
                        oDtStatus = oForm.DataSources.DataTables.Item("DT_1")
                        oDtPkg = oForm.DataSources.DataTables.Item("DT_2")
                        oDtMapping = oForm.DataSources.DataTables.Item("DT_3")

                        Dim intSelectedMatrixrow As Integer

                        intSelectedMatrixrow = oMatrixPop.GetNextSelectedRow
                        ' A package row must be selected in matrix 4; otherwise a message is shown
                        ' and Exit Try leaves, still running the Finally.
                        If oMatrixPop.GetNextSelectedRow <> 0 Then
                            ' Rows are visited from last to first, so the row numbers collected in
                            ' arr come out in descending order for the deletion below.
                            For rows As Integer = oMatrix.RowCount To 1 Step -1
                                If oMatrix.IsRowSelected(rows) Then
                                    Dim intRow As Integer
                                    intRow = rows
                                    If intRow > 0 Then
                                        Dim NewMapOpQuantity1, NewMapOpQuantity2 As Double
                                        ' Both values depend on the Selected cell: when it is
                                        ' blank, NewMapOpQuantity1 and NewMapOpQuantity2 are both
                                        ' 0 and the row is later moved in full; otherwise Selected
                                        ' is compared with the row's Quantity.
                                        If oMatrix.GetCellSpecific("Selected", intRow).Value.ToString.Trim = "" Then
                                            NewMapOpQuantity1 = Convert.ToDouble(0, CultureInfo.InvariantCulture)
                                        Else
                                            NewMapOpQuantity1 = Convert.ToDouble(oMatrix.GetCellSpecific("Selected", intRow).Value, CultureInfo.InvariantCulture)
                                        End If

                                        If oMatrix.GetCellSpecific("Selected", intRow).Value.ToString.Trim = "" Then
                                            NewMapOpQuantity2 = Convert.ToDouble(0, CultureInfo.InvariantCulture)
                                        Else
                                            NewMapOpQuantity2 = Convert.ToDouble(oMatrix.GetCellSpecific("Quantity", intRow).Value, CultureInfo.InvariantCulture)
                                        End If
                                        ' Asking for more than is open stops the handler with a
                                        ' message; rows already handled in this loop keep their
                                        ' moves.
                                        If NewMapOpQuantity1 > NewMapOpQuantity2 Then
                                            SBO_Application.MessageBox("Selected quantity is larger than the available quantity", 1, "Ok", "", "")
                                            Exit Sub
                                        Else
                                            ' sNewCntnrNum receives the selected package's
                                            ' PackageNum and sItemNewWhCode its CntnrNum; they
                                            ' become the PackageNum and CntnrNum arguments of
                                            ' AddUpdateContainerPackageContent.
                                            sNewCntnrNum = oMatrixPop.GetCellSpecific("PackageNum", oMatrixPop.GetNextSelectedRow()).Value
                                            sItemNewWhCode = oMatrixPop.GetCellSpecific("CntnrNum", oMatrixPop.GetNextSelectedRow()).Value
                                            ' A row is moved in full and then deleted when
                                            ' Selected is blank or 0, or equals Quantity. Example:
                                            ' Quantity 10 with Selected 10 moves 10 and deletes
                                            ' the row; Selected 4 moves 4 and leaves 6.
                                            If NewMapOpQuantity1 = 0 Then
                                                bIsDeleteInRow = True
                                            ElseIf NewMapOpQuantity2 - NewMapOpQuantity1 = 0 Then
                                                bIsDeleteInRow = True
                                            End If

                                            sItemNewCode = oMatrix.GetCellSpecific("ItemCode", intRow).Value
                                            If Not bIsDeleteInRow Then
                                                sItemNewQty = CStr(Convert.ToDouble(oMatrix.GetCellSpecific("Selected", intRow).Value, CultureInfo.InvariantCulture))
                                            Else
                                                sItemNewQty = CStr(Convert.ToDouble(oMatrix.GetCellSpecific("Quantity", intRow).Value, CultureInfo.InvariantCulture))
                                            End If
                                            sItemNewWeight = oMatrix.GetCellSpecific("Weight", intRow).Value
                                            sItemNewUomCode = oMatrix.GetCellSpecific("UgpEntry", intRow).Value

                                            sItemNewPerUnit = CStr(Convert.ToDouble(oMatrix.GetCellSpecific("itmPerUnit", intRow).Value, CultureInfo.InvariantCulture))
                                            ' The BaseEntry column supplies the document entry,
                                            ' DocNum the reference and LineNum the line; with
                                            ' ItemCode and package they form the key
                                            ' AddUpdateContainerPackageContent merges on.
                                            sBaseEntry = oMatrix.GetCellSpecific("BaseEntry", intRow).Value
                                            sBaseEntry = oMatrix.GetCellSpecific("BaseEntry", intRow).Value
                                            sBaseRef = oMatrix.GetCellSpecific("DocNum", intRow).Value
                                            sBaseLine = oMatrix.GetCellSpecific("LineNum", intRow).Value
                                            Call AddUpdateContainerPackageContent(sItemNewCode, sItemNewQty, sItemNewWeight, sItemNewUomCode, _
                                                sNewCntnrNum, sItemNewPerUnit, sBaseEntry, sBaseRef, sBaseLine, sItemNewWhCode, bIsDeleteInRow, intRow)
                                            If Not bIsDeleteInRow Then
                                                ' A partial move lowers the open quantity in place
                                                ' and resets Selected, e.g. 10 - 4 leaves 6 and
                                                ' Selected 0; full moves are queued in arr instead
                                                ' of being deleted mid-loop.
                                                oMatrix.Columns.Item("Quantity").Cells.Item(intRow).Specific.Value = Convert.ToDouble(oMatrix.Columns.Item("Quantity").Cells.Item(intRow).Specific.Value, CultureInfo.InvariantCulture) - sItemNewQty
                                                oMatrix.Columns.Item("Selected").Cells.Item(intRow).Specific.Value = 0
                                            Else
                                                arr.Add(intRow)
                                            End If

                                            ''update the weight
                                            Call UpdatePackageWeight(sNewCntnrNum, intSelectedMatrixrow)

                                        End If
                                    End If
                                End If
                            Next

                            'delete the rows in the loop
                            If bIsDeleteInRow Then
                                ' Deleting after the loop keeps the visited row numbers valid, and
                                ' the descending order of arr means each DeleteRow leaves lower
                                ' row numbers unchanged, e.g. rows 5 then 2.
                                oForm.Freeze(True)

                                intSelectedMatrixrow = oMatrixPop.GetNextSelectedRow()
                                For Each i As Integer In arr
                                    oMatrix.DeleteRow(i)
                                Next
                                ' Flushing writes the remaining matrix 9 rows into DT_2 so '#' can
                                ' be renumbered 1..n before reloading; DT_3 is renumbered the same
                                ' way for matrix 15.
                                oMatrix.FlushToDataSource()

                                For rowCntr As Integer = 0 To oDtPkg.Rows.Count - 1
                                    oDtPkg.SetValue("#", rowCntr, rowCntr + 1)
                                Next

                                oMatrix.LoadFromDataSource()

                                For rowCntr As Integer = 0 To oDtMapping.Rows.Count - 1
                                    oDtMapping.SetValue("#", rowCntr, rowCntr + 1)
                                Next

                                oMatrixMap.LoadFromDataSource()

                                'selected row should be updated after the load data to data sources.
                                Call UpdatePackageWeight(sNewCntnrNum, intSelectedMatrixrow)
                                oForm.Freeze(False)
                            End If
                        Else
                            SBO_Application.MessageBox("Please Add the Container Line in Container Section", 1, "Ok", "", "")
                            Exit Try
                        End If
                    Case "11"
                        oForm = SBO_Application.Forms.Item(FormUID)
                        oMatrixPop = oForm.Items.Item("4").Specific
                        oMatrix = oForm.Items.Item("9").Specific
                        ' Matrix 9 is flushed first so its current cell values are in DT_2 when
                        ' SubstractUpdatePackage adds quantities back and the matrix is reloaded
                        ' from DT_2 below.
                        oMatrix.FlushToDataSource()

                        oMatrixMap = oForm.Items.Item("15").Specific
                        oDtMapping = oForm.DataSources.DataTables.Item("DT_3")

                        If oMatrixMap.GetNextSelectedRow <> 0 Then
                            ' RemoveContainerPackageContent reads cell values from matrix 15,
                            ' which is reloaded only after this loop, so the row numbers keep
                            ' matching what is shown even as DT_3 rows are removed.
                            For rowMap As Integer = oMatrixMap.RowCount To 1 Step -1
                                If oMatrixMap.IsRowSelected(rowMap) Then
                                    pIndex = rowMap
                                    If pIndex > 0 Then
                                        arr.Add(pIndex)
                                        Call RemoveContainerPackageContent(pIndex, True)
                                        oForm.Items.Item("11").Enabled = False
                                    End If

                                End If
                            Next
                            ' After the removals DT_3 is renumbered 1..n and both matrices reload,
                            ' so matrix 9 shows the returned quantities and matrix 15 drops the
                            ' removed rows.
                            For rowCntr As Integer = 0 To oDtMapping.Rows.Count - 1
                                oDtMapping.SetValue("#", rowCntr, rowCntr + 1)
                            Next
                            oMatrixMap.LoadFromDataSource()
                            oMatrix.LoadFromDataSource()
                            Dim intSelectedMatrixrow As Integer

                            ' Weights are recomputed for each selected package row of matrix 4,
                            ' passing the CntnrNum cell of the first selected row as the key.
                            For rowMatPkg As Integer = oMatrixPop.RowCount To 1 Step -1
                                If oMatrixPop.IsRowSelected(rowMatPkg) Then
                                    Call UpdatePackageWeight(oMatrixPop.GetCellSpecific("CntnrNum", oMatrixPop.GetNextSelectedRow()).Value, rowMatPkg)
                                End If
                            Next
                        End If
                End Select
            End If
        Catch ex As Exception
            Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oDtStatus = Nothing
            oDtPkg = Nothing
            oDtMapping = Nothing
            oDtOp = Nothing
            oMatrixPop = Nothing
            oMatrix = Nothing
            oMatrixMap = Nothing
            pIndex = 0
            NewMapOpQuantity = 0
            InRowMapQuantity = 0
            sItemNewCode = Nothing
            sItemNewQty = Nothing
            sItemNewWeight = Nothing
            sItemNewUomCode = Nothing
            sNewPkgNum = Nothing
            sItemNewPerUnit = Nothing
            sItemNewWhCode = Nothing
            sBaseEntry = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' When focus enters matrix 9's Selected column, or any column of matrix 4, the row is selected
    ''' by clicking its '#' cell, so a typed quantity or edited package sits on the selected row
    ''' that the buttons use.
    ''' </summary>
    Private Sub Event_GotFocus(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oDTLines As SAPbouiCOM.DataTable = Nothing
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix

        Try


            oForm = SBO_Application.Forms.Item(FormUID)

            If pVal.ItemUID = "9" And pVal.ColUID = "Selected" Then
                oMatrix = oForm.Items.Item(pVal.ItemUID).Specific
                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            End If


            If pVal.ItemUID = "4" And pVal.ColUID <> "" Then
                oMatrix = oForm.Items.Item(pVal.ItemUID).Specific
                oMatrix.Columns.Item("#").Cells.Item(pVal.Row).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)
            End If



        Catch ex As Exception
            Util_GenErrorLog("Event_GotFocus", ex, Nothing, Nothing, True)
        Finally
            oDTLines = Nothing
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds Quantity of one open-inventory line to package PackageNum: rows in DT_3 and DT_4 with
    ''' the same ItemCode, DocEntry, PackageNum and LineNum get the quantity added, otherwise a new
    ''' row with all arguments is written to both tables. DT_3 is then renumbered, matrix 15
    ''' reloaded, and OK mode becomes update mode.
    ''' </summary>
    Public Function AddUpdateContainerPackageContent(ByVal ItemCode As String, ByVal Quantity As String, _
                                            ByVal Weight As String, ByVal UomCode As String, _
                                            ByVal PackageNum As String, ByVal ItemPerUnit As String, _
                                            ByVal DocEntry As String, ByVal DocNum As String, _
                                               ByVal LineNum As String, ByVal CntnrNum As String, _
                                                    ByVal BaseRowDelete As Boolean, ByVal BaseRow As Integer)
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixPkg As SAPbouiCOM.Matrix
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oDTPkg As SAPbouiCOM.DataTable
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oDtOp As SAPbouiCOM.DataTable
        Dim AddUpdateContainerPackageContent_ As Boolean = False
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oDTPkg = oForm.DataSources.DataTables.Item("DT_2")
            oDtMapping = oForm.DataSources.DataTables.Item("DT_3")
            oDtOp = oForm.DataSources.DataTables.Item("DT_4")
            oMatrix = oForm.Items.Item("9").Specific
            oMatrixPkg = oForm.Items.Item("15").Specific
            ' Flushing first keeps edits typed in matrix 15 in DT_3, since LoadFromDataSource at
            ' the end replaces the matrix contents from DT_3.
            oMatrixPkg.FlushToDataSource()


            'Change quantity
            Dim newItemQuantity As Double
            Dim pItemCode, pDocEntry As String

            For N As Integer = 0 To oDtMapping.Rows.Count - 1

                pItemCode = oDtMapping.GetValue("ItemCode", N).Trim
                pDocEntry = oDtMapping.GetValue("DocEntry", N).Trim
                Dim vFlag As Integer

                If pItemCode = ItemCode AndAlso pDocEntry = DocEntry Then
                    vFlag = 1
                Else
                    vFlag = 0
                End If

                If vFlag <> 0 And PackageNum = oDtMapping.GetValue("PackageNum", N).Trim AndAlso LineNum = oDtMapping.GetValue("LineNum", N).Trim Then
                    newItemQuantity = Convert.ToDouble(oDtMapping.GetValue("Quantity", N), CultureInfo.InvariantCulture) + Quantity

                    oDtMapping.SetValue("Quantity", N, newItemQuantity)
                    AddUpdateContainerPackageContent_ = True
                End If

            Next
            ' DT_4 receives the same addition, keeping the content of all packages in step with
            ' DT_3 for the package shown.
            For N As Integer = 0 To oDtOp.Rows.Count - 1

                pItemCode = oDtOp.GetValue("ItemCode", N).Trim
                pDocEntry = oDtOp.GetValue("DocEntry", N).Trim
                Dim vFlag As Integer

                If pItemCode = ItemCode AndAlso pDocEntry = DocEntry Then
                    vFlag = 1
                Else
                    vFlag = 0
                End If

                If vFlag <> 0 And PackageNum = oDtOp.GetValue("PackageNum", N).Trim AndAlso LineNum = oDtOp.GetValue("LineNum", N).Trim Then
                    newItemQuantity = Convert.ToDouble(oDtOp.GetValue("Quantity", N), CultureInfo.InvariantCulture) + Quantity
                    oDtOp.SetValue("Quantity", N, newItemQuantity)
                End If

            Next

            If AddUpdateContainerPackageContent_ = False Then
                ' A last row with an empty ItemCode is filled instead of adding another, so a
                ' blank placeholder row is reused; an empty table gets one row.
                If oDtMapping.Rows.Count = 0 OrElse Not String.IsNullOrEmpty(oDtMapping.GetValue("ItemCode", oDtMapping.Rows.Count - 1)) Then
                    oDtMapping.Rows.Add()
                End If
                oDtMapping.SetValue("PackageNum", oDtMapping.Rows.Count - 1, PackageNum)
                oDtMapping.SetValue("ItemCode", oDtMapping.Rows.Count - 1, ItemCode)
                oDtMapping.SetValue("Quantity", oDtMapping.Rows.Count - 1, Quantity)
                oDtMapping.SetValue("Weight", oDtMapping.Rows.Count - 1, Weight)
                oDtMapping.SetValue("UgpEntry", oDtMapping.Rows.Count - 1, UomCode)
                oDtMapping.SetValue("itmPerUnit", oDtMapping.Rows.Count - 1, ItemPerUnit)
                oDtMapping.SetValue("DocEntry", oDtMapping.Rows.Count - 1, DocEntry)
                oDtMapping.SetValue("DocNum", oDtMapping.Rows.Count - 1, DocNum)
                oDtMapping.SetValue("LineNum", oDtMapping.Rows.Count - 1, LineNum)
                oDtMapping.SetValue("CntnrNum", oDtMapping.Rows.Count - 1, CntnrNum)

                ' DT_4 follows the same rule: a row is added when the table is empty, and another
                ' only when its last row already has an ItemCode.
                If oDtOp.Rows.Count = 0 Then
                    oDtOp.Rows.Add()
                End If
                If Not String.IsNullOrEmpty(oDtOp.GetValue("ItemCode", oDtOp.Rows.Count - 1)) Then
                    oDtOp.Rows.Add()
                End If
                oDtOp.SetValue("PackageNum", oDtOp.Rows.Count - 1, PackageNum)
                oDtOp.SetValue("ItemCode", oDtOp.Rows.Count - 1, ItemCode)
                oDtOp.SetValue("Quantity", oDtOp.Rows.Count - 1, Quantity)
                oDtOp.SetValue("Weight", oDtOp.Rows.Count - 1, Weight)
                oDtOp.SetValue("UgpEntry", oDtOp.Rows.Count - 1, UomCode)
                oDtOp.SetValue("itmPerUnit", oDtOp.Rows.Count - 1, ItemPerUnit)
                oDtOp.SetValue("DocEntry", oDtOp.Rows.Count - 1, DocEntry)
                oDtOp.SetValue("DocNum", oDtOp.Rows.Count - 1, DocNum)
                oDtOp.SetValue("LineNum", oDtOp.Rows.Count - 1, LineNum)
                oDtOp.SetValue("CntnrNum", oDtOp.Rows.Count - 1, CntnrNum)
            End If

            For N As Integer = 0 To oDtMapping.Rows.Count - 1
                oDtMapping.SetValue("#", N, N + 1)
            Next

            oMatrixPkg.LoadFromDataSource()


        Catch ex As Exception
            Util_GenErrorLog("AddUpdateContainerPackageContent", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            ' The mode switch sits in Finally, so it also happens when the merge fails and is
            ' logged.
            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            End If
            oForm = Nothing
        End Try
    End Function



    ''' <summary>
    ''' Returns content row oindex (1-based) of matrix 15 to open inventory: the row's cells are
    ''' handed to SubstractUpdatePackage, which restores the quantity in DT_2 and drops the row from
    ''' DT_3 and DT_4.
    ''' </summary>
    Public Sub RemoveContainerPackageContent(ByVal oindex As Integer, ByVal baseRowDelete As Boolean)
        Dim oDTPkg As SAPbouiCOM.DataTable
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oDtOp As SAPbouiCOM.DataTable
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixPkg As SAPbouiCOM.Matrix

        'Delete from Package
        Dim pItemCode, sItemCode, sPackageNum, sDocEntry, sDocNum, sCntnrNum, sLineNum, sQuantity, sWeight, sUgpEntry, sItemPerUnit As String

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oForm.Freeze(True)
            oDTPkg = oForm.DataSources.DataTables.Item("DT_2")
            oDtMapping = oForm.DataSources.DataTables.Item("DT_3")
            oMatrix = oForm.Items.Item("9").Specific
            oMatrixPkg = oForm.Items.Item("15").Specific

            ' Values come from the matrix cells rather than DT_3, so they match what is on screen;
            ' the BaseEntry column supplies the DocEntry key.
            sPackageNum = oMatrixPkg.GetCellSpecific("PackageNum", oindex).Value
            sItemCode = oMatrixPkg.GetCellSpecific("ItemCode", oindex).Value
            sQuantity = oMatrixPkg.GetCellSpecific("Quantity", oindex).Value

            sUgpEntry = oMatrixPkg.GetCellSpecific("UgpEntry", oindex).Value
            sItemPerUnit = oMatrixPkg.GetCellSpecific("itmPerUnit", oindex).Value

            sCntnrNum = oMatrixPkg.GetCellSpecific("CntnrNum", oindex).Value
            sDocEntry = oMatrixPkg.GetCellSpecific("BaseEntry", oindex).Value
            sDocNum = oMatrixPkg.GetCellSpecific("DocNum", oindex).Value
            sLineNum = oMatrixPkg.GetCellSpecific("LineNum", oindex).Value
            Call SubstractUpdatePackage(sItemCode, sQuantity, sWeight, sUgpEntry, sPackageNum, sItemPerUnit, baseRowDelete, oindex, _
                                    sDocEntry, sDocNum, sLineNum, sCntnrNum)

        Catch ex As Exception
            Util_GenErrorLog("RemoveContainerPackageContent", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oDtOp = Nothing
            oDTPkg = Nothing
            oDtMapping = Nothing
            oMatrix = Nothing
            oMatrixPkg = Nothing
            sItemCode = Nothing
            sQuantity = Nothing
            sWeight = Nothing
            sUgpEntry = Nothing
            pItemCode = Nothing
            sItemPerUnit = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Returns Quantity of an item line to open inventory and removes it from the package: DT_2
    ''' gains the quantity on the row with the same ItemCode, DocEntry and LineNum, or on a new row,
    ''' and DT_4 and DT_3 lose every row matching PackageNum, ItemCode, DocEntry and LineNum.
    ''' Matrices 9 and 15 are not reloaded here.
    ''' </summary>
    Public Function SubstractUpdatePackage(ByVal ItemCode As String, ByVal Quantity As String, _
                                            ByVal Weight As String, ByVal UomCode As String, _
                                            ByVal PackageNum As String, ByVal ItemPerUnit As String, _
                                       ByVal BaseRowDelete As Boolean, ByVal BaseRow As Integer, _
                                         ByVal DocEntry As String, ByVal DocNum As String, _
                                       ByVal LineNum As String, ByVal sCntnrNum As String)

        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixPkg As SAPbouiCOM.Matrix
        Dim oDTPkg As SAPbouiCOM.DataTable
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oDtOp As SAPbouiCOM.DataTable
        Dim newItemQuantity As Double
        Dim pItemCode As String
        Dim AddUpdateContainerPackageContent_ As Boolean = False

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oForm.Freeze(True)
            oDTPkg = oForm.DataSources.DataTables.Item("DT_2")
            oDtMapping = oForm.DataSources.DataTables.Item("DT_3")
            oDtOp = oForm.DataSources.DataTables.Item("DT_4")
            oMatrix = oForm.Items.Item("9").Specific
            oMatrixPkg = oForm.Items.Item("15").Specific


            For N As Integer = 0 To oDTPkg.Rows.Count - 1

                pItemCode = oDTPkg.GetValue("ItemCode", N).Trim

                If pItemCode = ItemCode AndAlso DocEntry = oDTPkg.GetValue("DocEntry", N).Trim _
                    AndAlso LineNum = oDTPkg.GetValue("LineNum", N).Trim Then
                    newItemQuantity = Convert.ToDouble(oDTPkg.GetValue("Quantity", N), CultureInfo.InvariantCulture) + Convert.ToDouble(Quantity, CultureInfo.InvariantCulture)
                    oDTPkg.SetValue("Quantity", N, newItemQuantity)
                    AddUpdateContainerPackageContent_ = True

                End If

            Next

            If AddUpdateContainerPackageContent_ = False Then
                ' With no match, the blank placeholder row left by LoadPackingOpenInventory is
                ' reused, otherwise a row is appended; this read needs at least one row in DT_2.
                If Not String.IsNullOrEmpty(oDTPkg.GetValue("ItemCode", oDTPkg.Rows.Count - 1)) Then
                    oDTPkg.Rows.Add()
                End If
                oDTPkg.SetValue("#", oDTPkg.Rows.Count - 1, oDTPkg.Rows.Count)
                oDTPkg.SetValue("ItemCode", oDTPkg.Rows.Count - 1, ItemCode)
                ' ItemName is fetched by scalar query PackingAgainstContainer05, because content
                ' rows carry no item name.
                oDTPkg.SetValue("ItemName", oDTPkg.Rows.Count - 1, CStr(GetScalar(String.Format(DbRes.GetString("PackingAgainstContainer05"), SqlText(ItemCode)), Nothing)))
                oDTPkg.SetValue("Quantity", oDTPkg.Rows.Count - 1, Convert.ToDouble(Quantity, CultureInfo.InvariantCulture))
                oDTPkg.SetValue("UgpEntry", oDTPkg.Rows.Count - 1, UomCode)
                oDTPkg.SetValue("itmPerUnit", oDTPkg.Rows.Count - 1, Convert.ToDouble(ItemPerUnit, CultureInfo.InvariantCulture))
                oDTPkg.SetValue("DocEntry", oDTPkg.Rows.Count - 1, DocEntry)
                oDTPkg.SetValue("DocNum", oDTPkg.Rows.Count - 1, DocNum)
                oDTPkg.SetValue("LineNum", oDTPkg.Rows.Count - 1, LineNum)
                oDTPkg.SetValue("CntnrNum", oDTPkg.Rows.Count - 1, sCntnrNum)
            End If

            'Remove container package content...
            For N As Integer = oDtOp.Rows.Count - 1 To 0 Step -1
                ' Rows are removed from the end backwards so removals do not shift the rows still
                ' to be checked; every row with the same key goes, not just the first.
                If PackageNum = oDtOp.GetValue("PackageNum", N).Trim AndAlso ItemCode = _
                    oDtOp.GetValue("ItemCode", N).Trim AndAlso DocEntry = _
                        oDtOp.GetValue("DocEntry", N).Trim AndAlso LineNum = _
                            oDtOp.GetValue("LineNum", N).Trim Then

                    'Remove
                    oDtOp.Rows.Remove(N)
                End If

            Next

            For N As Integer = oDtMapping.Rows.Count - 1 To 0 Step -1
                If PackageNum = oDtMapping.GetValue("PackageNum", N).Trim AndAlso ItemCode = _
                    oDtMapping.GetValue("ItemCode", N).Trim AndAlso DocEntry = _
                        oDtMapping.GetValue("DocEntry", N).Trim AndAlso LineNum = _
                            oDtMapping.GetValue("LineNum", N).Trim Then

                    'Remove
                    oDtMapping.Rows.Remove(N)
                End If
            Next

        Catch ex As Exception
            Util_GenErrorLog("SubstractUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally


            oForm.Freeze(False)
            ' Update mode is set in Finally for every call, including after a failure.
            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE


            pItemCode = Nothing
            oDTPkg = Nothing
            oDtMapping = Nothing
            oDtOp = Nothing
            oMatrix = Nothing
            oMatrixPkg = Nothing
            newItemQuantity = Nothing
            AddUpdateContainerPackageContent_ = Nothing

        End Try
    End Function
    ''' <summary>
    ''' Switches matrix 15 to another package: first writes the current DT_3 rows back into DT_4,
    ''' replacing all DT_4 rows of each package present in DT_3, then rebuilds DT_3 from the DT_4
    ''' rows whose PackageNum equals the argument.
    ''' </summary>
    Public Function ReoladUpdatePackage(ByVal CntnrNumToLoad As String)

        Dim bIsNewPackage As Boolean = False
        Dim oMatrixPkg As SAPbouiCOM.Matrix

        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oDtOp As SAPbouiCOM.DataTable

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oForm.Freeze(True)
            oDtMapping = oForm.DataSources.DataTables.Item("DT_3")
            oDtOp = oForm.DataSources.DataTables.Item("DT_4")
            Matrix0 = oForm.Items.Item("4").Specific
            oMatrixPkg = oForm.Items.Item("15").Specific

            Dim sPackageNum As String

            'Remove/'Unload lines in Mapping
            If Not String.IsNullOrEmpty(CntnrNumToLoad) Then
                ' Example: if DT_3 shows two rows of package 2 and DT_4 holds three rows of
                ' package 2, all three are removed and the two from DT_3 are added back, so DT_4
                ' matches what matrix 15 showed. The write-back is skipped when the argument is
                ' blank.
                For N As Integer = 0 To oDtMapping.Rows.Count - 1
                    sPackageNum = oDtMapping.GetValue("PackageNum", N).Trim

                    For I As Integer = oDtOp.Rows.Count - 1 To 0 Step -1
                        If sPackageNum = oDtOp.GetValue("PackageNum", I).Trim Then
                            oDtOp.Rows.Remove(I)
                        End If
                    Next
                Next
                'Reload Lines
                For N As Integer = 0 To oDtMapping.Rows.Count - 1
                    oDtOp.Rows.Add()
                    oDtOp.SetValue("CntnrNum", oDtOp.Rows.Count - 1, oDtMapping.GetValue("CntnrNum", N).Trim)
                    oDtOp.SetValue("ItemCode", oDtOp.Rows.Count - 1, oDtMapping.GetValue("ItemCode", N).Trim)

                    oDtOp.SetValue("Quantity", oDtOp.Rows.Count - 1, Convert.ToDouble(oDtMapping.GetValue("Quantity", N), CultureInfo.InvariantCulture))

                    oDtOp.SetValue("Weight", oDtOp.Rows.Count - 1, oDtMapping.GetValue("Weight", N).Trim)
                    oDtOp.SetValue("UgpEntry", oDtOp.Rows.Count - 1, oDtMapping.GetValue("UgpEntry", N).Trim)
                    oDtOp.SetValue("itmPerUnit", oDtOp.Rows.Count - 1, Convert.ToDouble(oDtMapping.GetValue("itmPerUnit", N), CultureInfo.InvariantCulture))
                    oDtOp.SetValue("DocEntry", oDtOp.Rows.Count - 1, oDtMapping.GetValue("DocEntry", N).Trim)
                    oDtOp.SetValue("DocNum", oDtOp.Rows.Count - 1, oDtMapping.GetValue("DocNum", N).Trim)

                    oDtOp.SetValue("PackageNum", oDtOp.Rows.Count - 1, oDtMapping.GetValue("PackageNum", N).Trim)

                    oDtOp.SetValue("LineNum", oDtOp.Rows.Count - 1, oDtMapping.GetValue("LineNum", N).Trim)
                Next
            End If

            oMatrixPkg.FlushToDataSource()

            'Clear and Reload Open Package Inventory
            oDtMapping.Rows.Clear()
            ' Only DT_4 rows whose trimmed PackageNum equals the argument come back into DT_3,
            ' numbered '#' from 1; a blank argument selects rows with a blank PackageNum.
            For N As Integer = 0 To oDtOp.Rows.Count - 1
                sPackageNum = oDtOp.GetValue("PackageNum", N).Trim

                If sPackageNum = CntnrNumToLoad Then

                    oDtMapping.Rows.Add()
                    oDtMapping.SetValue("#", oDtMapping.Rows.Count - 1, oDtMapping.Rows.Count)
                    oDtMapping.SetValue("CntnrNum", oDtMapping.Rows.Count - 1, oDtOp.GetValue("CntnrNum", N).Trim)
                    oDtMapping.SetValue("ItemCode", oDtMapping.Rows.Count - 1, oDtOp.GetValue("ItemCode", N).Trim)

                    oDtMapping.SetValue("Quantity", oDtMapping.Rows.Count - 1, Convert.ToDouble(oDtOp.GetValue("Quantity", N), CultureInfo.InvariantCulture))
                    oDtMapping.SetValue("Weight", oDtMapping.Rows.Count - 1, oDtOp.GetValue("Weight", N).Trim)
                    oDtMapping.SetValue("UgpEntry", oDtMapping.Rows.Count - 1, oDtOp.GetValue("UgpEntry", N).Trim)
                    oDtMapping.SetValue("itmPerUnit", oDtMapping.Rows.Count - 1, Convert.ToDouble(oDtOp.GetValue("itmPerUnit", N), CultureInfo.InvariantCulture))
                    oDtMapping.SetValue("DocEntry", oDtMapping.Rows.Count - 1, oDtOp.GetValue("DocEntry", N).Trim)
                    oDtMapping.SetValue("DocNum", oDtMapping.Rows.Count - 1, oDtOp.GetValue("DocNum", N).Trim)

                    oDtMapping.SetValue("LineNum", oDtMapping.Rows.Count - 1, oDtOp.GetValue("LineNum", N).Trim)
                    oDtMapping.SetValue("PackageNum", oDtMapping.Rows.Count - 1, oDtOp.GetValue("PackageNum", N).Trim)

                End If

            Next

            oMatrixPkg.LoadFromDataSource()
            oForm.Freeze(False)

        Catch ex As Exception
            Util_GenErrorLog("ReoladUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            oForm.Freeze(False)

        End Try
    End Function
    Public Sub CopyPackageToBase()
        Dim oKeepPkgNum As Integer = -1
        Dim N As Integer
        Dim bIsLineExists As Boolean
        ' Looked up before the Try: when VALRABEX_CNTM is not open, Forms.Item throws out of this
        ' method into the Catch of Event_ItemPressed.
        Dim oFormBase As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_CNTM")
        Dim oDbDtMaster As SAPbouiCOM.DBDataSource
        Dim oDbDtPkg As SAPbouiCOM.DBDataSource
        oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
        Dim oDt As SAPbouiCOM.DataTable
        Dim oDtMapping As SAPbouiCOM.DataTable
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixMap As SAPbouiCOM.Matrix
        Dim k As Integer
        Dim J As Integer

        Try

            oDbDtMaster = oFormBase.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OPKG")
            oDbDtPkg = oFormBase.DataSources.DBDataSources.Item("@VALRABEX_CNTM_PKG1")

            oDt = oForm.DataSources.DataTables.Item("DT_1")
            oDtMapping = oForm.DataSources.DataTables.Item("DT_4")

            ' With no content at all, every package and content record of this container (user
            ' data source CntnrNum) is removed.
            If oDtMapping.Rows.Count = 0 Then
                'remove all old
                For idx As Integer = oDbDtMaster.Size - 1 To 0 Step -1
                    If oForm.DataSources.UserDataSources.Item("CntnrNum").Value = oDbDtMaster.GetValue("U_CntnerNum", idx).Trim Then
                        oDbDtMaster.RemoveRecord(idx)
                    End If
                Next

                'remove all old
                For idx As Integer = oDbDtPkg.Size - 1 To 0 Step -1
                    If oForm.DataSources.UserDataSources.Item("CntnrNum").Value = oDbDtPkg.GetValue("U_CntnerNum", idx).Trim Then
                        oDbDtPkg.RemoveRecord(idx)
                    End If
                Next
            End If

            ' Old package records are dropped for every DT_1 package, with or without content, so
            ' packages left empty drop out of @VALRABEX_CNTM_OPKG. Running backwards keeps
            ' RemoveRecord from skipping records.
            For N = 0 To oDt.Rows.Count - 1
                Dim sPackageNum As String = oDt.GetValue("PackageNum", N)
                Dim sCntnrNum As String = oDt.GetValue("CntnrNum", N)
                Dim sPackageTyp As String = oDt.GetValue("PackageTyp", N)
                For M As Integer = oDbDtMaster.Size - 1 To 0 Step -1
                    If sPackageNum = oDbDtMaster.GetValue("U_PackageNum", M).Trim AndAlso _
                    sCntnrNum = oDbDtMaster.GetValue("U_CntnerNum", M).Trim Then
                        oDbDtMaster.RemoveRecord(M)
                    End If
                Next
            Next

            'Remove Mapping
            For N = 0 To oDtMapping.Rows.Count - 1
                ' Old content records are dropped only for package and container pairs that appear
                ' in DT_4.
                Dim sPackageNum As String = oDtMapping.GetValue("PackageNum", N)
                Dim sCntnrNum As String = oDtMapping.GetValue("CntnrNum", N)
                For M As Integer = oDbDtPkg.Size - 1 To 0 Step -1
                    If sPackageNum = oDbDtPkg.GetValue("U_PackageNum", M).Trim AndAlso _
                    sCntnrNum = oDbDtPkg.GetValue("U_CntnerNum", M).Trim Then
                        oDbDtPkg.RemoveRecord(M)
                    End If
                Next
            Next

            ' One package record is written per DT_1 package that has a DT_4 row with the same
            ' PackageNum and CntnrNum. Example: packages 1, 2 and 3 with content rows for 1, 1 and
            ' 3 give two records and J = 2.
            For N = 0 To oDt.Rows.Count - 1
                Dim sPackageNum As String = oDt.GetValue("PackageNum", N)
                Dim sCntnrNum As String = oDt.GetValue("CntnrNum", N)
                Dim sPackageTyp As String = oDt.GetValue("PackageTyp", N)

                For M As Integer = 0 To oDtMapping.Rows.Count - 1
                    ' Exit For writes at most one record per DT_1 row, and the oKeepPkgNum check
                    ' skips a package equal to the one just written; the table values are compared
                    ' through VB's implicit conversion.
                    If oKeepPkgNum <> oDtMapping.GetValue("PackageNum", M) _
                   AndAlso sPackageNum = oDtMapping.GetValue("PackageNum", M) _
                   And sCntnrNum = oDtMapping.GetValue("CntnrNum", M) Then

                        oDbDtMaster.InsertRecord(oDbDtMaster.Size)
                        ' After InsertRecord, LineId is one above the highest LineId of the
                        ' records already there, as records were removed above.
                        oDbDtMaster.SetValue("LineId", oDbDtMaster.Size - 1, clsWizardPackingSlip.GetNextLineId(oDbDtMaster))
                        oDbDtMaster.SetValue("U_PackageNum", oDbDtMaster.Size - 1, oDt.GetValue("PackageNum", N))
                        oDbDtMaster.SetValue("U_CntnerNum", oDbDtMaster.Size - 1, oDt.GetValue("CntnrNum", N))
                        oDbDtMaster.SetValue("U_PackageTyp", oDbDtMaster.Size - 1, oDt.GetValue("PackageTyp", N))
                        oDbDtMaster.SetValue("U_Weight", oDbDtMaster.Size - 1, oDt.GetValue("Weight", N))
                        oDbDtMaster.SetValue("U_WeightUnit", oDbDtMaster.Size - 1, oDt.GetValue("WeightUnit", N))
                        oDbDtMaster.SetValue("U_VALRABEX_UCC128", oDbDtMaster.Size - 1, oDt.GetValue("UCC", N))
                        oKeepPkgNum = oDtMapping.GetValue("PackageNum", M)
                        J = J + 1

                        Exit For
                    End If
                Next
            Next

            For N = 0 To oDtMapping.Rows.Count - 1
                ' If no package was written, oKeepPkgNum is still -1 and the method returns here
                ' without content records, U_Carton or pressing the base form's item 1; the
                ' Finally still runs. With an empty DT_4 this loop never runs, so U_Carton becomes
                ' 0 and item 1 is still pressed.
                If oKeepPkgNum = -1 Then Exit Sub
                oDbDtPkg.InsertRecord(oDbDtPkg.Size)

                ' Each content record gets its LineId from clsWizardPackingSlip.GetNextLineId, as
                ' the package records above do.
                oDbDtPkg.SetValue("LineId", oDbDtPkg.Size - 1, clsWizardPackingSlip.GetNextLineId(oDbDtPkg))
                oDbDtPkg.SetValue("U_CntnerNum", oDbDtPkg.Size - 1, oDtMapping.GetValue("CntnrNum", N))
                oDbDtPkg.SetValue("U_ItemCode", oDbDtPkg.Size - 1, oDtMapping.GetValue("ItemCode", N))

                oDbDtPkg.SetValue("U_Quantity", oDbDtPkg.Size - 1, oDtMapping.GetValue("Quantity", N))

                oDbDtPkg.SetValue("U_UomEntry", oDbDtPkg.Size - 1, oDtMapping.GetValue("UgpEntry", N))
                oDbDtPkg.SetValue("U_NumPerMsr", oDbDtPkg.Size - 1, oDtMapping.GetValue("itmPerUnit", N))

                oDbDtPkg.SetValue("U_BaseEntry", oDbDtPkg.Size - 1, oDtMapping.GetValue("DocEntry", N))

                oDbDtPkg.SetValue("U_BaseRef", oDbDtPkg.Size - 1, oDtMapping.GetValue("DocNum", N))

                oDbDtPkg.SetValue("U_BaseLine", oDbDtPkg.Size - 1, oDtMapping.GetValue("LineNum", N).ToString.Trim)
                oDbDtPkg.SetValue("U_PackageNum", oDbDtPkg.Size - 1, oDtMapping.GetValue("PackageNum", N))

            Next
            'ADD Number of Counter

            Dim oDBDataSource As SAPbouiCOM.DBDataSource
            Dim oDBUserDataSource As SAPbouiCOM.UserDataSources


            oDBDataSource = oFormBase.DataSources.DBDataSources.Item("@VALRABEX_CNTM")
            ' U_Carton on the header row receives J, the number of package records written in this
            ' call.
            oDBDataSource.SetValue("U_Carton", 0, J.ToString)

            oFormBase.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE

            ' Update mode plus a click on item 1 makes the base form process its update with the
            ' new records.
            oFormBase.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

        Catch ex As Exception
            Util_GenErrorLog("CopyPackageToBase", ex, Nothing, Nothing, True)
        Finally
            ' The Form property is cleared here, not the oForm field, which Event_ItemPressed
            ' still unfreezes in its Finally.
            Form = Nothing
            oDbDtMaster = Nothing
            oDbDtPkg = Nothing
            oFormBase = Nothing
            oDt = Nothing
            oDtMapping = Nothing
            oMatrixMap = Nothing
            oMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After a changed WeightUnit choice in matrix 4, recomputes that row's package weight from its
    ''' content.
    ''' </summary>
    Private Sub Event_ComboSelect(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oColumn As SAPbouiCOM.Column
        Dim oCell As SAPbouiCOM.Cell
        Dim oCombo As SAPbouiCOM.ComboBox

        Try

            oForm = SBO_Application.Forms.Item(FormUID)
            oForm.Freeze(True)
            If Not pVal.BeforeAction Then
                Select Case pVal.ColUID
                    Case "WeightUnit"
                        If pVal.ItemChanged Then
                            oMatrix = oForm.Items.Item("4").Specific
                            oColumn = oMatrix.Columns.Item("WeightUnit")
                            oCell = oColumn.Cells.Item(pVal.Row)
                            oCombo = oCell.Specific
                            Call UpdatePackageWeight(oMatrix.GetCellSpecific("PackageNum", pVal.Row).Value, pVal.Row)
                        End If
                End Select
            End If
        Catch ex As Exception
            Util_GenErrorLog("Event_ComboSelect", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oCombo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sets the Weight cell of matrix 4 row rowNo to the sum of GrsWt times Quantity over all DT_4
    ''' rows of package PackageNumToLoad, using the unit chosen in that row. Example: rows with 5
    ''' and 2 and GrsWt 1.5 and 4 give 7.5 + 8 = 15.5. A blank unit, or no content, gives 0.
    ''' </summary>
    Public Sub UpdatePackageWeight(ByVal PackageNumToLoad As String, ByVal rowNo As Integer)
        Dim NewWeight As Double = 0
        Dim oForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_PACK")
        Dim oDtPkg As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_4")
        Dim oMatrix As SAPbouiCOM.Matrix = oForm.Items.Item("4").Specific()
        Dim itemQuantity As Double
        Dim query As String
        Dim oRs As Object
        Dim cweight As String

        Try
            For j As Integer = oDtPkg.Rows.Count - 1 To 0 Step -1
                cweight = oDtPkg.GetValue("PackageNum", j).Trim

                If cweight = PackageNumToLoad Then
                    itemQuantity = Convert.ToDouble(oDtPkg.GetValue("Quantity", j), CultureInfo.InvariantCulture)
                    ' The unit is read from row rowNo, so rowNo must be the row of the same
                    ' package; query PackingAgainstContainer06 receives the item code and that
                    ' unit.
                    If Not String.IsNullOrEmpty(oMatrix.Columns.Item("WeightUnit").Cells.Item(rowNo).Specific.Value) Then
                        query = String.Format(DbRes.GetString("PackingAgainstContainer06"), SqlText(oDtPkg.GetValue("ItemCode", j).Trim), SqlText(oMatrix.Columns.Item("WeightUnit").Cells.Item(rowNo).Specific.Value))

                        oRs = GetQuery(query)
                        ' Using disposes the reader after each query; every result row adds to the
                        ' weight.
                        Using oRs
                            If oRs.HasRows = True Then
                                While oRs.Read = True
                                    ''add quantity * gross weight to the package weight
                                    NewWeight = NewWeight + (Convert.ToDouble(oRs.Item("GrsWt").ToString, CultureInfo.InvariantCulture) * itemQuantity)
                                End While
                            End If
                        End Using
                    End If
                End If
            Next
            ' The weight is written only for a positive row, while the '#' click below still uses
            ' rowNo.
            If rowNo > 0 Then
                oMatrix.Columns.Item("Weight").Cells.Item(rowNo).Specific.Value = NewWeight
            End If

            ' Flushing copies the new weight into DT_1, where CopyPackageToBase reads it as
            ' U_Weight.
            oMatrix.FlushToDataSource()
            oMatrix.Columns.Item("#").Cells.Item(rowNo).Click(SAPbouiCOM.BoCellClickType.ct_Regular, 0)

        Catch ex As Exception
            Util_GenErrorLog("UpdatePackageWeight", ex, Nothing, Nothing, True)
        Finally
            ' Add mode becomes update mode here; other modes are left as they are.
            If oForm.Mode = SAPbouiCOM.BoFormMode.fm_ADD_MODE Then
                oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            End If
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' After a successful resize, lays out the form: matrix 4 across the top, matrix 9 in the left
    ''' half below it, buttons 10 and 11 stacked beside it near mid-height, and matrix 15 on the
    ''' right with the same top and height as matrix 9.
    ''' </summary>
    Private Sub Event_Resize(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim oMatrix As SAPbouiCOM.Matrix = Nothing
        Dim fieldWidth As Integer


        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            Try
                If pVal.ActionSuccess Then
                    oForm.Freeze(True)

                    ' fieldWidth holds a height here: item 6's top minus its height minus 9, so
                    ' top 200 and height 15 give matrix 4 a height of 176.
                    fieldWidth = oForm.Items.Item("6").Top - oForm.Items.Item("6").Height - 9
                    oForm.Items.Item("4").Height = fieldWidth
                    oForm.Items.Item("4").Width = oForm.Width - 27

                    fieldWidth = oForm.Items.Item("7").Top + 5
                    ' Matrix 9's height is the gap from item 7's top to item 1's top, less item
                    ' 1's height and 6.
                    oForm.Items.Item("9").Height = oForm.Items.Item("1").Top - oForm.Items.Item("7").Top - oForm.Items.Item("1").Height - 6
                    oForm.Items.Item("9").Width = (oForm.Width / 2) - 20

                    ' Example: on a form 800 wide, matrix 9 is 380 wide and button 10 sits 11
                    ' units past its right edge; matrix 15 is then 330 wide.
                    oForm.Items.Item("10").Left = oForm.Items.Item("9").Width + oForm.Items.Item("9").Left + 11
                    oForm.Items.Item("10").Top = (oForm.Height / 2)

                    oForm.Items.Item("11").Left = oForm.Items.Item("10").Left
                    oForm.Items.Item("11").Top = oForm.Items.Item("10").Top + oForm.Items.Item("10").Height + 6


                    oForm.Items.Item("15").Top = oForm.Items.Item("9").Top
                    oForm.Items.Item("15").Left = oForm.Items.Item("10").Left + oForm.Items.Item("10").Width + 11
                    oForm.Items.Item("15").Width = (oForm.Width / 2) - 70
                    oForm.Items.Item("15").Height = oForm.Items.Item("9").Height
                    SBO_Application.ActivateMenuItem("1300")
                    oForm.Freeze(False)
                End If
            Catch ex As Exception
                ' Unfreezing in this inner Catch keeps a failed layout from leaving the form
                ' frozen; such errors are not logged.
                oForm.Freeze(False)
            End Try

        Catch ex As Exception
            Util_GenErrorLog("Resize Model", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oMatrix = Nothing
        End Try

    End Sub


#End Region

#Region "Function"

    ''' <summary>
    ''' Doubles single quotes so a value can sit inside a quoted SQL literal, turning AB'C into
    ''' AB''C; Nothing stays Nothing.
    ''' </summary>
    Private Function SqlText(ByVal value As Object) As String
        If value Is Nothing Then Return Nothing
        Return CStr(value).Replace("'", "''")
    End Function

    ''' <summary>
    ''' Adds the string entry UpdateUCC ('Add/Update UCC Package') to the form's menu at position 1;
    ''' an error from AddEx is ignored, and the creation params are released either way.
    ''' </summary>
    Private Sub CreatePopUpMenues()
        Dim oMenus As SAPbouiCOM.MenuItem
        Dim oMenuPopup As SAPbouiCOM.MenuItems
        Dim oCreationPackage As SAPbouiCOM.MenuCreationParams
        Dim oMenuItem As SAPbouiCOM.MenuItem
        Dim oForm As SAPbouiCOM.Form

        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_PACK")
            oCreationPackage = SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)

            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_STRING
                .UniqueID = "UpdateUCC"
                .String = "Add/Update UCC Package"
                .Enabled = True
                .Position = 1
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
    ''' Enables or disables the UpdateUCC entry on the form named in the context-menu event.
    ''' </summary>
    Private Sub ActiveDesactiveMenu(ByRef eventInfo As SAPbouiCOM.ContextMenuInfo, ByVal pMenu As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item(eventInfo.FormUID)

            oForm.EnableMenu("UpdateUCC", pMenu)

        Catch ex As Exception
            Util_GenErrorLog("ActiveDesactiveMenu", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Assigns a new code from clsCreateData.UCC128_GetNewCode to each DT_1 package that has a
    ''' content row in DT_4, replacing any earlier code; packages without content keep theirs. Exit
    ''' For stops at the first matching content row, so each package gets one code per call.
    ''' </summary>
    Public Sub AddUpdated_UCC()
        Dim C_UCC As clsCreateData = New clsCreateData
        Dim UCCCode As String
        Dim oDT As SAPbouiCOM.DataTable
        Dim oDtPkg As SAPbouiCOM.DataTable
        Try

            Form = SBO_Application.Forms.Item(gForm)
            oDT = Form.DataSources.DataTables.Item("DT_1")
            oDtPkg = Form.DataSources.DataTables.Item("DT_4")
            Matrix0 = Form.Items.Item("4").Specific
            ' Matrix 4 is flushed first so codes are set on current data and the reload at the end
            ' keeps other edits.
            Matrix0.FlushToDataSource()

            For N As Integer = 0 To oDT.Rows.Count - 1
                For M As Integer = oDtPkg.Rows.Count - 1 To 0 Step -1
                    ' Only the DT_1 value is trimmed, so a match needs the DT_4 package number
                    ' without surrounding spaces.
                    If oDtPkg.GetValue("PackageNum", M) = oDT.GetValue("PackageNum", N).Trim Then
                        UCCCode = C_UCC.UCC128_GetNewCode()

                        oDT.SetValue("UCC", N, UCCCode)
                        ' OK mode switches to update mode so the new codes count as a change to
                        ' the form.
                        If Form.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                            Form.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
                        End If
                        Exit For
                    End If
                Next
            Next
            Matrix0.LoadFromDataSource()

        Catch ex As Exception
            Dim ex1 As Exception
            ex1 = ex
            Util_GenErrorLog("AddUpdated_UCC", ex1, Nothing, Nothing, True)
        End Try
    End Sub

#End Region

End Class
