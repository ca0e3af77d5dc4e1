' Keeps the container form's header totals and attachment list in step with its two matrices: the
' lines matrix "0_U_G" and the attachments matrix "2_U_G" on form "VALRABEX_CNTM".
' CalculateQuantities sums quantity, amount, weight and volume into the header data source
' "@VALRABEX_CNTM", pricing weight and volume per row with scalar queries. The link handler either
' points a linked button at an order type or hands a file path to Process.Start. The helper
' functions split paths, look up the attachment folder, reject duplicate file names and remove
' typed records. CopyFilesToDestinationFolder copies rows with status U and marks them A in
' "@VALRABEX_CNTM_FILE".
Imports System.Globalization
Imports System.IO
Imports VALRABEX.Globals
Imports SAPbobsCOM
Imports SAPbouiCOM.Framework

Partial Public Class clsContainerMgmt

    'Objects


#Region "Calculate Quantities"
    
    ''' <summary>
    ''' Header totals come from the lines matrix. For each row, quantity comes from C_0_7 and price
    ''' from C_0_9. Weight and volume are the quantity times a per-unit value returned by a query
    ''' keyed on the C_0_4 cell. For example, rows (qty 2, price 5) and (qty 3, price 4) give a
    ''' quantity of 5 and an amount of 22.
    ''' </summary>
    Private Sub CalculateQuantities()
        Dim oForm As SAPbouiCOM.Form
        Dim PckQty, Wght, Vol, Amount As Double
        Dim rwCnt As Integer
        Dim oMatrix As SAPbouiCOM.Matrix

        Try
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            oMatrix = oForm.Items.Item("0_U_G").Specific
            ' PckQty, Amount, Wght and Vol are still at their Double default of zero here.
            oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Quantity", 0, CStr(PckQty))
            oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Amount", 0, CStr(Amount))
            oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Weight", 0, CStr(Wght))
            oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Volume", 0, CStr(Vol))
            For rwCnt = oMatrix.RowCount To 1 Step -1
                ' An empty cell counts as "0.00". Cells are parsed with the invariant culture, so
                ' "12.50" becomes 12.5, and non-numeric text throws into the Catch.
                Dim qty As String = CStr(oMatrix.Columns.Item("C_0_7").Cells.Item(rwCnt).Specific.Value)
                If String.IsNullOrEmpty(qty) Then
                    qty = "0.00"
                End If
                Dim Price As String = CStr(oMatrix.Columns.Item("C_0_9").Cells.Item(rwCnt).Specific.Value)
                If String.IsNullOrEmpty(Price) Then
                    Price = "0.00"
                End If
                ' The header's object type picks the query pair: "17" uses Container13/14, and any
                ' other value uses Container15/16.
                If oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").GetValue("U_ObjType", 0).Trim = "17" Then
                    ' Apostrophes in the C_0_4 value are doubled so it can sit inside a quoted SQL
                    ' literal, and the company database name fills the second placeholder. With
                    ' qty 4 and a scalar of 2.5, this row adds 10 to the weight.
                    Wght += Convert.ToDouble(qty, CultureInfo.InvariantCulture) * Convert.ToDouble(GetScalar(String.Format(DbRes.GetString("Container13"), CStr(oMatrix.Columns.Item("C_0_4").Cells.Item(rwCnt).Specific.Value).Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)), CultureInfo.InvariantCulture)
                    Vol += Convert.ToDouble(qty, CultureInfo.InvariantCulture) * Convert.ToDouble(GetScalar(String.Format(DbRes.GetString("Container14"), CStr(oMatrix.Columns.Item("C_0_4").Cells.Item(rwCnt).Specific.Value).Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)), CultureInfo.InvariantCulture)
                Else
                    Wght += Convert.ToDouble(qty, CultureInfo.InvariantCulture) * Convert.ToDouble(GetScalar(String.Format(DbRes.GetString("Container15"), CStr(oMatrix.Columns.Item("C_0_4").Cells.Item(rwCnt).Specific.Value).Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)), CultureInfo.InvariantCulture)
                    Vol += Convert.ToDouble(qty, CultureInfo.InvariantCulture) * Convert.ToDouble(GetScalar(String.Format(DbRes.GetString("Container16"), CStr(oMatrix.Columns.Item("C_0_4").Cells.Item(rwCnt).Specific.Value).Replace("'", "''"), GlobalCompany.oCompany.CompanyDB)), CultureInfo.InvariantCulture)
                End If
                If String.IsNullOrEmpty(qty) Then
                    PckQty = 0
                Else
                    PckQty += Convert.ToDouble(qty, CultureInfo.InvariantCulture)
                End If
                If String.IsNullOrEmpty(Price) Then
                    Amount = 0
                Else
                    ' Amount is price times quantity per row. Price 12.5 with qty 2 adds 25.
                    Amount += Convert.ToDouble(Price, CultureInfo.InvariantCulture) * Convert.ToDouble(qty, CultureInfo.InvariantCulture)
                End If
                ' Totals are written back after every row, so once the loop ends they cover all
                ' rows. With no rows the header keeps the zero totals written before the loop. An
                ' exception keeps the totals of the rows done so far.
                oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Quantity", 0, CStr(PckQty))
                oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Amount", 0, CStr(Amount))
                oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Weight", 0, CStr(Wght))
                oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM").SetValue("U_Volume", 0, CStr(Vol))
            Next
        Catch ex As Exception
            ' Errors are logged and not rethrown, so callers carry on with whatever totals were
            ' already written.
            Util_GenErrorLog("CalculateQuantities", ex)
        Finally
            oForm = Nothing
        End Try
    End Sub
#End Region

#Region "LinkPressed"

    ''' <summary>
    ''' Acts only before the action, and BubbleEvent is never set False, so the default link
    ''' behaviour still runs afterwards. In the lines matrix, column C_0_1 takes its target type
    ''' from C_0_16: "17" sets lf_Order, "22" sets lf_PurchaseOrder, and any other value leaves the
    ''' linked object as it was.
    ''' </summary>
    Private Sub Event_Stage_MatrixLinkPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim linktype As String
        Dim oLink As SAPbouiCOM.LinkedButton
        Try
            Dim oMatrix As SAPbouiCOM.Matrix

            If pVal.ItemUID = "0_U_G" AndAlso pVal.BeforeAction = True Then
                oMatrix = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID).Items.Item(pVal.ItemUID).Specific
                Select Case pVal.ColUID
                    Case "C_0_1"
                        linktype = Trim(oMatrix.Columns.Item("C_0_16").Cells.Item(pVal.Row).Specific.Value)
                        oLink = oMatrix.Columns.Item(pVal.ColUID).ExtendedObject
                        Select Case linktype
                            Case "17"
                                oLink.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_Order
                                Exit Sub
                            Case "22"
                                oLink.LinkedObject = SAPbouiCOM.BoLinkedObject.lf_PurchaseOrder
                                Exit Sub
                        End Select
                End Select
            ElseIf pVal.ItemUID = "2_U_G" AndAlso pVal.BeforeAction = True Then
                oMatrix = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(FormUID).Items.Item(pVal.ItemUID).Specific
                Select Case pVal.ColUID
                    Case "C_2_3"
                        If Trim(oMatrix.Columns.Item("C_2_4").Cells.Item(pVal.Row).Specific.Value) = "U" Then
                            linktype = Trim(oMatrix.Columns.Item("Col_1").Cells.Item(pVal.Row).Specific.Value)
                            Process.Start(linktype)
                        Else
                            linktype = Trim(oMatrix.Columns.Item("C_2_3").Cells.Item(pVal.Row).Specific.Value)
                            Process.Start(linktype)
                        End If
                End Select
            End If
        Catch ex As Exception
            Util_GenErrorLog(gClass & ".Event_MatrixLinkPressed", ex)
        Finally
            oLink = Nothing
            linktype = Nothing
        End Try
    End Sub

#End Region

#Region "Other Functions"

    ''' <summary>
    ''' Returns the text after the last backslash: "C:\in\a.pdf" gives "a.pdf". A path without a
    ''' backslash comes back whole. Forward slashes are not split. A failure is logged and returns
    ''' "".
    ''' </summary>
    Private Function GetFileName(ByVal strPath As String) As String
        Dim strName As String = ""

        Dim arrName() As String

        Try
            arrName = strPath.Split("\"c)
            strName = arrName(arrName.Length - 1)
        Catch ex As Exception
            Util_GenErrorLog("GetFileName", ex)
        End Try

        Return strName
    End Function

    ''' <summary>
    ''' The comparison is case-sensitive, so "x.pdf" gives "pdf" while "x.PDF" falls to Case Else
    ''' and gives "PDF". Listed image extensions such as "x.jpg" map to "img", other extensions come
    ''' back as they are, and a path with no extension gives "".
    ''' </summary>
    Private Function GetFileType(ByVal strPath As String) As String
        Dim strType As String = ""
        Dim strExt As String = ""

        Try
            strExt = Path.GetExtension(strPath).TrimStart("."c)
            Select Case strExt
                Case "doc" : Return "doc"
                Case "xls" : Return "xls"
                Case "pdf" : Return "pdf"
                Case "txt" : Return "txt"
                Case "jpg", "bmp", "gif", "tif", "pcx", "tga", "bif"
                    strType = "img"
                Case Else : Return strExt
            End Select
        Catch ex As Exception
            Util_GenErrorLog("GetFileType", ex)
        End Try

        Return strType
    End Function

    ''' <summary>
    ''' Runs query Q160 for the current company database and reads the AttachPath column. When the
    ''' query returns several rows, the last one read wins. With no rows the function returns "",
    ''' and the Finally block still closes the reader.
    ''' </summary>
    Private Function GetDestinationFolder() As String
        Dim oRset As Object = Nothing
        Dim DestFolder As String = ""

        Try
            oRset = GetQuery(String.Format(DbRes.GetString("Q160"), GlobalCompany.oCompany.CompanyDB))
            If oRset.HasRows = False Then
                Return ""
            Else
                While oRset.Read = True
                    DestFolder = oRset("AttachPath").ToString.Trim
                End While
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetDestinationFolder", ex)
        Finally
            If oRset IsNot Nothing AndAlso Not oRset.IsClosed Then
                oRset.Close()
            End If
        End Try

        Return DestFolder
    End Function

    ' Check Destination Folder to Upload Documents
    Private Function CheckDestinationFolder() As Boolean
        Dim ret As Boolean = True

        Try
            ' An exception here makes the result False.
            If GetDestinationFolder().Trim = "" Then
                ret = False
                SAPbouiCOM.Framework.Application.SBO_Application.SetStatusBarMessage(Ftrans("selectattfolder"), SAPbouiCOM.BoMessageTime.bmt_Short, True)
            End If
        Catch ex As Exception
            ret = False
            Util_GenErrorLog("CheckDestinationFolder", ex)
        End Try

        Return ret
    End Function

    ' Check If File Already Attached
    Private Function CheckFileIntoDbDs(ByVal strPath As String, ByVal oDbDs As SAPbouiCOM.DBDataSource) As Boolean
        ' Only file names are compared, not full paths, so "C:\in\a.pdf" clashes with a stored
        ' "\\srv\att\a.pdf". Every record is checked, and each match shows the duplicate message.
        ' An empty data source, or a failure before any match, leaves the result True.
        Dim ret As Boolean = True
        Dim intIdx As Integer
        Dim lstIdx As Integer
        Dim strNewFile As String
        Dim arrNewFile() As String
        Dim strLatFile As String

        Try
            arrNewFile = strPath.Split("\"c)

            strNewFile = arrNewFile(arrNewFile.Length - 1)
            lstIdx = oDbDs.Size - 1

            For intIdx = 0 To lstIdx
                arrNewFile = oDbDs.GetValue("U_Path", intIdx).ToString.Trim.Split("\"c)
                strLatFile = arrNewFile(arrNewFile.Length - 1)
                If strLatFile.Trim = strNewFile.Trim Then
                    ret = False
                    SAPbouiCOM.Framework.Application.SBO_Application.SetStatusBarMessage(Ftrans("fileduplicated"), SAPbouiCOM.BoMessageTime.bmt_Short, True)
                End If
            Next
        Catch ex As Exception
            Util_GenErrorLog("CheckFileIntoDbDs", ex)
        End Try

        Return ret
    End Function

    ' Remove All Records With FType HDR And FIL
    Private Sub RemoveAllFromDBSource(ByVal oDBSource As SAPbouiCOM.DBDataSource)
        Dim i As Integer

        Try
            ' Walking from the last record down means removing record i does not shift the records
            ' still to be checked. Records whose U_FType is neither HDR nor FIL are kept.
            For i = oDBSource.Size - 1 To 0 Step -1
                If oDBSource.GetValue("U_FType", i).Trim = "HDR" Then
                    oDBSource.RemoveRecord(i)
                ElseIf oDBSource.GetValue("U_FType", i).Trim = "FIL" Then
                    oDBSource.RemoveRecord(i)
                End If
            Next
        Catch ex As Exception
            Util_GenErrorLog("RemoveAllFromDBSource", ex)
        End Try
    End Sub

    ' Copy The Files To Attachment Path
    Private Sub CopyFilesToDestinationFolder()
        Dim stat As String = ""
        Dim strFPth As String = ""

        Try
            ' oForm is the class-level field, not a local, so this call also changes the form
            ' other members see.
            oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item("VALRABEX_CNTM")
            Dim oMat As SAPbouiCOM.Matrix = oForm.Items.Item("2_U_G").Specific
            Dim i As Integer
            Dim intRcnt As Integer = oMat.RowCount
            ' Matrix row i is data source record i - 1, so the matrix must be loaded from
            ' "@VALRABEX_CNTM_FILE" in the same order. Rows with an empty status are skipped.
            For i = intRcnt To 1 Step -1
                Dim strSrc As String
                Dim strDst As String
                Dim destvalue As String

                stat = CStr(oMat.Columns.Item("C_2_4").Cells.Item(i).Specific.Value)
                strSrc = CStr(oMat.Columns.Item("Col_1").Cells.Item(i).Specific.Value)
                strDst = CStr(oMat.Columns.Item("C_2_3").Cells.Item(i).Specific.Value)

                If String.IsNullOrEmpty(stat) Then
                    destvalue = "0"
                Else
                    If stat = "U" Then

                        ' The file is copied before the status is set to A. If File.Copy throws, this
                        ' row keeps its status and the remaining rows are not processed.
                        ' An existing file at the destination is overwritten.
                        File.Copy(strSrc, strDst, True)
                        ' Setting status A stops a later call from copying this file again,
                        ' because only "U" rows are copied.
                        oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_FILE").SetValue("U_Status", i - 1, "A")
                        strFPth = oForm.DataSources.DBDataSources.Item("@VALRABEX_CNTM_FILE").GetValue("U_Status", (i - 1))
                        ' Reloading the matrix pushes the new status into the grid. Walking
                        ' backwards, the reload only refreshes rows that have already been
                        ' processed.
                        oMat.LoadFromDataSource()
                    End If
                End If
            Next
        Catch ex As Exception
            Util_GenErrorLog("CopyFilesToDestinationFolder", ex)
        Finally
        End Try
    End Sub

#End Region


End Class
