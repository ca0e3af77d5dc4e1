' Updates existing rows of a user-defined table through the DI API UserTable object. Each row of
' the field array is matched by its "Code" entry, loaded, given its Name and user field values,
' and saved. Save failures are shown in a message box rather than raised.
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports VALRABEX.Globals

Public Class clsManageUDTables


    Public Sub UpdateUDTNoObjects(ByVal as_tablename As String, ByVal as_field_data(,) As stRecordLine)
        Try
            Dim li_field As Integer
            Dim li_row As Integer
            Dim lb_found As Boolean
            Dim lo_userTable As SAPbobsCOM.UserTable

            lo_userTable = GlobalCompany.oCompany.UserTables.Item(as_tablename)

            ' The second dimension indexes records and the first indexes fields, so an array sized
            ' (3, 2) holds two records of three fields each.
            For li_row = 0 To as_field_data.GetLength(1) - 1 Step 1
                lb_found = True
                For li_field = 0 To as_field_data.GetLength(0) - 1 Step 1
                    Select Case as_field_data(li_field, li_row).FiedName
                        Case "Code"
                            lo_userTable.Code = GetNextCode("@" & as_tablename)
                            ' GetByKey loads the stored record, so "Code" should come first in
                            ' each row, or earlier field values are replaced; an unknown key skips
                            ' the rest and blocks the update.
                            If Not lo_userTable.GetByKey(as_field_data(li_field, li_row).FieldValue) Then
                                lb_found = False
                                Exit For
                            End If
                        Case "Name"
                            lo_userTable.Name = as_field_data(li_field, li_row).FieldValue
                        Case Else
                            lo_userTable.UserFields.Fields.Item(as_field_data(li_field, li_row).FiedName).Value = as_field_data(li_field, li_row).FieldValue
                    End Select
                Next li_field

                'Update table
                If lb_found AndAlso lo_userTable.Update() <> 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.MessageBox(GlobalCompany.oCompany.GetLastErrorDescription)
                End If

            Next
        Catch ex As Exception
            Throw
        End Try

    End Sub
    Private Function GetNextCode(ByVal as_table_name As Object) As String
        Try
            Dim ls_sql As String
            Dim ls_return As String

            ' Query text comes from resource "Q1473", with the "@"-prefixed table name in its
            ' placeholder.
            ls_sql = String.Format(DbRes.GetString("Q1473"), as_table_name)
            ls_return = GetScalar(ls_sql, Nothing)

            Return ls_return

        Catch ex As Exception

            ' Errors are logged instead of thrown, and the caller gets an empty code.
            Util_GenErrorLog("GetNextCode", ex, Nothing, Nothing, True)
            Return ""

        End Try
    End Function

    Structure stRecordLine
        Dim FiedName As String
        Dim FieldValue As String
    End Structure
End Class
