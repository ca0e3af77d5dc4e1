' Fills SAP Business One combo boxes and value lists with their choices, mostly from database
' queries. The SQL text comes from the resource lookup by query key and is formatted with the
' company database name. Each loader runs the text through GetQuery, reads rows forward with Read,
' adds code/name pairs to ValidValues, closes the reader and often selects the first entry. LoadEA
' and LoadStatus add fixed translated entries instead. Errors go to Util_GenErrorLog and are not
' rethrown, so a failed load can leave a combo partly filled.
Imports SAPbouiCOM
Imports VALRABEX.Globals

Partial Public Class clsComboData

#Region "Load Combo Boxes"

    ''' <summary>
    ''' Does not clear the combo first, so it expects an empty list. Values are user IDs and
    ''' captions are user names.
    ''' </summary>
    Sub LoadUsers(ByVal pCombo As ComboBox, Optional ByVal SelectCurrent As Boolean = False)
        Dim strSQL As String
        Dim oRS As Object
        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q912"), oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            While (oRS.Read = True)
                pCombo.ValidValues.Add(oRS.Item("USERID"), oRS.Item("U_NAME"))
            End While
            oRS.Close()

            ' The blank entry is added after the user rows, so it comes last, unlike the loaders
            ' that add it first.
            pCombo.ValidValues.Add("", "")

            If SelectCurrent = True Then
                ' If selecting the current user's name fails, the error is swallowed and the combo
                ' simply stays unselected.
                Try
                    pCombo.SelectExclusive(SAPbouiCOM.Framework.Application.SBO_Application.Company.UserName, BoSearchKey.psk_ByValue)
                Catch ex As Exception

                End Try
            End If
        Catch ex As Exception
            Call Util_GenErrorLog("LoadUsers", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' Clears existing values first, so it can be called again to refresh the list without a blank
    ''' entry.
    ''' </summary>
    Sub LoadUPCLabelTypes(ByVal pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object
        Try
            ClearValidValues(pCombo.ValidValues)

            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q756"), oCompany.CompanyDB)
            oRS = GetQuery(strSQL)

            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    pCombo.ValidValues.Add(oRS.Item("Code"), oRS.Item("Name"))
                End While
            End If

            oRS.Close()

            ' Selecting index 0 needs at least one entry. When the query returns no rows, the
            ' combo stays empty and unselected.
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
        Catch ex As Exception
            Call Util_GenErrorLog("LoadUPCLabelTypes", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' The blank entry goes in before the rows, so the final index-0 selection picks the blank and
    ''' the combo starts with no division chosen.
    ''' </summary>
    Sub LoadDivisions(ByRef pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object = Nothing
        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q70"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            oRS = GetQuery(strSQL)
            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    pCombo.ValidValues.Add(oRS.Item("Code").ToString, oRS.Item("Name").ToString)
                End While
            End If

            oRS.Close()

            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
        Catch ex As Exception
            Call Util_GenErrorLog("LoadDivisions", ex, , , True)
        Finally
            ' Only closes the reader when an exception skipped the normal Close. The IsClosed
            ' check avoids closing it twice after success.
            If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Adds two fixed menu entries to a button combo, with captions taken from the translation
    ''' table.
    ''' </summary>
    Sub LoadEA(ByRef pCombo As ButtonCombo)
        Try
            With pCombo.ValidValues
                .Add("1", GlobalFunctions.Ftrans("newea")) 'New EA
                .Add("2", GlobalFunctions.Ftrans("seeeas")) 'See EAs
            End With
        Catch ex As Exception
            Call Util_GenErrorLog("LoadEA", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' Fixed status codes 1 to 3 with translated captions. No selection is made here.
    ''' </summary>
    Sub LoadStatus(ByRef pCombo As ComboBox)
        Try
            With pCombo.ValidValues
                .Add("1", GlobalFunctions.Ftrans("inprogress")) 'In Progress
                .Add("2", GlobalFunctions.Ftrans("closed")) 'Closed
                .Add("3", GlobalFunctions.Ftrans("cancelled")) 'Cancelled
            End With
        Catch ex As Exception
            Call Util_GenErrorLog("LoadStatus", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as LoadDivisions: blank first, then the query rows, then the blank is selected.
    ''' </summary>
    Sub LoadSeasons(ByRef pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object = Nothing
        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q71"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            oRS = GetQuery(strSQL)
            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    pCombo.ValidValues.Add(oRS.Item("Code").ToString, oRS.Item("Name").ToString)
                End While
            End If

            oRS.Close()

            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
        Catch ex As Exception
            Call Util_GenErrorLog("LoadSeasons", ex, , , True)
        Finally
            If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Loads model groups, filtered by product line when one is given, and falls back to all groups
    ''' when the filter finds nothing. lb_tasalta records whether the current query is the
    ''' unfiltered Q73, and lb_grabar ends the loop. Because VB treats "" = Nothing as True, an
    ''' empty product line also goes straight to Q73.
    ''' </summary>
    Sub LoadModelGroup(ByRef pCombo As ComboBox, Optional ByRef as_prodline As String = Nothing)
        Dim strSQL As String
        Dim oRS As Object
        Dim as_ModelGroup As String
        Dim as_descripcion As String
        Dim as_nfrcode As String

        Dim lb_grabar As Boolean = False
        Dim lb_tasalta As Boolean = False

        Try
            If as_prodline = Nothing Then
                strSQL = String.Format(GlobalObjects.DbRes.GetString("Q73"), oCompany.CompanyDB)
                lb_tasalta = True
            Else
                ' Single quotes in the product line are doubled before the value is placed into
                ' the SQL text.
                strSQL = String.Format(GlobalObjects.DbRes.GetString("Q74"), as_prodline.Replace("'", "''"), oCompany.CompanyDB)
                lb_tasalta = False

            End If

            ' Runs at most two passes. For example, with a product line that matches no rows, pass
            ' one (Q74) ends with lb_grabar still False and switches to Q73. Pass two then sets
            ' lb_grabar True whether or not Q73 returns rows.
            Do
                ' Each pass clears the list and re-adds the blank entry, so a fallback pass never
                ' keeps entries from the previous one.
                ClearValidValues(pCombo.ValidValues)
                pCombo.ValidValues.Add("", "")
                oRS = GetQuery(strSQL)
                If (oRS.HasRows = True) Then
                    While (oRS.Read = True)
                        as_descripcion = oRS.Item("Name")
                        as_nfrcode = oRS.Item("U_NFRCode")
                        ' Caption is "Name - NFRCode", for example Name "Sedan" with NFRCode "N1"
                        ' gives "Sedan - N1". A blank NFRCode leaves just the name.
                        If as_nfrcode.Trim <> "" Then
                            as_ModelGroup = as_descripcion & " - " & as_nfrcode
                        Else
                            as_ModelGroup = as_descripcion
                        End If
                        pCombo.ValidValues.Add(oRS.Item("Code"), as_ModelGroup)
                    End While
                    lb_grabar = True
                Else
                    If lb_tasalta Then
                        lb_grabar = True
                    End If
                    ' When the filtered query is empty, the next pass uses the unfiltered query.
                    strSQL = String.Format(GlobalObjects.DbRes.GetString("Q73"), oCompany.CompanyDB)
                    lb_tasalta = True

                End If

                oRS.Close()

            Loop While lb_grabar = False
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)

        Catch ex As Exception
            Call Util_GenErrorLog("LoadModelGroup", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' Overload that fills a ValidValues collection directly. It always uses the unfiltered query,
    ''' adds no blank entry and selects nothing. Passing as_clear False appends to the existing
    ''' values.
    ''' </summary>
    Sub LoadModelGroup(ByRef pCombo As ValidValues, Optional ByVal as_clear As Boolean = True)
        Dim strSQL As String
        Dim oRS As Object
        Dim as_ModelGroup As String
        Dim as_descripcion As String
        Dim as_nfrcode As String

        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q73"), oCompany.CompanyDB)
            If as_clear Then
                ClearValidValues(pCombo)
            End If
            oRS = GetQuery(strSQL)
            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    as_descripcion = oRS.Item("Name")
                    as_nfrcode = oRS.Item("U_NFRCode")
                    If as_nfrcode.Trim <> "" Then
                        as_ModelGroup = as_descripcion & " - " & as_nfrcode
                    Else
                        as_ModelGroup = as_descripcion
                    End If
                    pCombo.Add(oRS.Item("Code"), as_ModelGroup)
                End While
            End If
            oRS.Close()
        Catch ex As Exception
            Call Util_GenErrorLog("LoadModelGroup", ex, , , True)
        End Try
    End Sub
    ''' <summary>
    ''' Blank entry first, then each year row.
    ''' </summary>
    Sub LoadYearsModel(ByRef pCombo As ComboBox)
        Dim strSQL As String
        Dim oRS As Object = Nothing
        Try
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q72"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            oRS = GetQuery(strSQL)
            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    ' Rows whose Code is DBNull are skipped, so no entry with an empty code is
                    ' added after the blank.
                    If oRS.Item("Code") IsNot DBNull.Value Then
                        pCombo.ValidValues.Add(oRS.Item("Code").ToString, oRS.Item("Name").ToString)
                    End If
                End While
            End If
            oRS.Close()

            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
        Catch ex As Exception
            Call Util_GenErrorLog("LoadYearsModel", ex, , , True)
        Finally
            If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Clears the combo and, when given, the DataTable, then adds one combo entry and one table row
    ''' per price list.
    ''' </summary>
    Sub LoadPriceLists(ByVal pCombo As ComboBox, Optional ByRef pDT As DataTable = Nothing, Optional ByVal AddLastPriceList As Boolean = False)
        Dim strSQL As String
        Dim oRS As Object = Nothing
        Try
            ClearValidValues(pCombo.ValidValues)
            If pDT IsNot Nothing Then pDT.Rows.Clear()
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q66"), oCompany.CompanyDB)
            oRS = GetQuery(strSQL)
            If (oRS.HasRows = True) Then
                While (oRS.Read = True)
                    pCombo.ValidValues.Add(oRS.Item("ListNum").ToString, oRS.Item("ListName").ToString)
                    If pDT IsNot Nothing Then
                        ' After Rows.Add(1), Rows.Count - 1 is the index of the row just added.
                        ' Its pricelist column takes ListNum and its price starts at 0.
                        pDT.Rows.Add(1)
                        pDT.SetValue("pricelist", pDT.Rows.Count - 1, oRS.Item("ListNum"))
                        pDT.SetValue("price", pDT.Rows.Count - 1, 0)
                    End If
                End While
            End If
            oRS.Close()
            ' The pseudo-entries -1 and -2 come after the real price lists, so index 0 selects
            ' them only when the query returned no lists.
            If AddLastPriceList Then
                pCombo.ValidValues.Add("-1", GlobalFunctions.Ftrans("lastpurchaseprice"))
                pCombo.ValidValues.Add("-2", GlobalFunctions.Ftrans("lastevaluatedprice"))
            End If
            If pCombo.ValidValues.Count > 0 Then pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
        Catch ex As Exception
            Call Util_GenErrorLog("LoadPriceLists", ex, , , True)
        Finally
            If oRS IsNot Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
        End Try
    End Sub

#End Region

End Class
