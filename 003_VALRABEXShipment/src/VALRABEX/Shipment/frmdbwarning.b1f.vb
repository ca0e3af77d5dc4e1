' Shows three database-warning tabs on a SAP Business One form, each with a grid filled by a
' stored query, and a button that closes the form. After the framework creates the form,
' OnInitializeComponent binds the control fields and then calls OnCustomInitialize. That routine
' sets the translated captions, runs the three queries into the form's data tables, and opens on
' the first tab. Failures in each step are logged through Util_GenErrorLog rather than raised.
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework

Namespace VALRABEX.Shipment
<FormAttribute("VALRABEX.Shipment.frmdbwarning", "Setup/frmdbwarning.b1f")>
Friend Class frmdbwarning
    Inherits UserFormBase

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Initialize components. Called by framework after form created.
    ''' </summary>
    Public Overrides Sub OnInitializeComponent()
        ' These item IDs must match the layout file named in the attribute; the folders are Item_2
        ' to Item_4 and the grids are Item_7 to Item_9.
        Me.Button0 = CType(Me.GetItem("Item_0").Specific,SAPbouiCOM.Button)
        Me.Folder0 = CType(Me.GetItem("Item_2").Specific,SAPbouiCOM.Folder)
        Me.Folder1 = CType(Me.GetItem("Item_3").Specific,SAPbouiCOM.Folder)
        Me.Folder2 = CType(Me.GetItem("Item_4").Specific,SAPbouiCOM.Folder)
        Me.StaticText0 = CType(Me.GetItem("Item_6").Specific,SAPbouiCOM.StaticText)
        Me.Grid0 = CType(Me.GetItem("Item_7").Specific,SAPbouiCOM.Grid)
        Me.Grid1 = CType(Me.GetItem("Item_8").Specific,SAPbouiCOM.Grid)
        Me.Grid2 = CType(Me.GetItem("Item_9").Specific,SAPbouiCOM.Grid)
        ' This runs last because Translate and LoadData use the control fields bound above.
        Me.OnCustomInitialize()

    End Sub

    Public Overrides Sub OnInitializeFormEvents()
    End Sub


#Region "Custom Functions"
    Private Sub OnCustomInitialize()
        Translate()
        LoadData()
        ' Clicking Item_2 selects the first folder's tab, whose grid shows DT_duplicate.
        Me.UIAPIRawForm.Items.Item("Item_2").Click(SAPbouiCOM.BoCellClickType.ct_Regular)
    End Sub

    Private Sub Translate()
        Try
            UIAPIRawForm.Title = Ftrans("errorinfo")
            Me.Folder0.Caption = Ftrans("duplicate")
            Me.Folder1.Caption = Ftrans("nulls")
            Me.Folder2.Caption = Ftrans("numbering")
            Me.Button0.Caption = Ftrans("close")
            Me.StaticText0.Caption = Ftrans("errorinfo")
        Catch ex As Exception
            ' If one caption fails, the remaining ones are skipped and keep their layout text.
            Util_GenErrorLog("Translate", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Private Sub LoadData()
        Dim query As String
        Dim dt As SAPbouiCOM.DataTable
        Dim oGrid As SAPbouiCOM.Grid
        Try
            ' With no arguments, String.Format only turns doubled braces into single ones, while a
            ' {0} placeholder in the resource text would throw and be logged.
            query = String.Format(DbRes.GetString("dberrors02"))
            ' The three queries run one after another, so a failure stops the later grids from
            ' being filled.
            dt = Me.UIAPIRawForm.DataSources.DataTables.Item("DT_duplicate")
            dt.ExecuteQuery(query)
            oGrid = CType(Me.UIAPIRawForm.Items.Item("Item_7").Specific, SAPbouiCOM.Grid)
            ' A collapse level of 1 groups the grid's rows by its first column.
            oGrid.CollapseLevel = 1

            query = String.Format(DbRes.GetString("dberrors01"))
            dt = Me.UIAPIRawForm.DataSources.DataTables.Item("DT_nulls")
            dt.ExecuteQuery(query)
            oGrid = CType(Me.UIAPIRawForm.Items.Item("Item_8").Specific, SAPbouiCOM.Grid)
            oGrid.CollapseLevel = 1

            query = String.Format(DbRes.GetString("dberrors03"))
            dt = Me.UIAPIRawForm.DataSources.DataTables.Item("DT_num")
            dt.ExecuteQuery(query)
            oGrid = CType(Me.UIAPIRawForm.Items.Item("Item_9").Specific, SAPbouiCOM.Grid)
            oGrid.CollapseLevel = 1


        Catch ex As Exception
            Util_GenErrorLog("LoadData", ex, Nothing, Nothing, True)
        Finally
            ' The references to the UI API objects are cleared whether the queries succeed or
            ' fail.
            dt = Nothing
            oGrid = Nothing
        End Try
    End Sub

#End Region

#Region "Control Variables"
    Private WithEvents Folder0 As SAPbouiCOM.Folder
    Private WithEvents Folder1 As SAPbouiCOM.Folder
    Private WithEvents Folder2 As SAPbouiCOM.Folder
    Private WithEvents StaticText0 As SAPbouiCOM.StaticText
    Private WithEvents Grid0 As SAPbouiCOM.Grid
    Private WithEvents Grid1 As SAPbouiCOM.Grid
    Private WithEvents Grid2 As SAPbouiCOM.Grid
    Private WithEvents Button0 As SAPbouiCOM.Button

    ''' <summary>
    ''' Handling ClickAfter closes the form only after the click has completed.
    ''' </summary>
    Private Sub Button0_ClickAfter(sboObject As Object, pVal As SAPbouiCOM.SBOItemEventArg) Handles Button0.ClickAfter
        Try
            Me.UIAPIRawForm.Close()
        Catch ex As Exception
            Util_GenErrorLog("Button0_ClickAfter", ex, Nothing, Nothing, True)
        End Try
    End Sub
#End Region
End Class
End Namespace
