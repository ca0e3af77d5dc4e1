' LoadData fills the three grids on the container slip form for one container code, reading header
' values from the open main container form. Rows from the Container02 query go into DT_1 and
' matrix "4". Rows from the Container03 query go into DT_4 and matrix "9", with each item name
' looked up by its own query. DT_3 and matrix "15" then get the DT_4 rows whose container number
' matches the first one read into DT_1. The method shares the oForm and Matrix0 fields with the
' rest of the class, and it ends by activating menu "1300".
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports System.Globalization
Imports VALRABEX.Globals

Partial Public Class clsContainer

    Sub LoadData(ByVal pConatinerCode As String, ByVal pObjectType As String)
        Dim mItemCode As String
        Dim sAuthPQ As String = ""
        Dim sSql, sSQL1 As String
        Dim DT_1, DT_3, DT_4 As SAPbouiCOM.DataTable
        Dim oFormMain As SAPbouiCOM.Form
        Dim oRS As Object = Nothing
        Dim objRecordSet As SAPbobsCOM.Recordset = Nothing
        Try
            ' Both forms must already be open. If either is missing, Forms.Item throws, the outer
            ' Catch logs the error and no grid is loaded.
            oFormMain = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")

            ' Freezing stops the form redrawing while rows are added. The Finally block unfreezes
            ' it on every path.
            oForm.Freeze(True)
            objRecordSet = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            Matrix0 = oForm.Items.Item("4").Specific
            Matrix0.Clear()
            DT_1 = oForm.DataSources.DataTables.Item("DT_1")
            DT_3 = oForm.DataSources.DataTables.Item("DT_3")
            DT_4 = oForm.DataSources.DataTables.Item("DT_4")
            ' Doubling single quotes lets the code sit inside an SQL string literal. The company
            ' database name is passed as the second format argument.
            sSql = String.Format(GlobalObjects.DbRes.GetString("Container02"), pConatinerCode.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
            oRS = GlobalFunctions.GetQuery(sSql)
            DT_1.Rows.Clear()
            If oRS.HasRows = True Then
                While oRS.Read = True
                    DT_1.Rows.Add(1)
                    ' sAuthPQ keeps only the first container number returned, and that value later
                    ' filters DT_3. If the query returns no rows, it stays empty and DT_3 gets no
                    ' rows.
                    If sAuthPQ = "" Then sAuthPQ = oRS.Item("CntnerNum").ToString
                    ' This gives a 1-based row number. After the first Rows.Add, Rows.Count is 1,
                    ' so row index 0 shows 1.
                    DT_1.SetValue("#", DT_1.Rows.Count - 1, DT_1.Rows.Count)
                    DT_1.SetValue("CntnrNum", DT_1.Rows.Count - 1, oRS.Item("CntnerNum").ToString)
                    DT_1.SetValue("CntnerTyp", DT_1.Rows.Count - 1, oRS.Item("CntnerTyp").ToString)
                    DT_1.SetValue("Weight", DT_1.Rows.Count - 1, oRS.Item("Weight").ToString)
                    DT_1.SetValue("WeightUnit", DT_1.Rows.Count - 1, oRS.Item("WeightUnit").ToString)
                    DT_1.SetValue("ProdGroup1", DT_1.Rows.Count - 1, oRS.Item("PGroup").ToString)
                    ' The invariant culture makes "2.5" parse as 2.5 whatever the client locale
                    ' is. A value that fails to parse throws to the outer Catch, which stops the
                    ' rest of the load.
                    DT_1.SetValue("Quantity1", DT_1.Rows.Count - 1, Convert.ToDouble(oRS.Item("Quantity").ToString, CultureInfo.InvariantCulture))
                    DT_1.SetValue("ProdGroup2", DT_1.Rows.Count - 1, oRS.Item("PGroup2").ToString)
                    DT_1.SetValue("Quantity2", DT_1.Rows.Count - 1, Convert.ToDouble(oRS.Item("Quantity2").ToString, CultureInfo.InvariantCulture))
                    Try
                        ' An empty delivery date falls back to the company's current date. Errors
                        ' here are swallowed so the row still gets its remaining columns.
                        If oRS.Item("DelvDate").ToString = "" Or IsNothing(oRS.Item("DelvDate")) Then
                            DT_1.SetValue("DelvDate", DT_1.Rows.Count - 1, GlobalCompany.oCompany.GetCompanyDate())
                        Else
                            DT_1.SetValue("DelvDate", DT_1.Rows.Count - 1, oRS.Item("DelvDate"))
                        End If
                    Catch ex As Exception

                    End Try

                    Try
                        ' Ship and warehouse dates come from the first row of the main form's
                        ' header data source, so every DT_1 row gets the same values. Failures are
                        ' ignored.
                        DT_1.SetValue("ShipDate", DT_1.Rows.Count - 1, oFormMain.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ASD", 0).ToString.Trim)
                    Catch ex As Exception

                    End Try

                    Try
                        DT_1.SetValue("WhsDate", DT_1.Rows.Count - 1, oFormMain.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ADW", 0).ToString.Trim)
                    Catch ex As Exception

                    End Try

                    DT_1.SetValue("Status", DT_1.Rows.Count - 1, oRS.Item("Status").ToString)
                End While
            End If
            ' The reader is closed before oRS is reassigned to the next query.
            oRS.Close()
            Matrix0.LoadFromDataSource()

            ' Passes the container code and the object type trimmed from the main form's header.
            LoadContainerInventory(pConatinerCode, oFormMain.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim)

            Matrix0 = oForm.Items.Item("9").Specific
            sSql = String.Format(GlobalObjects.DbRes.GetString("Container03"), pConatinerCode.Replace("'", "''"))
            oRS = GlobalFunctions.GetQuery(sSql)
            DT_4.Rows.Clear()
            If oRS.HasRows = True Then
                While oRS.Read = True
                    mItemCode = ""
                    ' This runs one lookup query per container row. mItemCode is reset first, so
                    ' an item with no match gets an empty name instead of the previous row's name.
                    objRecordSet.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Container05"), oRS.Item("ItemCode").ToString.Replace("'", "''")))
                    If objRecordSet.EoF = False Then
                        objRecordSet.MoveFirst()
                        mItemCode = objRecordSet.Fields.Item("ItemName").Value.ToString
                    End If
                    DT_4.Rows.Add(1)
                    DT_4.SetValue("CntnrNum", DT_4.Rows.Count - 1, oRS.Item("CntnerNum").ToString)
                    DT_4.SetValue("ItemCode", DT_4.Rows.Count - 1, oRS.Item("ItemCode").ToString)
                    DT_4.SetValue("ItemName", DT_4.Rows.Count - 1, mItemCode)
                    DT_4.SetValue("Quantity", DT_4.Rows.Count - 1, oRS.Item("Quantity").ToString)
                    DT_4.SetValue("UgpEntry", DT_4.Rows.Count - 1, oRS.Item("UgpEntry").ToString)
                    DT_4.SetValue("itmPerUnit", DT_4.Rows.Count - 1, oRS.Item("itmPerUnit").ToString)
                    DT_4.SetValue("DocEntry", DT_4.Rows.Count - 1, oRS.Item("DocEntry").ToString)
                    DT_4.SetValue("DocNum", DT_4.Rows.Count - 1, oRS.Item("DocNum").ToString)
                    DT_4.SetValue("LineNum", DT_4.Rows.Count - 1, oRS.Item("LineNum").ToString)
                End While
            End If
            oRS.Close()
            Matrix0.LoadFromDataSource()

            ' Matrix0 is reused for the third grid. DT_3 is built only from DT_4 in memory, with
            ' no further query.
            Matrix0 = oForm.Items.Item("15").Specific
            DT_3.Rows.Clear()
            For i As Integer = 0 To (DT_4.Rows.Count - 1)
                sSQL1 = DT_4.GetValue("CntnrNum", i).Trim
                ' For example, if the first DT_1 row was container "C1" and DT_4 holds rows for
                ' "C1" and "C2", only the "C1" rows are copied. The empty check keeps blank
                ' container numbers from matching an empty sAuthPQ.
                If sSQL1 = sAuthPQ AndAlso Not String.IsNullOrEmpty(sSQL1) Then
                    DT_3.Rows.Add(1)
                    DT_3.SetValue("CntnrNum", DT_3.Rows.Count - 1, DT_4.GetValue("CntnrNum", i).Trim)
                    DT_3.SetValue("ItemCode", DT_3.Rows.Count - 1, DT_4.GetValue("ItemCode", i).Trim)
                    DT_3.SetValue("ItemName", DT_3.Rows.Count - 1, DT_4.GetValue("ItemName", i))
                    DT_3.SetValue("Quantity", DT_3.Rows.Count - 1, DT_4.GetValue("Quantity", i))
                    DT_3.SetValue("Quantity", DT_3.Rows.Count - 1, DT_4.GetValue("Quantity", i))
                    DT_3.SetValue("Weight", DT_3.Rows.Count - 1, DT_4.GetValue("Weight", i).Trim)
                    DT_3.SetValue("UgpEntry", DT_3.Rows.Count - 1, DT_4.GetValue("UgpEntry", i).Trim)
                    DT_3.SetValue("itmPerUnit", DT_3.Rows.Count - 1, DT_4.GetValue("itmPerUnit", i))
                    DT_3.SetValue("DocEntry", DT_3.Rows.Count - 1, DT_4.GetValue("DocEntry", i).Trim)
                    DT_3.SetValue("DocNum", DT_3.Rows.Count - 1, DT_4.GetValue("DocNum", i).Trim)
                    DT_3.SetValue("LineNum", DT_3.Rows.Count - 1, DT_4.GetValue("LineNum", i).Trim)

                End If
            Next
            Matrix0.LoadFromDataSource()
            Try
                ' The menu is enabled first if it is disabled, then activated. Any error is
                ' ignored so the grids already loaded stay as they are.
                If SAPbouiCOM.Framework.Application.SBO_Application.Menus.Item("1300").Enabled = False Then
                    SAPbouiCOM.Framework.Application.SBO_Application.Menus.Item("1300").Enabled = True
                    SAPbouiCOM.Framework.Application.SBO_Application.ActivateMenuItem("1300")
                Else
                    SAPbouiCOM.Framework.Application.SBO_Application.ActivateMenuItem("1300")
                End If
            Catch ex As Exception

            End Try

        Catch ex As Exception
            ' The error is logged under this method's name, and the Finally block still runs.
            GlobalFunctions.Util_GenErrorLog("LoadData", ex, Nothing, Nothing, True)
        Finally
            oForm.Freeze(False)
            ' oRS may already be closed by the normal path, so IsClosed is checked before closing
            ' it again.
            If Not IsNothing(oRS) Then
                If Not oRS.IsClosed Then oRS.Close()
                oRS = Nothing
            End If
            ' Releases the COM recordset used for the item name lookups.
            GlobalFunctions.Util_ReleaseObject(objRecordSet)
            oFormMain = Nothing
        End Try

    End Sub

End Class
