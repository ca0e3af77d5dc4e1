' Keeps the package lines of the VALRABEX_CNTSLP form in step across three data tables as lines
' are taken out of a container and as the user switches which container is shown. DT_4 acts as the
' store of lines for every container, DT_3 holds the lines of the single container shown in matrix
' 15, and DT_2 is a list keyed by item, DocEntry and LineNum whose quantity grows when a line
' leaves a container. Both public methods freeze the form while they edit, then reload matrix 15
' from its data. Two helpers make values fit to insert into query text built from resource
' strings.
Partial Public Class clsContainer

#Region "Control Local"
    ''' <summary>
    ''' Returns Nothing on every path, so callers can only use its side effects. A line leaves
    ''' container CntnrNum: its quantity goes back to the matching DT_2 row, or to a new DT_2 row,
    ''' and the line is deleted from DT_4 and DT_3. It leaves the form in update mode even when an
    ''' error was logged.
    ''' </summary>
    Public Function SubstractUpdatePackage(ByVal ItemCode As String, ByVal Quantity As String, ByVal Weight As String, ByVal UomCode As String, ByVal CntnrNum As String, ByVal ItemPerUnit As String, ByVal BaseRowDelete As Boolean, ByVal BaseRow As Integer, ByVal DocEntry As String, ByVal DocNum As String, ByVal LineNum As String) As Object
        Dim found As Boolean = False
        Dim Matrix9 As SAPbouiCOM.Matrix
        Dim Matrix15 As SAPbouiCOM.Matrix
        Dim odtProd As SAPbouiCOM.DataTable
        Dim odtProd3 As SAPbouiCOM.DataTable
        Dim odtProd4 As SAPbouiCOM.DataTable
        Dim NewQuant As Double
        Dim ItemCodeToCompare As String

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)

            odtProd = oForm.DataSources.DataTables.Item("DT_2")
            odtProd3 = oForm.DataSources.DataTables.Item("DT_3")
            odtProd4 = oForm.DataSources.DataTables.Item("DT_4")
            Matrix9 = oForm.Items.Item("9").Specific
            Matrix15 = oForm.Items.Item("15").Specific

            ' A DT_2 row matches only on all three of item code, DocEntry and LineNum, so the same
            ' item from another document line stays a separate row.
            For i As Integer = 0 To odtProd.Rows.Count - 1
                ItemCodeToCompare = odtProd.GetValue("ItemCode", i).Trim
                If ItemCodeToCompare = ItemCode AndAlso DocEntry = odtProd.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd.GetValue("LineNum", i).Trim Then
                    ' Adds the quantity back: an existing 5 with Quantity "3" becomes 8. Quantity
                    ' is a string and VB converts it to Double, so a non-numeric value throws into
                    ' the Catch.
                    NewQuant = Convert.ToDouble(odtProd.GetValue("Quantity", i)) + Quantity
                    odtProd.SetValue("Quantity", i, NewQuant.ToString)
                    found = True
                End If
            Next

            ' Read before the insert branch from row 0 of @VALRABEX_CNTM on the VALRABEX_CNTM
            ' form. If that form is not open, the lookup throws and the error is logged.
            Dim ObjType As String = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM").DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim

            If found = False Then
                ' A last row with a blank item code is reused rather than adding a new one, so an
                ' empty placeholder row gets filled in first.
                If String.IsNullOrEmpty(odtProd.GetValue("ItemCode", odtProd.Rows.Count - 1)) Then
                Else
                    odtProd.Rows.Add(1)
                End If
                ' "#" is the 1-based position of the row being filled: with 4 rows the new row
                ' gets 4.
                odtProd.SetValue("#", odtProd.Rows.Count - 1, odtProd.Rows.Count)
                odtProd.SetValue("ItemCode", odtProd.Rows.Count - 1, ItemCode)
                ' The item code is passed through SqlLiteral before being formatted into the
                ' Container05 query, so a quote inside the code cannot end the literal.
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

            ' Goes backwards so that removing row i does not shift the rows still to be checked.
            ' Container number is a fourth key here, so only this container's copy of the line is
            ' dropped.
            For i As Integer = odtProd4.Rows.Count - 1 To 0 Step -1
                If CntnrNum = odtProd4.GetValue("CntnrNum", i).Trim AndAlso ItemCode = odtProd4.GetValue("ItemCode", i).Trim AndAlso DocEntry = odtProd4.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd4.GetValue("LineNum", i).Trim Then
                    odtProd4.Rows.Remove(i)
                End If
            Next
            ' Matrix 15 is flushed before its rows are removed, so edits still in the grid reach
            ' the data first and are not lost when LoadFromDataSource redraws it below.
            Matrix15.FlushToDataSource()

            For i As Integer = odtProd3.Rows.Count - 1 To 0 Step -1
                If CntnrNum = odtProd3.GetValue("CntnrNum", i).Trim AndAlso ItemCode = odtProd3.GetValue("ItemCode", i).Trim AndAlso DocEntry = odtProd3.GetValue("DocEntry", i).Trim AndAlso LineNum = odtProd3.GetValue("LineNum", i).Trim Then
                    odtProd3.Rows.Remove(i)
                End If
            Next
            Matrix15.LoadFromDataSource()


        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("SubstractUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            oForm.Freeze(False)
            ' Runs even after a logged error, so the form always ends up in update mode.
            oForm.Mode = SAPbouiCOM.BoFormMode.fm_UPDATE_MODE
            ItemCodeToCompare = Nothing
            odtProd = Nothing
            odtProd3 = Nothing
            odtProd4 = Nothing
            Matrix9 = Nothing
            Matrix15 = Nothing
            NewQuant = Nothing
            found = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Switches matrix 15 to container CntnrNumToLoad. It first writes the lines currently in DT_3
    ''' back into DT_4, replacing every DT_4 row of those containers. It then rebuilds DT_3 from the
    ''' DT_4 rows of the requested container. Returns Nothing on every path.
    ''' </summary>
    Public Function ReoladUpdatePackage(ByVal CntnrNumToLoad As String) As Object
        Dim found As Boolean = False

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTSLP")
            oForm.Freeze(True)

            Dim odtProd3 As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_3")
            Dim odtProd4 As SAPbouiCOM.DataTable = oForm.DataSources.DataTables.Item("DT_4")
            Matrix0 = oForm.Items.Item("4").Specific
            Dim Matrix15 As SAPbouiCOM.Matrix = oForm.Items.Item("15").Specific

            Dim CntnrNumToCompare As String
            ' An empty or Nothing argument skips the write-back. VB string comparison treats
            ' Nothing as "", so only DT_4 rows with a blank container number are loaded then.
            If Not String.IsNullOrEmpty(CntnrNumToLoad) Then
                For j As Integer = 0 To odtProd3.Rows.Count - 1
                    CntnrNumToCompare = odtProd3.GetValue("CntnrNum", j).Trim
                    ' All DT_4 rows of each container in DT_3 are deleted before DT_3 is appended.
                    ' This keeps a container's lines from being duplicated when this method is
                    ' called again.
                    For i As Integer = odtProd4.Rows.Count - 1 To 0 Step -1
                        If CntnrNumToCompare = odtProd4.GetValue("CntnrNum", i).Trim Then
                            odtProd4.Rows.Remove(i)
                        End If
                    Next
                Next
                For i As Integer = 0 To odtProd3.Rows.Count - 1
                    odtProd4.Rows.Add(1)
                    odtProd4.SetValue("CntnrNum", odtProd4.Rows.Count - 1, odtProd3.GetValue("CntnrNum", i).Trim)
                    odtProd4.SetValue("ItemCode", odtProd4.Rows.Count - 1, odtProd3.GetValue("ItemCode", i).Trim)
                    odtProd4.SetValue("ItemName", odtProd4.Rows.Count - 1, odtProd3.GetValue("ItemName", i).Trim)
                    odtProd4.SetValue("Quantity", odtProd4.Rows.Count - 1, odtProd3.GetValue("Quantity", i))
                    odtProd4.SetValue("Weight", odtProd4.Rows.Count - 1, odtProd3.GetValue("Weight", i).Trim)
                    odtProd4.SetValue("UgpEntry", odtProd4.Rows.Count - 1, odtProd3.GetValue("UgpEntry", i).Trim)
                    odtProd4.SetValue("itmPerUnit", odtProd4.Rows.Count - 1, odtProd3.GetValue("itmPerUnit", i))
                    odtProd4.SetValue("DocEntry", odtProd4.Rows.Count - 1, odtProd3.GetValue("DocEntry", i).Trim)
                    odtProd4.SetValue("DocNum", odtProd4.Rows.Count - 1, odtProd3.GetValue("DocNum", i).Trim)
                    odtProd4.SetValue("LineNum", odtProd4.Rows.Count - 1, odtProd3.GetValue("LineNum", i).Trim)
                Next

            End If

            ' Flushing the matrix before clearing DT_3 writes the grid's edits back to its data
            ' before that data is replaced.
            Matrix15.FlushToDataSource()

            odtProd3.Rows.Clear()

            For i As Integer = 0 To odtProd4.Rows.Count - 1
                CntnrNumToCompare = odtProd4.GetValue("CntnrNum", i).Trim
                If CntnrNumToCompare = CntnrNumToLoad Then
                    odtProd3.Rows.Add(1)
                    ' Numbering restarts at 1 for each load: the third matching DT_4 row becomes
                    ' "#" 3, whatever its position in DT_4.
                    odtProd3.SetValue("#", odtProd3.Rows.Count - 1, odtProd3.Rows.Count)
                    odtProd3.SetValue("CntnrNum", odtProd3.Rows.Count - 1, CntnrNumToLoad)
                    odtProd3.SetValue("ItemCode", odtProd3.Rows.Count - 1, odtProd4.GetValue("ItemCode", i).Trim)
                    odtProd3.SetValue("ItemName", odtProd3.Rows.Count - 1, odtProd4.GetValue("ItemName", i).Trim)
                    odtProd3.SetValue("Quantity", odtProd3.Rows.Count - 1, odtProd4.GetValue("Quantity", i))
                    odtProd3.SetValue("Weight", odtProd3.Rows.Count - 1, odtProd4.GetValue("Weight", i).Trim)
                    odtProd3.SetValue("UgpEntry", odtProd3.Rows.Count - 1, odtProd4.GetValue("UgpEntry", i).Trim)
                    odtProd3.SetValue("itmPerUnit", odtProd3.Rows.Count - 1, odtProd4.GetValue("itmPerUnit", i))
                    odtProd3.SetValue("DocEntry", odtProd3.Rows.Count - 1, odtProd4.GetValue("DocEntry", i).Trim)
                    odtProd3.SetValue("DocNum", odtProd3.Rows.Count - 1, odtProd4.GetValue("DocNum", i).Trim)
                    odtProd3.SetValue("LineNum", odtProd3.Rows.Count - 1, odtProd4.GetValue("LineNum", i).Trim)
                End If
            Next

            Matrix15.LoadFromDataSource()

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("ReoladUpdatePackage", ex, Nothing, Nothing, True)
            Return Nothing
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so the value can sit inside a quoted SQL literal, so O'Neil
    ''' becomes O''Neil. Nothing is passed through unchanged.
    ''' </summary>
    Private Shared Function SqlLiteral(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Parses with the invariant culture and writes the number back out, so only an integer reaches
    ''' the query text: " 42 " becomes "42" and "-7" stays "-7". A non-integer throws
    ''' FormatException, and Nothing throws on Trim, so the caller's Catch logs it and the row is
    ''' left without its TrnsCode.
    ''' </summary>
    Private Shared Function SqlNumber(ByVal value As String) As String
        Return Integer.Parse(value.Trim, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function
#End Region

End Class
