Imports System.Globalization

Partial Public Class clsContainerMgmt


    Private Sub UpdateMatrixSerialNo(ByRef MatrixName As String, ByVal UpdateNumAtCard As Boolean)
        Dim oForm As SAPbouiCOM.Form = Nothing
        Dim ItemCode As String = ""
        Dim sWhs As String
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            ' The form stays frozen while cells are written; the early return, the normal end and
            ' the Catch each unfreeze it.
            oForm.Freeze(True)

            Dim LineOb As SAPbouiCOM.DBDataSource
            Dim oActivityMatrix As SAPbouiCOM.Matrix
            oActivityMatrix = oForm.Items.Item(MatrixName).Specific
            ' Flushing first pushes pending grid edits into the data source before any cell is
            ' read or rewritten.
            oActivityMatrix.FlushToDataSource()

            LineOb = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")

            ' A header with an empty DocEntry leaves the matrix unnumbered and unchanged, because
            ' the per-row lookups below are keyed on that entry.
            If oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim = "" Then
                oForm.Freeze(False)
                Exit Sub
            End If

            ' Row i gets serial i, so a grid of three rows reads 1, 2, 3 whatever numbers it held
            ' before.
            For i As Integer = 1 To oActivityMatrix.RowCount
                oActivityMatrix.Columns.Item("#").Cells.Item(i).Specific.Value = i
                If MatrixName = "0_U_G" Then
                    ' A failing lookup is swallowed for that row only, so its C_0_29 keeps its old
                    ' value and the loop goes on to the next row.
                    Try
                        sWhs = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt15"), oActivityMatrix.GetCellSpecific("C_0_1", i).value, oActivityMatrix.GetCellSpecific("C_0_3", i).value.ToString.Trim, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim), Nothing))
                        ' ContainerMgmt15 is filled with the row's C_0_1 and C_0_3 values and the
                        ' header DocEntry, and its result goes into C_0_29.
                        oActivityMatrix.Columns.Item("C_0_29").Cells.Item(i).Specific.Value = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt15"), oActivityMatrix.GetCellSpecific("C_0_1", i).value, oActivityMatrix.GetCellSpecific("C_0_3", i).value, oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("DocEntry", 0).ToString.Trim), Nothing))
                    Catch ex As Exception
                    End Try
                End If
                ' C_0_15 is written only when the caller asks for it, the row's C_0_1 is non-empty
                ' and the header carries an object type.
                If UpdateNumAtCard AndAlso Not String.IsNullOrEmpty(oActivityMatrix.GetCellSpecific("C_0_1", i).value) AndAlso Not String.IsNullOrEmpty(oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim) Then
                    If ItemCode = oActivityMatrix.GetCellSpecific("C_0_1", i).value Then
                        oActivityMatrix.Columns.Item("C_0_15").Cells.Item(i).Specific.Value = sWhs
                    Else
                        ' Object type 17 reads from ContainerMgmt13, and any other non-empty type
                        ' reads from ContainerMgmt20, each keyed on the row's C_0_1 value.
                        If oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).ToString.Trim = "17" Then
                            sWhs = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt13"), oActivityMatrix.GetCellSpecific("C_0_1", i).value), Nothing))
                        Else
                            sWhs = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt20"), oActivityMatrix.GetCellSpecific("C_0_1", i).value), Nothing))
                        End If
                        oActivityMatrix.Columns.Item("C_0_15").Cells.Item(i).Specific.Value = sWhs
                    End If
                End If
            Next
            oForm.Freeze(False)
        Catch ex As Exception
            Util_GenErrorLog("UpdateMatrixSerialNo", ex, Nothing, Nothing, True)
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Recomputes C_0_29 for rows of 0_U_G that have both C_0_1 and C_0_3, parsing the
    ''' ContainerMgmt15 result with the invariant culture; rows missing either value are left as
    ''' they are.
    ''' </summary>
    Private Sub UpdateContainerQty()
        Dim line As Integer = 1
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oForm.Freeze(True)

            Dim oActivityMatrix As SAPbouiCOM.Matrix
            oActivityMatrix = oForm.Items.Item("0_U_G").Specific

            Dim oDBDataSourceSerial = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")

            ' A lookup or conversion error ends the loop, so rows already written keep their new
            ' values and later rows keep their old ones.
            For line = 1 To oActivityMatrix.RowCount
                If oActivityMatrix.GetCellSpecific("C_0_1", line).value <> "" And oActivityMatrix.GetCellSpecific("C_0_3", line).value <> "" Then
                    oActivityMatrix.Columns.Item("C_0_29").Cells.Item(line).Specific.Value = Convert.ToDouble(GetScalar(String.Format(DbRes.GetString("ContainerMgmt15"), oActivityMatrix.GetCellSpecific("C_0_1", line).value, oActivityMatrix.GetCellSpecific("C_0_3", line).value), Nothing), CultureInfo.InvariantCulture)
                End If
            Next
            oForm.Freeze(False)
        Catch ex As Exception
            Util_GenErrorLog("UpdateContainerQty", ex, Nothing, Nothing, True)
        Finally
            ' Unfreezing in Finally means an error cannot leave the form frozen.
            oForm.Freeze(False)
        End Try
    End Sub

    ''' <summary>
    ''' Removing from the last index down keeps the indexes still to be visited valid; an error
    ''' stops partway, logs it and leaves the remaining records.
    ''' </summary>
    Private Sub ClearAllFromDBSource(ByVal oDBSource As SAPbouiCOM.DBDataSource)
        Try

            For i As Integer = oDBSource.Size - 1 To 0 Step -1
                oDBSource.RemoveRecord(i)
            Next
        Catch ex As Exception
            Util_GenErrorLog("ClearAllFromDBSource", ex, Nothing, Nothing, True)
        End Try
    End Sub

    ''' <summary>
    ''' Takes the next number from ContainerMgmt07, selects status P in 22_U_Cb and writes the
    ''' number into the header DocEntry. If P cannot be selected, a message is shown and the number
    ''' is still set. Any other error returns "".
    ''' </summary>
    Public Function GetNextDocNo() As String
        Dim DocNum As String
        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            DocNum = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt07")), Nothing))
            Dim contStatus As SAPbouiCOM.ComboBox = oForm.Items.Item("22_U_Cb").Specific
            Try
                contStatus.SelectExclusive("P", SAPbouiCOM.BoSearchKey.psk_ByValue)
            Catch ex As Exception
                SAPbouiCOM.Framework.Application.SBO_Application.MessageBox("Please Check visual order in Container Status Master ", 1, "Ok", "", "")
            End Try
            Dim oDBDataSource = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM")
            Dim key As String = DocNum
            ' Record 0 is the header row of the form's main data source.
            oDBDataSource.SetValue("DocEntry", 0, key)
            Return key
        Catch ex As Exception
            Util_GenErrorLog("GetNextDocNo", ex, Nothing, Nothing, True)
            DocNum = ""
            Return DocNum
        End Try
    End Function

    ''' <summary>
    ''' After the event, a changed cell in C_0_2 or C_0_3 of 1_U_G, on a row above 0, recalculates
    ''' landed cost. Before the event, a changed 24_U_E or 25_U_E date is copied into every line
    ''' record as U_ESD or U_EDA.
    ''' </summary>
    Private Sub Event_Validate(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim xForm As SAPbouiCOM.Form = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID)
        Dim oDBSource As SAPbouiCOM.DBDataSource = xForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_LINE")
        Dim oEditText As SAPbouiCOM.EditText
        Dim oActivityMatrix1 As SAPbouiCOM.Matrix
        Dim oMatrix As SAPbouiCOM.Matrix
        oMatrix = xForm.Items.Item("0_U_G").Specific
        Dim UpdateStatus As Boolean
        Try
            xForm.Freeze(True)
            ' Flushing 0_U_G first keeps on-screen edits in the line data source, which the date
            ' branches below overwrite and reload.
            oMatrix.FlushToDataSource()
            If pVal.BeforeAction = False And pVal.InnerEvent = False Then
                UpdateStatus = (pVal.ItemUID = "1_U_G" And pVal.Row > 0 And pVal.ItemChanged)

                If (UpdateStatus) And (pVal.ColUID = "C_0_3" Or pVal.ColUID = "C_0_2") Then
                    Call CalculateLandedCost()
                End If

            End If

            If pVal.BeforeAction = True And pVal.ItemUID = "24_U_E" And pVal.ItemChanged = True And pVal.InnerEvent = False Then

                Dim oCombo As SAPbouiCOM.ComboBox
                Dim LeadTimes As String
                oCombo = xForm.Items.Item("23_U_Cb").Specific
                ' With nothing selected in 23_U_Cb no dates are derived; Exit Sub still runs
                ' Finally, so the form is unfrozen.
                If oCombo.Selected Is Nothing Then
                    Exit Sub
                Else
                    ' The value from ContainerMgmt08 goes through CInt, so a non-numeric result
                    ' throws and is logged. The same value and start date feed both 25_U_E and
                    ' 26_U_E, so they get the same date.
                    LeadTimes = CStr(GetScalar(String.Format(DbRes.GetString("ContainerMgmt08"), oCombo.Selected.Value.Trim), Nothing))
                End If

                oEditText = xForm.Items.Item("24_U_E").Specific
                Dim strDate As String = oEditText.Value.ToString
                oEditText = xForm.Items.Item("25_U_E").Specific
                oEditText.String = GetAddeddate(strDate, CInt(LeadTimes))
                oEditText = xForm.Items.Item("26_U_E").Specific
                oEditText.String = GetAddeddate(strDate, CInt(LeadTimes))
                oActivityMatrix1 = xForm.Items.Item("0_U_G").Specific
                oEditText = xForm.Items.Item("24_U_E").Specific

                ' Line records are rewritten only when the grid shows rows; every record then gets
                ' the 24_U_E value in U_ESD before the grid is reloaded and renumbered.
                If oActivityMatrix1.VisualRowCount > 0 Then
                    For i As Integer = 0 To oDBSource.Size - 1
                        oDBSource.SetValue("U_ESD", i, oEditText.Value.ToString)
                    Next
                    oActivityMatrix1.LoadFromDataSource()
                    UpdateMatrixSerialNo("0_U_G", False)
                End If
            End If

            ' This branch, unlike the 24_U_E one, does not check InnerEvent and runs only when
            ' 0_U_G has rows.
            If pVal.BeforeAction = True And pVal.ItemUID = "25_U_E" And pVal.ItemChanged = True And oMatrix.RowCount > 0 Then
                oEditText = xForm.Items.Item("25_U_E").Specific
                For i As Integer = 0 To oDBSource.Size - 1
                    oDBSource.SetValue("U_EDA", i, oEditText.Value.ToString)
                Next
                oMatrix.LoadFromDataSource()
                UpdateMatrixSerialNo("0_U_G", False)
            End If


        Catch ex As Exception
            Util_GenErrorLog("Event_Validate", ex, Nothing, Nothing, True)
        Finally
            ' The Finally unfreezes the form on every path out of the Try, including the early
            ' exit and a logged error.
            xForm.Freeze(False)
            xForm = Nothing
            oMatrix = Nothing
        End Try
    End Sub

End Class
