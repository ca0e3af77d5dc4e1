' Creates SAP Business One user-defined fields only when they are not already present. AddUDF asks
' CheckUDF, which runs a resource-held query with the table and field name, then adds the field,
' logs the SDK error code and description on failure, and releases the field object.
Imports SAPbobsCOM
Imports VALRABEX.Globals

Public Class clsCommonCreate
    Public Sub AddUDF(ByRef pUserField As UserFieldsMD, ByVal pModule As String)

        Dim iRetCode As Integer

        Try

            If Not CheckUDF(pUserField.Name, pUserField.TableName) Then

                iRetCode = pUserField.Add

                If iRetCode <> 0 Then
                    Call GlobalFunctions.Util_GenErrorLog(pModule & ". Field: " & pUserField.Name, Nothing, Nothing, CInt(GlobalCompany.oCompany.GetLastErrorCode) & " - " & GlobalCompany.oCompany.GetLastErrorDescription, True)
                End If

            End If
            ' The field object is released on both the add and skip paths, so callers should not
            ' reuse it afterwards.
            Call GlobalFunctions.Util_ReleaseObject(pUserField)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("AddUDF", ex, Nothing, Nothing, True)
        End Try

    End Sub

    Public Function CheckUDF(ByVal pUDF As String, ByVal pTableName As String) As Boolean

        Dim oRecordset As Recordset

        Try

            oRecordset = GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)

            Try
                ' The table name is upper-cased while the field name keeps its case; both have
                ' single quotes doubled before formatting.
                oRecordset.DoQuery(String.Format(GlobalObjects.DbRes.GetString("Q1").ToString, pTableName.ToString.ToUpper.Replace("'", "''"), pUDF.Replace("'", "''")))
                If oRecordset.RecordCount > 0 Then
                    CheckUDF = True
                Else
                    CheckUDF = False
                End If
            Catch ex As Exception
                ' A failing query counts as "not found", so AddUDF still attempts the add.
                CheckUDF = False
            End Try
            Call GlobalFunctions.Util_ReleaseObject(oRecordset)

        Catch ex As Exception
            Call GlobalFunctions.Util_GenErrorLog("CheckUDF", ex, Nothing, Nothing, True)
            Return False
        End Try

    End Function

End Class
