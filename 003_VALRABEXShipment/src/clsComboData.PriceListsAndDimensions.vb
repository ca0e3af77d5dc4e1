' Fills SAP Business One combo boxes and column valid-value lists from database queries. Each
' method looks up a query text by key in DbRes, inserts the company database name (and sometimes a
' scale) into it, runs it through GetQuery, and adds each returned row as a value/description
' pair. Errors are caught and passed to Util_GenErrorLog rather than thrown to the caller. Some
' loaders clear the list first with ClearValidValues, while others append to whatever it already
' holds. The price-list loaders also add the special entries -1 and -2 after the real lists.
Imports VALRABEX.Globals.GlobalCompany

Partial Public Class clsComboData

    ''' <summary>
    ''' Does not clear the combo first. It adds a blank entry, then one entry for each model row,
    ''' and selects index 0, so the blank entry ends up as the default.
    ''' </summary>
    Public Sub LoadATModel(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByRef pDT As SAPbouiCOM.DataTable = Nothing, Optional ByVal AddLastPriceList As Boolean = False)
        Dim sQuery As String
        Dim oRs As Object
        Try
            sQuery = String.Format(DbRes.GetString("Q1114"), oCompany.CompanyDB)
            ' The blank pair goes in before the query runs, so it sits at index 0 and the final
            ' SelectExclusive picks it.
            pCombo.ValidValues.Add("", "")
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    ' Rows with a null Code are skipped because a valid value needs a key; a null
                    ' Description is still passed through.
                    If oRs.Item("Code") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRs.Item("Code"), oRs.Item("Description"))
                    End If
                End While
            End If
            oRs.Close()
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
        Catch ex As Exception
            Util_GenErrorLog("LoadATModel", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Same steps as LoadATModel, but uses query Q1115, so the blank entry is again the default
    ''' selection.
    ''' </summary>
    Public Sub LoadATColor(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByRef pDT As SAPbouiCOM.DataTable = Nothing, Optional ByVal AddLastPriceList As Boolean = False)
        Dim sQuery As String
        Dim oRs As Object
        Try
            sQuery = String.Format(DbRes.GetString("Q1115"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    If oRs.Item("Code") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRs.Item("Code"), oRs.Item("Description"))
                    End If
                End While
            End If
            oRs.Close()
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
        Catch ex As Exception
            Util_GenErrorLog("LoadATColor", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the combo with one entry per price list and, when pDT is given, one DataTable row per
    ''' list in the same order. pDT must already have the pricelist, price, base, factor, roundsys
    ''' and updated columns.
    ''' </summary>
    Public Sub LoadPriceListsWithFactor(ByVal pCombo As SAPbouiCOM.ComboBox, ByRef pDT As SAPbouiCOM.DataTable)
        Dim sQuery As String
        Dim oRs As Object = Nothing
        Try
            ClearValidValues(pCombo.ValidValues)
            ' Clearing the rows keeps the table in step with the freshly cleared combo, so stale
            ' rows from an earlier load do not remain.
            If pDT IsNot Nothing Then pDT.Rows.Clear()
            sQuery = String.Format(DbRes.GetString("Q527"), oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    pCombo.ValidValues.Add(oRs.Item("ListNum"), oRs.Item("ListName"))
                    If pDT IsNot Nothing Then
                        ' Rows.Add(1) appends a single row, and Rows.Count - 1 addresses it. For
                        ' example, on the third price list Count becomes 3, so the values go into
                        ' row 2.
                        pDT.Rows.Add(1)
                        pDT.SetValue("pricelist", pDT.Rows.Count - 1, oRs.Item("ListNum"))
                        pDT.SetValue("price", pDT.Rows.Count - 1, 0)
                        pDT.SetValue("base", pDT.Rows.Count - 1, oRs.Item("Base_Num"))
                        ' Converting with the invariant culture makes a text factor such as "1.25"
                        ' read as 1.25 whatever the user's regional settings are.
                        pDT.SetValue("factor", pDT.Rows.Count - 1, Convert.ToDouble(oRs.Item("Factor"), System.Globalization.CultureInfo.InvariantCulture))
                        pDT.SetValue("roundsys", pDT.Rows.Count - 1, oRs.Item("RoundSys"))
                        ' Each row starts with price 0 and the flag "N", marking it as not yet
                        ' updated.
                        pDT.SetValue("updated", pDT.Rows.Count - 1, "N")
                    End If
                End While
            End If
            ' The two special codes come after the real lists and get no DataTable row, so the
            ' combo holds two more entries than pDT has rows.
            pCombo.ValidValues.Add("-1", Ftrans("lastpurchaseprice"))
            pCombo.ValidValues.Add("-2", Ftrans("lastevaluatedprice"))
        Catch ex As Exception
            Util_GenErrorLog("LoadPriceLists", ex, Nothing, Nothing, True)
        Finally
            ' Closing in Finally releases the reader even when adding a value fails partway
            ' through.
            If oRs IsNot Nothing Then oRs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills a column's valid values the same way as LoadPriceListsWithFactor, without a DataTable,
    ''' and adds the special codes -1 and -2.
    ''' </summary>
    Public Sub LoadPriceListsCboCol(pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim oRs As Object = Nothing
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("Q383"), oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    pValidValues.Add(oRs.Item("ListNum"), oRs.Item("ListName"))
                End While
            End If
            pValidValues.Add(-1, Ftrans("lastpurchaseprice"))
            pValidValues.Add(-2, Ftrans("lastevaluatedprice"))
        Catch ex As Exception
            Util_GenErrorLog("LoadPriceListsCboCol", ex, Nothing, Nothing, True)
        Finally
            If oRs IsNot Nothing Then oRs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Rows with a null OcrCode are skipped, and a null OcrName becomes an empty description, so
    ''' every added entry has a string label.
    ''' </summary>
    Public Sub LoadDistributionRule(pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim oRs As Object = Nothing
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("Q384"), oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    If Not IsDBNull(oRs.Item("OcrCode")) Then
                        If IsDBNull(oRs.Item("OcrName")) Then
                            pValidValues.Add(oRs.Item("OcrCode"), "")
                        Else
                            pValidValues.Add(oRs.Item("OcrCode"), oRs.Item("OcrName"))
                        End If
                    End If
                End While
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadDistributionRule", ex, Nothing, Nothing, True)
        Finally
            If oRs IsNot Nothing Then oRs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Puts pScale into placeholder {0} and the company database into {1}, then returns the single
    ''' value from GetScalar. It returns Nothing if building or running the query fails.
    ''' </summary>
    Public Function GetDefaultDimension(ByVal pScale As String) As String
        Dim sQuery As String = ""
        Try
            sQuery = String.Format(DbRes.GetString("ComboData04"), pScale, oCompany.CompanyDB)
            Return GetScalar(sQuery, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetDefaultDimension", ex, Nothing, Nothing, True)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The translated "select" text is used as both key and description of the first entry, ahead
    ''' of the dimensions for the given scale.
    ''' </summary>
    Public Sub LoadDimensionByScale(pValidValues As SAPbouiCOM.ValidValues, ByVal pScale As String)
        Dim sQuery As String
        Dim oRs As Object
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("ComboData03"), pScale, oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            pValidValues.Add(Ftrans("select"), Ftrans("select"))
            If oRs.HasRows = True Then
                While oRs.Read = True
                    ' Trimming removes padding from the Code and Name fields, so the keys compare
                    ' equal to unpadded values elsewhere.
                    pValidValues.Add(oRs.Item("Code").ToString.Trim, oRs.Item("Name").ToString.Trim)
                End While
            End If
            oRs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadDimensionByScale", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads every dimension from query ComboData02, with no scale filter and no placeholder entry.
    ''' </summary>
    Public Sub LoadDimension(pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim oRs As Object
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("ComboData02"), oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    pValidValues.Add(oRs.Item("Code"), oRs.Item("Name"))
                End While
            End If
            oRs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadDimension", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Appends manufacturers without clearing the combo first. It then selects index 0, which is
    ''' the first manufacturer only if the combo was empty beforehand.
    ''' </summary>
    Public Sub LoadManufacturers(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim oRs As Object
        Try
            sQuery = String.Format(DbRes.GetString("Q621"), oCompany.CompanyDB)
            oRs = GetQuery(sQuery)
            If oRs.HasRows = True Then
                While oRs.Read = True
                    pCombo.ValidValues.Add(oRs.Item("FirmCode"), oRs.Item("FirmName"))
                End While
            End If
            oRs.Close()
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
        Catch ex As Exception
            Util_GenErrorLog("LoadManufacturers", ex, Nothing, Nothing, True)
        End Try
    End Sub

End Class
