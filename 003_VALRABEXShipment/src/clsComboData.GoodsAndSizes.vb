' Fills SAP Business One UI combo boxes with valid values, either from fixed lists or from rows
' read from SQL text that is stored in the DbRes resources and formatted with the current company
' database name. The query-backed loaders follow one path: clear the combo, build the SQL with
' String.Format and escaped text arguments, read rows through GetQuery, add them as
' value/description pairs, and close the reader. Most of them then call SelectExclusive when the
' combo has values. Each method catches its own exceptions and hands them to Util_GenErrorLog
' instead of rethrowing them.
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals
Partial Public Class clsComboData

#Region "Methods"

    Public Sub LoadMasterWarehouses(ByVal pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object

        Try

            ' Clearing first means a reload replaces the earlier rows instead of adding to them.
            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q525"), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            ' The blank entry is added only when rows exist. An empty result leaves the combo with
            ' no values, so the Count check below skips the selection.
            If oRS.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                While oRS.Read = True
                    ' oRS is late-bound, so each column is read through its "Item" indexer. The
                    ' value is the warehouse code and the shown text is its name.
                    pCombo.ValidValues.Add(oRS("Item")("WhsCode"), oRS("Item")("WhsName"))
                End While
            End If
            ' Close sits outside the HasRows branch, so it runs whether or not rows came back. If
            ' GetQuery throws, execution jumps to the catch and Close is skipped.
            oRS.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_ByDescription)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadMasterWarehouses", ex, Nothing, Nothing, True)
        End Try
    End Sub


    ''' <summary>
    ''' Nothing is cleared here, so the combo must be empty on entry, or the four codes "0" to "3"
    ''' are added a second time.
    ''' </summary>
    Public Sub LoadEdiLog(ByVal pCombo As ComboBox)
        Try
            With pCombo
                .ValidValues.Add("0", Ftrans("all"))
                .ValidValues.Add("1", "810")
                .ValidValues.Add("2", "850")
                .ValidValues.Add("3", "856")
                If .ValidValues.Count > 0 Then
                    .SelectExclusive(0, BoSearchKey.psk_ByDescription)
                End If
            End With
        Catch ex As Exception
            Util_GenErrorLog("LoadEdiLog", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Like LoadEdiLog, this adds fixed pairs without clearing. SelectExclusive is passed 1 rather
    ''' than 0.
    ''' </summary>
    Public Sub LoadByStyle(ByVal pCombo As ComboBox)
        Try
            With pCombo.ValidValues
                .Add("Y", "Yes")
                .Add("N", "No")
            End With
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(1, BoSearchKey.psk_ByDescription)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadByStyle", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' DocEntry is used as both the value and the shown text, so the user sees the raw document
    ''' number.
    ''' </summary>
    Public Sub LoadAddGoods(ByVal pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object

        Try

            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q1109"), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                While oRS.Read = True
                    pCombo.ValidValues.Add(oRS("Item")("DocEntry"), oRS("Item")("DocEntry"))
                End While
            End If
            oRS.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_ByDescription)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadAddGoods", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadCustomersAddGoods(ByVal pCombo As ComboBox, ByVal strFldId As String)
        Dim strSQL As String
        Dim oRS As Object

        Try

            ClearValidValues(pCombo.ValidValues)
            ' The escaped field id fills the first placeholder of Q1110 and the company database
            ' fills the second.
            strSQL = String.Format(DbRes.GetString("Q1110"), EscapeSqlText(strFldId), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                While oRS.Read = True
                    pCombo.ValidValues.Add(oRS("Item")("FldValue"), oRS("Item")("Descr"))
                End While
            End If
            oRS.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_ByDescription)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadCustomersAddGoods", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadYears(ByVal pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object
        ' This clear sits outside the Try, so a failure here reaches the caller instead of being
        ' logged.
        ClearValidValues(pCombo.ValidValues)
        Try
            strSQL = String.Format(DbRes.GetString("Q1111"), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                ' Unlike the other loaders, this blank entry has the description "0" rather than
                ' an empty one.
                pCombo.ValidValues.Add("", "0")
                While oRS.Read = True
                    pCombo.ValidValues.Add(oRS("Item")("U_VALRABEX_YEAR"), oRS("Item")("U_VALRABEX_YEAR"))
                End While
            End If
            oRS.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_ByDescription)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadYears", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Uses ClearValidValuesSizeRun instead of ClearValidValues and makes no selection after
    ''' loading, so the caller decides what is selected.
    ''' </summary>
    Public Sub LoadSize(ByRef pCombo As ComboBox, ByVal as_size As String)
        Dim strSQL As String
        Dim oRS As Object

        Try
            ClearValidValuesSizeRun(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q316"), EscapeSqlText(as_size), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                While oRS.Read = True
                    ' If the description is blank, the code is also used as the shown text. A size
                    ' code M with an empty U_SizeDesc therefore shows "M".
                    If oRS("Item")("U_SizeDesc").ToString.Trim = "" Then
                        pCombo.ValidValues.Add(oRS("Item")("U_SizeCode"), oRS("Item")("U_SizeCode"))
                    Else
                        pCombo.ValidValues.Add(oRS("Item")("U_SizeCode"), oRS("Item")("U_SizeDesc"))
                    End If
                End While
            End If
            oRS.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadSize", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadContactPerson(ByRef pCombo As ComboBox, ByVal as_BPCode As String)
        Dim strSQL As String
        Dim oRS As Object

        Try
            ClearValidValuesSizeRun(pCombo.ValidValues)
            ' The blank entry is added before the query runs, so it is present even when the
            ' business partner has no contacts.
            pCombo.ValidValues.Add("", "")
            strSQL = String.Format(DbRes.GetString("Q1112"), EscapeSqlText(as_BPCode), GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS IsNot Nothing And oRS.HasRows = True Then
                While oRS.Read = True
                    pCombo.ValidValues.Add(oRS("Item")("Name"), oRS("Item")("Name"))
                End While
            End If
            oRS.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadSize", ex, Nothing, Nothing, True)
        End Try

    End Sub

    Public Sub LoadSizeRun(ByVal pCombo As ComboBox, ByVal strScaleCode As String, ByVal strCardCode As String)
        Dim strSQL As String
        Dim oRS As Object
        Dim strCondition As String = ""

        Try
            Try
                ' The inner Try stops this failure from reaching the outer catch, so it is never
                ' logged.
                pCombo.SelectExclusive("", BoSearchKey.psk_Index)
            Catch ex As Exception
                'Excepcion que se genera por solo limpiar el combo antes de cargar los datos
            End Try
            ClearValidValuesSizeRun(pCombo.ValidValues)
            ' The card code filter is optional. For a blank card code strCondition stays "", and
            ' Q671 gets empty text in its second placeholder. Otherwise Q672, formatted with the
            ' escaped card code, is inserted there. If strCardCode is Nothing, Trim throws and the
            ' outer catch logs the error.
            If strCardCode.Trim <> "" Then
                strCondition = String.Format(DbRes.GetString("Q672"), EscapeSqlText(strCardCode))
            End If
            strSQL = String.Format(DbRes.GetString("Q671"), EscapeSqlText(strScaleCode), strCondition, GlobalCompany.oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                While oRS.Read = True
                    If oRS("Item")("U_SizeDesc").ToString.Trim = "" Then
                        ' The value is always the record Code, not the size code. The text is the
                        ' size code alone when the description is blank.
                        pCombo.ValidValues.Add(oRS("Item")("Code"), oRS("Item")("U_SizeCode"))
                    Else
                        ' Code and description are joined with " - ". For example, size code S
                        ' with description Small shows "S - Small".
                        pCombo.ValidValues.Add(oRS("Item")("Code"), oRS("Item")("U_SizeCode") & " - " & oRS("Item")("U_SizeDesc"))
                    End If
                End While
            End If
            oRS.Close()
            If pCombo.ValidValues.Count > 0 Then
                Try
                Catch ex As Exception
                    'Puede que genere los Excepcions si se hace por código al cargar los formularios
                End Try
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadSizeRun", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadStates(ByVal pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object

        Try

            ClearValidValues(pCombo.ValidValues)
            strSQL = String.Format(DbRes.GetString("Q1113"), GlobalCompany.oCompany.CompanyDB)
            ' The blank entry is added before the query, so the Count check below is true even
            ' when no rows come back.
            pCombo.ValidValues.Add("", "")
            oRS = GetQuery(strSQL)
            If oRS.HasRows = True Then
                While oRS.Read = True
                    pCombo.ValidValues.Add(oRS("Item")("Code"), oRS("Item")("Name"))
                End While
            End If
            oRS.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_ByDescription)
            End If

        Catch ex As Exception
            Util_GenErrorLog("LoadStates", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Doubles every single quote so the text stays inside a quoted SQL literal. For example,
    ''' O'Neil becomes O''Neil. No other character is changed, and Nothing is returned as is.
    ''' </summary>
    Private Shared Function EscapeSqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

#End Region

End Class
