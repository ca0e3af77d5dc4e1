' Fills SAP Business One combo boxes and ValidValues collections with code/description pairs read
' from the database. Each loader looks up query text in DbRes by key, sometimes inserting the
' company database name or a caller value with String.Format, and runs it through GetQuery (a row
' reader) or GetQueryDT (a DataTable). Each row then becomes one entry. Some loaders first empty
' the target through ClearValidValues, some add a blank entry, and some select the first entry.
' Every error is caught and passed to Util_GenErrorLog, so callers never see an exception and may
' get a partly filled list.
Imports VALRABEX.Globals

Partial Public Class clsComboData

#Region "Load Valid Values"

    ''' <summary>
    ''' Existing entries are not removed first, so calling this twice on the same combo adds the
    ''' same rows again; column Code becomes the stored value and Name the shown description.
    ''' </summary>
    Public Sub LoadQALevel(ByVal pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            sQuery = String.Format(DbRes.GetString("QA04"))
            rs = GetQuery(sQuery)
            ' A query with no rows leaves the combo unchanged; the reader is still closed in
            ' Finally, which also runs after Exit Sub.
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            Exit Sub
        Catch ex As Exception
            Util_GenErrorLog("LoadQALevel", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as LoadQALevel with a different query key: it appends without clearing and has
    ''' no selection option.
    ''' </summary>
    Public Sub LoadQADefectsbyCat(ByVal pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            sQuery = String.Format(DbRes.GetString("QA03"))
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            Exit Sub
        Catch ex As Exception
            Util_GenErrorLog("LoadQADefectsbyCat", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    ''' <summary>
    ''' When pSelectFirst is True, the first loaded entry is selected after filling.
    ''' </summary>
    Public Sub LoadQACategory(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByVal pSelectFirst As Boolean = False)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            sQuery = String.Format(DbRes.GetString("QA02"))
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            If pSelectFirst = True Then
                ' The count check avoids calling SelectExclusive on an empty list, for example
                ' when the query returns no rows.
                If pCombo.ValidValues.Count > 0 Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            Util_GenErrorLog("LoadQACategory", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    Public Sub LoadBPGroup(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByVal pSelectFirst As Boolean = False)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            ' The company database name fills placeholder {0} of the stored query text; groups use
            ' the columns GroupCode and GroupName instead of Code and Name.
            sQuery = String.Format(DbRes.GetString("Q1531"), GlobalCompany.oCompany.CompanyDB)
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("GroupCode"), rs.Item("GroupName"))
                Loop
            End If
            If pSelectFirst = True Then
                If pCombo.ValidValues.Count > 0 Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            Util_GenErrorLog("LoadBPGroup", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    Public Sub LoadOTBGroup(ByVal pCombo As SAPbouiCOM.ComboBox, Optional ByVal pSelectFirst As Boolean = False)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            ' Same flow as LoadBPGroup, but with a different query key and with Code and Name
            ' columns.
            sQuery = String.Format(DbRes.GetString("loadotbgroup"), GlobalCompany.oCompany.CompanyDB)
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            If pSelectFirst = True Then
                If pCombo.ValidValues.Count > 0 Then
                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
                End If
            End If
            Exit Sub
        Catch ex As Exception
            Util_GenErrorLog("LoadOTBGroup", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub


    Public Sub LoadVALRABEXTable(ByVal pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            ' A blank entry goes in before any rows, so it sits at index 0.
            pCombo.ValidValues.Add("", "")
            sQuery = String.Format(DbRes.GetString("chaneudftype01"), GlobalCompany.oCompany.CompanyDB)
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pCombo.ValidValues.Add(rs.Item("TableID"), rs.Item("TableID"))
                Loop
            End If
            rs.Close()
            ' Because the blank entry was added first, the count is at least 1 here and index 0 is
            ' that blank, so the combo starts with nothing chosen. TableID serves as both value
            ' and description.
            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    Public Sub LoadVALRABEXField(ByVal pCombo As SAPbouiCOM.ComboBox, ByVal pTableName As String)
        Dim sQuery As String
        Dim rs As Object = Nothing
        Try
            ' The combo is emptied first, so a blank or whitespace table name leaves it with no
            ' entries.
            ClearValidValues(pCombo.ValidValues)
            If String.IsNullOrEmpty(pTableName.Trim) = False Then
                ' Single quotes in the table name are doubled before it is placed into the query
                ' text as {0}, so a name such as O'X stays one SQL literal; the company database
                ' fills {1}.
                sQuery = String.Format(DbRes.GetString("chaneudftype02"), pTableName.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)
                rs = GetQuery(sQuery)
                If rs.HasRows = True Then
                    Do While rs.Read = True
                        pCombo.ValidValues.Add(rs.Item("FieldID"), rs.Item("Descr"))
                    Loop
                End If
                rs.Close()
            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadCurrencies", ex, Nothing, Nothing, True)
        Finally
            If rs IsNot Nothing Then rs.Close()
        End Try
    End Sub

    Public Sub LoadSizesGroup(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim rs As Object
        Try
            ' Unlike LoadModelScales, the blank entry is appended after the rows, so it ends up
            ' last rather than at index 0.
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("Q857"), GlobalCompany.oCompany.CompanyDB)
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            pValidValues.Add("", "")
            rs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadSizesGroup", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadSamplesStatus(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim rs As Object
        Try
            ' The list is rebuilt from scratch on each call, so repeated calls do not pile up
            ' entries.
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("samplestatus02"))
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            rs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadSamplesStatus", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub LoadSolutionSamplesTypes(ByVal pValidValues As SAPbouiCOM.ValidValues)
        Dim sQuery As String
        Dim rs As Object
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("StyleSample01"))
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pValidValues.Add(rs.Item("Code"), rs.Item("Name"))
                Loop
            End If
            rs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadSolutionSamplesTypes", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' A Nothing model is treated as an empty string before quotes are doubled, so the format call
    ''' does not fail on a missing model.
    ''' </summary>
    Public Sub LoadModelScales(ByVal pValidValues As SAPbouiCOM.ValidValues, ByVal as_model As String)
        Dim sQuery As String
        Dim rs As Object
        Try
            ClearValidValues(pValidValues)
            sQuery = String.Format(DbRes.GetString("StyleSample02"), If(as_model, "").Replace("'", "''"))
            ' The blank entry is added before the query runs, so it stays at index 0 even if the
            ' query then fails; each scale code is then used as both value and description.
            pValidValues.Add("", "")
            rs = GetQuery(sQuery)
            If rs.HasRows = True Then
                Do While rs.Read = True
                    pValidValues.Add(rs.Item("U_SclCode"), rs.Item("U_SclCode"))
                Loop
            End If
            rs.Close()
        Catch ex As Exception
            Util_GenErrorLog("LoadModelScales", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub GetVendorCurrency(ByRef pValidValues As SAPbouiCOM.ValidValues, _
            ByVal mVendor As String, ByVal mOper As String)
        Dim sQuery As String
        Dim mDTBList As System.Data.DataTable
        Try
            ClearValidValues(pValidValues)
            ' Vendor and operation are trimmed and have their quotes doubled, then fill {0} and
            ' {1}; the company database fills {2}.
            sQuery = String.Format(DbRes.GetString("ComboGetVendorPrice"), mVendor.Trim.Replace("'", "''"), mOper.Trim.Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)

            ' Rows are read from a DataTable rather than a reader, so there is no reader to close
            ' here.
            mDTBList = GetQueryDT(sQuery)
            If mDTBList.Rows.Count > 0 Then
                For L As Integer = 0 To mDTBList.Rows.Count - 1

                    ' Each U_Curr value is both value and description; if Add throws on any row,
                    ' the loop stops and the entries already added remain.
                    pValidValues.Add(mDTBList.Rows(L).Item("U_Curr"), mDTBList.Rows(L).Item("U_Curr"))
                Next
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetVendorCurrency", ex, Nothing, Nothing, True)
        End Try
    End Sub

    Public Sub ClearValidValues(ByRef pVal As SAPbouiCOM.ValidValues)
        Try
            ' Removal runs from the last index down to 0 so that each index still points at an
            ' existing entry. With 3 entries it removes indexes 2, 1 and 0, whereas a forward loop
            ' would shift the later entries down and skip them.
            For X As Integer = pVal.Count - 1 To 0 Step -1
                pVal.Remove(X, SAPbouiCOM.BoSearchKey.psk_Index)
            Next
        Catch ex As Exception
            Util_GenErrorLog("ClearValidValues", ex, Nothing, Nothing, True)
        End Try
    End Sub

#End Region

#Region "Master Data"

#End Region

End Class
