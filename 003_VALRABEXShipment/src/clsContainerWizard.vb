' Drives a multi-pane SAP Business One wizard. The user picks business partners, then documents,
' then document lines for a container. The chosen lines are grouped by warehouse and destination,
' tagged with container types from database queries, split into numbered containers by capacity,
' and finally written into the container management form. MenuEvent opens the form from XML,
' LoadData builds the grid data tables and the partner list, and Main_Events routes item events to
' the handlers. The Pane and Status user data sources carry the wizard position and whether the
' next pane still has to run its query. DTALL holds every packed line, while data table 14 shows
' one container's lines at a time.
Imports System.Globalization
Imports SAPbobsCOM
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals
Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.GlobalCompany
Imports VALRABEX.Globals.GlobalObjects

Public Class clsContainerWizard

#Region "DECLARATIONS"

    ''' <summary>
    ''' Backing field of the private Form property. CopyPackageToBase sets it to Nothing through
    ''' that property.
    ''' </summary>
    Private _Form As Object
    ''' <summary>
    ''' Form reference shared by the methods of this class. Most methods fetch it again from
    ''' SBO_Application.Forms before use, because several Finally blocks set it to Nothing. The
    ''' AddColumn_DT_* methods do not fetch it themselves and rely on the value a caller such as
    ''' LoadData has just set.
    ''' </summary>
    Private oForm As SAPbouiCOM.Form
    ''' <summary>
    ''' Packing slip wizard opened by ShowConatinerPacking. A new instance replaces the old one on
    ''' each call.
    ''' </summary>
    Public mFrmContainerPacking As clsWizardPackingSlip
    Dim gClass As String = "ContainerWizard"
    ''' <summary>
    ''' Unique ID used to look up the wizard form. It matches the literal ID that MenuEvent checks
    ''' and reads after loading the form from XML, so both must change together.
    ''' </summary>
    Dim gForm As String = "VALRABEX_CNTMWIZ"
#End Region

#Region "PROPERTIES"

    ''' <summary>
    ''' Private wrapper over _Form with no logic of its own.
    ''' </summary>
    Private Property Form() As Object
        Get
            Return _Form
        End Get
        Set(ByVal value As Object)
            _Form = value
        End Set
    End Property
#End Region

#Region "FUNCTIONS"

    '**********************************************************************************
    '   Function   :    Main_Events()
    '   Purpose    :    Event Handling for clsCtonainerPacking
    '**********************************************************************************
    Public Sub Main_Events(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        ' Dispatches by event type. ITEM_PRESSED, CHOOSE_FROM_LIST, VALIDATE and CLICK reach
        ' handlers; the other listed types have empty branches and are ignored. Exceptions are
        ' logged and not rethrown, and BubbleEvent is only changed inside the handlers.
        Try
            Select Case pVal.EventType
                ' Empty branch: form close is not handled, so any data held in the form's tables
                ' is simply dropped with the form.
                Case SAPbouiCOM.BoEventTypes.et_FORM_CLOSE

                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_ItemPressed(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_COMBO_SELECT

                Case SAPbouiCOM.BoEventTypes.et_CHOOSE_FROM_LIST
                    Event_ChooseFromList(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_FORM_RESIZE

                Case SAPbouiCOM.BoEventTypes.et_VALIDATE
                    Event_Validate(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_CLICK
                    Event_Click(FormUID, pVal, BubbleEvent)
                Case SAPbouiCOM.BoEventTypes.et_MATRIX_LINK_PRESSED

                Case SAPbouiCOM.BoEventTypes.et_FORM_DATA_LOAD

            End Select

        Catch ex As Exception
            ' Logs with the method name and the last flag set to True. No exception leaves the
            ' event loop.
            Call Util_GenErrorLog("Main_Events", ex, Nothing, Nothing, True)
        End Try
    End Sub

    '**********************************************************************************
    '   Function   :    MenuEvent()
    '   Purpose    :    Menu Event Handling for MenuClick clsCtonainerPacking
    '**********************************************************************************
    Public Sub MenuEvent(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean, ByVal strMenuId As String)
        ' Reacts only after the menu action. A second open request while the form exists does
        ' nothing, so only one wizard instance can be open.
        Try
            If pVal.BeforeAction = False Then
                ' The form ID here is written out rather than taken from gForm; both must name the
                ' same form.
                If ExistForm("VALRABEX_CNTMWIZ") = False Then
                    Util_LoadFromXML("VALRABEX.Container_Wizard.srf")
                    oForm = SBO_Application.Forms.Item("VALRABEX_CNTMWIZ")

                    ' PaneLevel and the Pane data source start equal. Next and back compute the
                    ' new pane from Pane and not from PaneLevel, so the two must stay in step.
                    oForm.PaneLevel = 1
                    oForm.DataSources.UserDataSources.Item("Pane").ValueEx = 1
                    oForm.Visible = True

                End If
            End If
        Catch ex As Exception
            Call Util_GenErrorLog("MenuEvent", ex, Nothing, Nothing, True)
        Finally
            ' The shared reference is cleared here. Later handlers fetch the form again by ID.
            oForm = Nothing
        End Try

    End Sub

    '**********************************************************************************
    '   Function   :    LoadData()
    '   Purpose    :    Prepares the wizard grids for the given container
    '**********************************************************************************
    Public Sub LoadData(ByVal pConatinerCode As String)
        ' Rebuilds every working table, binds the grids and loads the partner list for one
        ' container code. The wizard form must already be open, because the form is looked up by
        ' gForm.
        Dim str As String
        Dim objDT As SAPbouiCOM.DataTable
        Dim ObjGMat As SAPbouiCOM.EditTextColumn
        Try

            Dim gMatrix As SAPbouiCOM.Grid
            Dim pColCombo As SAPbouiCOM.ComboBoxColumn
            Dim oRs As SAPbobsCOM.Recordset
            Dim i As Integer

            ' Sets the shared oForm used by every AddColumn_DT_* call below. Those calls must come
            ' after this assignment.
            oForm = SBO_Application.Forms.Item(gForm)
            ' Freezing stops redraws while columns and rows are rebuilt. The Finally block always
            ' unfreezes.
            oForm.Freeze(True)

            ' Each AddColumn_DT_* call clears its table and redefines its columns, so calling
            ' LoadData again does not stack duplicate columns.
            Call CreatePopUpMenues()
            Call AddColumn_DT_12()
            Call AddColumn_DT_13()
            Call AddColumn_DT_14()
            Call AddColumn_DT_15()
            Call AddColumn_DT_16()
            Call AddColumn_DT_ALL()

            ' Each grid is bound to the data table with the same ID. Grid 12 is bound last, so
            ' gMatrix still refers to it when its Units column is changed after the
            ' choose-from-list setup.
            objDT = oForm.DataSources.DataTables.Item("13")
            gMatrix = oForm.Items.Item("13").Specific
            gMatrix.DataTable = objDT

            objDT = oForm.DataSources.DataTables.Item("14")
            gMatrix = oForm.Items.Item("14").Specific
            gMatrix.DataTable = objDT

            objDT = oForm.DataSources.DataTables.Item("15")
            gMatrix = oForm.Items.Item("15").Specific
            gMatrix.DataTable = objDT

            objDT = oForm.DataSources.DataTables.Item("16")
            gMatrix = oForm.Items.Item("16").Specific
            gMatrix.DataTable = objDT

            ' Grid 12 is the container header grid. It must be bound before
            ' AddChooseFromListContainer adds a row through the grid's DataTable.
            objDT = oForm.DataSources.DataTables.Item("12")
            gMatrix = oForm.Items.Item("12").Specific
            gMatrix.DataTable = objDT

            ' Adds the container choose-from-list and one empty container row to grid 12. That
            ' method sets oForm again to the same form.
            Call AddChooseFromListContainer()

            ' Units becomes a combo column. Its valid values come from the Container01 query: the
            ' first field is stored as the value and the second as the description.
            gMatrix.Columns.Item("Units").Type = SAPbouiCOM.BoGridColumnType.gct_ComboBox

            oRs = oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)


            ' The resource text has no arguments, so the query runs exactly as stored.
            oRs.DoQuery(String.Format(DbRes.GetString("Container01")))
            If oRs.RecordCount > 0 Then
                ' Changing the units combo leaves the form mode as it is. With an empty result the
                ' column stays a combo with no values.
                pColCombo = gMatrix.Columns.Item("Units")
                pColCombo.AffectsFormMode = False
                For i = 1 To oRs.RecordCount
                    pColCombo.ValidValues.Add(oRs.Fields.Item(0).Value.ToString, oRs.Fields.Item(1).Value.ToString)
                    oRs.MoveNext()
                Next

            End If
            Call Util_ReleaseObject(oRs)

            ' Item 11 is the filter field handled in Event_Validate. Typing there does not change
            ' the form mode.
            oForm.Items.Item("11").AffectsFormMode = False
            'BP List
            objDT = oForm.DataSources.DataTables.Item("DT_BPLIST")
            gMatrix = oForm.Items.Item("grdBPlist").Specific
            ' The container code is kept in CntrID. The pane 2 and pane 3 queries, the filter in
            ' Event_Validate and ShowConatinerPacking all read it back from here.
            oForm.DataSources.UserDataSources.Item("CntrID").ValueEx = pConatinerCode
            ' ContainerWizard01 receives the container code and the company database name as its
            ' two arguments.
            str = String.Format(DbRes.GetString("ContainerWizard01"), pConatinerCode, oCompany.CompanyDB)
            gMatrix.DataTable = objDT
            ' ExecuteQuery replaces the partner table's content with the query result. Its Select
            ' column is then hidden and BP Code is linked, so partners are chosen by selecting
            ' grid rows; btn_next checks that selection on pane 1.
            gMatrix.DataTable.ExecuteQuery(str)
            gMatrix.Columns.Item("Select").Visible = False
            ObjGMat = gMatrix.Columns.Item("BP Code")
            ObjGMat.LinkedObjectType = SAPbouiCOM.BoLinkedObject.lf_BusinessPartner

            ' The partner grid is read-only, so selection is the only interaction left.
            For i = 0 To gMatrix.Columns.Count - 1
                gMatrix.Columns.Item(i).Editable = False
            Next


        Catch ex As Exception
            ' Errors in this method are logged under the name FormLoad.
            Call Util_GenErrorLog("FormLoad", ex, Nothing, Nothing, True)
        Finally
            ' Always unfreezes the form, even when building failed part way.
            oForm.Freeze(False)
            objDT = Nothing
            str = Nothing
            ObjGMat = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_12)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_12()
        ' Defines the container header table: one row per container. Container# is the 1-based
        ' position that packed lines point to through CntnrNum.
        Dim objDT As SAPbouiCOM.DataTable

        Try
            Dim objGrid As SAPbouiCOM.Grid
            Dim ColumnNumber As Integer
            objDT = oForm.DataSources.DataTables.Item("12")
            ' Clear removes both columns and rows, so this method can run on every LoadData.
            objDT.Clear()

            objDT.Columns.Add("Loading Port", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Destination", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Container#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Container Type", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            ' Total Weight is a sum-type column. CopyPackageToBase adds it up across containers
            ' into the header weight.
            objDT.Columns.Add("Total Weight", SAPbouiCOM.BoFieldsType.ft_Sum, 254)
            objDT.Columns.Add("Units", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)

            objGrid = oForm.Items.Item("12").Specific
            objGrid.DataTable = objDT

            ' Every column is locked except Container Type, which the user can set through the
            ' choose-from-list added later.
            For ColumnNumber = 0 To objGrid.Columns.Count - 1
                objGrid.Columns.Item(ColumnNumber).Editable = False
            Next
            objGrid.Columns.Item("Container Type").Editable = True

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_12", ex, Nothing, Nothing, True)
        Finally
            objDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_13)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_13()
        ' Defines the table of lines that got no container code in pane 3. It has the same line
        ' columns as the packed table plus a Select column.
        Dim objDT As SAPbouiCOM.DataTable

        Try
            Dim objGrid As SAPbouiCOM.Grid
            Dim ColumnNumber As Integer
            objDT = oForm.DataSources.DataTables.Item("13")
            objDT.Clear()

            objDT.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Descrition", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("LineNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("UgpEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("UgpName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("itmPerUnit", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Whs", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Dest", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("PackageType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            ' Select is a numeric column, and it is the only one left editable in this grid.
            objDT.Columns.Add("Select", SAPbouiCOM.BoFieldsType.ft_Price, 254)

            objGrid = oForm.Items.Item("13").Specific
            objGrid.DataTable = objDT

            For ColumnNumber = 0 To objGrid.Columns.Count - 1
                objGrid.Columns.Item(ColumnNumber).Editable = False
            Next
            objGrid.Columns.Item("Select").Editable = True
            ' Right-justify the Select column
            objGrid.Columns.Item("Select").RightJustified = True
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_13", ex, Nothing, Nothing, True)
        Finally
            objDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_14)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_14()
        ' Defines the packed-lines table shown in grid 14. CntnrNum holds the Container# of the
        ' header row a line belongs to. After pane 3 this grid shows only one container's lines,
        ' while DTALL keeps all of them.
        Dim objDT As SAPbouiCOM.DataTable

        Try

            objDT = oForm.DataSources.DataTables.Item("14")
            objDT.Clear()

            objDT.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Descrition", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("LineNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("UgpEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("UgpName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("itmPerUnit", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Whs", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Dest", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("PackageType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            ' CntnrNum is the link to Container# in table 12. ReoladUpdatePackage and
            ' CopyPackageToBase both match on it.
            objDT.Columns.Add("CntnrNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_14", ex, Nothing, Nothing, True)
        Finally
            objDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_15)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_15()
        ' Defines the staging table filled in pane 3 with every selected document line. Rows are
        ' removed from it group by group until it is empty.
        Dim objDT As SAPbouiCOM.DataTable

        Try

            objDT = oForm.DataSources.DataTables.Item("15")
            objDT.Clear()

            objDT.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("LineNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Whs", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Dest", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("PackageType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("UgpEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("UgpName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("itmPerUnit", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            ' ProGroup is the value matched against the container rules returned by
            ' ContainerWizard06.
            objDT.Columns.Add("ProGroup", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_15", ex, Nothing, Nothing, True)
        Finally
            objDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_16)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_16()
        ' Defines the working table for one warehouse and destination group. It is cleared for
        ' each group in pane 3 and emptied again as rows are placed.
        Dim objDT As SAPbouiCOM.DataTable

        Try

            objDT = oForm.DataSources.DataTables.Item("16")
            objDT.Clear()

            objDT.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("DocNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("LineNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("ItemName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("UgpEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("UgpName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("itmPerUnit", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            objDT.Columns.Add("Whs", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("Dest", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("PackageType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            ' CntnrCode and CntnrQty start empty and zero. They are filled with the container code
            ' and its capacity from the ContainerWizard06 result, and a row whose code stays empty
            ' counts as unassigned.
            objDT.Columns.Add("ProGroup", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("CntnrCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            objDT.Columns.Add("CntnrQty", SAPbouiCOM.BoFieldsType.ft_Price, 254)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_16", ex, Nothing, Nothing, True)
        Finally
            objDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :    AddColumn_DT_ALL)
    '   Purpose    :    Add the required columns to the data table
    '**********************************************************************************
    Public Sub AddColumn_DT_ALL()
        ' Defines DTALL with the same columns as table 14. It keeps the packed lines of every
        ' container, while grid 14 shows one container at a time. ReoladUpdatePackage and
        ' CopyPackageToBase read it.
        Dim oDT As SAPbouiCOM.DataTable
        Try


            ' DTALL is not bound to any grid here. It is only filled by copying, in pane 3 and in
            ' ReoladUpdatePackage.
            oDT = oForm.DataSources.DataTables.Item("DTALL")
            oDT.Clear()

            oDT.Columns.Add("#", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("ItemCode", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("Descrition", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("DocEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("DocNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("LineNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("Quantity", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            oDT.Columns.Add("Weight", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            oDT.Columns.Add("UgpEntry", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("UgpName", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("itmPerUnit", SAPbouiCOM.BoFieldsType.ft_Price, 254)
            oDT.Columns.Add("Whs", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("Dest", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("PackageType", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
            oDT.Columns.Add("CntnrNum", SAPbouiCOM.BoFieldsType.ft_AlphaNumeric, 254)
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddColumn_DT_14", ex, Nothing, Nothing, True)
        Finally

            oDT = Nothing
        End Try
    End Sub
    '**********************************************************************************
    '   Function   :   Event_ItemPressed()
    '   Purpose    :   Event Handling for ItemPressed events for clsContainerLoading
    '**********************************************************************************
    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        ' Handles every after-action item press. It acts on Finish, item 19, item 18, next and
        ' back, then runs the load for the current pane when Status is Y. Many buttons share this
        ' one handler, so each block is guarded by the item UID and the pane.
        Dim TQtyTotal As Double
        Dim oRSet As SAPbobsCOM.Recordset = Nothing
        Dim str As String = ""
        Dim Updatestr As String
        Dim prevItem As String = ""
        Dim lastSelectedItem As New HashSet(Of String)()
        Dim StrArr() As String
        Dim strE As String
        Dim OldRowE As String = ""
        Dim CntnRow As String
        Dim CntnrChk As Boolean = False
        Dim oDTList As SAPbouiCOM.DataTable
        Dim oDT12 As SAPbouiCOM.DataTable
        Dim oDT13 As SAPbouiCOM.DataTable
        Dim oDT14 As SAPbouiCOM.DataTable
        Dim oDT15 As SAPbouiCOM.DataTable
        Dim oDT16 As SAPbouiCOM.DataTable
        Dim oDTALL As SAPbouiCOM.DataTable
        Dim oColumn As SAPbouiCOM.EditTextColumn
        Dim gMatrix As SAPbouiCOM.Grid
        Try
            Dim ItmTTLW As Double
            Dim TtlQty As Double
            Dim CntnerQtyTtl As Double
            Dim sqlContainer As String
            Dim ContainerType As String
            ' Before-action presses are ignored entirely. Because of this, the BubbleEvent set for
            ' item 19 is set after the action.
            If pVal.Before_Action = True Then Exit Sub

            ' The wizard is looked up by gForm and not by FormUID, so this handler always works on
            ' the wizard form.
            oForm = SBO_Application.Forms.Item(gForm)
            ' Items 10 and 11 are hidden on every item press, whatever was pressed.
            oForm.Items.Item("10").Visible = False
            oForm.Items.Item("11").Visible = False

            ' This recordset is used for the ContainerWizard06 query in pane 3. The outer Finally
            ' releases it, also on early exits.
            oRSet = oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)
            Dim oGrid1 As SAPbouiCOM.Grid
            Dim oGrid2 As SAPbouiCOM.Grid
            Dim oGrid3 As SAPbouiCOM.Grid
            Dim oGrid4 As SAPbouiCOM.Grid
            Dim oGrid5 As SAPbouiCOM.Grid

            ' Link types are set again on every press, so they stay in place after a grid's
            ' DataTable is rebound.
            oGrid1 = oForm.Items.Item("12").Specific
            oColumn = oGrid1.Columns.Item("Loading Port")
            oColumn.LinkedObjectType = "64"
            oGrid2 = oForm.Items.Item("13").Specific
            oColumn = oGrid2.Columns.Item("ItemCode")
            oColumn.LinkedObjectType = "4"
            oColumn = oGrid2.Columns.Item("Whs")
            oColumn.LinkedObjectType = "64"
            oGrid3 = oForm.Items.Item("14").Specific
            oColumn = oGrid3.Columns.Item("ItemCode")
            oColumn.LinkedObjectType = "4"
            oColumn = oGrid3.Columns.Item("Whs")
            oColumn.LinkedObjectType = "64"
            oGrid4 = oForm.Items.Item("15").Specific
            oGrid5 = oForm.Items.Item("16").Specific
            oDT12 = oForm.DataSources.DataTables.Item("12")
            oDT13 = oForm.DataSources.DataTables.Item("13")
            oDT14 = oForm.DataSources.DataTables.Item("14")
            oDT15 = oForm.DataSources.DataTables.Item("15")
            oDT16 = oForm.DataSources.DataTables.Item("16")
            oDTALL = oForm.DataSources.DataTables.Item("DTALL")
            TtlQty = 0
            ItmTTLW = 0
            ' Finish works only on pane 4. VB And does not short-circuit, so CopyPackageToBase
            ' always runs and writes to the container management form; the wizard moves to pane 5
            ' only if it returns True and item 2 is visible.
            If (pVal.ItemUID = "btnFinish") And (oForm.PaneLevel = 4) And pVal.BeforeAction = False Then
                ' The Pane data source is not updated here. PaneLevel becomes 5 while Pane stays
                ' 4, and the navigation buttons are hidden so that value is not used again.
                If CopyPackageToBase() And oForm.Items.Item("2").Visible Then
                    oForm.PaneLevel = oForm.PaneLevel + 1
                    ' Item 2 is moved onto the Finish button's place and renamed, so the same spot
                    ' closes the wizard on the last pane.
                    oForm.Items.Item("2").Left = oForm.Items.Item("btnFinish").Left
                    oForm.Items.Item("2").Top = oForm.Items.Item("btnFinish").Top
                    Dim gObj As SAPbouiCOM.Button
                    gObj = oForm.Items.Item("2").Specific
                    gObj.Caption = "&Finish"
                    oForm.Items.Item("btn_bck").Visible = False
                    oForm.Items.Item("btn_next").Visible = False
                    oForm.Items.Item("btnFinish").Visible = False

                End If
            End If

            ' On pane 5, item 19 opens the packing list through the popup menu ID that
            ' CreatePopUpMenues registers.
            If (pVal.ItemUID = "19") And (oForm.PaneLevel = 5) And pVal.BeforeAction = False Then
                BubbleEvent = False
                ' Activating the menu raises a menu event for CntnrWizPackingList. BubbleEvent is
                ' cleared and the handler exits, so the pane code below does not run.
                SBO_Application.ActivateMenuItem("CntnrWizPackingList")
                Exit Sub
            End If

            ' Rebuilds the container rows and packed lines from the group rows still left in
            ' oDT16. The line quantities of one container code add up until they pass its
            ' capacity, which opens another container of the same type. In this loop the running
            ' total restarts at the overflowing line's quantity.
            If (pVal.ItemUID = "18") And (oForm.PaneLevel = 4) And pVal.BeforeAction = False Then
                ' Both tables are cleared, so containers are numbered again from 1. Only rows
                ' still left in oDT16 take part.
                ItmTTLW = 0
                CntnerQtyTtl = 0
                oDT12.Rows.Clear()
                oDT14.Rows.Clear()
                ' The loop runs backwards because rows are removed from oDT16 inside it, which
                ' shrinks the grid under the loop.
                For i = oGrid5.Rows.Count - 1 To 0 Step -1

                    If oGrid5.Rows.Count = 0 Then
                        Exit For
                    End If
                    ' Pulls the index back to the last row after removals made it point past the
                    ' end.
                    If i >= oGrid5.Rows.Count Then
                        i = oGrid5.Rows.Count - 1
                    End If
                    ' Rows without a container code are skipped on this button. Unlike in pane 3,
                    ' they do not go to table 13.
                    If Not String.IsNullOrEmpty(oDT16.GetValue("CntnrCode", i).ToString) Then
                        CntnRow = oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i))
                        CntnerQtyTtl = Convert.ToDouble(oDT16.GetValue("CntnrQty", oGrid5.GetDataTableRowIndex(i)), CultureInfo.InvariantCulture)
                        ' A new header row is opened only for a code different from the last one
                        ' opened, and only while the running total is below capacity. Otherwise
                        ' CntnrChk becomes True and the inner loop below places nothing for this
                        ' row.
                        If ((CntnRow = oDT16.GetValue("CntnrCode", i).ToString) And (CntnRow <> OldRowE)) And (CntnerQtyTtl > ItmTTLW) Then
                            oDT12.Rows.Add(1)
                            oDT12.SetValue("Loading Port", oDT12.Rows.Count - 1, oDT16.GetValue("Whs", oGrid5.GetDataTableRowIndex(i)))
                            oDT12.SetValue("Destination", oDT12.Rows.Count - 1, oDT16.GetValue("Dest", oGrid5.GetDataTableRowIndex(i)))
                            ' Container# is the new row count, so numbers are 1-based and follow
                            ' the order in which containers were opened.
                            oDT12.SetValue("Container#", oDT12.Rows.Count - 1, oDT12.Rows.Count)
                            oDT12.SetValue("Container Type", oDT12.Rows.Count - 1, oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i)))
                            OldRowE = oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i))
                            CntnrChk = False
                        Else
                            CntnrChk = True
                        End If
                        ' Collects every remaining row with the same code. Example with capacity
                        ' 100 and quantities 60 then 50: the total 60 fits; 110 exceeds 100, so
                        ' container 2 opens and the total restarts at 50.
                        For ib = oGrid5.Rows.Count - 1 To 0 Step -1

                            If (CntnRow = oDT16.GetValue("CntnrCode", ib).ToString) And (CntnrChk = False) Then
                                ItmTTLW = ItmTTLW + Convert.ToDouble(oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(ib)), CultureInfo.InvariantCulture)
                                If (ItmTTLW > CntnerQtyTtl) Then
                                    oDT12.Rows.Add(1)
                                    oDT12.SetValue("Loading Port", oDT12.Rows.Count - 1, oDT16.GetValue("Whs", oGrid5.GetDataTableRowIndex(i)))
                                    oDT12.SetValue("Destination", oDT12.Rows.Count - 1, oDT16.GetValue("Dest", oGrid5.GetDataTableRowIndex(i)))
                                    oDT12.SetValue("Container#", oDT12.Rows.Count - 1, oDT12.Rows.Count)
                                    oDT12.SetValue("Container Type", oDT12.Rows.Count - 1, oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i)))
                                    OldRowE = oDT16.GetValue("CntnrCode", i).ToString
                                    CntnrChk = False
                                    ItmTTLW = Convert.ToDouble(oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(ib)), CultureInfo.InvariantCulture)
                                End If
                                oDT14.Rows.Add(1)
                                oDT14.SetValue("ItemCode", oDT14.Rows.Count - 1, oDT16.GetValue("ItemCode", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("Descrition", oDT14.Rows.Count - 1, oDT16.GetValue("ItemName", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("DocEntry", oDT14.Rows.Count - 1, oDT16.GetValue("DocEntry", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("DocNum", oDT14.Rows.Count - 1, oDT16.GetValue("DocNum", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("LineNum", oDT14.Rows.Count - 1, oDT16.GetValue("LineNum", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("Quantity", oDT14.Rows.Count - 1, oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("Weight", oDT14.Rows.Count - 1, oDT16.GetValue("Weight", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("UgpEntry", oDT14.Rows.Count - 1, oDT16.GetValue("UgpEntry", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("UgpName", oDT14.Rows.Count - 1, oDT16.GetValue("UgpName", oGrid5.GetDataTableRowIndex(ib)))
                                oDT14.SetValue("itmPerUnit", oDT14.Rows.Count - 1, oDT16.GetValue("itmPerUnit", oGrid5.GetDataTableRowIndex(ib)))
                                ' The line points to the last container opened, which is the new
                                ' one when this line overflowed the previous one.
                                oDT14.SetValue("CntnrNum", oDT14.Rows.Count - 1, oDT12.Rows.Count)
                                OldRowE = oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(ib))
                                ' The row is removed by its data table index, mapped from the grid
                                ' row, so it is not placed twice.
                                oDT16.Rows.Remove(oGrid5.GetDataTableRowIndex(ib))

                            End If
                        Next
                    End If

                Next
            End If

            ' Disables Finish first; it is enabled again only at the end of pane 3 when containers
            ' exist. A failed check exits before the pane changes.
            If (pVal.ItemUID = "btn_next") And (pVal.BeforeAction = False) Then
                oForm.Items.Item("btnFinish").Enabled = False
                Dim selectedRows As SAPbouiCOM.SelectedRows

                Select Case oForm.PaneLevel
                    Case "1"
                        gMatrix = oForm.Items.Item("grdBPlist").Specific
                        selectedRows = gMatrix.Rows.SelectedRows
                        ' A status bar message is shown and the wizard stays on the same pane.
                        If selectedRows.Count = 0 Then
                            SBO_Application.SetStatusBarMessage("Please, select BP from the list", SAPbouiCOM.BoMessageTime.bmt_Short, False)
                            Exit Sub
                        End If
                    Case "2"
                        gMatrix = oForm.Items.Item("8").Specific
                        selectedRows = gMatrix.Rows.SelectedRows
                        If selectedRows.Count = 0 Then
                            SBO_Application.SetStatusBarMessage("Please, select docuent from the list", SAPbouiCOM.BoMessageTime.bmt_Short, False)
                            Exit Sub
                        End If
                    Case "3"

                        ' Every working table is emptied, so each next press on pane 3 rebuilds
                        ' containers from the current line selection and never adds to an earlier
                        ' run.
                        oDT12.Rows.Clear()
                        oDT13.Rows.Clear()
                        oDT14.Rows.Clear()
                        oDT15.Rows.Clear()
                        oDT16.Rows.Clear()
                        oDTALL.Rows.Clear()
                        gMatrix = oForm.Items.Item("9").Specific

                        selectedRows = gMatrix.Rows.SelectedRows
                        If selectedRows.Count = 0 Then
                            SBO_Application.SetStatusBarMessage("Please, select line items from the list", SAPbouiCOM.BoMessageTime.bmt_Short, False)
                            Exit Sub
                        End If

                        'setting the selected items to another datatable
                        oDT15.Rows.Clear()

                        ' Copies each selected line of grid 9 into oDT15. Source names differ from
                        ' target names: # becomes DocEntry, Doc No. becomes DocNum, LineNo becomes
                        ' LineNum, Warehouse becomes Whs, Destination becomes Dest, SWeight1
                        ' becomes Weight and ItemPerUnit becomes itmPerUnit. These source names
                        ' come from the ContainerWizard03 query.
                        For i = 0 To gMatrix.Rows.Count - 1
                            If gMatrix.Rows.IsSelected(i) = True Then
                                oDT15.Rows.Add(1)
                                oDT15.SetValue("#", oDT15.Rows.Count - 1, oDT15.Rows.Count)
                                oDT15.SetValue("DocEntry", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("#", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("DocNum", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("Doc No.", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("LineNum", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("LineNo", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("ItemCode", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("ItemCode", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("ItemName", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("Item Description", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("Quantity", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("Quantity", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("Whs", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("Warehouse", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("Dest", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("Destination", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("ProGroup", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("ProGroup", gMatrix.GetDataTableRowIndex(i)))
                                ' Weight is taken from the SWeight1 column of the line query
                                ' result.
                                oDT15.SetValue("Weight", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("SWeight1", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("UgpEntry", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("UgpEntry", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("UgpName", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("UgpName", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("itmPerUnit", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("ItemPerUnit", gMatrix.GetDataTableRowIndex(i)))
                                oDT15.SetValue("PackageType", oDT15.Rows.Count - 1, gMatrix.DataTable.GetValue("PackageType", gMatrix.GetDataTableRowIndex(i)))
                            End If
                        Next
                        ' Rebinds grid 15 so that oGrid4, which points to the same item, reads
                        ' oDT15's current rows.
                        gMatrix = oForm.Items.Item("15").Specific
                        gMatrix.DataTable = oDT15
                        ' Each pass takes the last remaining row as a seed and moves every row
                        ' with the same warehouse and destination into oDT16. Example: rows
                        ' (W1,D1), (W2,D2), (W1,D1) give two groups and two passes. The loop ends
                        ' when oDT15 is empty.
                        For i = oGrid4.Rows.Count - 1 To 0 Step -1
                            If oGrid4.Rows.Count = 0 Then
                                Exit For
                            End If
                            ' Rows are removed from oDT15 inside the inner loop, so the count can
                            ' fall below the index fixed at loop start. This pulls the index back
                            ' to the last row once it reaches the count.
                            If i >= oGrid4.Rows.Count Then
                                i = oGrid4.Rows.Count - 1
                            End If
                            ' oDT16 is cleared for each group, while tables 12, 13 and 14 keep
                            ' growing across groups.
                            oDT16.Rows.Clear()
                            ' The seed row's values are compared with = against each row's values.
                            ' A row whose values both match is moved to the group.
                            Dim selectedWHs As String = oGrid4.DataTable.GetValue("Whs", oGrid4.GetDataTableRowIndex(i))
                            Dim selectedDest As String = oGrid4.DataTable.GetValue("Dest", oGrid4.GetDataTableRowIndex(i))

                            For ii = oGrid4.Rows.Count - 1 To 0 Step -1
                                If oGrid4.Rows.Count = 0 Then
                                    Exit For
                                End If
                                If ii > oGrid4.Rows.Count Then
                                    ii = oGrid4.Rows.Count - 1
                                End If

                                If (oGrid4.DataTable.GetValue("Whs", oGrid4.GetDataTableRowIndex(ii)) = selectedWHs) And (oGrid4.DataTable.GetValue("Dest", oGrid4.GetDataTableRowIndex(ii)) = selectedDest) Then

                                    oDT16.Rows.Add(1)
                                    oDT16.SetValue("#", oDT16.Rows.Count - 1, oDT16.Rows.Count)
                                    oDT16.SetValue("DocEntry", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("DocEntry", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("DocNum", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("DocNum", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("LineNum", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("LineNum", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("ItemCode", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("ItemCode", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("ItemName", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("ItemName", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("Quantity", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("Quantity", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("Weight", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("Weight", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("UgpEntry", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("UgpEntry", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("UgpName", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("UgpName", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("itmPerUnit", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("itmPerUnit", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("Whs", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("Whs", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("Dest", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("Dest", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("PackageType", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("PackageType", oGrid4.GetDataTableRowIndex(ii)))
                                    oDT16.SetValue("ProGroup", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("ProGroup", oGrid4.GetDataTableRowIndex(ii)))
                                    ' A new row starts with an empty code and zero capacity. Rows
                                    ' still empty after the query end up in table 13.
                                    oDT16.SetValue("CntnrCode", oDT16.Rows.Count - 1, "")
                                    oDT16.SetValue("CntnrQty", oDT16.Rows.Count - 1, 0)
                                    oDT16.SetValue("PackageType", oDT16.Rows.Count - 1, oGrid4.DataTable.GetValue("PackageType", oGrid4.GetDataTableRowIndex(ii)))
                                    TtlQty = TtlQty + Convert.ToDouble(oGrid4.DataTable.GetValue("Quantity", oGrid4.GetDataTableRowIndex(ii)), CultureInfo.InvariantCulture)
                                    lastSelectedItem.Add("'" + Convert.ToString(oGrid4.DataTable.GetValue("ProGroup", oGrid4.GetDataTableRowIndex(ii))).Replace("'", "''") + "'")
                                    oDT15.Rows.Remove(oGrid4.GetDataTableRowIndex(ii))
                                End If
                            Next

                            Updatestr = String.Empty
                            TtlQty = 0
                            lastSelectedItem.Clear()
                            Updatestr = String.Empty
                            ' For the first row with no code, sums the quantities and collects the
                            ' distinct ProGroup literals of that row and every later row with no
                            ' code. Example: groups P1 and P2 with 30 and 20 give the list
                            ' 'P1','P2' and a total of 50.
                            For ss = 0 To oGrid5.Rows.Count - 1
                                If ss > oGrid5.Rows.Count Then
                                    ss = oGrid5.Rows.Count - 1
                                End If
                                If String.IsNullOrEmpty(oGrid5.DataTable.GetValue("CntnrCode", ss).ToString) Then
                                    For cc = ss To oGrid5.Rows.Count - 1

                                        If String.IsNullOrEmpty(oGrid5.DataTable.GetValue("CntnrCode", cc).ToString) Then
                                            TtlQty = TtlQty + Convert.ToDouble(oGrid5.DataTable.GetValue("Quantity", oGrid5.GetDataTableRowIndex(cc)), CultureInfo.InvariantCulture)
                                            ' Single quotes are doubled so the value can sit
                                            ' inside a quoted SQL literal. The HashSet keeps each
                                            ' group only once in the list.
                                            lastSelectedItem.Add("'" + Convert.ToString(oGrid5.DataTable.GetValue("ProGroup", oGrid5.GetDataTableRowIndex(cc))).Replace("'", "''") + "'")

                                        End If
                                    Next
                                    ' Values are joined with commas, in the order the HashSet
                                    ' returns them, to form the SQL list.
                                    StrArr = lastSelectedItem.ToArray()
                                    Updatestr = String.Join(",", StrArr)
                                    If Not String.IsNullOrEmpty(Updatestr) Then
                                        ' ContainerWizard06 receives the group list twice, the
                                        ' total quantity and the company database name. Its result
                                        ' rows supply code, ToTalQty, U_PGroup and U_PGroup2.
                                        strE = String.Format(DbRes.GetString("ContainerWizard06"), Updatestr, Updatestr, TtlQty, oCompany.CompanyDB)

                                        oRSet.DoQuery(strE)

                                        If oRSet.EoF = False Then
                                            oRSet.MoveFirst()
                                            While oRSet.EoF = False
                                                ' Each result row tags every oDT16 row whose
                                                ' ProGroup equals U_PGroup or U_PGroup2 with that
                                                ' code and capacity. A later result row overwrites
                                                ' an earlier one for the same ProGroup.
                                                For ix = 0 To oGrid5.Rows.Count - 1

                                                    If oGrid5.DataTable.GetValue("ProGroup", ix).ToString = CStr(oRSet.Fields.Item("U_PGroup").Value) Or
                                                        oGrid5.DataTable.GetValue("ProGroup", ix).ToString = CStr(oRSet.Fields.Item("U_PGroup2").Value) Then
                                                        oGrid5.DataTable.SetValue("CntnrCode", ix, CStr(oRSet.Fields.Item("code").Value))
                                                        oGrid5.DataTable.SetValue("CntnrQty", ix, CStr(oRSet.Fields.Item("ToTalQty").Value))

                                                    End If
                                                Next
                                                oRSet.MoveNext()
                                            End While


                                        End If
                                    End If
                                    ' Resets for the next untagged row. Rows tagged above are no
                                    ' longer empty, so later iterations skip them; only groups
                                    ' that got no result are tried again.
                                    Updatestr = String.Empty
                                    TtlQty = 0
                                    lastSelectedItem.Clear()
                                    Array.Clear(StrArr, 0, StrArr.Length)
                                End If

                            Next
                            ' Second pass over the group, from the last row up. Rows with a
                            ' container code become packed lines in oDT14 under a container row in
                            ' oDT12. Rows without a code go to oDT13 as unassigned. Each placed
                            ' row is removed from oDT16, so the group's working table ends up
                            ' empty.
                            ItmTTLW = 0
                            TtlQty = 0
                            strE = String.Empty
                            ' OldRowE is cleared for each group, so the first code of a new group
                            ' always opens a new container, even if the previous group ended with
                            ' the same container type.
                            OldRowE = String.Empty
                            For i2 = oGrid5.Rows.Count - 1 To 0 Step -1

                                If oGrid5.Rows.Count = 0 Then
                                    Exit For
                                End If
                                If i2 >= oGrid5.Rows.Count Then
                                    i2 = oGrid5.Rows.Count - 1
                                End If
                                If Not String.IsNullOrEmpty(oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i2))) Then
                                    strE = oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i2))
                                    CntnerQtyTtl = Convert.ToDouble(oDT16.GetValue("CntnrQty", oGrid5.GetDataTableRowIndex(i2)), CultureInfo.InvariantCulture)
                                    ' Opens a new container only when the code differs from the
                                    ' last container opened and the running quantity is still
                                    ' below that container's capacity. Container# is the 1-based
                                    ' position in oDT12, and packed lines point to it through
                                    ' CntnrNum.
                                    If (strE = oDT16.GetValue("CntnrCode", i2).ToString) And (strE <> OldRowE) And (CntnerQtyTtl > ItmTTLW) Then
                                        oDT12.Rows.Add(1)
                                        oDT12.SetValue("Loading Port", oDT12.Rows.Count - 1, oDT16.GetValue("Whs", oGrid5.GetDataTableRowIndex(i2)))
                                        oDT12.SetValue("Destination", oDT12.Rows.Count - 1, oDT16.GetValue("Dest", oGrid5.GetDataTableRowIndex(i2)))
                                        oDT12.SetValue("Container#", oDT12.Rows.Count - 1, oDT12.Rows.Count)
                                        oDT12.SetValue("Container Type", oDT12.Rows.Count - 1, oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i2)))
                                        OldRowE = oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(i2))
                                        CntnrChk = False
                                    End If
                                    ' Packs every remaining row with this code, in the same way as
                                    ' the rebuild on item 18, and also writes #, PackageType, Whs
                                    ' and Dest. Example with capacity 40 and quantities 25, 25,
                                    ' 10: 25 fits; 50 exceeds 40, so a new container opens and the
                                    ' total restarts at 25; adding 10 gives 35, which fits.
                                    For iii = oGrid5.Rows.Count - 1 To 0 Step -1
                                        If iii > oGrid5.Rows.Count Then
                                            iii = oGrid5.Rows.Count - 1
                                        End If
                                        If (strE = oDT16.GetValue("CntnrCode", iii).ToString) And (CntnrChk = False) Then
                                            ItmTTLW = ItmTTLW + Convert.ToDouble(oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(iii)), CultureInfo.InvariantCulture)
                                            If (ItmTTLW > CntnerQtyTtl) Then

                                                oDT12.Rows.Add(1)
                                                oDT12.SetValue("Loading Port", oDT12.Rows.Count - 1, oDT16.GetValue("Whs", oGrid5.GetDataTableRowIndex(iii)))
                                                oDT12.SetValue("Destination", oDT12.Rows.Count - 1, oDT16.GetValue("Dest", oGrid5.GetDataTableRowIndex(iii)))
                                                oDT12.SetValue("Container#", oDT12.Rows.Count - 1, oDT12.Rows.Count)
                                                oDT12.SetValue("Container Type", oDT12.Rows.Count - 1, oDT16.GetValue("CntnrCode", oGrid5.GetDataTableRowIndex(iii)))
                                                ' Records the code just opened, so the outer check
                                                ' does not open another container of the same code
                                                ' for rows that are still left.
                                                OldRowE = oDT16.GetValue("CntnrCode", iii).ToString
                                                CntnrChk = False
                                                ItmTTLW = Convert.ToDouble(oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(iii)), CultureInfo.InvariantCulture)
                                            End If
                                            oDT14.Rows.Add(1)
                                            oDT14.SetValue("#", oDT14.Rows.Count - 1, oDT14.Rows.Count)
                                            oDT14.SetValue("ItemCode", oDT14.Rows.Count - 1, oDT16.GetValue("ItemCode", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("Descrition", oDT14.Rows.Count - 1, oDT16.GetValue("ItemName", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("DocEntry", oDT14.Rows.Count - 1, oDT16.GetValue("DocEntry", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("DocNum", oDT14.Rows.Count - 1, oDT16.GetValue("DocNum", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("LineNum", oDT14.Rows.Count - 1, oDT16.GetValue("LineNum", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("Quantity", oDT14.Rows.Count - 1, oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("Weight", oDT14.Rows.Count - 1, oDT16.GetValue("Weight", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("UgpEntry", oDT14.Rows.Count - 1, oDT16.GetValue("UgpEntry", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("UgpName", oDT14.Rows.Count - 1, oDT16.GetValue("UgpName", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("itmPerUnit", oDT14.Rows.Count - 1, oDT16.GetValue("itmPerUnit", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("CntnrNum", oDT14.Rows.Count - 1, oDT12.Rows.Count)
                                            oDT14.SetValue("PackageType", oDT14.Rows.Count - 1, oDT16.GetValue("PackageType", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("Whs", oDT14.Rows.Count - 1, oDT16.GetValue("Whs", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT14.SetValue("Dest", oDT14.Rows.Count - 1, oDT16.GetValue("Dest", oGrid5.GetDataTableRowIndex(iii)))
                                            oDT16.Rows.Remove(oGrid5.GetDataTableRowIndex(iii))
                                        End If
                                    Next
                                Else
                                    ' A row without a container code is listed in table 13 and
                                    ' removed from oDT16. This keeps the invariant that each group
                                    ' row lands in exactly one of table 13 or table 14.
                                    oDT13.Rows.Add(1)
                                    oDT13.SetValue("#", oDT13.Rows.Count - 1, oDT13.Rows.Count)
                                    oDT13.SetValue("ItemCode", oDT13.Rows.Count - 1, oDT16.GetValue("ItemCode", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("Descrition", oDT13.Rows.Count - 1, oDT16.GetValue("ItemName", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("DocEntry", oDT13.Rows.Count - 1, oDT16.GetValue("DocEntry", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("DocNum", oDT13.Rows.Count - 1, oDT16.GetValue("DocNum", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("LineNum", oDT13.Rows.Count - 1, oDT16.GetValue("LineNum", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("Quantity", oDT13.Rows.Count - 1, oDT16.GetValue("Quantity", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("Weight", oDT13.Rows.Count - 1, oDT16.GetValue("Weight", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("UgpEntry", oDT13.Rows.Count - 1, oDT16.GetValue("UgpEntry", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("UgpName", oDT13.Rows.Count - 1, oDT16.GetValue("UgpName", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("itmPerUnit", oDT13.Rows.Count - 1, oDT16.GetValue("itmPerUnit", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT13.SetValue("PackageType", oDT13.Rows.Count - 1, oDT16.GetValue("PackageType", oGrid5.GetDataTableRowIndex(i2)))
                                    oDT16.Rows.Remove(oGrid5.GetDataTableRowIndex(i2))
                                    ' Clearing OldRowE means the next coded row opens a fresh
                                    ' container instead of joining the one before this unassigned
                                    ' row.
                                    OldRowE = String.Empty
                                End If

                            Next
                            ' After each group, the quantity of every row in grid 14 is summed and
                            ' divided by the capacity of the container type in grid 12's first
                            ' row. ContainerWizard07 returns that capacity for a type code.
                            If oGrid1.Rows.Count > 0 Then
                                sqlContainer = String.Format(DbRes.GetString("ContainerWizard07"), Convert.ToString(oGrid1.DataTable.GetValue("Container Type", oGrid1.GetDataTableRowIndex(0))).Replace("'", "''"), oCompany.CompanyDB)
                                ContainerType = GetScalar(sqlContainer, Nothing)
                                ' A capacity of zero or less is replaced by 1 so the division
                                ' cannot fail. An empty or non-numeric result throws, the outer
                                ' Catch logs it, and the pane stays where it was.
                                If Convert.ToDouble(ContainerType, CultureInfo.InvariantCulture) <= 0 Then
                                    ContainerType = "1"
                                End If
                                If oGrid3.Rows.Count > 0 Then
                                    TQtyTotal = 0
                                    For q As Integer = 0 To oGrid3.Rows.Count - 1
                                        TQtyTotal = TQtyTotal + Convert.ToDouble(oGrid3.DataTable.GetValue("Quantity", oGrid3.GetDataTableRowIndex(q)), CultureInfo.InvariantCulture)
                                    Next
                                End If
                                ' In VB a string compared with Nothing counts as empty, so this
                                ' holds for any non-empty capacity text.
                                If ContainerType <> Nothing Then
                                    oForm.DataSources.UserDataSources.Item("TQty").ValueEx = TQtyTotal
                                    ' Example: 50 units against a capacity of 200 give a ratio of
                                    ' 25.
                                    oForm.DataSources.UserDataSources.Item("TQtyRatio").ValueEx = ((TQtyTotal / Convert.ToDouble(ContainerType, CultureInfo.InvariantCulture)) * 100)
                                End If
                            End If

                        Next
                        ' DTALL takes a copy of all packed lines before grid 14 is cut down to the
                        ' first container. This copy is what CopyPackageToBase writes.
                        oDTALL.CopyFrom(oDT14)

                        ' Grid 14 keeps only the lines of container row 0 of table 12, so it
                        ' matches the first header row. Finish is enabled only when at least one
                        ' container exists.
                        If oGrid1.Rows.Count > 0 Then
                            For i = oGrid3.Rows.Count - 1 To 0 Step -1
                                ' Runs backwards, because removing a row shifts the later indexes.
                                If oDT14.GetValue("CntnrNum", i).ToString <> oDT12.GetValue("Container#", 0).ToString.Trim Then
                                    oGrid3.DataTable.Rows.Remove(oGrid3.GetDataTableRowIndex(i))
                                End If
                            Next
                            oForm.Items.Item("btnFinish").Enabled = True
                        End If
                    Case "4"

                End Select
                ' The new pane is derived from the Pane data source and stored back into it.
                ' Status Y tells the pane code below to run that pane's query.
                oForm.PaneLevel = oForm.DataSources.UserDataSources.Item("Pane").ValueEx + 1
                oForm.DataSources.UserDataSources.Item("Pane").ValueEx = oForm.PaneLevel

                ' Status Y stays set until the pane load succeeds, so the query can run again on a
                ' later press.
                oForm.DataSources.UserDataSources.Item("Status").ValueEx = "Y"
                If oForm.DataSources.UserDataSources.Item("Pane").ValueEx > 1 Then
                    oForm.Items.Item("btn_bck").Enabled = True
                End If

            End If

            ' Back moves one pane down without reloading anything: Status N keeps the data already
            ' loaded. Back is disabled on pane 1 and Finish is disabled on every back step.
            If pVal.ItemUID = "btn_bck" And Not pVal.BeforeAction Then

                oForm.PaneLevel = oForm.DataSources.UserDataSources.Item("Pane").ValueEx - 1
                oForm.DataSources.UserDataSources.Item("Pane").ValueEx = oForm.PaneLevel
                oForm.DataSources.UserDataSources.Item("Status").ValueEx = "N"
                If oForm.PaneLevel = 1 Then
                    oForm.Items.Item("btn_bck").Enabled = False
                End If

                oForm.Items.Item("btnFinish").Enabled = False
            End If
            ' This runs after navigation, so it acts on the pane just reached. It also runs on
            ' ordinary presses inside a pane, where Status is N unless a load failed.
            Select Case oForm.PaneLevel
                Case "1"
                    If pVal.ItemUID = "grdBPlist" Then
                        If pVal.InnerEvent = False Then
                            If pVal.BeforeAction = False Then
                                If pVal.Row <> -1 Then

                                End If
                            End If
                        End If
                    End If
                Case "2"
                    ' Status is set back to N only after the query succeeds. If loading fails, the
                    ' Catch logs the error and leaves Status at Y, and the next item press on this pane tries
                    ' the query again.
                    If oForm.DataSources.UserDataSources.Item("Status").ValueEx = "Y" Then
                        '*******************************************************
                        Try
                            oForm.Freeze(True)
                            oDTList = oForm.DataSources.DataTables.Item("DT_BPLIST")

                            gMatrix = oForm.Items.Item("grdBPlist").Specific
                            Dim t As Integer
                            ' Builds a comma-separated list of quoted partner codes from the
                            ' selected rows, in row order. Example: codes C1 and C'2 give
                            ' 'C1','C''2'.
                            For i = 0 To gMatrix.Rows.SelectedRows.Count - 1

                                If str = "" Then
                                    str = "'" + Convert.ToString(oDTList.GetValue("BP Code", gMatrix.GetDataTableRowIndex(gMatrix.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))).Replace("'", "''") + "'"
                                Else
                                    str = str & "," + "'" + Convert.ToString(oDTList.GetValue("BP Code", gMatrix.GetDataTableRowIndex(gMatrix.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))).Replace("'", "''") + "'"
                                End If
                            Next
                            oDTList = oForm.DataSources.DataTables.Item("8")
                            gMatrix = oForm.Items.Item("8").Specific
                            ' ContainerWizard02 receives the container ID, the partner list and
                            ' the company database name. The result replaces the content of grid
                            ' 8's table.
                            strE = String.Format(DbRes.GetString("ContainerWizard02"), oForm.DataSources.UserDataSources.Item("CntrID").ValueEx, str, oCompany.CompanyDB)
                            gMatrix.DataTable = oDTList
                            gMatrix.DataTable.ExecuteQuery(strE)

                            oColumn = gMatrix.Columns.Item("#")
                            ' The link type of the document column is read from ContainerWizard05
                            ' for the same container ID, so the link opens the matching document
                            ' type.
                            oColumn.LinkedObjectType = GetScalar(String.Format(DbRes.GetString("ContainerWizard05"), oForm.DataSources.UserDataSources.Item("CntrID").ValueEx), Nothing)
                            For t = 0 To gMatrix.Columns.Count - 1
                                gMatrix.Columns.Item(t).Editable = False
                            Next
                            oForm.DataSources.UserDataSources.Item("Status").ValueEx = "N"
                        Catch ex As Exception
                            Call Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
                        Finally
                            oForm.Freeze(False)
                        End Try
                        '*******************************************************


                    End If

                Case "3"
                    If oForm.DataSources.UserDataSources.Item("Status").ValueEx = "Y" Then
                        '*******************************************************
                        Try
                            oForm.Freeze(True)
                            oDTList = oForm.DataSources.DataTables.Item("8")
                            gMatrix = oForm.Items.Item("8").Specific
                            Dim t As Integer

                            ' Collects the values of the # column of the selected documents,
                            ' comma-joined without quotes; for example, entries 12 and 15 give
                            ' 12,15.
                            For i = 0 To gMatrix.Rows.SelectedRows.Count - 1

                                If prevItem = "" Then
                                    prevItem = oDTList.GetValue("#", gMatrix.GetDataTableRowIndex(gMatrix.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))
                                Else
                                    prevItem = prevItem & "," & oDTList.GetValue("#", gMatrix.GetDataTableRowIndex(gMatrix.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))

                                End If
                            Next
                            oDTList = oForm.DataSources.DataTables.Item("9")
                            gMatrix = oForm.Items.Item("9").Specific
                            ' ContainerWizard03 receives the container ID, the document list and
                            ' the company database name. Event_Validate builds the same query
                            ' again when the filter changes.
                            strE = String.Format(DbRes.GetString("ContainerWizard03"), oForm.DataSources.UserDataSources.Item("CntrID").ValueEx, prevItem, oCompany.CompanyDB)
                            gMatrix.DataTable = oDTList
                            gMatrix.DataTable.ExecuteQuery(strE)

                            oColumn = gMatrix.Columns.Item("#")
                            oColumn.LinkedObjectType = GetScalar(String.Format(DbRes.GetString("ContainerWizard05"), oForm.DataSources.UserDataSources.Item("CntrID").ValueEx), Nothing)
                            oColumn = gMatrix.Columns.Item("ItemCode")
                            oColumn.LinkedObjectType = 4
                            For t = 0 To gMatrix.Columns.Count - 1
                                gMatrix.Columns.Item(t).Editable = False
                            Next
                            oForm.DataSources.UserDataSources.Item("Status").ValueEx = "N"
                            ' The delivery date filter is emptied, so a new line list does not
                            ' start with an old filter value.
                            oForm.DataSources.UserDataSources.Item("DlvDate").ValueEx = "" 'refresh delivery date filter
                        Catch ex As Exception
                            Call Util_GenErrorLog("Event_ItemPressed", ex, Nothing, Nothing, True)
                        Finally
                            oForm.Freeze(False)
                        End Try
                        '*******************************************************
                    End If
                    ' Next is enabled on pane 3 and disabled on pane 4, where only Finish or item
                    ' 18 move the work on.
                    oForm.Items.Item("btn_next").Enabled = True
                Case "4"
                    oForm.Items.Item("btn_next").Enabled = False

            End Select


        Catch e As Exception
            Call Util_GenErrorLog("Event_ItemPressed", e, Nothing, Nothing, True)
        Finally
            Call Util_ReleaseObject(oRSet)

            gMatrix = Nothing
            oDTList = Nothing
            oDT15 = Nothing
            strE = Nothing
            str = Nothing
            prevItem = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Re-runs the line query for grid 9 when the user changes filter item 11, before the change is
    ''' accepted. The documents selected in grid 8 are used again, and the ContainerWizard04 text is
    ''' added when the filter is not blank.
    ''' </summary>
    Private Sub Event_Validate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oEdit As SAPbouiCOM.EditText
        Dim strSQLitems As String = String.Empty
        Dim Packageitems As String = String.Empty
        Dim oDT As SAPbouiCOM.DataTable
        Dim oGrid As SAPbouiCOM.Grid

        ' The form is fetched before the Try, so a lookup failure is not handled in this method.
        oForm = SBO_Application.Forms.Item(FormUID)
        Try

            oForm.Freeze(True)

            ' Reacts only to the user's own change, before the action, so lines that change item
            ' 11 in code do not trigger a query.
            If pVal.BeforeAction = True And pVal.ItemUID = "11" And pVal.ItemChanged = True And pVal.InnerEvent = False Then
                oEdit = oForm.Items.Item("11").Specific
                oDT = oForm.DataSources.DataTables.Item("8")
                oGrid = oForm.Items.Item("8").Specific
                ' Builds the same unquoted document list as pane 3 does, so the filtered result
                ' covers the same documents.
                For i = 0 To oGrid.Rows.SelectedRows.Count - 1

                    If Packageitems = "" Then
                        Packageitems = oDT.GetValue("#", oGrid.GetDataTableRowIndex(oGrid.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))

                    Else
                        Packageitems = Packageitems & "," & oDT.GetValue("#", oGrid.GetDataTableRowIndex(oGrid.Rows.SelectedRows.Item(i, SAPbouiCOM.BoOrderType.ot_RowOrder)))

                    End If
                Next
                oDT = oForm.DataSources.DataTables.Item("9")
                oGrid = oForm.Items.Item("9").Specific
                ' The base query is the same as pane 3's; the filter clause is appended to it.
                strSQLitems = String.Format(DbRes.GetString("ContainerWizard03"), oForm.DataSources.UserDataSources.Item("CntrID").ValueEx, Packageitems, oCompany.CompanyDB)
                If Not String.IsNullOrEmpty(oEdit.Value.ToString.Trim) Then
                    ' The filter text is trimmed and its quotes are doubled. ContainerWizard04
                    ' receives that value and the company database name, joined to the base query
                    ' with two spaces.
                    strSQLitems = strSQLitems & "  " & String.Format(DbRes.GetString("ContainerWizard04"), oEdit.Value.ToString.Trim.Replace("'", "''"), oCompany.CompanyDB)
                End If
                oGrid.DataTable = oDT
                oGrid.DataTable.ExecuteQuery(strSQLitems)
                Dim col As Integer
                For col = 0 To oGrid.Columns.Count - 1
                    oGrid.Columns.Item(col).Editable = False
                Next

            End If

        Catch ex As Exception
            Call Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oGrid = Nothing
            oDT = Nothing
            Packageitems = Nothing
            strSQLitems = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Registers the multi-select choose-from-list cflCntnr on object type VALRABEX_CPKG and
    ''' attaches it to the Container Type column of grid 12. LoadData calls it after grid 12 is
    ''' bound to table 12.
    ''' </summary>
    Private Sub AddChooseFromListContainer()
        Dim oCFLs As SAPbouiCOM.ChooseFromListCollection
        Dim gMatrix As SAPbouiCOM.Grid
        Dim oCFLCreationParams As SAPbouiCOM.ChooseFromListCreationParams


        Try
            oForm = SBO_Application.Forms.Item(gForm)

            oForm.Freeze(True)

            oCFLCreationParams = SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_ChooseFromListCreationParams)

            ' Container type choose from list
            oCFLCreationParams.MultiSelection = True
            oCFLCreationParams.UniqueID = "cflCntnr"
            oCFLCreationParams.ObjectType = "VALRABEX_CPKG"

            oCFLs = oForm.ChooseFromLists

            oCFLs.Add(oCFLCreationParams)

            gMatrix = oForm.Items.Item("12").Specific

            ' Adds one empty container row so the column can be edited before any container
            ' exists. Pane 3 clears table 12 again.
            gMatrix.DataTable.Rows.Add(1)

            ' The column is turned into an edit text column before the list is attached. Code is
            ' the field the list uses for this column.
            gMatrix.Columns.Item("Container Type").Type = SAPbouiCOM.BoGridColumnType.gct_EditText
            gMatrix.Columns.Item("Container Type").ChooseFromListUID = "cflCntnr"
            gMatrix.Columns.Item("Container Type").ChooseFromListAlias = "Code"
            ' This unfreeze runs only when no error occurred; LoadData's Finally also unfreezes
            ' the form.
            oForm.Freeze(False)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddChooseFromListContainer", ex, Nothing, Nothing, True)
        Finally
            oCFLCreationParams = Nothing
            oCFLs = Nothing
            gMatrix = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' After the user picks from cflCntnr, writes the Code of the first selected object into
    ''' Container Type of the clicked row in table 12. Only the first selection is used, even though
    ''' multi-select is on.
    ''' </summary>
    Private Sub Event_ChooseFromList(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oCflEvento As SAPbouiCOM.IChooseFromListEvent
        Dim val As Boolean
        Dim cfl As SAPbouiCOM.ChooseFromList
        Dim oDT As SAPbouiCOM.DataTable = Nothing
        Dim oDataTable As SAPbouiCOM.DataTable
        val = True
        Dim gMatrix As SAPbouiCOM.Grid
        Dim cflID As String

        Try
            oForm = SBO_Application.Forms.Item(FormUID)

            oDT = oForm.DataSources.DataTables.Item("12")

            If pVal.BeforeAction = False Then
                gMatrix = oForm.Items.Item("12").Specific
                oCflEvento = pVal
                cflID = oCflEvento.ChooseFromListUID
                cfl = oForm.ChooseFromLists.Item(cflID)

                oDataTable = oCflEvento.SelectedObjects
                ' SelectedObjects is Nothing when the user closes the list without choosing, and
                ' then nothing is written.
                If oDataTable Is Nothing Then
                    Exit Sub
                End If

                Select Case cflID

                    Case "cflCntnr"
                        ' pVal.Row is used directly as the data table row.
                        oDT.SetValue("Container Type", pVal.Row, oDataTable.GetValue("Code", 0))


                End Select

            End If

        Catch ex As Exception
            Call Util_GenErrorLog("Event_chooseFromList_ChartColor", ex, Nothing, Nothing, True)
        Finally
            oDataTable = Nothing
            oCflEvento = Nothing
            cfl = Nothing
            gMatrix = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' A click on a row header of grid 12, after the action, swaps grid 14 to that container's
    ''' lines through ReoladUpdatePackage.
    ''' </summary>
    Private Sub Event_Click(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim c As Integer
        Dim oDT As SAPbouiCOM.DataTable
        Dim gMatrix As SAPbouiCOM.Grid
        Dim frmPackingItems As SAPbouiCOM.StaticText
        Dim oMatrix As SAPbouiCOM.Matrix
        Try
            oForm = SBO_Application.Forms.Item(FormUID)

            gMatrix = oForm.Items.Item("12").Specific

            If pVal.ItemUID = "12" Then
                If pVal.InnerEvent = False Then
                    If pVal.ColUID = "RowsHeader" Then
                        If pVal.BeforeAction = False Then
                            If pVal.Row > -1 Then
                                oDT = oForm.DataSources.DataTables.Item("12")
                                ' pIndexGlobal holds the last row loaded. Clicking the same header
                                ' again does nothing, so grid 14 edits are not reloaded over
                                ' themselves.
                                If (oDT.Rows.Count > 0) And (pIndexGlobal <> pVal.Row) Then
                                    ReoladUpdatePackage(gMatrix.DataTable.GetValue("Container#", pVal.Row).ToString.Trim, gMatrix.DataTable.GetValue("Container Type", pVal.Row).ToString.Trim)
                                End If
                                ' The row is stored even when table 12 is empty, so a later click
                                ' on the same row does not trigger a load.
                                pIndexGlobal = pVal.Row
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("EventClick", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oMatrix = Nothing
            c = Nothing
            frmPackingItems = Nothing
            oDT = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' First writes grid 14's lines back into DTALL, then refills grid 14 with the DTALL lines of
    ''' the requested container, then updates TQty and TQtyRatio. The one caller shown ignores the
    ''' returned value.
    ''' </summary>
    Public Function ReoladUpdatePackage(CntnrNumToLoad As String, CnTnrType As String) As Object
        Dim CntnrNumLine As String
        Dim ItemsQtyTotal As Double
        Dim CntnrNumSelected As String
        Dim sqlStr As String
        Dim ContainerType As String
        Dim dtGenPack As SAPbouiCOM.DataTable
        Dim dtPackTopLine As SAPbouiCOM.DataTable
        Dim GenPack As Boolean = False

        Try
            oForm = SBO_Application.Forms.Item(gForm)
            oForm.Freeze(True)

            dtGenPack = oForm.DataSources.DataTables.Item("14")
            dtPackTopLine = oForm.DataSources.DataTables.Item("DTALL")
            ' With an empty container number the write-back is skipped. Grid 14 is then refilled
            ' with only the lines whose CntnrNum is empty.
            If Not String.IsNullOrEmpty(CntnrNumToLoad) Then
                ' For each line in grid 14, every DTALL row with the same CntnrNum is removed. The
                ' loop runs backwards so removals do not skip rows.
                For i = 0 To dtGenPack.Rows.Count - 1
                    CntnrNumSelected = dtGenPack.GetValue("CntnrNum", i).Trim
                    For ii = dtPackTopLine.Rows.Count - 1 To 0 Step -1
                        If CntnrNumSelected = dtPackTopLine.GetValue("CntnrNum", ii).Trim Then
                            dtPackTopLine.Rows.Remove(ii)
                        End If
                    Next
                Next

                ' The lines are added again at the end of DTALL, so a container's lines move to
                ' the end and later edits in grid 14 are kept. Only the columns set below are
                ' copied back.
                For a = 0 To dtGenPack.Rows.Count - 1
                    dtPackTopLine.Rows.Add(1)
                    dtPackTopLine.SetValue("CntnrNum", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("CntnrNum", a).Trim)
                    dtPackTopLine.SetValue("ItemCode", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("ItemCode", a).Trim)
                    dtPackTopLine.SetValue("Descrition", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("Descrition", a).Trim)
                    dtPackTopLine.SetValue("Quantity", dtPackTopLine.Rows.Count - 1, Convert.ToDouble(dtGenPack.GetValue("Quantity", a), CultureInfo.InvariantCulture))
                    dtPackTopLine.SetValue("Weight", dtPackTopLine.Rows.Count - 1, Convert.ToDouble(dtGenPack.GetValue("Weight", a), CultureInfo.InvariantCulture))
                    dtPackTopLine.SetValue("UgpEntry", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("UgpEntry", a).Trim)
                    dtPackTopLine.SetValue("itmPerUnit", dtPackTopLine.Rows.Count - 1, Convert.ToDouble(dtGenPack.GetValue("itmPerUnit", a), CultureInfo.InvariantCulture))
                    dtPackTopLine.SetValue("DocEntry", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("DocEntry", a).Trim)
                    dtPackTopLine.SetValue("DocNum", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("DocNum", a).Trim)
                    dtPackTopLine.SetValue("LineNum", dtPackTopLine.Rows.Count - 1, dtGenPack.GetValue("LineNum", a).Trim)

                Next
            End If
            ' Grid 14 is emptied before the refill, so it never mixes lines of two containers.
            dtGenPack.Rows.Clear()
            For c = 0 To dtPackTopLine.Rows.Count - 1
                CntnrNumLine = dtPackTopLine.GetValue("CntnrNum", c).Trim
                ' Both sides are trimmed strings. Container# "2" matches the lines whose CntnrNum
                ' is "2".
                If CntnrNumLine = CntnrNumToLoad Then
                    dtGenPack.Rows.Add(1)
                    dtGenPack.SetValue("#", dtGenPack.Rows.Count - 1, dtGenPack.Rows.Count)
                    dtGenPack.SetValue("CntnrNum", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("CntnrNum", c).Trim)
                    dtGenPack.SetValue("ItemCode", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("ItemCode", c).Trim)
                    dtGenPack.SetValue("Descrition", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("Descrition", c).Trim)
                    dtGenPack.SetValue("Quantity", dtGenPack.Rows.Count - 1, Convert.ToDouble(dtPackTopLine.GetValue("Quantity", c), CultureInfo.InvariantCulture))
                    dtGenPack.SetValue("Weight", dtGenPack.Rows.Count - 1, Convert.ToDouble(dtPackTopLine.GetValue("Weight", c), CultureInfo.InvariantCulture))
                    dtGenPack.SetValue("UgpEntry", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("UgpEntry", c).Trim)
                    dtGenPack.SetValue("itmPerUnit", dtGenPack.Rows.Count - 1, Convert.ToDouble(dtPackTopLine.GetValue("itmPerUnit", c), CultureInfo.InvariantCulture))
                    dtGenPack.SetValue("DocEntry", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("DocEntry", c).Trim)
                    dtGenPack.SetValue("DocNum", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("DocNum", c).Trim)
                    dtGenPack.SetValue("LineNum", dtGenPack.Rows.Count - 1, dtPackTopLine.GetValue("LineNum", c).Trim)
                    ' Sums the quantities of the lines loaded. This total is the numerator of the
                    ' ratio below.
                    ItemsQtyTotal = ItemsQtyTotal + Convert.ToDouble(dtPackTopLine.GetValue("Quantity", c), CultureInfo.InvariantCulture)
                End If

            Next

            ' A Nothing type becomes an empty string, and quotes are doubled before the value goes
            ' into ContainerWizard07.
            sqlStr = String.Format(DbRes.GetString("ContainerWizard07"), If(CnTnrType, "").Replace("'", "''"), oCompany.CompanyDB)
            ContainerType = GetScalar(sqlStr, Nothing)
            ' Same rule as pane 3: a capacity of zero or less counts as 1. Example: 150 units in a
            ' capacity of 300 give a ratio of 50.
            If Not ContainerType = Nothing Then
                If Convert.ToDouble(ContainerType, CultureInfo.InvariantCulture) <= 0 Then
                    ContainerType = "1"
                End If
                oForm.DataSources.UserDataSources.Item("TQty").ValueEx = ItemsQtyTotal
                oForm.DataSources.UserDataSources.Item("TQtyRatio").ValueEx = ((ItemsQtyTotal / Convert.ToDouble(ContainerType, CultureInfo.InvariantCulture)) * 100)
            End If

            ' The Finally block unfreezes again and clears the shared reference on every path.
            oForm.Freeze(False)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ReoladUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            oForm.Freeze(False)
            oForm = Nothing

        End Try
    End Function

    '*******************************************************************************************************************
    ' CopyPackageToBase
    '   Purpose: copy the containers and their lines to the container management form and update it
    '   Return:  Bool
    '*******************************************************************************************************************
    Public Function CopyPackageToBase() As Boolean
        ' LineId holds the last CntnrNum written as a header record. -1 means none yet, and the
        ' lines loop uses that value to refuse writing lines without any header.
        Dim LineId As Integer = -1
        Dim dbHead As SAPbouiCOM.DBDataSource
        Dim dbLines As SAPbouiCOM.DBDataSource
        Dim DeliveryForm As SAPbouiCOM.Form
        Dim CntnrSelectedToLoad As SAPbouiCOM.DataTable
        Dim CntnrLineToChk As SAPbouiCOM.DataTable
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oMatrixLines As SAPbouiCOM.Matrix
        Dim dbPack As SAPbouiCOM.DBDataSource
        ' Running totals for the main record: oDbWeight sums Total Weight and cPack counts header
        ' records.
        Dim oDbWeight = 0.0
        Dim cPack = 0
        ' Both forms are fetched before the Try, so the container management form must already be
        ' open, or the error reaches the caller's Catch.
        DeliveryForm = SBO_Application.Forms.Item("VALRABEX_CNTM")
        oForm = SBO_Application.Forms.Item(gForm)
        Try

            dbHead = DeliveryForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OCPK")
            ' Clearing both data sources replaces the form's existing containers and lines with
            ' the wizard's result.
            dbHead.Clear()

            dbLines = DeliveryForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_CPK1")
            dbLines.Clear()

            CntnrSelectedToLoad = oForm.DataSources.DataTables.Item("12")
            CntnrLineToChk = oForm.DataSources.DataTables.Item("DTALL")

            ' For each container row, the first DTALL line with the same number writes one header
            ' record and ends the inner loop. A container with no lines gets no header.
            For si = 0 To CntnrSelectedToLoad.Rows.Count - 1
                For i = 0 To CntnrLineToChk.Rows.Count - 1
                    If CntnrSelectedToLoad.GetValue("Container#", si) = CntnrLineToChk.GetValue("CntnrNum", i) Then
                        ' Because LineId keeps the last number written, two container rows with
                        ' the same Container# produce only one header record.
                        If LineId <> CntnrLineToChk.GetValue("CntnrNum", i) Then
                            dbHead.InsertRecord(dbHead.Size)
                            ' LineId is the new record count, so header records are numbered from
                            ' 1.
                            dbHead.SetValue("LineId", dbHead.Size - 1, dbHead.Size)
                            dbHead.SetValue("U_CntnerNum", dbHead.Size - 1, CntnrSelectedToLoad.GetValue("Container#", si))
                            dbHead.SetValue("U_CntnerTyp", dbHead.Size - 1, CntnrSelectedToLoad.GetValue("Container Type", si))
                            dbHead.SetValue("U_Weight", dbHead.Size - 1, CntnrSelectedToLoad.GetValue("Total Weight", si))
                            dbHead.SetValue("U_WeightUnit", dbHead.Size - 1, CntnrSelectedToLoad.GetValue("Units", si))
                            LineId = CntnrLineToChk.GetValue("CntnrNum", i)
                            ' Example: containers of 1200 and 800 give U_Weight 2000 and U_Carton
                            ' 2 on the main record.
                            oDbWeight = oDbWeight + CntnrSelectedToLoad.GetValue("Total Weight", si)
                            cPack = cPack + 1
                            Exit For
                        End If
                    End If
                Next
            Next
            ' Every DTALL line becomes a line record keyed by its CntnrNum. If no header was
            ' written, the first line returns False before anything is saved; an empty DTALL skips
            ' this loop.
            For i = 0 To CntnrLineToChk.Rows.Count - 1
                If LineId = -1 Then
                    Return False
                End If
                dbLines.InsertRecord(dbLines.Size)
                dbLines.SetValue("LineId", dbLines.Size - 1, dbLines.Size)
                dbLines.SetValue("U_CntnerNum", dbLines.Size - 1, CntnrLineToChk.GetValue("CntnrNum", i))
                dbLines.SetValue("U_ItemCode", dbLines.Size - 1, CntnrLineToChk.GetValue("ItemCode", i))
                dbLines.SetValue("U_Quantity", dbLines.Size - 1, CntnrLineToChk.GetValue("Quantity", i))
                dbLines.SetValue("U_UomEntry", dbLines.Size - 1, CntnrLineToChk.GetValue("UgpEntry", i))
                dbLines.SetValue("U_NumPerMsr", dbLines.Size - 1, CntnrLineToChk.GetValue("itmPerUnit", i))
                dbLines.SetValue("U_BaseEntry", dbLines.Size - 1, CntnrLineToChk.GetValue("DocEntry", i))
                dbLines.SetValue("U_BaseRef", dbLines.Size - 1, CntnrLineToChk.GetValue("DocNum", i))
                dbLines.SetValue("U_BaseLine", dbLines.Size - 1, CntnrLineToChk.GetValue("LineNum", i).ToString.Trim)
            Next
            ' The totals go to row 0 of the main table, stored as strings.
            dbPack = DeliveryForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")
            dbPack.SetValue("U_Weight", 0, oDbWeight.ToString)
            dbPack.SetValue("U_Carton", 0, cPack.ToString)


            ' Switching to update mode and clicking item 1 makes the container management form
            ' save its changes. True is returned after that click, and Finish then moves to pane
            ' 5.
            DeliveryForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            DeliveryForm.Items.Item("1").Click(SAPbouiCOM.BoCellClickType.ct_Regular)

            Return True
        Catch e As Exception
            Call GlobalFunctions.Util_GenErrorLog("CopyPackageToBase", e, Nothing, Nothing, True)
            Return False
        Finally
            oForm.Freeze(False)
            Form = Nothing
            dbHead = Nothing
            dbLines = Nothing
            DeliveryForm = Nothing
            CntnrSelectedToLoad = Nothing
            CntnrLineToChk = Nothing
            oMatrixLines = Nothing
            oMatrix = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Adds the Packing List popup entry with ID CntnrWizPackingList to the wizard form's menu.
    ''' Item 19 on pane 5 activates this ID.
    ''' </summary>
    Private Sub CreatePopUpMenues()
        Dim oForm As SAPbouiCOM.Form
        Dim oCreationPackage As SAPbouiCOM.MenuCreationParams
        Try

            oForm = SBO_Application.Forms.Item(gForm)
            oCreationPackage = SBO_Application.CreateObject(SAPbouiCOM.BoCreatableObjectType.cot_MenuCreationParams)
            With oCreationPackage
                .Type = SAPbouiCOM.BoMenuType.mt_POPUP
                .UniqueID = "CntnrWizPackingList"
                .String = "Packing List"
                .Enabled = True
                .Position = 1
            End With
            Try
                ' Any exception from AddEx is swallowed, so the menu step can never stop LoadData.
                oForm.Menu.AddEx(oCreationPackage)
            Catch ex As Exception
            End Try
            Call Util_ReleaseObject(oCreationPackage)
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("CreatePopUpMenues", ex, Nothing, Nothing, True)
        Finally
            oForm = Nothing
            oCreationPackage = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Opens the packing slip wizard for the container stored in CntrID. It calls that wizard's
    ''' MenuEvent with the incoming menu event first and then its LoadData with the trimmed ID.
    ''' </summary>
    Public Sub ShowConatinerPacking(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef bubbleEvent As Boolean, ByVal menuUid As String)
        Dim ContainerNUm As String
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try

            oForm = SBO_Application.Forms.Item(gForm)
            ' The container ID was stored by LoadData, so that must have run on this form first.
            ContainerNUm = oForm.DataSources.UserDataSources.Item("CntrID").ValueEx
            mFrmContainerPacking = New clsWizardPackingSlip
            ' A fresh instance is created on every call and replaces the previous one in
            ' mFrmContainerPacking.
            mFrmContainerPacking.MenuEvent(pVal, bubbleEvent, pVal.MenuUID)
            mFrmContainerPacking.LoadData(ContainerNUm.Trim)
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ShowPacking", ex, Nothing, Nothing, True)
        Finally

        End Try
    End Sub
#End Region

End Class
