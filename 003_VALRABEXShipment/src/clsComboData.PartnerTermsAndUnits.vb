' Fills SAP Business One UI combo boxes with value/description pairs. Most lists come from query
' templates fetched from DbRes by key and formatted with the company database name, and some also
' take a parameter with its quotes escaped. One list is a fixed set of translated entries. Each
' loader reads rows from the object GetQuery returns, adds them to the combo, closes the reader,
' and may add a blank or extra entry and preselect one. The two Select methods work only on combos
' that are already filled, so they must run after a loader. Every method catches its own
' exceptions and passes them to Util_GenErrorLog under its name instead of raising them.
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals
Partial Public Class clsComboData


    Public Sub LoadBPShipTo(ByRef pCombo As SAPbouiCOM.ComboBox, ByVal pCardCode As String, ByVal ab_select As Boolean)

        Dim as_default As String = ""

        Try
            ' Clearing first lets this run again for a new business partner without keeping the
            ' previous partner's addresses.
            ClearValidValues(pCombo.ValidValues)

            ' Doubling single quotes keeps a card code such as O'Neil from ending the SQL literal.
            ' A Nothing card code is formatted as an empty string.
            Dim ls_sql As String = String.Format(DbRes.GetString("Q301"), If(pCardCode, "").Replace("'", "''"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    pCombo.ValidValues.Add(lo_rs.Item("Address").ToString, lo_rs.Item("Address").ToString)
                    ' This is overwritten on every row, so it ends as the last address read. For
                    ' rows "Main", "Warehouse", "Warehouse" is the one selected.
                    as_default = lo_rs.Item("Address").ToString
                End While

                If as_default <> "" Then

                    ' With ab_select False the list is filled but the selection is left unchanged.
                    If ab_select = True Then
                        If pCombo.ValidValues.Count > 0 Then
                            pCombo.Select(as_default, SAPbouiCOM.BoSearchKey.psk_ByValue)
                        End If
                    End If

                End If
            End If

            lo_rs.Close()

        Catch ex As Exception
            ' Exceptions are logged and not rethrown, so the caller cannot tell a failed load from
            ' an empty one.
            Util_GenErrorLog("LoadBPShipTo", ex)
        End Try

    End Sub

    Public Sub LoadSalesEmployees(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try

            Dim ls_sql As String = String.Format(DbRes.GetString("Q903"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    ' Existing entries are not cleared, so these rows are appended after whatever
                    ' the combo already holds.
                    pCombo.ValidValues.Add(lo_rs.Item("SlpCode"), lo_rs.Item("SlpName"))
                End While
            End If

            lo_rs.Close()

        Catch ex As Exception
            Util_GenErrorLog("LoadSalesEmployees", ex)
        End Try
    End Sub
    Public Sub LoadPaymentTerms(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try
            Dim ls_sql As String = String.Format(DbRes.GetString("Q904"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    pCombo.ValidValues.Add(lo_rs.Item("GroupNum"), lo_rs.Item("PymntGroup"))
                End While
            End If

            lo_rs.Close()
            ' The blank entry goes after the database rows, so it is last in the list.
            pCombo.ValidValues.Add("", "")
            If pCombo.ValidValues.Count > 0 Then
                ' Index 0 is the first payment term returned. When the query returns no rows,
                ' index 0 is the blank entry.
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadPaymentTerms", ex)
        End Try
    End Sub


    Public Sub LoadDistributionMethods(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try

            ClearValidValues(pCombo.ValidValues)

            ' The single-letter codes are the stored values. Ftrans supplies only the displayed
            ' description, so translation does not change what is saved.
            With pCombo.ValidValues
                .Add("N", Ftrans("none"))
                .Add("Q", Ftrans("quantity"))
                .Add("V", Ftrans("volume"))
                .Add("W", Ftrans("weight"))
                .Add("E", Ftrans("equally"))
                .Add("T", Ftrans("rowtotal"))
            End With


            If pCombo.ValidValues.Count > 0 Then
                ' Preselects "N", the first entry added.
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadDistributionMethods", ex)
        End Try
    End Sub

    Public Sub LoadLengthUnits(ByVal pCombo() As SAPbouiCOM.ComboBox)
        Dim i As Integer
        Try
            Dim ls_sql As String = String.Format(DbRes.GetString("Q625"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    ' One query result fills every combo in the array. Each row is added to all
                    ' combos before the next row is read, so they end with identical lists in the
                    ' same order.
                    For i = 0 To UBound(pCombo)
                        pCombo(i).ValidValues.Add(lo_rs.Item("UnitCode"), lo_rs.Item("UnitName"))
                    Next
                End While
            End If

            lo_rs.Close()

            For i = 0 To UBound(pCombo)
                If pCombo(i).ValidValues.Count > 0 Then
                    ' The inner Try lets one combo fail to select without stopping the others or
                    ' reaching the outer log.
                    Try
                        pCombo(i).SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                    Catch ex As Exception
                    End Try
                End If
            Next

        Catch ex As Exception
            Util_GenErrorLog("LoadLengthUnits", ex)
        End Try
    End Sub

    Public Sub LoadWeightUnits(ByVal pCombo() As SAPbouiCOM.ComboBox)
        Dim i As Integer
        Try
            Dim ls_sql As String = String.Format(DbRes.GetString("Q626"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    For i = 0 To UBound(pCombo)
                        ' This matches LoadLengthUnits except that the description comes from
                        ' UnitDisply. It also has no per-combo Try, so a failed selection skips
                        ' the remaining combos and is logged.
                        pCombo(i).ValidValues.Add(lo_rs.Item("UnitCode"), lo_rs.Item("UnitDisply"))
                    Next
                End While
            End If

            lo_rs.Close()

            For i = 0 To UBound(pCombo)
                If pCombo(i).ValidValues.Count > 0 Then
                    pCombo(i).SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            Next

        Catch ex As Exception
            Util_GenErrorLog("LoadWeightUnits", ex)
        End Try
    End Sub


    Public Sub LoadTaxDefinition(ByVal pCombo As SAPbouiCOM.ComboBox, ByVal as_cat As String)
        Try
            ' The category is quote-escaped the same way as the card code in LoadBPShipTo. Nothing
            ' becomes an empty string.
            Dim ls_sql As String = String.Format(DbRes.GetString("Q1119"), If(as_cat, "").Replace("'", "''"), oCompany.CompanyDB)
            Dim lo_Rs As Object = GetQuery(ls_sql)

            If lo_Rs.HasRows = True Then
                While lo_Rs.Read = True
                    pCombo.ValidValues.Add(lo_Rs.Item("CODE"), lo_Rs.Item("NAME"))
                End While
            End If

            lo_Rs.Close()
            ' The trailing blank entry is added, but no entry is selected, so the combo's current
            ' selection is left as it is.
            pCombo.ValidValues.Add("", "")

        Catch ex As Exception
            Util_GenErrorLog("LoadTaxDefinition", ex)
        End Try
    End Sub

    Public Sub LoadCommision(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try
            Dim ls_sql As String = String.Format(DbRes.GetString("ItemMaster06"), oCompany.CompanyDB)
            Dim lo_Rs As Object = GetQuery(ls_sql)

            ' Using releases the reader when the block ends, in place of the explicit Close used
            ' elsewhere.
            Using lo_Rs
                If lo_Rs.HasRows = True Then
                    While lo_Rs.Read = True
                        pCombo.ValidValues.Add(lo_Rs.Item("GroupCode"), lo_Rs.Item("GroupName"))
                    End While
                End If
            End Using

            ' "-9" is added after the database groups as an extra choice.
            pCombo.ValidValues.Add("-9", "Fixed Commision")
            ' This selects the first group returned, or the "-9" entry when no groups came back.
            pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

        Catch ex As Exception
            Util_GenErrorLog("LoadCommision", ex)
        End Try
    End Sub


    Public Sub SelectDEfsTaxGroup(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try

            Dim ls_sql As String
            Dim lo_rs As Object

            ' An empty combo skips the query entirely, so this must be called after the combo has
            ' been loaded.
            If pCombo.ValidValues.Count > 0 Then
                ls_sql = String.Format(DbRes.GetString("ItemMasterSTaxGroup"), oCompany.CompanyDB)
                lo_rs = GetQuery(ls_sql)
                If lo_rs.HasRows = True Then
                    While lo_rs.Read = True
                        ' Rows with an empty default code are skipped.
                        If lo_rs.Item("DfSVatItem") <> "" Then
                            For line As Integer = 0 To pCombo.ValidValues.Count - 1
                                ' Combo values are trimmed before comparison because the stored
                                ' values may carry padding. Exit For stops at the first matching
                                ' entry. A later row that also matches replaces the selection, so
                                ' the last matching row wins.
                                If lo_rs.Item("DfSVatItem") = pCombo.ValidValues.Item(line).Value.Trim Then
                                    pCombo.SelectExclusive(line, SAPbouiCOM.BoSearchKey.psk_Index)
                                    Exit For
                                End If
                            Next
                        End If
                    End While
                End If
                lo_rs.close()
            End If
        Catch ex As Exception
            Util_GenErrorLog("SelectDEfsTaxGroup", ex)
        End Try
    End Sub
    Public Sub SelectDEfpTaxGroup(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try

            Dim ls_sql As String
            Dim lo_rs As Object

            If pCombo.ValidValues.Count > 0 Then
                ls_sql = String.Format(DbRes.GetString("ItemMasterPTaxGroup"), oCompany.CompanyDB)
                lo_rs = GetQuery(ls_sql)
                If lo_rs.HasRows = True Then
                    While lo_rs.Read = True
                        ' This uses the same matching rules as SelectDEfsTaxGroup but reads column
                        ' DfPVatItem.
                        If lo_rs.Item("DfPVatItem") <> "" Then
                            For line As Integer = 0 To pCombo.ValidValues.Count - 1
                                If lo_rs.Item("DfPVatItem") = pCombo.ValidValues.Item(line).Value.Trim Then
                                    pCombo.SelectExclusive(line, SAPbouiCOM.BoSearchKey.psk_Index)
                                    Exit For
                                End If
                            Next
                        End If
                    End While

                End If
                lo_rs.close()
            End If
        Catch ex As Exception
            Util_GenErrorLog("SelectDEfpTaxGroup", ex)
        End Try
    End Sub

    Public Sub LoadUnitsMenGroup(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try
            Dim ls_sql As String = String.Format(DbRes.GetString("ComboData01"), oCompany.CompanyDB)
            Dim lo_rs As Object = GetQuery(ls_sql)

            If lo_rs.HasRows = True Then
                While lo_rs.Read = True
                    With pCombo.ValidValues
                        ' The stored value is UgpEntry and the displayed text is UgpCode. Entries
                        ' are appended without clearing and nothing is selected.
                        .Add(lo_rs.Item("UgpEntry"), lo_rs.Item("UgpCode"))
                    End With
                End While
            End If

            lo_rs.Close()

        Catch ex As Exception
            Util_GenErrorLog("LoadUnitsMenGroup", ex)
        End Try
    End Sub

End Class
