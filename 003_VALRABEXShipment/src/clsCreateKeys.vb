' Adds a non-unique composite index named IDX_01 to the item master table and to a user table,
' using the SAP Business One DI API key metadata object. AddKeys calls AddUserKey once per table
' over the shared company connection, in sequence. Each call shows a status message, adds that
' table's column list, and adds the key. A failure is logged rather than thrown, so the second
' table is still tried, and the COM object is released either way.
Imports VALRABEX.Globals

Public Class clsCreateKeys
    Public Sub AddKeys()
        AddUserKey(GlobalCompany.oCompany, "OITM")
        AddUserKey(GlobalCompany.oCompany, "VALRABEX_APPTEXGRPS")
    End Sub

    Private Sub AddUserKey(ByRef SBO_Company As SAPbobsCOM.Company, ByVal sTableName As String)
        Dim lRetCode As Integer
        Dim sErrDesc As String = ""
        Dim oUserKeysMD As SAPbobsCOM.UserKeysMD = Nothing

        'Inform user that the key creation has started
        SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " & sTableName & " Keys", CType(5, SAPbouiCOM.BoMessageTime), SAPbouiCOM.BoStatusBarMessageType.smt_Warning)

        Try
            'Initialize oUserKeysMD object
            oUserKeysMD = SBO_Company.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserKeysMD)

            'Set properties
            oUserKeysMD.TableName = sTableName
            oUserKeysMD.KeyName = "IDX_01"

            ' Each Elements.Add appends a fresh element for the next alias, so the last alias
            ' fills the current element with no Add after it. Any other table name adds no
            ' columns.
            If sTableName = "OITM" Then
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_MOD"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_COL"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_VAR"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_SIZE"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_APPGRP"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_SCL"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_Operation"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "VALRABEX_AvlbToSO"
            ElseIf sTableName = "VALRABEX_APPTEXGRPS" Then
                oUserKeysMD.Elements.ColumnAlias = "Model"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "Color"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "Scale"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "Size"
                oUserKeysMD.Elements.Add()
                oUserKeysMD.Elements.ColumnAlias = "Variable"
            End If

            ' Not unique, so rows may share the same combination of indexed values.
            oUserKeysMD.Unique = SAPbobsCOM.BoYesNoEnum.tNO

            lRetCode = oUserKeysMD.Add()

            'Check for errors
            If lRetCode <> 0 And lRetCode <> -1 Then
                SBO_Company.GetLastError(lRetCode, sErrDesc)
                Throw New System.Exception(sErrDesc)
            End If


        Catch ex As System.Exception
            ' The error is logged under the table name and not rethrown.
            Util_GenErrorLog(sTableName, ex, Nothing, Nothing, True)
        Finally
            ' Runs on success and on failure.
            Util_ReleaseObject(oUserKeysMD)
        End Try
    End Sub
End Class
