' Copies user-defined field values from the base document lines that container lines point to into
' the form's POR1 data source, then redraws the grid. It pulls base rows from POR1 when the header
' object type is "22" and from RDR1 otherwise. It first lists the field aliases, then queries each
' linked base row for those fields and writes them into the data source row with the same index.
' The matrix is flushed to its data sources before reading and reloaded from them afterwards.
Imports System.Data
Imports System.Data.SqlClient
Imports VALRABEX.Globals.GlobalCompany
Partial Public Class clsContainerMgmt
    ''' <summary>
    ''' Expects the VALRABEX_CNTM form to be open; any exception is logged instead of being raised.
    ''' </summary>
    Private Sub GetPurRowData()
        Dim oForm As SAPbouiCOM.Form
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim sPOType As String
        Dim sQuery As String, sSelFld As String
        Dim oReader As Object = Nothing
        Dim dsLine As SAPbouiCOM.DBDataSource, dsBase As SAPbouiCOM.DBDataSource
        Dim oFieldAliases As New ArrayList
        Dim dtTest As Date
        Dim lnBaseEntry As Integer, lnBaseLine As Integer
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            sPOType = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim
            dsLine = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")
            dsBase = oForm.DataSources.DBDataSources.Item("POR1")
            oMatrix = CType(oForm.Items.Item("0_U_G").Specific, SAPbouiCOM.Matrix)
            ' Flushes the grid first so line values the user has typed but not saved are seen in
            ' dsLine.
            oMatrix.FlushToDataSource()
            If sPOType = "22" Then
                sQuery = String.Format(GlobalObjects.DbRes.GetString("Q378_1"), "POR1", oCompany.CompanyDB)
            Else
                sQuery = String.Format(GlobalObjects.DbRes.GetString("Q378_1"), "RDR1", oCompany.CompanyDB)
            End If
            oReader = GlobalFunctions.GetQuery(sQuery)
            sSelFld = String.Empty
            Do While oReader.Read
                ' Builds a quoted, comma-separated column list; for aliases A and B it ends as
                ' "U_A","U_B", after the trailing comma is cut below.
                sSelFld = sSelFld + """" + "U_" + oReader.Item("AliasID") + """" + ","
                oFieldAliases.Add(oReader.Item("AliasID"))
            Loop
            If sSelFld.Length > 0 Then
                sSelFld = sSelFld.Substring(0, sSelFld.Length - 1)
            End If
            oReader.Close()

            ' With no aliases there is nothing to copy, and the grid is just reloaded.
            If Not String.IsNullOrEmpty(sSelFld) Then
                For c As Integer = 0 To dsLine.Size - 1
                    If dsLine.GetValue("U_BaseEntry", c) <> "" Then
                        ' Lines whose base entry or base line is not an integer are skipped.
                        If Integer.TryParse(dsLine.GetValue("U_BaseEntry", c).Trim, lnBaseEntry) AndAlso Integer.TryParse(dsLine.GetValue("U_BaseLine", c).Trim, lnBaseLine) Then
                            If sPOType = "22" Then
                                sQuery = String.Format(GlobalObjects.DbRes.GetString("Q64_2"), "POR1", lnBaseEntry.ToString, lnBaseLine.ToString, sSelFld)
                            Else
                                sQuery = String.Format(GlobalObjects.DbRes.GetString("Q64_2"), "RDR1", lnBaseEntry.ToString, lnBaseLine.ToString, sSelFld)
                            End If
                            oReader = GlobalFunctions.GetQuery(sQuery)
                            Do While oReader.Read
                                For i As Integer = 0 To oFieldAliases.Count - 1
                                    If Not IsDBNull(oReader.Item("U_" + oFieldAliases(i).ToString)) Then
                                        ' Values that parse as dates are stored as yyyyMMdd text,
                                        ' and others are stored as returned. Null columns leave
                                        ' the existing value in place.
                                        If DateTime.TryParse(oReader.Item("U_" + oFieldAliases(i).ToString), dtTest) Then
                                            ' Row c of dsBase is filled from row c of dsLine, so
                                            ' the two data sources line up by position.
                                            dsBase.SetValue("U_" + oFieldAliases(i), c, Format(oReader("U_" + oFieldAliases(i)), "yyyyMMdd"))
                                        Else
                                            dsBase.SetValue("U_" + oFieldAliases(i), c, oReader("U_" + oFieldAliases(i).ToString))
                                        End If
                                    End If
                                Next
                            Loop
                        End If
                    End If
                    oReader.Close()
                Next c
            End If
            ' Pushes the copied values back into the visible grid.
            oMatrix.LoadFromDataSource()
            oMatrix.AutoResizeColumns()
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("GetPurRowData", ex, Nothing, Nothing, True)
        Finally
            ' Closes a reader still open after an exception partway through a query.
            If Not IsNothing(oReader) Then
                If Not oReader.IsClosed Then
                    oReader.Close()
                End If
                oReader = Nothing
            End If
        End Try
    End Sub
End Class
