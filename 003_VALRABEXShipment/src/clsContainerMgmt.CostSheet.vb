' Spreads landed-cost charges over the item lines of the container management form, writes a
' changed shipping type back to purchase or sales order lines through the DI API, and loads, shows
' or locks user-defined columns on the item matrix. CalculateLandedCost reads the charge matrix
' "1_U_G", picks a spreading basis for each charge and passes a per-unit rate to SetLandedCost,
' which writes into the item matrix "0_U_G". The UDF routines share the form's "BaseVal" and
' "CurrIndex" user data sources. BaseVal holds the base document's object type (22 purchase order,
' 17 sales order), and CurrIndex is the index of the first user-defined column. Every method looks
' the form up by its unique ID, so the form must be open when they run.
Imports VALRABEX.File
Imports VALRABEX.Global
Imports System.Globalization
Imports VALRABEX.Globals
Imports VALRABEX.Utility
Partial Public Class clsContainerMgmt

#Region "Variables"
#End Region

#Region "Cost Sheet"
    ''' <summary>
    ''' Works on the form named by gForm and reads item lines from "0_U_G" and charge lines from
    ''' "1_U_G".
    ''' </summary>
    Public Sub CalculateLandedCost()
        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(gForm)
        Dim ActCost As Double
        Dim ExpCost As Double
        Dim oDBDataSource As SAPbouiCOM.DBDataSource
        oDBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_OIPF")
        oMatrix = oForm.Items.Item("0_U_G").Specific
        Dim oMatrix1 As SAPbouiCOM.Matrix = oForm.Items.Item("1_U_G").Specific
        Try
            Dim chargecode As String
            ' Zeroes LCCost and ProjCost on every visible item row first, so each run starts from
            ' zero in those columns before SetLandedCost fills them.
            For j As Integer = 1 To oMatrix.VisualRowCount
                oMatrix.Columns.Item("LCCost").Cells.Item(j).Specific.Value = "0.00"
                oMatrix.Columns.Item("ProjCost").Cells.Item(j).Specific.Value = "0.00"
            Next
            ' Only charge rows whose amount in C_0_3 is greater than zero are spread, and any
            ' other row keeps its existing C_0_4 value.
            For i As Integer = 1 To oMatrix1.RowCount
                If (Convert.ToDouble(oMatrix1.Columns.Item("C_0_3").Cells.Item(i).Specific.Value, CultureInfo.InvariantCulture) > 0) Then
                    Dim totCost As String = oMatrix1.Columns.Item("C_0_3").Cells.Item(i).Specific.Value
                    chargecode = oMatrix1.Columns.Item("C_0_2").Cells.Item(i).Specific.Value
                    Dim TotalCost As Double = 0.0
                    Dim costper As Double = 0.0
                    If (String.IsNullOrEmpty(totCost)) Then
                        totCost = "0.00"

                    End If
                    ' The charge code picks the divisor. F, C and V use the sum of TotalLC, Q the
                    ' sum of C_0_7, W the sum of C_0_32, and A the count of visible item rows. For
                    ' example, a charge of 300 over TotalLC values 1000 and 2000 gives costper
                    ' 0.1, and under A with three rows it gives 100. An unlisted code leaves
                    ' costper at 0.
                    Select Case chargecode
                        Case "F"
                            For currIdx As Integer = 1 To oMatrix.VisualRowCount
                                TotalCost = TotalCost + Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(currIdx).Specific.Value, CultureInfo.InvariantCulture)
                            Next
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / TotalCost
                            ' SetLandedCost receives the rate together with the code, so it can
                            ' apply the rate to the matching column per row.
                            Call SetLandedCost(costper, "F")
                        Case "C"
                            For currIdx As Integer = 1 To oMatrix.VisualRowCount
                                TotalCost = TotalCost + Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(currIdx).Specific.Value, CultureInfo.InvariantCulture)
                            Next
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / TotalCost
                            Call SetLandedCost(costper, "C")
                        Case "Q"
                            For currIdx As Integer = 1 To oMatrix.VisualRowCount
                                TotalCost = TotalCost + Convert.ToDouble(oMatrix.Columns.Item("C_0_7").Cells.Item(currIdx).Specific.Value, CultureInfo.InvariantCulture)
                            Next
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / TotalCost
                            Call SetLandedCost(costper, "Q")
                        Case "W"
                            For currIdx As Integer = 1 To oMatrix.VisualRowCount
                                TotalCost = TotalCost + Convert.ToDouble(oMatrix.Columns.Item("C_0_32").Cells.Item(currIdx).Specific.Value, CultureInfo.InvariantCulture)
                            Next
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / TotalCost
                            Call SetLandedCost(costper, "W")
                        Case "V"
                            For currIdx As Integer = 1 To oMatrix.VisualRowCount
                                TotalCost = TotalCost + Convert.ToDouble(oMatrix.Columns.Item("TotalLC").Cells.Item(currIdx).Specific.Value, CultureInfo.InvariantCulture)
                            Next
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / TotalCost
                            Call SetLandedCost(costper, "V")
                        Case "A"
                            ' Code A ignores line values and splits the charge evenly across the
                            ' visible rows.
                            costper = Convert.ToDouble(totCost, CultureInfo.InvariantCulture) / oMatrix.VisualRowCount
                            Call SetLandedCost(costper, "A")
                        Case Else
                    End Select
                    ' The rate is written back to the charge row in invariant format, so 0.1
                    ' becomes "0.1" whatever the user's locale is.
                    oMatrix1.Columns.Item("C_0_4").Cells.Item(i).Specific.Value = costper.ToString(CultureInfo.InvariantCulture)
                End If
            Next
        Catch ex As Exception
            ' An exception is logged and ends the loop, so charge rows after the failing one are
            ' not processed in this run.
            Call GlobalFunctions.Util_GenErrorLog("CalculateLandedCost", ex, Nothing, Nothing, True)
        Finally
            ' The form's freeze is released whether the loop finished or stopped on an error.
            oForm.Freeze(False)
            ActCost = Nothing
            ExpCost = Nothing
            oDBDataSource = Nothing

        End Try
    End Sub

    ''' <summary>
    ''' Loads the purchase order by DocEntry, sets the shipping method on the matching line, saves
    ''' the order and reports the outcome on the status bar. ShipName and Rowno are used only in the
    ''' success message.
    ''' </summary>
    Public Sub updatePOLines(DocEntry As String, LineNo As String, ShipType As String, ShipName As String, Rowno As String)
        Dim oPO As SAPbobsCOM.Documents
        Dim oCntmForm As SAPbouiCOM.Form
        Dim iRes As Integer
        Dim sErrDesc As String
        Try
            oPO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oPurchaseOrders)
            oCntmForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            If (oPO.GetByKey(Convert.ToInt32(DocEntry))) Then
                ' The check reads the Lines collection at its position after GetByKey. A LineNo
                ' that differs leaves the line unchanged, though Update still runs.
                If oPO.Lines.LineNum = Convert.ToInt32(LineNo) Then
                    oPO.Lines.ShippingMethod = Convert.ToInt32(ShipType)
                End If
                iRes = oPO.Update()
                ' A nonzero result from Update means the DI API rejected the save, and its last
                ' error description is shown as a long error message.
                If iRes <> 0 Then
                    sErrDesc = GlobalCompany.oCompany.GetLastErrorDescription
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment" & " - " & sErrDesc, SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Else
                    Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment" & " - " & "Purchase Order Shipping Type Changed to " & ShipName & " at row no" & " - " & Rowno, SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                End If
            End If
        Catch ex As Exception

        Finally
            oPO = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same flow as updatePOLines but loads a sales order.
    ''' </summary>
    Public Sub UpdateSOLines(DocEntry As String, LineNo As String, ShipType As String, ShipName As String, Rowno As String)
        Dim oPO As SAPbobsCOM.Documents
        Dim oCntmForm As SAPbouiCOM.Form
        Dim iRes As Integer
        Dim sErrDesc As String
        Try
            oPO = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oOrders)
            oCntmForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            If (oPO.GetByKey(Convert.ToInt32(DocEntry))) Then
                If oPO.Lines.LineNum = Convert.ToInt32(LineNo) Then
                    oPO.Lines.ShippingMethod = Convert.ToInt32(ShipType)
                End If
                iRes = oPO.Update()
                If iRes <> 0 Then
                    sErrDesc = GlobalCompany.oCompany.GetLastErrorDescription
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment" & " - " & sErrDesc, SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                Else
                    ' The message takes the "from" part from the form's BaseVal data source.
                    Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment" & " - " & "Sales Order Shipping Type Changed From " & oCntmForm.DataSources.UserDataSources.Item("BaseVal").Value & " to " & ShipName & " at row no" & " - " & Rowno, SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                End If
            End If
        Catch ex As Exception

        Finally
            oPO = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds user-defined fields from the base document's line table to the item matrix. POR1 is
    ''' used when BaseVal is 22 (purchase order), and RDR1 is used for any other value.
    ''' </summary>
    Public Sub loadUDFS(ByVal Status As String)
        Dim oGetData As New clsGetData
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            Dim mtxItem As SAPbouiCOM.Matrix = oForm.Items.Item("0_U_G").Specific
            ' The form stays frozen while columns are added and resized, and the Finally block
            ' unfreezes it even after an error.
            oForm.Freeze(True)
            If oForm.DataSources.UserDataSources.Item("BaseVal").Value = "22" Then
                Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Loading Userdefined field from Marrketing document ", SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                Call GetCustomerAddedUDFsCostSheet(oForm, "POR1", "0_U_G", "")
            Else
                Call SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Loading Userdefined field from Marrketing document ", SAPbouiCOM.BoMessageTime.bmt_Long, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                Call GetCustomerAddedUDFsCostSheet(oForm, "RDR1", "0_U_G", "")
            End If

            ' Resizing after the columns are added fits the new UDF columns to their content.
            mtxItem.AutoResizeColumns()
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("loadUDFS", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            oGetData = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Makes the UDF columns visible, but only when the base document is a sales order (BaseVal
    ''' 17).
    ''' </summary>
    Public Sub ShowUDF()
        Dim mtx As SAPbouiCOM.Matrix
        Dim frm As SAPbouiCOM.Form = Nothing
        Try
            frm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            frm.Freeze(True)
            mtx = frm.Items.Item("0_U_G").Specific
            If frm.DataSources.UserDataSources.Item("BaseVal").Value = "17" Then
                ' Columns are indexed from zero, and CurrIndex is converted from its string value.
                ' For example, a CurrIndex of 12 on a 15-column matrix shows columns 12, 13 and
                ' 14.
                For index2 As Integer = frm.DataSources.UserDataSources.Item("CurrIndex").Value To mtx.Columns.Count - 1
                    mtx.Columns.Item(index2).Visible = True
                Next
            End If
            ' The form setting is activated for the matrix whatever the BaseVal is.
            GlobalFunctions.Util_ActivateFormSetting("VALRABEX_CNTM", "0_U_G")
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ShowUDF", ex, Nothing, Nothing, True)
        Finally
            frm.Freeze(False)
        End Try
    End Sub
    ''' <summary>
    ''' Makes every column from CurrIndex to the last one read-only for any BaseVal, using the same
    ''' range as ShowUDF.
    ''' </summary>
    Public Sub SetDisableUDF()
        Dim mtx As SAPbouiCOM.Matrix
        Dim frm As SAPbouiCOM.Form = Nothing
        Try
            frm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            frm.Freeze(True)
            mtx = frm.Items.Item("0_U_G").Specific
            For index2 As Integer = frm.DataSources.UserDataSources.Item("CurrIndex").Value To mtx.Columns.Count - 1
                mtx.Columns.Item(index2).Editable = False
            Next
        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SetDisableUDF", ex, Nothing, Nothing, True)
        Finally
            frm.Freeze(False)
        End Try
    End Sub

#End Region
End Class
