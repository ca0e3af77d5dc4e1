' Copies SAP Business One UI data containers into ADO.NET DataTable objects so they can be handled
' with the standard System.Data tools. One method copies a form DataTable with every column left
' untyped; the other copies a DBDataSource and gives alphanumeric and numeric fields matching
' column types. Both can keep only the rows where a named column equals a given value, and both
' log errors instead of throwing.
Imports VALRABEX.ActiveXProjects
Imports System.Data.OleDb

Public Class clsDataTables

    ''' <summary>
    ''' Creates one column per source column by name only, so every column takes the default type;
    ''' with the filter on, each row's value in column pColFilter is compared with pColValue and
    ''' whole matching rows are copied.
    ''' </summary>
    Public Function SAPDataTable_CopyData_ToDataTable(ByRef pSAPDataTable As SAPbouiCOM.DataTable, Optional ByVal pFilter As Boolean = False, Optional pColFilter As String = "", Optional pColValue As String = "") As DataTable

        Dim oDatRows As DataRow
        Dim oDataTable As New DataTable

        ' The result is bound to the new table before the Try, so after an error the caller still
        ' gets this table with whatever columns and rows were copied so far, never Nothing.
        SAPDataTable_CopyData_ToDataTable = oDataTable
        Dim col_cnt As Integer, rows_cnt As Integer

        Try

            ' Columns keep the source order, which the row loops rely on when they write values by
            ' position.
            For col_cnt = 0 To pSAPDataTable.Columns.Count - 1
                oDataTable.Columns.Add(pSAPDataTable.Columns.Item(col_cnt).Name)
            Next

            For rows_cnt = 0 To pSAPDataTable.Rows.Count - 1

                If pFilter = False Then
                    oDatRows = oDataTable.NewRow
                    For col_cnt = 0 To pSAPDataTable.Columns.Count - 1
                        oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, rows_cnt)
                    Next
                    oDataTable.Rows.Add(oDatRows)

                Else
                    ' Only rows whose filter column equals pColValue exactly are copied; with
                    ' pFilter False, pColFilter and pColValue are ignored.
                    If pSAPDataTable.GetValue(pColFilter, rows_cnt) = pColValue Then
                        oDatRows = oDataTable.NewRow
                        For col_cnt = 0 To pSAPDataTable.Columns.Count - 1
                            oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, rows_cnt)
                        Next
                        oDataTable.Rows.Add(oDatRows)
                    End If
                End If

            Next

            SAPDataTable_CopyData_ToDataTable = oDataTable


        Catch ex As Exception
            Util_GenErrorLog("SAPDataTable_CopyData_ToDataTable", ex, , , True)
        End Try

    End Function

    ''' <summary>
    ''' Mirrors the DataTable copy for a DBDataSource, but maps field types to column types:
    ''' alphanumeric fields become String, quantity and float fields Double, and all others take the
    ''' default column type.
    ''' </summary>
    Public Function SAPDBDataSource_CopyData_ToDataTable(ByRef pSAPDataTable As SAPbouiCOM.DBDataSource, Optional ByVal pFilter As Boolean = False, Optional pColFilter As String = "", Optional pColValue As String = "") As DataTable

        Dim oDatRows As DataRow
        Dim oDataTable As New DataTable

        SAPDBDataSource_CopyData_ToDataTable = oDataTable
        Dim col_cnt As Integer, rows_cnt As Integer

        Try

            For col_cnt = 0 To pSAPDataTable.Fields.Count - 1
                'DataTable add the column type.
                Select Case pSAPDataTable.Fields.Item(col_cnt).Type

                    Case SAPbouiCOM.BoFieldsType.ft_AlphaNumeric
                        oDataTable.Columns.Add(pSAPDataTable.Fields.Item(col_cnt).Name, System.Type.GetType("System.String"))

                    Case SAPbouiCOM.BoFieldsType.ft_Quantity
                        oDataTable.Columns.Add(pSAPDataTable.Fields.Item(col_cnt).Name, System.Type.GetType("System.Double"))

                    Case SAPbouiCOM.BoFieldsType.ft_Float
                        oDataTable.Columns.Add(pSAPDataTable.Fields.Item(col_cnt).Name, System.Type.GetType("System.Double"))

                    Case Else
                        oDataTable.Columns.Add(pSAPDataTable.Fields.Item(col_cnt).Name)

                End Select

            Next

            ' A Size above one walks every offset; otherwise only offset 0 is read, which covers a
            ' source holding a single record.
            If pSAPDataTable.Size > 1 Then

                For rows_cnt = 0 To pSAPDataTable.Size - 1

                    If pFilter = False Then
                        oDatRows = oDataTable.NewRow
                        For col_cnt = 0 To pSAPDataTable.Fields.Count - 1

                            Select Case pSAPDataTable.Fields.Item(col_cnt).Type

                                Case SAPbouiCOM.BoFieldsType.ft_AlphaNumeric
                                    oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, rows_cnt)

                                Case SAPbouiCOM.BoFieldsType.ft_Quantity
                                    ' Values are read as text and parsed with the invariant
                                    ' culture, so "12.5" gives 12.5 whatever the machine's
                                    ' regional settings.
                                    oDatRows.Item(col_cnt) = Convert.ToDouble(pSAPDataTable.GetValue(col_cnt, rows_cnt), System.Globalization.CultureInfo.InvariantCulture)

                                Case SAPbouiCOM.BoFieldsType.ft_Float
                                    oDatRows.Item(col_cnt) = Convert.ToDouble(pSAPDataTable.GetValue(col_cnt, rows_cnt), System.Globalization.CultureInfo.InvariantCulture)

                                Case Else
                                    oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, rows_cnt)

                            End Select

                        Next
                        oDataTable.Rows.Add(oDatRows)

                    Else
                        ' Filtered rows are copied as GetValue returns them, without the per-type
                        ' conversion used in the unfiltered path.
                        If pSAPDataTable.GetValue(pColFilter, rows_cnt) = pColValue Then
                            oDatRows = oDataTable.NewRow
                            For col_cnt = 0 To pSAPDataTable.Fields.Count - 1
                                oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, rows_cnt)
                            Next
                            oDataTable.Rows.Add(oDatRows)
                        End If
                    End If

                Next

            Else

                ' With the filter off, the record at offset 0 goes through the same per-type
                ' conversion as in the multi-row loop.
                If pFilter = False Then
                    oDatRows = oDataTable.NewRow

                    For col_cnt = 0 To pSAPDataTable.Fields.Count - 1

                        Select Case pSAPDataTable.Fields.Item(col_cnt).Type

                            Case SAPbouiCOM.BoFieldsType.ft_AlphaNumeric
                                oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, 0)

                            Case SAPbouiCOM.BoFieldsType.ft_Quantity
                                oDatRows.Item(col_cnt) = Convert.ToDouble(pSAPDataTable.GetValue(col_cnt, 0), System.Globalization.CultureInfo.InvariantCulture)

                            Case SAPbouiCOM.BoFieldsType.ft_Float
                                oDatRows.Item(col_cnt) = Convert.ToDouble(pSAPDataTable.GetValue(col_cnt, 0), System.Globalization.CultureInfo.InvariantCulture)

                            Case Else
                                oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, 0)

                        End Select

                    Next
                    oDataTable.Rows.Add(oDatRows)

                Else
                    If pSAPDataTable.GetValue(pColFilter, 0) = pColValue Then

                        oDatRows = oDataTable.NewRow

                        For col_cnt = 0 To pSAPDataTable.Fields.Count - 1

                            oDatRows.Item(col_cnt) = pSAPDataTable.GetValue(col_cnt, 0)

                        Next

                        oDataTable.Rows.Add(oDatRows)

                    End If
                End If

            End If

            SAPDBDataSource_CopyData_ToDataTable = oDataTable


        Catch ex As Exception
            Util_GenErrorLog("SAPDBDataSource_CopyData_ToDataTable", ex, , , True)
        End Try

    End Function


End Class
