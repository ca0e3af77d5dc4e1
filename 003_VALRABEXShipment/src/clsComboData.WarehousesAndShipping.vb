' Fills SAP Business One combo boxes and valid-value lists with value/description pairs read from
' the company database. Each loader builds its SQL by formatting a resource query from DbRes with
' the company database name, and sometimes a quote-escaped parameter. It runs the query through
' GetQuery, adds one entry per row and closes the reader. Errors go to Util_GenErrorLog instead of
' reaching the caller, so a failed load leaves the list only partly filled. Only
' LoadCustomerShipTo clears existing values first; the other loaders add to whatever the list
' already holds.
Imports VALRABEX.Globals

Partial Public Class clsComboData
    ''' <summary>
    ''' Adds one entry per customs group, with the code as value and the name as description, then
    ''' selects the first entry by index. If the query returns no rows, nothing is selected.
    ''' </summary>
    Public Sub LoadCustomsGroup(ByRef pCombo As SAPbouiCOM.ComboBox)
        ' Declared outside the Try so the Finally block can still close the reader after an
        ' exception; it is untyped, so its members are resolved at run time.
        Dim rcordset
        Try
            Dim str As String = String.Format(DbRes.GetString("Q623"), oCompany.CompanyDB)
            rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pCombo.ValidValues.Add(rcordset("CstGrpCode"), rcordset("CstGrpName"))
                End While
            End If
            rcordset.Close()
            ' Index 0 only exists once at least one row was added, so the selection is skipped for
            ' an empty list.
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadCustomsGroup", ex, , , True)
        Finally
            If Not IsNothing(rcordset) AndAlso Not rcordset.IsClosed Then rcordset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Lists the bin codes of one warehouse, using each code as both value and description. A
    ''' Nothing warehouse becomes an empty string before formatting.
    ''' </summary>
    Public Sub LoadBinWarehouses(ByVal pValidValues As SAPbouiCOM.ValidValues, ByVal as_wh As String)
        Try
            ' Single quotes are doubled so the code stays inside the query's quoted literal, e.g.
            ' O'B becomes O''B; it fills {0} and the company database fills {1}.
            Dim str As String = String.Format(DbRes.GetString("Q1116"), If(as_wh, "").Replace("'", "''"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pValidValues.Add(rcordset("BinCode"), rcordset("BinCode"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadBinWarehouses", ex, , , True)
        End Try
    End Sub

    Public Sub LoadWarehouses(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim cond As String = ""
        Dim rcordset
        Try
            ' The major version is all but the last five digits. For example, 900000 gives 9,
            ' which adds the Inactive filter, while 880000 gives 8 and lists all warehouses.
            If ApplicationVersion \ 100000 > 8 Then
                ' The leading space and "and" let this text be appended to a condition already in
                ' Q250; when it stays empty, the query is unfiltered.
                cond = " and ""Inactive""='N'"
            End If


            Dim str As String = String.Format(DbRes.GetString("Q250"), cond, oCompany.CompanyDB)
            rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pCombo.ValidValues.Add(rcordset("WhsCode"), rcordset("WhsName"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadWarehouses", ex, , , True)
        Finally
            If Not IsNothing(rcordset) AndAlso Not rcordset.IsClosed Then rcordset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' pActivEmp chooses between the ComboDataEmployee and Q85 queries.
    ''' </summary>
    Public Sub LoadEmployees(ByRef pval As SAPbouiCOM.ValidValues, Optional ByVal pActivEmp As Boolean = False)
        Dim rset
        Try
            Dim str As String
            If pActivEmp Then
                str = String.Format(DbRes.GetString("ComboDataEmployee"), oCompany.CompanyDB)
            Else
                str = String.Format(DbRes.GetString("Q85"), oCompany.CompanyDB)
            End If
            ' The blank entry is added before the query runs, so it stays first and remains even
            ' if the query fails.
            pval.Add("", "")
            rset = GetQuery(str)
            If rset.HasRows = True Then
                While rset.Read = True
                    ' The description reads "last, first middle", e.g. Smith, Ann, Lee gives
                    ' "Smith, Ann Lee"; an empty middle name leaves a trailing space.
                    pval.Add(rset("empID"), rset("lastName") & ", " & rset("firstName") & " " & rset("middleName"))
                End While
            End If
            rset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadEmployees", ex, , , True)
        Finally
            If Not IsNothing(rset) AndAlso Not rset.IsClosed Then rset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the list with branch IDs as values and branch names as descriptions.
    ''' </summary>
    Public Sub LoadBranch(ByRef pVal As SAPbouiCOM.ValidValues)
        Try

            Dim str = String.Format(DbRes.GetString("Q1477"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pVal.Add(rcordset("BPLId"), rcordset("BPLName"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadBranch", ex, , , True)
        End Try
    End Sub

    Public Sub LoadWorkCenters(ByRef pVal As SAPbouiCOM.ValidValues)
        Try
            Dim str = String.Format(DbRes.GetString("Q1117"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    ' The value is Code, and the shown text joins the work code and description,
                    ' e.g. WC1 and Cutting give "WC1 - Cutting".
                    pVal.Add(rcordset("Code"), rcordset("U_WorkCode") + " - " + rcordset("U_Desc"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadWorkCenters", ex, , , True)
        End Try
    End Sub

    Public Sub LoadWorkCentersProd(ByRef pVal As SAPbouiCOM.ValidValues)
        Try
            Dim str = String.Format(DbRes.GetString("Q1130"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pVal.Add(rcordset("Code"), rcordset("Name"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadWorkCentersProd", ex, , , True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads warehouse codes and names into a bare ValidValues collection from Q628, which takes no
    ''' condition argument, so there is no version-dependent Inactive filter here.
    ''' </summary>
    Public Sub LoadWarehousesVV(ByRef pValidValues As SAPbouiCOM.ValidValues)
        Try
            Dim str As String = String.Format(DbRes.GetString("Q628"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pValidValues.Add(rcordset("WhsCode"), rcordset("WhsName"))
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadWarehousesVV", ex, , , True)
        End Try
    End Sub

    Public Sub LoadOrderIntervals(ByRef pCombo As SAPbouiCOM.ComboBox)
        Try
            Dim str As String = String.Format(DbRes.GetString("Q624"), oCompany.CompanyDB)
            ' Because the blank is added first, the later SelectExclusive at index 0 picks the
            ' blank entry, not the first interval.
            pCombo.ValidValues.Add("", "")
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pCombo.ValidValues.Add(rcordset("Code"), rcordset("Name"))
                End While
            End If
            rcordset.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadOrderIntervals", ex, , , True)
        End Try
    End Sub

    Public Sub LoadShippingTypes(ByRef pCombo As SAPbouiCOM.ComboBox, Optional Blank As Boolean = False)
        Try
            ' With Blank set, the first entry and the default selection are empty; otherwise the
            ' first shipping type read is selected.
            If Blank Then pCombo.ValidValues.Add("", "")
            Dim str As String = String.Format(DbRes.GetString("Q622"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    pCombo.ValidValues.Add(rcordset("TrnspCode"), rcordset("TrnspName"))
                End While
            End If
            rcordset.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadShippingTypes", ex, , , True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills a grid column with a customer's ship-to addresses. The old values are cleared first,
    ''' so reloading for another customer replaces the list rather than extending it.
    ''' </summary>
    Public Sub LoadCustomerShipTo(ByRef pCombo As SAPbouiCOM.ComboBoxColumn, ByVal pCardCode As String, Optional Blank As Boolean = False)
        Try
            ClearValidValues(pCombo.ValidValues)
            If Blank Then pCombo.ValidValues.Add("", "")
            ' The card code is made non-Nothing and quote-escaped the same way as the warehouse
            ' code in LoadBinWarehouses.
            Dim str As String = String.Format(DbRes.GetString("Q1118"), If(pCardCode, "").Replace("'", "''"), oCompany.CompanyDB)
            Dim rcordset = GetQuery(str)
            If rcordset.HasRows = True Then
                While rcordset.Read = True
                    ' The description is left empty, so only the address name serves as both key
                    ' and visible text.
                    pCombo.ValidValues.Add(rcordset("Address"), "")
                End While
            End If
            rcordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadCustomerShipTo", ex, , , True)
        End Try
    End Sub

End Class
