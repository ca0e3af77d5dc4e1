' Fills SAP Business One UI combo boxes and valid-value lists with choices that come from the
' database or are fixed in code. The choices cover currencies, factors, numbering series,
' priorities, batch names, statuses and item-management modes. Each database loader gets its SQL
' from the DbRes resource by key, usually formatting the current company database name into it. It
' runs the SQL through GetQuery and reads the result with HasRows, Read and Item, adding one
' value/description pair per row. Most loaders empty the list first through ClearValidValues, but
' several append to what is already there. Any exception goes to Util_GenErrorLog and is
' swallowed, so the list is left in whatever partial state it reached.
Imports VALRABEX.Globals


Partial Public Class clsComboData
#Region "Public Methods"

    ''' <summary>
    ''' Removes every entry except the one at index 0, walking from the top index down so that each
    ''' removal does not shift positions still to visit. It then drops any entry whose description
    ''' is blank, and that may be the first entry. Example: with four entries, indices 3, 2 and 1
    ''' are removed, and index 0 stays unless its description is empty.
    ''' </summary>
    Public Sub ClearValidValuesSizeRun(ByRef pVal As SAPbouiCOM.ValidValues)
        Try
            If pVal.Count > 0 Then
                For i As Integer = pVal.Count - 1 To 0 Step -1
                    If i = 0 Then Exit For
                    pVal.Remove(i, SAPbouiCOM.BoSearchKey.psk_Index)
                Next
                ' This fails when no entry has a blank description, so the exception is ignored
                ' here rather than logged.
                Try 'Remove Blank
                    pVal.Remove("", SAPbouiCOM.BoSearchKey.psk_ByDescription)
                Catch ex As Exception
                End Try
            End If
        Catch ex As Exception
            Util_GenErrorLog("ClearValidValues", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadOrderAllocPriority(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim lsQuery As String
        ' Declared as Object, so HasRows, Read, Item and Close are resolved by late binding at run
        ' time.
        Dim oRecordset As Object
        Try
            ClearValidValues(pCombo.ValidValues)
            ' String.Format with no arguments returns the resource text unchanged, so this query
            ' takes no company database name.
            lsQuery = String.Format(DbRes.GetString("SapForms01"))
            oRecordset = GetQuery(lsQuery)
            ' The blank choice is added before the rows, so it sits at index 0 even when the query
            ' returns nothing.
            pCombo.ValidValues.Add("", "")
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    ' LineId becomes the stored value and U_OrdType the text shown.
                    pCombo.ValidValues.Add(oRecordset.Item("LineId"), oRecordset.Item("U_OrdType"))
                End While
            End If
            oRecordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadOrderAllocPriority", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadBPAllocPriority(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim lsQuery As String
        ' Initialised to Nothing so the Finally block can tell whether GetQuery ever returned a
        ' reader.
        Dim oRecordset As Object = Nothing
        Try
            ClearValidValues(pCombo.ValidValues)
            lsQuery = String.Format(DbRes.GetString("Q249"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("LineId").ToString(), oRecordset.Item("U_Priority"))
                End While
                ' Unlike LoadOrderAllocPriority, this adds the blank choice last and only when
                ' rows were found, so an empty result leaves the list empty.
                pCombo.ValidValues.Add("", "")
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadBPAllocPriority", ex, Nothing, Nothing, True)
        Finally
            ' The reader is closed only here, so it is released whether or not the loop threw.
            If oRecordset IsNot Nothing Then oRecordset.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Appends numbering rows of the given type without clearing the list first. When pselect is
    ''' True and the list has entries, it selects index 0, which may be an entry that was present
    ''' before the call.
    ''' </summary>
    Public Sub LoadNumbering(ByRef pCombo As SAPbouiCOM.ComboBox, ByVal pType As String, Optional ByVal pselect As Boolean = True)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            lsQuery = String.Format(DbRes.GetString("Q75"), pType, oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("LineId").ToString(), oRecordset.Item("U_Desc").ToString())
                End While
            End If
            oRecordset.Close()
            If pCombo.ValidValues.Count > 0 Then
                If pselect Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadNumbering", ex, Nothing, Nothing, True)
        Finally
            ' The IsClosed check avoids a second Close when the Try body already closed the reader
            ' and a later step failed.
            If oRecordset IsNot Nothing AndAlso Not oRecordset.IsClosed Then
                oRecordset.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Offers three fixed codes, N, S and B, with descriptions from Ftrans, and selects N at index
    ''' 0. The Count test is always true after the three adds.
    ''' </summary>
    Public Sub LoadManageItemBy(ByVal pCombo As SAPbouiCOM.ComboBox)
        Try
            ClearValidValues(pCombo.ValidValues)
            With pCombo.ValidValues
                .Add("N", Ftrans("manitmbynone"))
                .Add("S", Ftrans("manitmbyserialnumbers"))
                .Add("B", Ftrans("manitmbybatches"))
            End With
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadManageItemBy", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadCostSheetType(ByRef pValidValues As SAPbouiCOM.ValidValues)
        Try
        Catch ex As Exception
            Util_GenErrorLog("LoadCostSheetType", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Uses query key Q243 and leaves nothing selected, whereas the ComboBox overload uses Q229 and
    ''' selects an entry.
    ''' </summary>
    Public Sub LoadCurrencies(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            ClearValidValues(pValidValues)
            lsQuery = String.Format(DbRes.GetString("Q243"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pValidValues.Add(oRecordset.Item("CurrCode"), oRecordset.Item("CurrName"))
                End While
            End If
            oRecordset.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' CurrCode is the stored value and CurrName the text shown.
    ''' </summary>
    Public Sub LoadCurrencies(ByVal pCombo As SAPbouiCOM.ComboBox, Optional index As Integer = 0)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            ClearValidValues(pCombo.ValidValues)
            lsQuery = String.Format(DbRes.GetString("Q229"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("CurrCode"), oRecordset.Item("CurrName"))
                End While
            End If
            oRecordset.Close()
            ' Pass -1 to leave nothing selected. The default 0 picks the first currency the query
            ' returned.
            If pCombo.ValidValues.Count > 0 AndAlso index > -1 Then
                pCombo.SelectExclusive(index, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, Nothing, Nothing, True)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the same query key, Q229, and the same fill as the ComboBox overload of LoadCurrencies,
    ''' but works directly on a ValidValues collection.
    ''' </summary>
    Public Sub LoadCurrencies2(ByRef pVal As SAPbouiCOM.ValidValues, Optional index As Integer = 0)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            ClearValidValues(pVal)
            lsQuery = String.Format(DbRes.GetString("Q229"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pVal.Add(oRecordset.Item("CurrCode"), oRecordset.Item("CurrName"))
                End While
            End If
            oRecordset.Close()
            If pVal.Count > 0 AndAlso index > -1 Then
                pVal.Item(index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Appends batch numbers without clearing, and DistNumber serves as both value and description.
    ''' Here index is a value to match, not a position, and an empty string leaves nothing selected.
    ''' </summary>
    Public Sub LoadBatchName(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByVal index As String = "")
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            lsQuery = String.Format(DbRes.GetString("ComboData05"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("DistNumber"), oRecordset.Item("DistNumber"))
                End While
            End If
            oRecordset.Close()
            If pCombo.ValidValues.Count > 0 AndAlso index <> "" Then
                pCombo.SelectExclusive(index, SAPbouiCOM.BoSearchKey.psk_ByValue)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadBatchName", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Fills Code/Name pairs from Q230 and selects by position, as LoadCurrencies does, so -1
    ''' leaves nothing selected.
    ''' </summary>
    Public Sub LoadStatusAct(ByVal pCombo As SAPbouiCOM.ComboBox, Optional index As Integer = 0)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            ClearValidValues(pCombo.ValidValues)
            lsQuery = String.Format(DbRes.GetString("Q230"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("Code"), oRecordset.Item("Name"))
                End While
            End If
            oRecordset.Close()
            If pCombo.ValidValues.Count > 0 AndAlso index > -1 Then
                pCombo.SelectExclusive(index, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadStatus", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Appends FldValue/Descr pairs from Q1107 without clearing and selects the first entry
    ''' whenever the list is not empty.
    ''' </summary>
    Public Sub LoadFileFactors(ByVal pCombo As SAPbouiCOM.ComboBox)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            lsQuery = String.Format(DbRes.GetString("Q1107"), oCompany.CompanyDB)
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("FldValue"), oRecordset.Item("Descr"))
                End While
            End If
            oRecordset.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadFileFactors", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadFactors(ByVal pCombo As SAPbouiCOM.ComboBox)
        Dim lsQuery As String
        Dim oRecordset As Object
        Try
            ClearValidValues(pCombo.ValidValues)
            ' No arguments are formatted in, so Q1108 is used exactly as stored.
            lsQuery = String.Format(DbRes.GetString("Q1108"))
            oRecordset = GetQuery(lsQuery)
            If oRecordset.HasRows = True Then
                ' The blank choice is added only when rows exist, so the selection below lands on
                ' the blank rather than on the first factor. With no rows the list stays empty and
                ' nothing is selected.
                pCombo.ValidValues.Add("", "")
                While oRecordset.Read = True
                    pCombo.ValidValues.Add(oRecordset.Item("Code"), oRecordset.Item("Name"))
                End While
            End If
            oRecordset.Close()
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadFactors", ex, Nothing, Nothing, True)
        End Try
    End Sub

#End Region
End Class
