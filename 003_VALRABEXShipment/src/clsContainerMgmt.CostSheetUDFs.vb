' Adds one matrix column for each user-defined field row returned by a resource query for a table,
' and binds each column to that table's "U_" field. A second query for each field fetches
' predefined values. If any exist, the column is a combo box holding them. Otherwise PattCode and
' PattQty get linked-button columns and every other field gets a plain edit column. All columns
' share one width, and the caller gets the number of field rows read, or -1 after a logged error.
Option Explicit On

Imports VALRABEX.Globals

Partial Public Class clsContainerMgmt

    ''' <summary>
    ''' The item named by pMatrix must exist on oForm and be a matrix, since its Specific is cast to
    ''' one. New columns are appended after any it already holds.
    ''' </summary>
    Public Function GetCustomerAddedUDFsCostSheet(ByVal oForm As SAPbouiCOM.Form, ByVal pTable As String, ByVal pMatrix As String, ByVal pExcludeParentField As String) As Integer
        Dim oColumn As SAPbouiCOM.Column
        Dim oButton As SAPbouiCOM.LinkedButton
        Dim oMatrix As SAPbouiCOM.Matrix
        Dim oCols As SAPbouiCOM.Columns
        Dim oRecordSet, oTempRecordSet As SAPbobsCOM.Recordset
        Dim strSQL As String
        Dim strExclude As String
        Dim intWidth As Integer
        Dim intCount As Integer
        Dim boolAdd As Boolean
        Dim strType As String

        oColumn = Nothing
        strExclude = String.Empty
        intCount = 0
        strType = String.Empty

        Try

            oMatrix = oForm.Items.Item(pMatrix).Specific
            oRecordSet = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            oTempRecordSet = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            strSQL = String.Format(GlobalObjects.DbRes.GetString("Q378_1"), pTable, GlobalCompany.oCompany.CompanyDB)

            oRecordSet.DoQuery(strSQL)

            ' The width spreads 760 across one fewer column than the rows read. With 5 rows each
            ' column is CInt(760 / 4) = 190, and with 3 rows it is 380. With 0 or 1 row the width
            ' is 769.
            If oRecordSet.RecordCount > 1 Then
                intWidth = CInt(760 / (oRecordSet.RecordCount - 1))
            Else
                intWidth = 769
            End If

            If Not (oRecordSet.EoF) Then
                oCols = oMatrix.Columns

                While Not oRecordSet.EoF
                    boolAdd = True
                    If boolAdd Then

                        ' These aliases get no column. The MoveNext here is required because
                        ' Continue While skips the one at the bottom of the loop, and without it
                        ' the same row would be read again and again.
                        If oRecordSet.Fields.Item("AliasID").Value.ToString = "Total" Or _
                            oRecordSet.Fields.Item("AliasID").Value.ToString = "FCode" Or _
                            oRecordSet.Fields.Item("AliasID").Value.ToString = "QtyTime" Then
                            oRecordSet.MoveNext()
                            Continue While
                        End If

                        ' This query runs once for each remaining field and reuses oTempRecordSet,
                        ' so each pass replaces the previous field's value rows.
                        strSQL = String.Format(GlobalObjects.DbRes.GetString("Q379"), pTable, oRecordSet.Fields.Item("FieldID").Value.ToString, GlobalCompany.oCompany.CompanyDB)
                        oTempRecordSet.DoQuery(strSQL)

                        If Not (oTempRecordSet.EoF) Then
                            oCols.Add(oRecordSet.Fields.Item("FieldID").Value.ToString, SAPbouiCOM.BoFormItemTypes.it_COMBO_BOX)
                            oColumn = oCols.Item(oRecordSet.Fields.Item("FieldID").Value.ToString)
                            oColumn.DisplayDesc = True
                            While Not (oTempRecordSet.EoF)

                                oColumn.ValidValues.Add(oTempRecordSet.Fields.Item("FldValue").Value.ToString, oTempRecordSet.Fields.Item("Descr").Value.ToString)
                                oTempRecordSet.MoveNext()
                            End While
                        ElseIf oRecordSet.Fields.Item("AliasID").Value.ToString = "PattCode" Or oRecordSet.Fields.Item("AliasID").Value.ToString = "PattQty" Then
                            ' Unlike the other two branches, this one uses AliasID rather than
                            ' FieldID as the column's unique ID.
                            oCols.Add(oRecordSet.Fields.Item("AliasID").Value.ToString, SAPbouiCOM.BoFormItemTypes.it_LINKED_BUTTON)
                            oColumn = oCols.Item(oRecordSet.Fields.Item("AliasID").Value.ToString)
                        Else
                            oCols.Add(oRecordSet.Fields.Item("FieldID").Value.ToString, SAPbouiCOM.BoFormItemTypes.it_EDIT)
                            oColumn = oCols.Item(oRecordSet.Fields.Item("FieldID").Value.ToString)
                        End If

                        oColumn.Width = intWidth
                        oColumn.TitleObject.Caption = oRecordSet.Fields.Item("Descr").Value.ToString
                        ' Binding always uses "U_" plus the alias, whatever ID the column got, so
                        ' each column shows and edits that field of pTable.
                        oColumn.DataBind.SetBound(True, pTable, "U_" & oRecordSet.Fields.Item("AliasID").Value.ToString)

                    End If
                    oRecordSet.MoveNext()
                End While
            End If

            ' The count includes the skipped Total, FCode and QtyTime rows, so it can be larger
            ' than the number of columns added.
            GetCustomerAddedUDFsCostSheet = oRecordSet.RecordCount


Exit_Function:
        Catch ex As Exception
            GlobalFunctions.Util_GenErrorLog("LoadUDFs", ex, Nothing, Nothing, True)
            GetCustomerAddedUDFsCostSheet = -1
            Exit Function
        Finally
            oRecordSet = Nothing
            oTempRecordSet = Nothing
            oMatrix = Nothing
            oCols = Nothing
            oColumn = Nothing
            oButton = Nothing
        End Try

    End Function
End Class
