' Fills SAP Business One UI combo boxes with reference lists for shipment data, such as units,
' countries and Intrastat codes. Each loader takes a query text from the DbRes resources, formats
' the company database name into it, runs it through GetQuery and reads the returned reader row by
' row, adding one valid value per row. Most loaders then select an entry: the first one, or a
' looked-up default code. Every loader catches its own exceptions and passes them to
' Util_GenErrorLog, so a failing query or Add leaves the combo holding whatever rows were added
' before the failure.
Imports System.Runtime.InteropServices
Imports SAPbobsCOM
Imports VALRABEX.Globals

Partial Public Class clsComboData

#Region "Combo Data Loaders"

    ''' <summary>
    ''' Loads one unit list into every combo in pCombo with a single query rather than one query per
    ''' combo. Each row is added to all combos in turn, so the combos end up with identical values
    ''' in row order. An empty array (UBound of -1) skips both loops, so only the query runs.
    ''' </summary>
    Public Sub LoadVolumeUnits(ByVal pCombo() As SAPbouiCOM.ComboBox)
        Dim i As Integer
        Dim strSQL As String
        Dim oRecordSet As Object

        Try
            strSQL = String.Format(DbRes.GetString("Q627"), _
                                   oCompany.CompanyDB)

            oRecordSet = GetQuery(strSQL)

            Using oRecordSet
            With oRecordSet
                If .HasRows = True Then
                    Do Until .Read = False
                        For i = 0 To UBound(pCombo)
                            pCombo(i).ValidValues.Add(.Item("UnitCode"), .Item("VolDisply"))
                        Next
                    Loop
                End If
            End With
            oRecordSet.Close()
            End Using

            ' There is no pSelect switch here. Each combo that received at least one value gets
            ' its first entry selected, and a combo left empty is skipped, since selecting index 0
            ' of an empty list would fail.
            For i = 0 To UBound(pCombo)
                If pCombo(i).ValidValues.Count > 0 _
                Then pCombo(i).SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)
            Next

        Catch ex As Exception
            Util_GenErrorLog("LoadVolumeUnits", ex, , , True)
        End Try
    End Sub


    ''' <summary>
    ''' The value is AbsEntry as text and the description is Code and Descr joined by a hyphen. For
    ''' example, AbsEntry 3, Code "kg" and Descr "Kilogram" give value "3" with description
    ''' "kg-Kilogram". The combo is not cleared first, so calling this again on a filled combo adds
    ''' to the existing values instead of replacing them.
    ''' </summary>
    Public Sub LoadSupplementaryUnit(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oSuppUnits As Object

        Try
            strSQL = String.Format(DbRes.GetString("ComboData07"), _
                                   oCompany.CompanyDB)

            oSuppUnits = GetQuery(strSQL)

            Using oSuppUnits
                With oSuppUnits
                    If .HasRows = True Then
                        Do Until .Read = False
                            pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                   .Item("Code").ToString & "-" & .Item("Descr").ToString)
                        Loop
                    End If
                End With
            End Using

            ' When pSelect is True, this method leaves the combo without a selection. When it is
            ' False and at least one value was loaded, the first entry is chosen.
            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then

                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadItemGroups", ex, , , True)
        End Try
    End Sub

    ''' <summary>
    ''' Loads Code/Name pairs. It then preselects the entry whose value equals a default code read
    ''' with GetScalar from the ComboData15 query, instead of simply taking the first row.
    ''' </summary>
    Public Sub LoadIntrasatCountries(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oIntrasatCountries As Object

        Try
            strSQL = String.Format(DbRes.GetString("ComboData06"), _
                                   oCompany.CompanyDB)

            oIntrasatCountries = GetQuery(strSQL)

            Using oIntrasatCountries
                With oIntrasatCountries
                    If .HasRows = True Then
                        Do Until .Read = False
                            pCombo.ValidValues.Add(.Item("Code").ToString, _
                                                   .Item("Name").ToString)
                        Loop
                    End If
                End With
            End Using

            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then
                ' Any exception from the scalar lookup or from selecting its value by key is
                ' caught here. The first entry is selected instead, and the outer error log is not
                ' reached.
                Try
                    pCombo.SelectExclusive( _
                        GetScalar(String.Format(DbRes.GetString("ComboData15"), _
                                                oCompany.CompanyDB), _
                                  Nothing), _
                                  SAPbouiCOM.BoSearchKey.psk_ByValue)

                Catch ex As Exception

                    pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

                End Try

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadIntrasatCountries", ex, , , True)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the same Code/Name loading as the Intrastat list, but reads from the ComboData12 query.
    ''' The default is simply the first entry, not a looked-up code.
    ''' </summary>
    Public Sub LoadCountries(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oCountries As Object

        Try
            strSQL = String.Format(DbRes.GetString("ComboData12"), _
                                   oCompany.CompanyDB)

            oCountries = GetQuery(strSQL)

            Using oCountries
                With oCountries
                    If .HasRows = True Then
                        Do Until .Read = False
                            pCombo.ValidValues.Add(.Item("Code").ToString, _
                                                   .Item("Name").ToString)
                        Loop
                    End If
                End With
            End Using

            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then

                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadIntrasatCountries", ex, , , True)
        End Try
    End Sub


    ''' <summary>
    ''' pImport picks the query: ComboData09 when True, ComboData08 when False. Both results are
    ''' read through the same AbsEntry, Code and Descr columns.
    ''' </summary>
    Public Sub LoadTransactionNature(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                     ByVal pImport As Boolean, _
                                     Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oTransactionNature As Object

        Try
            If pImport = True Then
                strSQL = String.Format(DbRes.GetString("ComboData09"), _
                                       oCompany.CompanyDB)

            Else
                strSQL = String.Format(DbRes.GetString("ComboData08"), _
                                       oCompany.CompanyDB)

            End If

            oTransactionNature = GetQuery(strSQL)

            Using oTransactionNature
                With oTransactionNature

                    If .HasRows = True Then
                        Do Until .Read = False

                            ' A Descr longer than 120 characters is cut to its first 120 before
                            ' the Code prefix is added. For example, a 150-character Descr with
                            ' Code "11" shows as "11-" plus 120 characters, 123 in all. The cap
                            ' applies to Descr only, not to the whole displayed text.
                            If .Item("Descr").ToString.Length > 120 Then

                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                       .Item("Code").ToString & "-" & _
                                                       .Item("Descr").ToString.Substring(0, 120))

                            Else

                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                       .Item("Code").ToString & "-" & _
                                                       .Item("Descr").ToString)

                            End If

                        Loop
                    End If
                End With
            End Using

            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then

                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadTransactionNature", ex, , , True)
        End Try

    End Sub


    ''' <summary>
    ''' Has the same shape as LoadTransactionNature, but the resource numbering runs the other way
    ''' round: pImport True uses ComboData10 and False uses ComboData11.
    ''' </summary>
    Public Sub LoadStaticalProcedure(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                     ByVal pImport As Boolean, _
                                     Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oStaticalProcedure As Object

        Try
            If pImport = True Then
                strSQL = String.Format(DbRes.GetString("ComboData10"), _
                                       oCompany.CompanyDB)

            Else
                strSQL = String.Format(DbRes.GetString("ComboData11"), _
                                       oCompany.CompanyDB)

            End If

            oStaticalProcedure = GetQuery(strSQL)

            Using oStaticalProcedure
                With oStaticalProcedure
                    If .HasRows = True Then
                        Do Until .Read = False

                            ' Applies the same 120-character cap on Descr as the transaction
                            ' nature list; shorter descriptions are added unchanged.
                            If .Item("Descr").ToString.Length > 120 Then

                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                       .Item("Code").ToString & "-" & _
                                                       .Item("Descr").ToString.Substring(0, 120))

                            Else

                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                       .Item("Code").ToString & "-" & _
                                                       .Item("Descr").ToString)

                            End If

                        Loop
                    End If
                End With
            End Using
            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then

                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadStaticalProcedure", ex, , , True)
        End Try

    End Sub


    ''' <summary>
    ''' Lists the regions for pCode, for import or export. It calls ClearValidValues on the combo
    ''' before loading, so it can be rerun for another pCode. Unlike the other loaders, it selects
    ''' no entry afterwards.
    ''' </summary>
    Public Sub LoadDestinationRegion(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                     ByVal pCode As String, _
                                     ByVal pImport As Boolean)

        Dim strSQL As String
        Dim oDestinationRegion As Object

        Try
            ClearValidValues(pCombo.ValidValues)

            If pImport = True Then
                strSQL = String.Format(DbRes.GetString("ComboData13"), _
                                       If(pCode, "").Replace("'", "''"), _
                                       oCompany.CompanyDB)

            Else
                strSQL = String.Format(DbRes.GetString("ComboData14"), _
                                       If(pCode, "").Replace("'", "''"), _
                                       oCompany.CompanyDB)

            End If

            oDestinationRegion = GetQuery(strSQL)

            Using oDestinationRegion
                With oDestinationRegion
                    If .HasRows = True Then
                        Do Until .Read = False
                            ' Only the description is shown, with no Code prefix as in the other
                            ' AbsEntry lists. It is still capped at 120 characters.
                            If .Item("Descr").ToString.Length > 120 Then
                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                               .Item("Descr").ToString.Substring(0, 120))
                            Else

                                pCombo.ValidValues.Add(.Item("AbsEntry").ToString, _
                                                       .Item("Descr").ToString)

                            End If
                        Loop
                    End If
                End With
            End Using
        Catch ex As Exception
            Util_GenErrorLog("LoadDestinationRegion", ex, , , True)
        End Try

    End Sub

    ''' <summary>
    ''' The value is the group code and the description is the group name, both taken from query
    ''' Q25. The first group is selected unless pSelect is True.
    ''' </summary>
    Public Sub LoadItemGroups(ByRef pCombo As SAPbouiCOM.ComboBox, _
                                Optional ByVal pSelect As Boolean = False)

        Dim strSQL As String
        Dim oItemGroups As Object

        Try
            strSQL = String.Format(DbRes.GetString("Q25"), _
                                   oCompany.CompanyDB)

            oItemGroups = GetQuery(strSQL)

            Using oItemGroups
            With oItemGroups
                If .HasRows = True Then
                    Do Until .Read = False
                        pCombo.ValidValues.Add(.Item("ItmsGrpCod").ToString, _
                                               .Item("ItmsGrpNam").ToString)
                    Loop
                End If
            End With
            oItemGroups.Close()
            End Using

            If pSelect = False AndAlso pCombo.ValidValues.Count > 0 Then

                pCombo.SelectExclusive(0, SAPbouiCOM.BoSearchKey.psk_Index)

            End If
        Catch ex As Exception
            Util_GenErrorLog("LoadItemGroups", ex, , , True)
        End Try

    End Sub

#End Region

End Class
