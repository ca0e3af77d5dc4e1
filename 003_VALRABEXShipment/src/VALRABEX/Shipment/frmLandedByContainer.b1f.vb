' Shows the landed-cost lines of one shipment container in a grid and saves the user's changes to
' a user table. LoadData fills the form's DT_DATA table from a query resource and sets up Grid0's
' columns. UpdateLandedCost later reads the edited values back from DT_DATA. When Button0 (item
' "1") is pressed in update mode, UpdateLandedCost updates the matching VALRABEX_LANDEDBYCNTM
' records. If it reports failure, the press is cancelled so the form stays open.
Imports SAPbouiCOM.Framework
Imports VALRABEX.Globals

Namespace VALRABEX.Shipment
<FormAttribute("VALRABEX.Shipment.frmLandedByContainer", "Forms/frmLandedByContainer.b1f")> _
Friend Class frmLandedByContainer
	Inherits UserFormBase

#Region "Components"

	Public Sub LoadData(ByVal pShipNum As Integer, ByVal pCntmNum As Integer)
		
		Dim sQuery As String = String.Empty
		Dim oDt As SAPbouiCOM.DataTable
		Dim oGridCol As SAPbouiCOM.ComboBoxColumn

		Try

			oDt = Me.UIAPIRawForm.DataSources.DataTables.Item("DT_DATA")
			' The query text comes from the LandedByContainer01 resource, with its placeholders
			' filled in order: shipment number, container number, then the company database name.
			sQuery = String.Format(GlobalObjects.DbRes.GetString("LandedByContainer01"), pShipNum, pCntmNum, GlobalCompany.oCompany.CompanyDB)
			oDt.ExecuteQuery(sQuery)
			
			With Me.Grid0.Columns	
				' The key columns are hidden rather than dropped because UpdateLandedCost still
				' reads "code" from each row to find its record.
				.Item("shipcode").Visible = False
				.Item("cntmcode").Visible = False
				.Item("code").Visible = False
				.Item("landedcost").Editable = False
				.Item("landedname").Editable = False
				.Item("factor").Editable = False
				' The type, customs and cost columns stay editable, and their values are what
				' UpdateLandedCost writes back.
				.Item("type").Type = SAPbouiCOM.BoGridColumnType.gct_ComboBox
				.Item("customs").Type = SAPbouiCOM.BoGridColumnType.gct_CheckBox
				
				'Combobox setting
				oGridCol = CType(.Item("type"), SAPbouiCOM.ComboBoxColumn)
				With oGridCol
					.DisplayType = SAPbouiCOM.BoComboDisplayType.cdt_Description
					' The grid shows only the descriptions. The one-letter code is what gets
					' stored in U_OhType on save.
					.ValidValues.Add("F", "Cash Value Before Customs")
					.ValidValues.Add("C", "Cash Value After Customs")
					.ValidValues.Add("Q", "Quantity")
					.ValidValues.Add("W", "Weight")
					.ValidValues.Add("V", "Volume")
					.ValidValues.Add("A", "Equal")
				End With
			End With
			
			Me.Grid0.AutoResizeColumns()
			
		Catch ex As Exception
			Call Util_GenErrorLog("LoadData", ex, Nothing, Nothing, True)
		End Try

	End Sub

	Private WithEvents Grid0 As SAPbouiCOM.Grid
    Private WithEvents Button0 As SAPbouiCOM.Button
#End Region

#Region "Initialization"
    Private WithEvents Button1 As SAPbouiCOM.Button

	Public Overrides Sub OnInitializeComponent()
		Me.Grid0 = CType(Me.GetItem("Item_0").Specific, SAPbouiCOM.Grid)
		Me.Button0 = CType(Me.GetItem("1").Specific, SAPbouiCOM.Button)
		Me.Button1 = CType(Me.GetItem("2").Specific, SAPbouiCOM.Button)
		Me.OnCustomInitialize()

	End Sub

	Public Overrides Sub OnInitializeFormEvents()

	End Sub

	Private Sub OnCustomInitialize()

	End Sub

#End Region

    Private Sub Button0_PressedBefore(ByVal sboObject As System.Object, ByVal pVal As SAPbouiCOM.SBOItemEventArg, ByRef BubbleEvent As Boolean) Handles Button0.PressedBefore
        ' In any other form mode, the press goes ahead without saving anything.
        If Me.UIAPIRawForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then
			
            If Not Me.UpdateLandedCost Then
                BubbleEvent = False
                Exit Sub
            End If
			
        End If
    End Sub

    Private Function UpdateLandedCost() As Boolean
        
        
        Dim oDT As SAPbouiCOM.DataTable = Nothing
        Dim oUserTable As SAPbobsCOM.UserTable = Nothing
        
        Try

            oDT = Me.UIAPIRawForm.DataSources.DataTables.Item("DT_DATA")
            oUserTable = GlobalCompany.oCompany.UserTables.Item("VALRABEX_LANDEDBYCNTM")

            For i As Integer = 0 To oDT.Rows.Count - 1

                ' Rows whose code matches no record are skipped without any message.
                If oUserTable.GetByKey(CStr(oDT.GetValue("code", i))) = True Then

                    oUserTable.UserFields.Fields.Item("U_OhType").Value = oDT.GetValue("type", i)
                    oUserTable.UserFields.Fields.Item("U_CostSum").Value = oDT.GetValue("cost", i)
                    oUserTable.UserFields.Fields.Item("U_InCustCalc").Value = oDT.GetValue("customs", i)

                    ' The loop stops at the first failed update, and records updated before it are
                    ' not undone here.
                    If oUserTable.Update() <> 0 Then
                        SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Apparel and Footwear - " & GlobalCompany.oCompany.GetLastErrorDescription(), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                        Return False
                    End If

                End If

            Next

        Catch ex As Exception
            Call Util_GenErrorLog("UpdateLandedCost", ex, Nothing, Nothing, True)
        Finally
            ' This runs on every exit path, including the early Return False.
            Call Util_ReleaseObject(oUserTable)
        End Try

        Return True

    End Function

End Class
End Namespace
