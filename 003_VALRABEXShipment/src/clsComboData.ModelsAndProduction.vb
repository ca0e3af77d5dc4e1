' Fills SAP Business One UI combo boxes and valid-value lists with choices taken from the company
' database or from data the caller passes in. Most loaders fetch a SQL text from DbRes by key,
' format the company database name (and sometimes a quoted code) into it, run it through GetQuery,
' and add one entry per row read from the returned reader-like object. Every loader except the
' warehouse one first empties the target through ClearValidValues, so repeated calls replace
' entries rather than pile them up. Exceptions are caught and handed to Util_GenErrorLog instead
' of being raised, so a failure partway through leaves the combo partly filled.
Imports System
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals.GlobalCompany
Imports VALRABEX.Globals.GlobalFunctions
Imports VALRABEX.Globals.GlobalObjects

Partial Public Class clsComboData


    ''' <summary>
    ''' Unlike the other loaders this one does not clear existing entries, so it expects an empty
    ''' combo; the blank entry and the "all" entry always come first, ahead of the warehouse rows.
    ''' </summary>
    Public Sub LoadWarehousesModelBinLocation(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim strSQL As String
        Dim oRecordSet As Object

        Try
            strSQL = String.Format(DbRes.GetString("Q79"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            pCombo.ValidValues.Add("all", "All Whse Bins")

            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    ' Rows with a null WhsCode are skipped, so a warehouse without a code never
                    ' becomes a selectable value.
                    If oRecordSet.Item("WhsCode") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("WhsCode").ToString, oRecordSet.Item("WhsName").ToString)
                    End If
                End While
            End If
            ' Close is reached only when nothing above threw; the catch branch just logs.
            oRecordSet.Close()
        Catch ex As Exception
            ' The error is logged under the tag "LoadWarehousesModel", so search the log for that
            ' name.
            Util_GenErrorLog("LoadWarehousesModel", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Lists the sourcing rows for one model code, with Code as the value and U_SrcCode as the
    ''' shown text; it runs the same Q1125 query as LoadSourcings but adds no leading "-" entry.
    ''' </summary>
    Public Sub LoadBOMDesing(ByRef pCombo As SAPbouiCOM.ComboBox, ByVal strCode As String, ByVal strSelectExclisive As String)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pCombo.ValidValues)

            ' The code is trimmed and single quotes are doubled so it can sit inside a SQL string
            ' literal, e.g. " O'Neil " becomes O''Neil; placeholder 0 takes the code and 1 the
            ' company database.
            strSQL = String.Format(DbRes.GetString("Q1125"), strCode.Trim.Replace("'", "''"), oCompany.CompanyDB)

            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    If oRecordSet.Item("Code") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("U_SrcCode"))
                    End If
                End While
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                ' A blank preselection picks the first entry by index; any other text is matched
                ' against descriptions, so callers must pass a U_SrcCode text, not a Code.
                If strSelectExclisive.Trim = "" Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                Else
                    pCombo.SelectExclusive(strSelectExclisive, SAPbouiCOM.BoSearchKey.psk_ByDescription)
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadBOMDesing", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both value and description of each entry are the array element itself, so the array must not
    ''' hold duplicates or blank strings that would clash as values.
    ''' </summary>
    Public Sub LoadComboSpecifitacions(ByRef pCombo As SAPbouiCOM.ComboBox, ByVal arrScl() As String, Optional ByVal as_clspom As String = Nothing)
        Dim CntArray As Integer
        Try
            ClearValidValues(pCombo.ValidValues)
            For CntArray = 0 To arrScl.Length - 1
                pCombo.ValidValues.Add(arrScl(CntArray), arrScl(CntArray))
            Next CntArray


            ' In Visual Basic a string compared with Nothing is treated as empty, so both Nothing
            ' and "" fall into this branch and select the first entry.
            If as_clspom = Nothing Then
                If pCombo.ValidValues.Count > 0 Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            Else
                If pCombo.ValidValues.Count > 0 Then
                    ' Here the preselection is matched by value after trimming, unlike
                    ' LoadBOMDesing, which matches by description.
                    pCombo.SelectExclusive(as_clspom.Trim, SAPbouiCOM.BoSearchKey.psk_ByValue)
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadComboSpecifitacions", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a distinct list of the table's mprod values behind a "-" placeholder entry.
    ''' </summary>
    Public Sub LoadSelectedModels(ByVal pCombo As SAPbouiCOM.ComboBox, ByVal oDT As SAPbouiCOM.DataTable)
        Dim mprod As String = ""
        Dim exists As Boolean = False

        Try
            ClearValidValues(pCombo.ValidValues)
            pCombo.ValidValues.Add("-", "")
            For i As Integer = 0 To oDT.Rows.Count - 1
                exists = False
                mprod = oDT.GetValue("mprod", i).ToString.Trim
                ' Linear scan of the entries added so far, comparing trimmed values; rows "A",
                ' "B", "A" give entries "-", "A", "B". A row whose mprod is "-" matches the
                ' placeholder and is not added.
                For j As Integer = 0 To pCombo.ValidValues.Count - 1
                    If mprod = pCombo.ValidValues.Item(j).Value.Trim Then
                        exists = True
                        Exit For
                    End If
                Next
                If exists = False Then
                    pCombo.ValidValues.Add(oDT.GetValue("mprod", i), oDT.GetValue("mprod", i))
                End If
            Next

            ' The count is never zero here because of the placeholder, so the selection always
            ' lands on "-".
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadSelectedModels", ex)
        End Try
    End Sub

   
    ''' <summary>
    ''' The "-" placeholder is added only when the query returns rows, so an unknown model leaves
    ''' the combo empty with nothing selected.
    ''' </summary>
    Public Sub LoadSourcings(ByRef pCombo As SAPbouiCOM.ComboBox, ByVal strModelCode As String)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pCombo.ValidValues)

            ' Same quoting and placeholder order as in LoadBOMDesing.
            strSQL = String.Format(DbRes.GetString("Q1125"), strModelCode.Trim.Replace("'", "''"), oCompany.CompanyDB)

            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                pCombo.ValidValues.Add("-", "")
                While oRecordSet.Read = True
                    If oRecordSet.Item("Code") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("U_SrcCode"))
                    End If
                End While
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadSourcings", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes a ValidValues collection directly rather than a combo, so no selection is made; unlike
    ''' the warehouse and sourcing loaders it adds every row without a null check on Code.
    ''' </summary>
    Public Sub LoadLocations(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pValidValues)
            strSQL = String.Format(DbRes.GetString("Q1126"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                End While
            End If
            oRecordSet.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadLocations", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as LoadLocations but with query Q1127; it also leaves selection to the caller.
    ''' </summary>
    Public Sub LoadPositions(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pValidValues)
            strSQL = String.Format(DbRes.GetString("Q1127"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                End While
            End If
            oRecordSet.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadPositions", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern with query Q1128; values are Code, descriptions Name.
    ''' </summary>
    Public Sub LoadColorWay(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pValidValues)
            strSQL = String.Format(DbRes.GetString("Q1128"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                End While
            End If
            oRecordSet.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadColorWay", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Descriptions come from U_SclDesc; the first entry is selected only when pSelectFirst is
    ''' True.
    ''' </summary>
    Public Sub LoadScale(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByVal pSelectFirst As Boolean = False)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q1129"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("U_SclDesc"))
                End While
            End If
            oRecordSet.Close()

            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            ' Failures here are logged under the tag "LoadPOMTemplate".
            Util_GenErrorLog("LoadPOMTemplate", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills work centres from Q1130 and always selects the first one when any exist.
    ''' </summary>
    Public Sub LoadWorkCenterProduction(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q1130"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                End While
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadWorkCenterProduction", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same as LoadWorkCenterProduction but with query Q1131.
    ''' </summary>
    Public Sub LoadResourceType(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim oRecordSet As Object
        Dim strSQL As String

        Try
            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q1131"), oCompany.CompanyDB)
            oRecordSet = GetQuery(strSQL)
            If oRecordSet.HasRows = True Then
                While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                End While
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadResourceType", ex)
        End Try
    End Sub

End Class
