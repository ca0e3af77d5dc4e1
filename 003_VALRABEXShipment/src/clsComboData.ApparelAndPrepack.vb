' Fills SAP Business One combo boxes and button combos with key/description pairs, either fixed or
' read row by row from SQL text that is taken from the DbRes resource and formatted with the
' company database name. Each query runs through GetQuery, and the returned reader is walked with
' HasRows, Read and Item, then closed. The group loaders clear existing valid values first, and
' optional arguments append extra SQL fragments to the base query. LoadGroupBy and the general
' loaders do not clear, so calling them again on the same combo appends the entries again. Every
' loader catches exceptions and logs them through Util_GenErrorLog instead of raising them, and
' most select the first entry by index once values exist.
Imports System.Data.SqlClient
Imports SAPbouiCOM
Imports SAPbobsCOM
Imports VALRABEX.Globals
Imports VALRABEX.GlobalFunctions
Imports VALRABEX.GlobalEnumerators
Imports VALRABEX.ParentSub
Imports System
Imports System.Runtime.InteropServices

Partial Public Class clsComboData

#Region "APPAREL & TEXTIL"
    ''' <summary>
    ''' Only whether pUseSegment1 and pUseSegment4 are Nothing matters, because their contents never
    ''' reach the query. With both set, the SQL is Q67 followed by Q68 and then Q69.
    ''' </summary>
    Public Sub LoadApparelAndTextilGroups(ByVal pCombo As ComboBox, Optional ByVal pSelectFirst As Boolean = False, Optional ByVal pUseSegment1 As String = Nothing, Optional ByVal pUseSegment4 As String = Nothing)
        Dim sQuery As String
        ' Declared without a type, so the reader's members are resolved late-bound. It stays
        ' Nothing if GetQuery throws, which the Finally check guards against.
        Dim oRecordSet

        Try
            Call ClearValidValues(pCombo.ValidValues)
            sQuery = String.Format(DbRes.GetString("Q67"), oCompany.CompanyDB)
            If pUseSegment1 IsNot Nothing Then sQuery += DbRes.GetString("Q68")
            If pUseSegment4 IsNot Nothing Then sQuery += DbRes.GetString("Q69")

            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    ' Calling ToString turns a DBNull Code or Name into an empty string, so such
                    ' rows are still added, unlike in the general loaders below.
                    pCombo.ValidValues.Add(oRecordSet.Item("Code").ToString, oRecordSet.Item("Name").ToString)
                Loop
            End If
            oRecordSet.Close()

            ' The Count check skips selection when the query returned no rows and the list was
            ' just cleared.
            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadApparelAndTextilGroups", ex)
        Finally
            ' After a normal run the reader was already closed above, so IsClosed prevents a
            ' second Close. This line only matters when an exception skipped that earlier Close.
            If oRecordSet IsNot Nothing AndAlso Not oRecordSet.IsClosed Then oRecordSet.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same steps as the ComboBox version but for a ButtonCombo with queries Q380 to
    ''' Q382. Item values are passed as returned, without ToString.
    ''' </summary>
    Public Sub LoadApparelAndTextilGroupsButton(ByVal pCombo As ButtonCombo, Optional ByVal pSelectFirst As Boolean = False, Optional ByVal pUseSegment1 As String = Nothing, Optional ByVal pUseSegment4 As String = Nothing)
        Dim sQuery As String
        Dim oRecordSet

        Try
            Call ClearValidValues(pCombo.ValidValues)
            sQuery = String.Format(DbRes.GetString("Q380"), oCompany.CompanyDB)
            If pUseSegment1 IsNot Nothing Then sQuery += DbRes.GetString("Q381")
            If pUseSegment4 IsNot Nothing Then sQuery += DbRes.GetString("Q382")

            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                Loop
            End If
            oRecordSet.Close()

            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadApparelAndTextilGroups", ex)
        End Try
    End Sub
#End Region

#Region "PREPACK"
    ''' <summary>
    ''' Each true flag appends its own fragment, also formatted with the company database, in the
    ''' fixed order model, color, scale, variable. For example, pUseModel and pUseScale both true
    ''' give Q1120 + Q1121 + Q1123.
    ''' </summary>
    Public Sub LoadPrepackGroups(ByVal pCombo As ComboBox, Optional ByVal pSelectFirst As Boolean = False, Optional ByVal pUseModel As Boolean = False, _
                                 Optional ByVal pUseColor As Boolean = False, Optional ByVal pUseScale As Boolean = False, Optional ByVal pUseVariable As Boolean = False)
        Dim sQuery As String
        Dim oRecordSet

        Try
            Call ClearValidValues(pCombo.ValidValues)
            sQuery = String.Format(DbRes.GetString("Q1120"), oCompany.CompanyDB)
            If pUseModel = True Then sQuery += String.Format(DbRes.GetString("Q1121"), oCompany.CompanyDB)
            If pUseColor = True Then sQuery += String.Format(DbRes.GetString("Q1122"), oCompany.CompanyDB)
            If pUseScale = True Then sQuery += String.Format(DbRes.GetString("Q1123"), oCompany.CompanyDB)
            If pUseVariable = True Then sQuery += String.Format(DbRes.GetString("Q1124"), oCompany.CompanyDB)
            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                Loop
            End If
            oRecordSet.Close()

            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadPrepackGroups", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds exactly the same query as LoadPrepackGroups, so both controls list the same groups
    ''' for the same flags.
    ''' </summary>
    Public Sub LoadPrepackGroupsButton(ByVal pCombo As ButtonCombo, Optional ByVal pSelectFirst As Boolean = False, Optional ByVal pUseModel As Boolean = False, _
                                 Optional ByVal pUseColor As Boolean = False, Optional ByVal pUseScale As Boolean = False, Optional ByVal pUseVariable As Boolean = False)
        Dim sQuery As String
        Dim oRecordSet

        Try
            Call ClearValidValues(pCombo.ValidValues)
            sQuery = String.Format(DbRes.GetString("Q1120"), oCompany.CompanyDB)
            If pUseModel = True Then sQuery += String.Format(DbRes.GetString("Q1121"), oCompany.CompanyDB)
            If pUseColor = True Then sQuery += String.Format(DbRes.GetString("Q1122"), oCompany.CompanyDB)
            If pUseScale = True Then sQuery += String.Format(DbRes.GetString("Q1123"), oCompany.CompanyDB)
            If pUseVariable = True Then sQuery += String.Format(DbRes.GetString("Q1124"), oCompany.CompanyDB)
            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    pCombo.ValidValues.Add(oRecordSet.Item("Code"), oRecordSet.Item("Name"))
                Loop
            End If
            oRecordSet.Close()

            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadPrepackGroups", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The keys are fixed: "0" shows the literal BOM and "1" shows the translated word for
    ''' components. No entry is selected here, so the caller sets the choice.
    ''' </summary>
    Public Sub Load856Level(ByVal pCombo As ComboBox)
        Try
            Call ClearValidValues(pCombo.ValidValues)
            pCombo.ValidValues.Add("0", "BOM")
            pCombo.ValidValues.Add("1", Ftrans("components"))

        Catch ex As Exception
            Call Util_GenErrorLog("Load856Level", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends without clearing, so a second call adds C and S again. Index 0, which is the
    ''' cut-number option "C", is always selected afterwards.
    ''' </summary>
    Public Sub LoadGroupBy(ByVal pCombo As ComboBox)
        Dim oValidValues As SAPbouiCOM.ValidValues

        Try
            oValidValues = pCombo.ValidValues
            oValidValues.Add("C", Ftrans("cutno"))
            oValidValues.Add("S", Ftrans("style"))
            ' Drops the local reference to the COM collection. The selection below then reads
            ' ValidValues from the combo again.
            oValidValues = Nothing

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadGroupBy", ex)
        End Try
    End Sub
#End Region

    '*****************************************************************************************************
    '***
    '***    GENERAL LOADING
    '***
    '*****************************************************************************************************

#Region "GENERAL LOADING"
    ''' <summary>
    ''' The blank first entry is added only when the query returns rows. With no rows nothing is
    ''' added, and nothing is selected unless the combo already held values.
    ''' </summary>
    Public Sub LoadProdLinesModel(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim oRecordSet

        Try
            sQuery = String.Format(DbRes.GetString("Q24"), oCompany.CompanyDB)

            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                pCombo.ValidValues.Add("", "")
                Do While oRecordSet.Read = True
                    ' Rows whose Code is DBNull are skipped, while a DBNull Name still becomes an
                    ' empty description.
                    If oRecordSet.Item("Code") IsNot System.DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("Code").ToString, oRecordSet.Item("Name").ToString)
                    End If
                Loop
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                ' When rows existed, index 0 is the blank entry, so the combo starts with no real
                ' value chosen.
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadProdLinesModel", ex)
        Finally
            If oRecordSet IsNot Nothing AndAlso Not oRecordSet.IsClosed Then oRecordSet.Close()
        End Try
    End Sub

    Public Sub LoadBrands(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim oRecordSet

        Try
            sQuery = String.Format(DbRes.GetString("Q77"), oCompany.CompanyDB)
            ' Unlike LoadProdLinesModel, the blank entry is added before the query runs. The combo
            ' therefore always has at least one entry, and the blank one gets selected.
            pCombo.ValidValues.Add("", "")
            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    If oRecordSet.Item("Code") IsNot System.DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("Code").ToString, oRecordSet.Item("Name").ToString)
                    End If
                Loop
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadBrands", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The description comes from U_Description rather than Name. pSelectFirst defaults to True, so
    ''' callers must pass False to keep the current selection.
    ''' </summary>
    Public Sub LoadStyleStatus(ByRef pCombo As SAPbouiCOM.ComboBox, Optional ByVal pSelectFirst As Boolean = True)
        Dim sQuery As String
        Dim oRecordSet

        Try
            sQuery = String.Format(DbRes.GetString("Q78"), oCompany.CompanyDB)
            ' Added before querying, so with pSelectFirst True the selected entry is this blank
            ' one, not the first status.
            pCombo.ValidValues.Add("", "")
            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    If oRecordSet.Item("Code") IsNot System.DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("Code").ToString, oRecordSet.Item("U_Description").ToString)
                    End If
                Loop
            End If
            oRecordSet.Close()

            If pSelectFirst = True AndAlso pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadStyleStatus", ex)
        Finally
            If oRecordSet IsNot Nothing AndAlso Not oRecordSet.IsClosed Then oRecordSet.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Keys and descriptions come from WhsCode and WhsName instead of Code and Name. The flow
    ''' otherwise matches LoadBrands, with a blank first entry that is always selected.
    ''' </summary>
    Public Sub LoadWarehousesModel(ByRef pCombo As SAPbouiCOM.ComboBox)
        Dim sQuery As String
        Dim oRecordSet

        Try
            sQuery = String.Format(DbRes.GetString("Q76"), oCompany.CompanyDB)
            pCombo.ValidValues.Add("", "")
            oRecordSet = GetQuery(sQuery)

            If oRecordSet.HasRows = True Then
                Do While oRecordSet.Read = True
                    ' Warehouses with a DBNull code are left out, so every key added here is a
                    ' real warehouse code.
                    If oRecordSet.Item("WhsCode") IsNot System.DBNull.Value Then
                        pCombo.ValidValues.Add(oRecordSet.Item("WhsCode").ToString, oRecordSet.Item("WhsName").ToString)
                    End If
                Loop
            End If
            oRecordSet.Close()

            If pCombo.ValidValues.Count > 0 Then
                pCombo.SelectExclusive(0, BoSearchKey.psk_Index)
            End If

        Catch ex As Exception
            Call Util_GenErrorLog("LoadWarehousesModel", ex)
        Finally
            If oRecordSet IsNot Nothing AndAlso Not oRecordSet.IsClosed Then oRecordSet.Close()
        End Try
    End Sub
#End Region

End Class
