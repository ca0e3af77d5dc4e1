Partial Public Class clsContainer

#Region "Control Local"
    ''' <summary>
    ''' Returns a line from container CntnrNum to the document list in DT_2, then removes that line
    ''' from the container lists in DT_4 and DT_3. A line is matched on ItemCode, DocEntry and
    ''' LineNum. The Quantity, Weight and ItemPerUnit strings are stored as given.
    ''' </summary>
    Public Function SubstractUpdatePackage(ByVal ItemCode As String, ByVal Quantity As String, ByVal Weight As String, ByVal UomCode As String, ByVal CntnrNum As String, ByVal ItemPerUnit As String, ByVal BaseRowDelete As Boolean, ByVal BaseRow As Integer, ByVal DocEntry As String, ByVal DocNum As String, ByVal LineNum As String) As Object
        Dim found As Boolean = False
        Dim Matrix41 As SAPbouiCOM.Matrix
        Dim Matrix101 As SAPbouiCOM.Matrix
        Dim odtProd As SAPbouiCOM.DataTable
        Dim odtProd102 As SAPbouiCOM.DataTable
        Dim odtProd103 As SAPbouiCOM.DataTable
        Dim NewQuant As Double
        Dim ItemCodeToCompare As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)

            odtProd = oForm.DataSources.DataTables.Item("DT_2")
            odtProd102 = oForm.DataSources.DataTables.Item("DT_3")
            odtProd103 = oForm.DataSources.DataTables.Item("DT_4")
            Matrix41 = oForm.Items.Item("9").Specific
            Matrix101 = oForm.Items.Item("15").Specific

            For i As Integer = 0 To odtProd.Rows.Count - 1
                ItemCodeToCompare = odtProd.GetValue("ItemCode", i).Trim
                If ItemCodeToCompare = ItemCode AndAlso DocEntry = odtProd.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd.GetValue("LineNum", i).Trim Then
                    ' Every matching row gets the increment, because the loop does not stop at the
                    ' first hit. For example, an existing 5 plus Quantity "3" gives 8.
                    NewQuant = Convert.ToDouble(odtProd.GetValue("Quantity", i)) + Quantity
                    odtProd.SetValue("Quantity", i, NewQuant.ToString)
                    found = True
                End If
            Next

            Dim ObjType As String = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim

            If found = False Then
                ' A blank last row is reused instead of adding another row. The new row is always
                ' the last one.
                If String.IsNullOrEmpty(odtProd.GetValue("ItemCode", odtProd.Rows.Count - 1)) Then
                Else
                    odtProd.Rows.Add(1)
                End If
                ' Gives a 1-based row number, so the fourth row gets 4.
                odtProd.SetValue("#", odtProd.Rows.Count - 1, odtProd.Rows.Count)
                odtProd.SetValue("ItemCode", odtProd.Rows.Count - 1, ItemCode)
                ' Single quotes are doubled before the item code is put into the query text.
                odtProd.SetValue("ItemName", odtProd.Rows.Count - 1, CStr(GlobalFunctions.GetScalar(String.Format(GlobalObjects.DbRes.GetString("Container05"), SqlLiteral(ItemCode)), Nothing)))
                odtProd.SetValue("Quantity", odtProd.Rows.Count - 1, Quantity.ToString)
                odtProd.SetValue("Weight", odtProd.Rows.Count - 1, Weight.ToString)
                odtProd.SetValue("UgpEntry", odtProd.Rows.Count - 1, UomCode)
                odtProd.SetValue("itmPerUnit", odtProd.Rows.Count - 1, ItemPerUnit.ToString)
                odtProd.SetValue("DocEntry", odtProd.Rows.Count - 1, DocEntry)
                odtProd.SetValue("DocNum", odtProd.Rows.Count - 1, DocNum)
                odtProd.SetValue("LineNum", odtProd.Rows.Count - 1, LineNum)
                ' The TrnsCode query depends on the U_ObjType of the open VALRABEX_CNTM form. Any
                ' value other than "22" uses Container23.
                If ObjType = "22" Then
                    odtProd.SetValue("TrnsCode", odtProd.Rows.Count - 1, GlobalFunctions.GetScalar(String.Format(GlobalObjects.DbRes.GetString("Container22"), SqlNumber(DocEntry), SqlNumber(LineNum)), Nothing))
                Else
                    odtProd.SetValue("TrnsCode", odtProd.Rows.Count - 1, GlobalFunctions.GetScalar(String.Format(GlobalObjects.DbRes.GetString("Container23"), SqlNumber(DocEntry), SqlNumber(LineNum)), Nothing))
                End If
            End If

            ' Walks backwards so that removing a row does not shift rows not yet visited.
            For i As Integer = odtProd103.Rows.Count - 1 To 0 Step -1
                If CntnrNum = odtProd103.GetValue("CntnrNum", i).Trim AndAlso ItemCode = odtProd103.GetValue("ItemCode", i).Trim AndAlso DocEntry = odtProd103.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd103.GetValue("LineNum", i).Trim Then
                    odtProd103.Rows.Remove(i)
                End If
            Next
            ' Flushes matrix 15 before the DT_3 rows are removed. LoadFromDataSource then redraws
            ' it from the trimmed table.
            Matrix101.FlushToDataSource()

            For i As Integer = odtProd102.Rows.Count - 1 To 0 Step -1
                If CntnrNum = odtProd102.GetValue("CntnrNum", i).Trim AndAlso ItemCode = odtProd102.GetValue("ItemCode", i).Trim AndAlso DocEntry = odtProd102.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd102.GetValue("LineNum", i).Trim Then
                    odtProd102.Rows.Remove(i)
                End If
            Next
            Matrix101.LoadFromDataSource()


        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SubstractUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            ' Runs on success and on error, so the form is never left frozen. The form is put in
            ' update mode whether or not anything changed.
            oForm.Freeze(False)
            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            ItemCodeToCompare = Nothing
            odtProd = Nothing
            odtProd102 = Nothing
            odtProd103 = Nothing
            Matrix41 = Nothing
            Matrix101 = Nothing
            NewQuant = Nothing
            found = Nothing
        End Try
    End Function

    ''' <summary>
    ''' DT_4 holds the lines of every container. DT_3 holds only the container currently shown. The
    ''' shown rows are first written back into DT_4, then DT_3 is rebuilt for CntnrNumToLoad. If
    ''' CntnrNumToLoad is empty, the write-back is skipped and DT_3 is still cleared.
    ''' </summary>
    Public Function ReoladUpdatePackage(ByVal CntnrNumToLoad As String) As Object
        Dim found As Boolean = False

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)

            Dim odtProd102 As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_3")
            Dim odtProd103 As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_4")
            Matrix0 = oForm.Items.Item("4").Specific
            Dim Matrix101 As SAPbouiCOM.Matrix = oForm.Items.Item("15").Specific

            Dim CntnrNumToCompare As String
            If Not String.IsNullOrEmpty(CntnrNumToLoad) Then
                ' Drops from DT_4 every row of each container present in DT_3. The appended copies
                ' below then replace them without duplicates.
                For j As Integer = 0 To odtProd102.Rows.Count - 1
                    CntnrNumToCompare = odtProd102.GetValue("CntnrNum", j).Trim
                    For i As Integer = odtProd103.Rows.Count - 1 To 0 Step -1
                        If CntnrNumToCompare = odtProd103.GetValue("CntnrNum", i).Trim Then
                            odtProd103.Rows.Remove(i)
                        End If
                    Next
                Next
                For i As Integer = 0 To odtProd102.Rows.Count - 1
                    odtProd103.Rows.Add(1)
                    odtProd103.SetValue("CntnrNum", odtProd103.Rows.Count - 1, odtProd102.GetValue("CntnrNum", i).Trim)
                    odtProd103.SetValue("ItemCode", odtProd103.Rows.Count - 1, odtProd102.GetValue("ItemCode", i).Trim)
                    odtProd103.SetValue("ItemName", odtProd103.Rows.Count - 1, odtProd102.GetValue("ItemName", i).Trim)
                    odtProd103.SetValue("Quantity", odtProd103.Rows.Count - 1, odtProd102.GetValue("Quantity", i))
                    odtProd103.SetValue("Weight", odtProd103.Rows.Count - 1, odtProd102.GetValue("Weight", i).Trim)
                    odtProd103.SetValue("UgpEntry", odtProd103.Rows.Count - 1, odtProd102.GetValue("UgpEntry", i).Trim)
                    odtProd103.SetValue("itmPerUnit", odtProd103.Rows.Count - 1, odtProd102.GetValue("itmPerUnit", i))
                    odtProd103.SetValue("DocEntry", odtProd103.Rows.Count - 1, odtProd102.GetValue("DocEntry", i).Trim)
                    odtProd103.SetValue("DocNum", odtProd103.Rows.Count - 1, odtProd102.GetValue("DocNum", i).Trim)
                    odtProd103.SetValue("LineNum", odtProd103.Rows.Count - 1, odtProd102.GetValue("LineNum", i).Trim)
                Next

            End If

            Matrix101.FlushToDataSource()

            ' Clearing DT_3 restarts the "#" numbering at 1 for the loaded container.
            odtProd102.Rows.Clear()

            For i As Integer = 0 To odtProd103.Rows.Count - 1
                CntnrNumToCompare = odtProd103.GetValue("CntnrNum", i).Trim
                If CntnrNumToCompare = CntnrNumToLoad Then
                    odtProd102.Rows.Add(1)
                    odtProd102.SetValue("#", odtProd102.Rows.Count - 1, odtProd102.Rows.Count)
                    odtProd102.SetValue("CntnrNum", odtProd102.Rows.Count - 1, CntnrNumToLoad)
                    odtProd102.SetValue("ItemCode", odtProd102.Rows.Count - 1, odtProd103.GetValue("ItemCode", i).Trim)
                    odtProd102.SetValue("ItemName", odtProd102.Rows.Count - 1, odtProd103.GetValue("ItemName", i).Trim)
                    odtProd102.SetValue("Quantity", odtProd102.Rows.Count - 1, odtProd103.GetValue("Quantity", i))
                    odtProd102.SetValue("Weight", odtProd102.Rows.Count - 1, odtProd103.GetValue("Weight", i).Trim)
                    odtProd102.SetValue("UgpEntry", odtProd102.Rows.Count - 1, odtProd103.GetValue("UgpEntry", i).Trim)
                    odtProd102.SetValue("itmPerUnit", odtProd102.Rows.Count - 1, odtProd103.GetValue("itmPerUnit", i))
                    odtProd102.SetValue("DocEntry", odtProd102.Rows.Count - 1, odtProd103.GetValue("DocEntry", i).Trim)
                    odtProd102.SetValue("DocNum", odtProd102.Rows.Count - 1, odtProd103.GetValue("DocNum", i).Trim)
                    odtProd102.SetValue("LineNum", odtProd102.Rows.Count - 1, odtProd103.GetValue("LineNum", i).Trim)
                End If
            Next

            Matrix101.LoadFromDataSource()

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ReoladUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so that the value stays one SQL string literal. Nothing is
    ''' returned unchanged.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    Private Shared Function SqlNumber(ByVal value As String) As String
        ' Re-emits the value as plain invariant-culture digits, so " 42 " becomes "42". Text that
        ' is not an Int32 integer throws here, and the caller's Catch handles it.
        Return Integer.Parse(value.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

End Class
