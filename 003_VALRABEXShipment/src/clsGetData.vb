' Reads single values and small records from the company database for the shipment code. Most
' lookups take a SQL template from DbRes by key and fill it with String.Format. Text arguments
' have their single quotes doubled first, and the current company's database name from
' GlobalCompany is often passed as the last placeholder. Scalar lookups go through GetScalar. Row
' lookups go through GetQuery and a late-bound reader that has to be closed. Errors are caught,
' logged through Util_GenErrorLog and not rethrown, so callers get whatever the function had
' assigned before the failure, usually an empty string, zero or Nothing.
Imports VALRABEX.Globals

Public Class clsGetData
    ''' <summary>
    ''' Item identity plus stock figures, filled by GetItemCaracteristics. When the item is not
    ''' found, only the four quantities are set to zero and ItemCode and ItemName stay Nothing.
    ''' </summary>
    Public Structure stItem
        Dim ItemCode As String
        Dim ItemName As String
        Dim InStock As Double
        Dim OnOrder As Double
        Dim Commited As Double
        Dim Available As Double
    End Structure

    ''' <summary>
    ''' Stock figures for one item in one warehouse, filled by GetItemStockData. Exists is False
    ''' when the query returns no row, and the quantities then keep their default of zero.
    ''' </summary>
    Public Structure stItemStockData
        Dim InStock As Double
        Dim Commited As Double
        Dim OnOrder As Double
        Dim Available As Double
        Dim Exists As Boolean
    End Structure

    Public Function GetResourceType(ByVal as_rescode As String) As String
        Dim sql As String

        Try
            ' Doubling each single quote keeps a code such as O'B inside its SQL string literal.
            ' This template takes only the code, with no company database argument.
            sql = String.Format(DbRes.GetString("GetData02"), Replace(as_rescode, "'", "''"))
            ' No default is assigned before the lookup, so a failed query or conversion is logged
            ' and the function returns Nothing.
            GetResourceType = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetResourceType", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetItemEvalMethod(ByVal as_itemcode As String) As String
        Dim sql As String

        Try
            sql = String.Format(DbRes.GetString("GetData02"), Replace(as_itemcode, "'", "''"))
            GetItemEvalMethod = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetItemEvalMethod", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetResourceName(ByVal as_rescode As String) As String
        Dim sql As String

        Try
            sql = String.Format(DbRes.GetString("GetData01"), Replace(as_rescode, "'", "''"))
            GetResourceName = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetResourceName", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetOperationName(ByVal as_Opercode As String) As String
        Dim sql As String

        Try
            ' Template Q1266 takes only the operation code, and the scalar is returned without a
            ' Nothing or DBNull check.
            sql = String.Format(DbRes.GetString("Q1266"), Replace(as_Opercode, "'", "''"))
            GetOperationName = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetOperationName", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetDocLineQty(ByVal pType As String, ByVal pEntry As String, ByVal pLine As Integer) As String
        Dim sql As String

        Try
            ' The "0" default is what callers get for any document type other than "17", and also
            ' when the lookup throws.
            GetDocLineQty = "0"

            ' Only type "17" has a line query here. The placeholders are the document entry, the
            ' line number and the company database.
            If pType = "17" Then
                sql = String.Format(DbRes.GetString("Q1132"), Replace(pEntry, "'", "''"), pLine, GlobalCompany.oCompany.CompanyDB)
                GetDocLineQty = GetScalar(sql, Nothing)
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetDocLineQty", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetDocLineDeliveryDate(ByVal pType As String, ByVal pEntry As String, ByVal pLine As Integer) As Date
        Dim sql As String

        Try
            ' Today is the fallback for other document types and for a failed lookup, because the
            ' error is logged and not rethrown.
            GetDocLineDeliveryDate = Today

            If pType = "17" Then
                sql = String.Format(DbRes.GetString("Q1133"), Replace(pEntry, "'", "''"), pLine, GlobalCompany.oCompany.CompanyDB)
                GetDocLineDeliveryDate = GetScalar(sql, Nothing)
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetDocLineDeliveryDate", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetBPDeptName(ByVal pBP As String, ByVal pDeptCode As String) As String
        Dim sql As String
        Dim result As Object

        Try
            GetBPDeptName = ""
            ' Both the business partner code and the department code are quote-doubled before they
            ' go into template Q1134.
            sql = String.Format(DbRes.GetString("Q1134"), Replace(pBP, "'", "''"), Replace(pDeptCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If result Is Nothing Then
                GetBPDeptName = ""
            Else
                ' A DBNull department name jumps past the assignment, so the empty string set at
                ' the start is returned.
                If IsDBNull(result) Then GoTo Exit_Function
                GetBPDeptName = result
            End If
Exit_Function:
        Catch ex As Exception
            Util_GenErrorLog("GetBPDeptName", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetEDIVendorCode(ByVal pBP As String) As String
        Dim sql As String
        Dim result As Object

        Try
            GetEDIVendorCode = ""
            sql = String.Format(DbRes.GetString("Q1135"), Replace(pBP, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            ' A missing row (Nothing) and a DBNull value both end as an empty string.
            If Not result Is Nothing Then
                If IsDBNull(result) Then
                    GetEDIVendorCode = ""
                Else
                    GetEDIVendorCode = result
                End If
            Else
                GetEDIVendorCode = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetEDIVendorCode", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetEDIPODate(ByVal pCustRefNo As String, ByVal pBP As String) As Date
        Dim sql As String
        Dim result As Object

        Try
            ' Nothing for a Date is Date.MinValue. Callers therefore see that value, not a null,
            ' when no PO date is found or the lookup fails.
            GetEDIPODate = Nothing
            sql = String.Format(DbRes.GetString("Q1136"), Replace(pCustRefNo, "'", "''"), Replace(pBP, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                If IsDBNull(result) Then
                    GetEDIPODate = Nothing
                Else
                    GetEDIPODate = result
                End If
            Else
                GetEDIPODate = Nothing
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetEDIPODate", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetUserName(ByVal pUserCode) As String
        Dim sql As String

        Try
            GetUserName = ""
            sql = String.Format(DbRes.GetString("Q1137"), Replace(pUserCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            ' The empty preset only survives a thrown error. A successful call assigns the scalar
            ' as it comes back, without the Nothing checks used in GetBPName.
            GetUserName = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetUserName", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetBPqdfFile(ByVal pCardCode As String) As String
        Dim sql As String

        Try
            GetBPqdfFile = ""
            sql = String.Format(DbRes.GetString("Q1138"), Replace(pCardCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            ' Same pattern as GetUserName: the empty default holds only if the query or its
            ' conversion to String throws.
            GetBPqdfFile = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetBPqdfFile", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetBPName(ByVal pCardCode As String) As String
        Dim sql As String
        Dim result As Object

        Try
            GetBPName = ""
            sql = String.Format(DbRes.GetString("Q1139"), Replace(pCardCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            ' A missing row gives an empty string; otherwise the scalar is converted to String on
            ' assignment.
            If Not result Is Nothing Then
                GetBPName = result
            Else
                GetBPName = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetBPName", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetItemStockData(ByVal pItemCode As String, ByVal pWhs As String) As stItemStockData
        Dim sql As String
        Dim reader As Object

        Try
            ' Template Q1140 takes the item code, the warehouse code and the company database.
            sql = String.Format(DbRes.GetString("Q1140"), Replace(pItemCode, "'", "''"), Replace(pWhs, "'", "''"), GlobalCompany.oCompany.CompanyDB)

            ' GetQuery returns a plain Object, so HasRows, Read, Item and Close are late-bound and
            ' member errors show up only at run time.
            reader = GetQuery(sql)

            If reader.HasRows = False Then
                GetItemStockData.Exists = False
            Else
                ' Only the first row is read; any further rows are ignored.
                reader.Read()
                GetItemStockData.Exists = True
                GetItemStockData.InStock = reader.Item("OnHand")
                GetItemStockData.Commited = reader.Item("IsCommited")
                GetItemStockData.OnOrder = reader.Item("OnOrder")
                ' Available is on hand minus committed plus on order. For example, 10 on hand, 4
                ' committed and 3 on order gives 9.
                GetItemStockData.Available = reader.Item("OnHand") - reader.Item("IsCommited") + reader.Item("OnOrder")
            End If

            reader.Close()

            Exit Function
        Catch ex As Exception
            Util_GenErrorLog("GetItemStockData", ex, Nothing, Nothing, True)
            ' reader is still Nothing if GetQuery itself threw, which is why it is checked before
            ' closing.
            If Not reader Is Nothing Then reader.Close()
            Exit Function
        End Try
    End Function


    Public Function GetAccountCode(ByVal pFormatCode As String) As String
        Dim sql As String
        Dim result As Object

        Try
            GetAccountCode = ""
            ' Template Q1141 maps the given format code to an account code. A missing row gives an
            ' empty string.
            sql = String.Format(DbRes.GetString("Q1141"), Replace(pFormatCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetAccountCode = result
            Else
                GetAccountCode = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetAccountCode", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetTermsDescription(ByVal pCode As Integer) As String
        Dim sql As String
        Dim result As Object

        Try
            GetTermsDescription = ""
            ' pCode is an Integer, so it goes into the template directly without quote doubling.
            sql = String.Format(DbRes.GetString("Q1142"), pCode, GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetTermsDescription = result
            Else
                GetTermsDescription = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetTermsDescription", ex, Nothing, Nothing, True)
        End Try
    End Function

    ''' <summary>
    ''' Works like GetTermsDescription but uses template Q1143, and hands the value back as text or
    ''' an empty string.
    ''' </summary>
    Public Function GetTermsExtraDays(ByVal pCode As Integer) As String
        Dim sql As String
        Dim result As Object

        Try
            GetTermsExtraDays = ""
            sql = String.Format(DbRes.GetString("Q1143"), pCode, GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetTermsExtraDays = result
            Else
                GetTermsExtraDays = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetTermsExtraDays", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetTermsDiscount(ByVal pCode As Integer) As String
        Dim sql As String
        Dim result As Object

        Try
            GetTermsDiscount = ""
            ' Same integer-keyed pattern with template Q1144. The discount comes back as a string,
            ' so any numeric parsing is left to the caller.
            sql = String.Format(DbRes.GetString("Q1144"), pCode, GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetTermsDiscount = result
            Else
                GetTermsDiscount = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetTermsDiscount", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetNetDays(ByVal pCode As Integer) As String
        Dim sql As String
        Dim result As Object

        Try
            GetNetDays = ""
            ' Template Q1145 with the terms code. A missing row gives an empty string, not zero.
            sql = String.Format(DbRes.GetString("Q1145"), pCode, GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetNetDays = result
            Else
                GetNetDays = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetNetDays", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetUCCqdfFile(ByVal pCode As String) As String
        Dim sql As String
        Dim result As Object

        Try
            sql = String.Format(DbRes.GetString("Q755"), Replace(pCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetUCCqdfFile = result
            Else
                GetUCCqdfFile = ""
            End If
        Catch ex As Exception
            ' The empty default is set inside the handler here, so a failure yields an empty
            ' string rather than Nothing.
            GetUCCqdfFile = ""
            Util_GenErrorLog("GetUCCqdfFile", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetCommissionSalesEmployee(ByVal pSalesPersonCode As Integer) As Double
        Dim sql As String
        Dim result As Object

        Try
            sql = String.Format(DbRes.GetString("getdata03"), pSalesPersonCode, GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                ' The scalar is converted to Double on assignment. Zero is returned both for a
                ' missing row and after a logged failure.
                GetCommissionSalesEmployee = result
            Else
                GetCommissionSalesEmployee = 0
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetCommissionSalesEmployee", ex, Nothing, Nothing, True)
            GetCommissionSalesEmployee = 0
        End Try
    End Function

    Public Function GetItemCaracteristics(ByVal pItemCode As String) As stItem
        Dim sql As String
        Dim reader As Object = Nothing
        ' retorno is created before the Try so that the Return after it always has a value, even
        ' if the query fails while fields are being filled.
        Dim retorno As stItem = New stItem

        Try
            sql = String.Format(DbRes.GetString("Q1146"), Replace(pItemCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)

            reader = GetQuery(sql)

            If reader.HasRows = True Then
                reader.Read()

                retorno.ItemCode = pItemCode
                ' IIf evaluates both branches, so each column is read twice. A DBNull quantity
                ' becomes the string "0", which VB converts to 0.0 when it is stored in the Double
                ' field.
                retorno.ItemName = IIf(reader("ItemName") Is DBNull.Value, "", reader("ItemName"))
                retorno.InStock = IIf(reader("OnHand") Is DBNull.Value, "0", reader("OnHand"))
                retorno.OnOrder = IIf(reader("OnOrder") Is DBNull.Value, "0", reader("OnOrder"))
                retorno.Commited = IIf(reader("IsCommited") Is DBNull.Value, "0", reader("IsCommited"))
                ' Available is read from the query's own column here, not computed as it is in
                ' GetItemStockData.
                retorno.Available = IIf(reader("Available") Is DBNull.Value, "0", reader("Available"))
            Else
                retorno.InStock = 0
                retorno.OnOrder = 0
                retorno.Commited = 0
                retorno.Available = 0
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetItemCaracteristics", ex, Nothing, Nothing, True)
        Finally
            ' Finally closes the reader on both paths. reader starts as Nothing, so the close is
            ' skipped when GetQuery threw.
            If Not reader Is Nothing Then reader.Close()
        End Try

        Return retorno
    End Function

    Public Function GetWhseTax(ByVal pWhse As String) As String
        Dim sql As String
        Dim result As Object

        Try
            GetWhseTax = ""
            ' Template Q1148 takes the warehouse code and the company database. A missing row
            ' gives an empty string.
            sql = String.Format(DbRes.GetString("Q1148"), Replace(pWhse, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetWhseTax = result
            Else
                GetWhseTax = ""
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetWhseTax", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetModelAFSeg(ByVal strModel As String) As String
        Dim sql As String
        Dim reader As Object

        ' The empty default is set before the Try, so it stands when no row matches or when an
        ' error is logged.
        GetModelAFSeg = ""
        Try
            sql = String.Format(DbRes.GetString("Q283"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            reader = GetQuery(sql)

            If reader.HasRows = True Then
                ' Every row is read and each one overwrites the result, so with several matches
                ' the last row's AFseg wins.
                While reader.Read = True
                    GetModelAFSeg = reader.Item("AFseg")
                End While
            End If

            reader.Close()

        Catch ex As Exception
            Util_GenErrorLog("GetModelAFSeg", ex, Nothing, Nothing, True)
            If Not reader Is Nothing Then reader.Close()
        End Try
    End Function

    Public Function GetModelIntCode(ByVal strModel As String) As String
        Dim sql As String
        Dim reader As Object

        GetModelIntCode = ""
        Try
            ' Template Q408 returns a Code column; as in GetModelAFSeg, the last matching row
            ' decides the result.
            sql = String.Format(DbRes.GetString("Q408"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            reader = GetQuery(sql)

            If reader.HasRows = True Then
                While reader.Read = True
                    GetModelIntCode = reader.Item("Code")
                End While
            End If

            reader.Close()

        Catch ex As Exception
            ' Failures here are logged under the name GetModelAFSeg, so search the log by that
            ' name.
            Util_GenErrorLog("GetModelAFSeg", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetModelAFSegCode(ByVal strModel As String) As String
        Dim sql As String
        Dim reader As Object

        GetModelAFSegCode = ""
        Try
            ' Same loop as GetModelAFSeg but with template Q300, and again the last matching row
            ' decides.
            sql = String.Format(DbRes.GetString("Q300"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            reader = GetQuery(sql)

            If reader.HasRows = True Then
                While reader.Read = True
                    GetModelAFSegCode = reader.Item("AFseg")
                End While
            End If

            reader.Close()

        Catch ex As Exception
            Util_GenErrorLog("GetModelAFSeg", ex, Nothing, Nothing, True)
            If Not reader Is Nothing Then reader.Close()
        End Try
    End Function

    Public Function GetModelProdGroup(ByVal strModel As String) As String
        Dim sql As String
        Dim reader As Object
        Dim strProdGroup As String

        GetModelProdGroup = ""
        Try
            sql = String.Format(DbRes.GetString("Q284"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            reader = GetQuery(sql)

            If reader.HasRows = True Then
                While reader.Read = True
                    ' A non-blank U_NFRCode is appended after a dash, so ProdGrp "WIN" with
                    ' U_NFRCode "123" gives "WIN - 123". A blank code leaves just the trimmed
                    ' group, and the last row wins.
                    If Trim(reader.Item("U_NFRCode")) <> "" Then
                        strProdGroup = Trim(reader.Item("ProdGrp")) & " - " & Trim(reader.Item("U_NFRCode"))
                    Else
                        strProdGroup = Trim(reader.Item("ProdGrp"))
                    End If

                    GetModelProdGroup = strProdGroup
                End While
            End If

            reader.Close()

        Catch ex As Exception
            Util_GenErrorLog("GetModelProdGroup", ex, Nothing, Nothing, True)
            If Not reader Is Nothing Then reader.Close()
        End Try
    End Function

    Public Function GetScalesByModel(ByVal strModel As String) As String
        Dim sql, retorno As String
        Dim reader As Object = Nothing
        retorno = ""

        Try
            sql = String.Format(DbRes.GetString("Q127"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            ' ToString turns the scalar into text. If the call or the conversion throws, the error
            ' is logged and the empty retorno is returned.
            retorno = (GetScalar(sql, Nothing)).ToString
        Catch ex As Exception
            Util_GenErrorLog("GetScalesByModel", ex, Nothing, Nothing, True)
        End Try

        Return retorno
    End Function

    Public Function GetModelScales(ByVal strModel As String) As String
        Dim sql As String
        Dim reader As Object

        GetModelScales = ""
        Try
            sql = String.Format(DbRes.GetString("Q285"), Replace(strModel, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            reader = GetQuery(sql)

            If reader.HasRows = True Then
                While reader.Read = True
                    ' Each row's Scale is appended with a trailing comma, so rows 10, 12 and 14
                    ' build "10,12,14,".
                    GetModelScales = GetModelScales & reader.Item("Scale") & ","
                End While
                ' Drops the final comma to give "10,12,14". HasRows means at least one row was
                ' appended, so the length is at least one here.
                GetModelScales = Left(GetModelScales, Len(GetModelScales) - 1)
            End If

            reader.Close()

        Catch ex As Exception
            ' Failures here are logged under the name GetModelProdGroup.
            Util_GenErrorLog("GetModelProdGroup", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetPriceListCurrency(ByVal ItemCode As String, ByVal priceList As Integer) As String
        Dim sql As String
        Dim oRS As Object = Nothing
        Dim currency As String
        currency = ""

        Try
            ' CStr turns priceList into text before formatting. The template takes the item code,
            ' the price list and the company database.
            oRS = GetQuery(String.Format(DbRes.GetString("Q667"), Replace(ItemCode, "'", "''"), CStr(priceList), GlobalCompany.oCompany.CompanyDB))

            If oRS.HasRows Then
                If oRS.HasRows Then
                    oRS.Read()
                    ' Only the first row's Currency is used. No row leaves the empty default.
                    currency = oRS.Item("Currency").ToString

                Else
                    currency = ""
                End If
            End If
            oRS.Close()

        Catch ex As Exception
            Util_GenErrorLog("GetPriceListCurrency", ex, Nothing, Nothing, True)
        Finally
            ' The Try path may already have closed the reader, so IsClosed prevents a second
            ' Close. Setting oRS to Nothing drops the reference on every path.
            If Not oRS Is Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
            oRS = Nothing
        End Try

        Return currency
    End Function

    Public Function GetCurrencyandPrice(ByVal ItemCode As String, ByVal priceList As Integer) As String
        Dim sql As String
        Dim oRS As Object = Nothing
        Dim currency As String
        currency = ""

        Try
            oRS = GetQuery(String.Format(DbRes.GetString("Q1149"), Replace(ItemCode, "'", "''"), CStr(priceList), GlobalCompany.oCompany.CompanyDB))

            If oRS.HasRows Then
                If oRS.HasRows Then
                    oRS.Read()
                    ' The result joins currency and price with one space, so currency EUR and
                    ' price 12.5 give "EUR 12.5".
                    currency = oRS.Item("Currency").ToString & " " & Convert.ToString(oRS.Item("Price").ToString(), Globalization.CultureInfo.InvariantCulture)

                Else
                    currency = ""
                End If
            End If
            oRS.Close()

        Catch ex As Exception
            Util_GenErrorLog("GetCurrencyandPrice", ex, Nothing, Nothing, True)
        Finally
            If Not oRS Is Nothing AndAlso Not oRS.IsClosed Then oRS.Close()
            oRS = Nothing
        End Try

        Return currency
    End Function

    Public Function GetItemPrice(ByVal p_ItemCode As String, ByVal p_PriceListIndex As String) As Double
        Dim sql As String
        Dim result As Object

        Try
            ' The price list index arrives as a string and is quote-doubled like the item code.
            sql = String.Format(DbRes.GetString("Q668"), Replace(p_ItemCode, "'", "''"), Replace(p_PriceListIndex, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                ' A missing row gives 0. After a logged failure, the Double default, also 0, is
                ' returned.
                GetItemPrice = result
            Else
                GetItemPrice = 0
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetItemPrice", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetItemPriceBP(ByVal pItemCode As String, ByVal pBPCode As String) As Double
        Dim sql As String
        Dim result As Object

        Try
            ' An empty business partner code returns 0 straight away, without a query.
            If pBPCode = "" Then
                GetItemPriceBP = 0
                Exit Function
            End If

            sql = String.Format(DbRes.GetString("Q1150"), Replace(pItemCode, "'", "''"), Replace(pBPCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            If Not result Is Nothing Then
                GetItemPriceBP = result
            Else
                ' "0.00" is converted to the Double value 0 on assignment, so a missing row and an
                ' empty partner code give the same result.
                GetItemPriceBP = "0.00"
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetItemPriceBP", ex, Nothing, Nothing, True)
        End Try
    End Function


    Public Function GetSetupField(ByVal pField As String) As String
        Dim sql As String
        Dim result As Object

        Try
            sql = String.Format(DbRes.GetString("Q411"), Replace(pField, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            result = GetScalar(sql, Nothing)
            ' A missing row and a DBNull value both give an empty string. Any other value is
            ' converted to String.
            If result Is Nothing Then
                GetSetupField = ""
                Exit Function
            End If

            If Not IsDBNull(result) Then
                GetSetupField = result
            Else
                GetSetupField = ""
            End If

        Catch ex As Exception
            ' Errors from this method are logged under the name Util_GetSetupField.
            Util_GenErrorLog("Util_GetSetupField", ex, Nothing, Nothing, True)
        End Try
    End Function

    Public Function GetCompanyCity() As String
        Dim sql As String

        Try
            GetCompanyCity = ""
            ' Inline SQL with no company database placeholder, unlike the template-based lookups.
            ' ISNULL turns a NULL city into an empty string, so a returned row never yields
            ' DBNull.
            sql = "SELECT ISNULL(City,'') AS City FROM ADM1"
            GetCompanyCity = GetScalar(sql, Nothing)
        Catch ex As Exception
            Util_GenErrorLog("GetCompanyCity", ex, Nothing, Nothing, True)
        End Try
    End Function
End Class
