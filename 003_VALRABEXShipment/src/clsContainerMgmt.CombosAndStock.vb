' Supplies the container management form (VALRABEX_CNTM) with combo choices and per-line stock
' figures. The loaders fill valid values from a stored query, from translated labels, or from a
' fixed Sales Order (17) / Purchase Order (22) pair chosen by object type. GetRowStockData runs
' one query per line, writes the results into the DT_Qtyln data table, then reloads and flushes
' the "0_U_G" matrix around the container quantity update. CheclDocEntryAndLine tells whether a
' base document line is already present in a line data source.
Imports SAPbouiCOM
Imports System.Globalization
Imports VALRABEX.Globals
Imports VALRABEX.GlobalFunctions
Imports VALRABEX.GlobalEnumeration


Partial Public Class clsContainerMgmt

#Region "Functions"
    ''' <summary>
    ''' Fills the "24_U_Cb" combo on the open VALRABEX_CNTM form from the ContainerMgmt04 query,
    ''' using its Code as value and Name as description; the pCombo passed in is not filled.
    ''' </summary>
    Public Sub LoadPortOfEntry(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim strSQL As String = ""
        Dim oRs As SAPbobsCOM.Recordset
        Dim oCFLEvento As SAPbouiCOM.IChooseFromListEvent
        Dim cflds As SAPbouiCOM.DataTable
        Dim oCFL As SAPbouiCOM.ChooseFromList
        Dim oComboData As clsComboData
        Dim oForm As SAPbouiCOM.Form
        Dim Combo As SAPbouiCOM.ComboBox
        oComboData = New clsComboData

        Try
            Dim oCombos As SAPbouiCOM.ValidValues = pCombo.ValidValues
            ' The form is looked up by its fixed UID, so the call only works while a VALRABEX_CNTM
            ' form is open; otherwise Item raises and the error is logged.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            Combo = oForm.Items.Item("24_U_Cb").Specific
            strSQL = String.Format(DbRes.GetString("ContainerMgmt04"))

            oRs = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            oRs.DoQuery(strSQL)
            ' An empty result leaves the combo unchanged; existing valid values are not cleared
            ' first, so calling this twice adds the rows again.
            If Not oRs.EoF Then
                oRs.MoveFirst()
                While Not oRs.EoF
                    Combo.ValidValues.Add(oRs.Fields.Item("Code").Value, oRs.Fields.Item("Name").Value)
                    oRs.MoveNext()
                End While
            End If
            oCombos = Nothing
        Catch ex As Exception
            Util_GenErrorLog("LoadShipVia", ex)
        Finally
            oForm = Nothing
            Combo = Nothing
            oRs = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds two fixed actions to the button combo, value "1" and value "2", with their text taken
    ''' from the translation lookup.
    ''' </summary>
    Public Sub LoadEA(ByRef pCombo As SAPbouiCOM.ButtonCombo)

        Try
            Dim oCombos As SAPbouiCOM.ValidValues = pCombo.ValidValues
            oCombos.Add("1", Ftrans("newea"))
            oCombos.Add("2", Ftrans("seeeas"))

            oCombos = Nothing
        Catch ex As Exception
            Util_GenErrorLog("LoadEA", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the document type choices: a null or empty ObjType offers both "17" and "22", while
    ''' "17" or "22" offers only that one. Any other ObjType leaves the existing values untouched.
    ''' </summary>
    Public Sub LoadCP(ByRef pCombo As SAPbouiCOM.ButtonCombo, ByVal ObjType As String)

        Try
            Dim oCombos As SAPbouiCOM.ValidValues = pCombo.ValidValues
            If String.IsNullOrEmpty(ObjType) Then
                ' Removal runs from the last index down to 0 so the indexes still to be removed
                ' don't shift as items go.
                For i As Integer = oCombos.Count - 1 To 0 Step -1
                    oCombos.Remove(i, SAPbouiCOM.BoSearchKey.psk_Index)
                Next
                oCombos.Add("17", "Sales Order")
                oCombos.Add("22", "Purchase Order")
                oCombos = Nothing
            Else
                If ObjType = "17" Then
                    For i As Integer = oCombos.Count - 1 To 0 Step -1
                        oCombos.Remove(i, SAPbouiCOM.BoSearchKey.psk_Index)
                    Next
                    oCombos.Add("17", "Sales Order")
                    oCombos = Nothing
                ElseIf ObjType = "22" Then
                    For i As Integer = oCombos.Count - 1 To 0 Step -1
                        oCombos.Remove(i, SAPbouiCOM.BoSearchKey.psk_Index)
                    Next
                    oCombos.Add("22", "Purchase Order")
                    oCombos = Nothing
                End If

            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadCP", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when no row of the data source has the given base entry and line, and False on
    ''' a match or on any error. An empty data source (Size 0) gives True.
    ''' </summary>
    Private Function CheclDocEntryAndLine(ByVal as_oDBSource As SAPbouiCOM.DBDataSource, _
                                          ByVal as_doc As String, _
                                          ByVal as_line As String) As Boolean
        Try
            Dim ls_tmp As String
            For i = 0 To as_oDBSource.Size - 1
                ' Both columns are trimmed and joined, then compared with doc and line joined the
                ' same way; for example entry "120" and line "3" match when the joined key is
                ' "1203".
                ls_tmp = as_oDBSource.GetValue("U_BaseEntry", i).Trim & _
                          as_oDBSource.GetValue("U_BaseLine", i).Trim
                If ls_tmp = as_doc & as_line Then
                    Return False
                End If
            Next
            Return True
        Catch ex As Exception
            Util_GenErrorLog("CheclDocEntryAndLine", ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Works on the open VALRABEX_CNTM form: the header's U_ObjType picks which stored query is
    ''' used, and each line's U_BaseEntry/U_BaseLine are passed to it as the two format arguments.
    ''' </summary>
    Private Sub GetRowStockData()
        ' Declared outside the Try so that the Finally block can close whichever reader was opened
        ' last if a row fails partway through.
        Dim oReader As Object = Nothing
        Try

            Dim ls_ObjType As String
            Dim ls_factura As String
            Dim c As Integer
            Dim ls_query As String
            Dim cont As Integer
            Dim oform As SAPbouiCOM.Form
            Dim oDBSource_Linea As SAPbouiCOM.DBDataSource
            Dim lDT_Qty As SAPbouiCOM.DataTable
            Dim lMtx_Draft As SAPbouiCOM.Matrix
            Dim oArr As New ArrayList()
            oform = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            ls_ObjType = oform.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim ' tipo de objeto
            oDBSource_Linea = oform.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE") 'ESTABLECE LA TABLA EN LA QUE ESTA LA DATA
            lMtx_Draft = oform.Items.Item("0_U_G").Specific ' ESTABLECER LA MATRIX CORRESPONDIENTE A LA QUE SE ESTA LLENANDO
            ' Loads the matrix before the quantity table is filled so that it shows the current
            ' line data source.
            lMtx_Draft.LoadFromDataSource()


            lDT_Qty = oform.DataSources.DataTables.Item("DT_Qtyln")
            ' After Clear the row count is 0, so Size rows are added and row c of DT_Qtyln lines
            ' up with row c of the line data source; with Size 0 nothing is added.
            lDT_Qty.Rows.Clear()
            If oDBSource_Linea.Size <> lDT_Qty.Rows.Count Then
                lDT_Qty.Rows.Add(oDBSource_Linea.Size)
            End If

            ' A type other than "22" or "17" fills no stock figures but still goes through the
            ' reload, update and flush steps below.
            Select Case ls_ObjType 'Inclusión del tipo de objeto para la captura de datos
                Case "22"
                    For c = 0 To oDBSource_Linea.Size - 1
                        ' Purchase lines with no base entry are skipped and keep empty values in
                        ' DT_Qtyln, while the "17" branch queries every row.
                        If oDBSource_Linea.GetValue("U_BaseEntry", c) <> "" Then
                            ls_query = String.Format(DbRes.GetString("ContainerMgmt17"), oDBSource_Linea.GetValue("U_BaseEntry", c).Trim, oDBSource_Linea.GetValue("U_BaseLine", c).Trim)

                            oReader = GetQuery(ls_query)

                            If oReader.Read = True Then
                                ' Converting with the invariant culture keeps decimals from string
                                ' values independent of the client's regional settings. A database
                                ' null in any column raises, which stops the whole pass and logs
                                ' it.
                                lDT_Qty.SetValue("OrdQty", c, Convert.ToDouble(oReader.Item("OrdQty"), CultureInfo.InvariantCulture))
                                ' For purchase lines, QtyRcvd is filled from the same OrdQty
                                ' column as OrdQty.
                                lDT_Qty.SetValue("QtyRcvd", c, Convert.ToDouble(oReader.Item("OrdQty"), CultureInfo.InvariantCulture))
                                lDT_Qty.SetValue("OnHand", c, Convert.ToDouble(oReader.Item("OnHand"), CultureInfo.InvariantCulture))
                                lDT_Qty.SetValue("Price", c, Convert.ToDouble(oReader.Item("U_Price"), CultureInfo.InvariantCulture))

                                lDT_Qty.SetValue("Weight", c, Convert.ToDouble(oReader.Item("BWeight1"), CultureInfo.InvariantCulture))
                                lDT_Qty.SetValue("Volume", c, Convert.ToDouble(oReader.Item("BVolume"), CultureInfo.InvariantCulture))
                                lDT_Qty.SetValue("TrnsCode", c, oReader.Item("TrnsCode"))
                            End If
                            ' Each reader is closed before the next row opens a new one, so only
                            ' one is open at a time.
                            oReader.Close()
                        End If
                    Next
                    lMtx_Draft.LoadFromDataSource()

                    ' GetPurRowData runs after the matrix has been reloaded with the new
                    ' quantities, and both branches call it.
                    GetPurRowData()
                Case "17"
                    For c = 0 To oDBSource_Linea.Size - 1

                        ls_query = String.Format(DbRes.GetString("ContainerMgmt16"), oDBSource_Linea.GetValue("U_BaseEntry", c).Trim, oDBSource_Linea.GetValue("U_BaseLine", c).Trim)
                        oReader = GetQuery(ls_query)


                        If oReader.Read = True Then
                            lDT_Qty.SetValue("OrdQty", c, Convert.ToDouble(oReader.Item("OrdQty"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("QtyShipp", c, Convert.ToDouble(oReader.Item("ShippedQty"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("OnHand", c, Convert.ToDouble(oReader.Item("OnHand"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("Price", c, Convert.ToDouble(oReader.Item("U_Price"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("Weight", c, Convert.ToDouble(oReader.Item("BWeight1"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("Volume", c, Convert.ToDouble(oReader.Item("BVolume"), CultureInfo.InvariantCulture))
                            lDT_Qty.SetValue("TrnsCode", c, oReader.Item("TrnsCode").ToString.Trim)
                        End If
                        oReader.Close()

                    Next
                    lMtx_Draft.LoadFromDataSource()
                    GetPurRowData()
            End Select

            ' The matrix is reloaded again so that UpdateContainerQty works on what the screen
            ' shows. The flush afterward writes the matrix, including any values typed in by hand,
            ' back into the data source before empty lines are checked.
            lMtx_Draft.LoadFromDataSource()               ' Actualiza data para que se visualice en la escena.
            UpdateContainerQty() ' Actualiza las cantidades según transactional code
            lMtx_Draft.FlushToDataSource()                ' Actualiza el data source con la información que se añadió manualmente
            ValidateEmptyRowLine()
        Catch ex As Exception
            Util_GenErrorLog("GetRowStockData", ex)
        Finally
            ' The reader is late-bound, so IsClosed is resolved at run time; this closes it only
            ' when an exception stopped a row before its own Close.
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then oReader.Close()
                oReader = Nothing
            End If


        End Try
    End Sub
#End Region

End Class
