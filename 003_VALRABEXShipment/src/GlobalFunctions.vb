' Shared helpers for the Shipment add-on: they run SQL over one module-wide connection,
' oConnection, which SQLConnect opens, read company settings through DI API recordsets, write
' error logs, and check the add-on license. GetQuery, GetQueryDT, GetScalar, GetScalarSetup and
' GetStoredProcedure call SQLConnect first when oConnection is not open, while ExecuteQuery and
' GetQueryDataSet expect it to be open already. Most SQL text comes from the DbRes resource,
' filled in with String.Format and the company database name. Nearly every helper catches its own
' exceptions, passes them to Util_GenErrorLog and returns an empty string, Nothing, 0 or False, so
' callers must check results instead of waiting for exceptions. VerifyLicenseNew also sets the
' shared gLicensed flag.
Imports System.Data.SqlClient
Imports System.Xml
Imports System.IO
Imports VALRABEX.Globals

''' <summary>
''' Module members are shared and can be called from anywhere in the project without qualification,
''' so a change to a signature here reaches every caller.
''' </summary>
Module GlobalFunctions

#Region "Enums"

    ''' <summary>
    ''' Members have explicit values 1 to 3, so renumbering them changes the integers they convert
    ''' to.
    ''' </summary>
    Public Enum DocNumbering
        Model = 1
        Project = 2
        ManuOrder = 3
    End Enum

    ''' <summary>
    ''' Top_Down is 0, so an OTBType variable that was never assigned reads as Top_Down.
    ''' </summary>
    Public Enum OTBType
        Top_Down = 0
        Bottom_Up = 1
    End Enum

    ''' <summary>
    ''' No explicit values, so Brand, ModelGroup and Division are 0, 1 and 2 in declaration order,
    ''' and inserting a member shifts every member after it.
    ''' </summary>
    Public Enum OTBItem
        Brand
        ModelGroup
        Division
    End Enum


    ''' <summary>
    ''' Values run from 1 to 12 with none at 0, so an unassigned OTBItemsLines variable matches no
    ''' named member.
    ''' </summary>
    Public Enum OTBItemsLines
        Last_Period_Sales = 1
        This_Period_Planned_Sales = 2
        Actual_Sales = 3
        Markdown_Planned_Percent = 4
        Markdown_Amount = 5
        Actual_Markdowns = 6
        EOM_Inventory = 7
        On_Hand_Stock = 8
        On_Order = 9
        OTB_Retail = 10
        GP_Percent = 11
        Purchase_At_Cost = 12
    End Enum

    ''' <summary>
    ''' Values start at 1, so 0 matches no named member.
    ''' </summary>
    Public Enum MerchandiseItemsLines
        Planned_Option = 1
        Planned_Units = 2
        Actual_Option = 3
        Actual_Units = 4
    End Enum

    ''' <summary>
    ''' Values match Date.Month, so a month number converts directly: CType(3, OTBMonth) is March.
    ''' </summary>
    Public Enum OTBMonth
        January = 1
        February = 2
        March = 3
        April = 4
        May = 5
        June = 6
        July = 7
        August = 8
        September = 9
        October = 10
        November = 11
        December = 12
    End Enum
#End Region

#Region "Document Numbering"

    ''' <summary>
    ''' Runs resource query Q1234 through GetScalar. GetScalar swallows query errors and maps NULL
    ''' to Nothing, so a failed or empty lookup returns Nothing and not the initial empty string.
    ''' This catch only sees errors raised while building the SQL.
    ''' </summary>
    Public Function GetDocumentNum(ByVal strTableName As String, ByVal strDocEntry As String) As String
        Dim strDocNum As String = ""
        Dim strSQL As String = ""
        Try

            ' Only the entry value has its single quotes doubled. The table name goes in trimmed
            ' but otherwise as given. Calling Trim on a Nothing argument throws into the catch
            ' below.
            strSQL = String.Format(DbRes.GetString("Q1234"), strTableName.Trim, strDocEntry.Trim.Replace("'", "''"), oCompany.CompanyDB)
            strDocNum = GetScalar(strSQL)

        Catch ex As Exception
            Util_GenErrorLog("GetDocumentNum", ex)
        End Try

        Return strDocNum
    End Function

#End Region

    ''' <summary>
    ''' Reads the version number from the DI API company service. A failure returns 0, so callers
    ''' can treat 0 as an unknown version.
    ''' </summary>
    Public Function GetCompanyVersion() As Integer

        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oInfo As SAPbobsCOM.CompanyInfo

        Try
            oCompService = oCompany.GetCompanyService

            oInfo = oCompService.GetCompanyInfo

            Return oInfo.Version
        Catch ex As Exception
            Util_GenErrorLog("GetCompanyVersion", ex)
            Return 0
        Finally
            oCompService = Nothing
            oInfo = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Builds a year-month-day string from row 0 of column afield with no zero padding: month 3 and
    ''' day 5 come out as "3" and "5", not "03" and "05".
    ''' </summary>
    Public Function SetDateValue(ByVal oParam As SAPbouiCOM.DataTable, ByVal afield As String) As String
        Dim adia As String
        Dim amonth As String
        Dim anyo As String
        Dim avalue As String

        Try
            ' GetValue is late bound, so .Day, .Month and .Year resolve at run time and fail into
            ' the catch when the cell does not hold a Date. The cell is read once for each part.
            adia = oParam.GetValue(afield, 0).Day
            amonth = oParam.GetValue(afield, 0).Month
            anyo = oParam.GetValue(afield, 0).Year

            avalue = anyo & "-" & amonth & "-" & adia
            SetDateValue = avalue
        Catch ex As Exception
            Util_GenErrorLog("SetDateValue", ex)
            ' On error the result is Nothing, not an empty string.
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same format as the DataTable overload, built from a Date argument. The month and day have no
    ''' padding.
    ''' </summary>
    Public Function SetDateValue(ByVal avalue As Date) As String
        Dim adia As String
        Dim amonth As String
        Dim anyo As String

        Try
            adia = avalue.Day
            amonth = avalue.Month
            anyo = avalue.Year


            SetDateValue = anyo & "-" & amonth & "-" & adia
        Catch ex As Exception
            Util_GenErrorLog("SetDateValue", ex)
            Return Nothing
        End Try
    End Function


    ''' <summary>
    ''' Returns the Q893 scalar as text. A failed or NULL query gives Nothing from GetScalar, so the
    ''' empty initial value only remains when building the SQL throws.
    ''' </summary>
    Function GetDecimalPlacesAmounts() As String
        Dim returnValue As String = ""

        Try
            Dim strSQL As String = String.Format(DbRes.GetString("Q893"), oCompany.CompanyDB)
            returnValue = GetScalar(strSQL)
        Catch ex As Exception
            Util_GenErrorLog("GetDecimalPlacesAmounts", ex)
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Returns the Q849 scalar as text. Failures follow the same rules as GetDecimalPlacesAmounts.
    ''' </summary>
    Function GetDecimalPlaces() As String
        Dim returnValue As String = ""

        Try
            returnValue = GetScalar(String.Format(DbRes.GetString("Q849"), oCompany.CompanyDB))
        Catch ex As Exception
            Util_GenErrorLog("GetDecimalPlaces", ex)
        End Try

        Return returnValue
    End Function

    ''' <summary>
    ''' Builds a connection string from clsSqlSetup and the DI API company, creates oConnection the
    ''' first time, and opens it. The SQL Server types listed below get a SqlConnection, and every
    ''' other server type gets an ODBC connection. It also copies the user, password, server and
    ''' database into the Report globals. On failure it shows a message, opens the SQL setup dialog
    ''' and returns False.
    ''' </summary>
    Function SQLConnect() As Boolean
        Dim oSqlSetup As clsSqlSetup

        Dim strDBUser As String
        Dim success As Boolean = True
        Dim oCSB As System.Data.Odbc.OdbcConnectionStringBuilder

        Try
            ' A connection in any state other than Open or Closed, such as Connecting or Broken,
            ' is closed here so that later steps can reset its connection string.
            If (oConnection IsNot Nothing) Then
                If (oConnection.State <> ConnectionState.Open) AndAlso (oConnection.State <> ConnectionState.Closed) Then
                    oConnection.Close()
                End If
            End If

            oSqlSetup = New clsSqlSetup

            success = True

            strDBUser = oSqlSetup.GetSQLUser()
            ' When no SQL user is configured, the company's DbUserName is used. The same user goes
            ' into ReportDBUser and into the connection string.
            If strDBUser = "" Then strDBUser = oCompany.DbUserName
            ReportDBUser = strDBUser
            ReportDBPass = oSqlSetup.GetSQLPassword()
            ReportServer = oCompany.Server
            ReportDB = oCompany.CompanyDB

            Try
                ' Only these six server types take the SqlClient branch. Keep this list in step
                ' with the adapter choice in GetQueryDT, because the adapter type must match the
                ' connection object created here.
                If oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then

                    ' The flag must be exactly "Y" to use Windows authentication. Any other value,
                    ' including an empty one, falls back to SQL user and password.
                    If oSqlSetup.GetIsTrustConnection = "Y" Then
                        oConString = ("Data Source=" + oCompany.Server + ";Initial Catalog=" + oCompany.CompanyDB + "; Trusted_Connection=True;Application Name=Shipment;Workstation ID=" + My.Computer.Name)
                    Else
                        oConString = ("Data Source=" + oCompany.Server + ";Initial Catalog=" + oCompany.CompanyDB + ";User ID=" + strDBUser + ";Password=" + oSqlSetup.GetSQLPassword + ";Application Name=Shipment;Workstation ID=" + My.Computer.Name)
                    End If
                    ' The connection object is created only when it is missing. An existing one is
                    ' reused and only its connection string changes.
                    If (oConnection Is Nothing) Then
                        oConnection = New SqlConnection
                    End If
                Else
                    oCSB = New System.Data.Odbc.OdbcConnectionStringBuilder
                    oCSB.Add("UID", strDBUser)
                    oCSB.Add("PWD", oSqlSetup.GetSQLPassword)
                    oCSB.Add("SERVERNODE", oCompany.Server)
                    oCSB.Add("DATABASE", oCompany.CompanyDB)
                    ' The driver name follows process bitness, because a 32-bit process can load
                    ' only a 32-bit ODBC driver.
                    If Environment.Is64BitProcess Then
                        oCSB.Driver = "{B1CRHPROXY}"
                    Else
                        oCSB.Driver = "{B1CRHPROXY32}"
                    End If
                    If (oConnection Is Nothing) Then
                        oConnection = New System.Data.Odbc.OdbcConnection
                    End If
                    oConString = oCSB.ToString
                End If

                ' ADO.NET lets ConnectionString be set only on a closed connection, which is why
                ' an open one is closed first.
                If oConnection.State = ConnectionState.Open Then oConnection.Close()
                oConnection.ConnectionString = oConString.ToString
                oConnection.Open()
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("connectedsqlserver"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

            Catch sqlEx As Exception
                ' Any error while building or opening the connection ends here. The user sees the
                ' invalid-settings message, the setup dialog opens, and False is returned, so a
                ' caller that ignores the result keeps a closed connection.
                SAPbouiCOM.Framework.Application.SBO_Application.MessageBox("Shipment - " + Ftrans("dbsettingsnotvalid"))
                oSqlSetup.MenuEvent_SQLSetupStart()
                success = False
            End Try

        Catch ex As Exception
            ' Catches errors raised before the inner Try, such as creating clsSqlSetup or reading
            ' its settings. These errors are logged without the setup dialog.
            success = False
            Util_GenErrorLog("SQLConnect", ex)
        End Try
        Return success
    End Function


    '=================================================================================================================================
    'Método Util_LoadFromXML                                                                                            (Public) ,
    'en: Funcion para el cargue del Menú desde un archivo                                                               ,
    '    XML para crear las opciones del menu                                                                           ,
    'Parametros:                                                                                                        ,
    '      pFileName->Path y nombre del archvio XML a cargar
    '=================================================================================================================================
    Public Sub Util_LoadFromXML(ByRef FileName As String)

        ' Loads the menu XML file from the add-on folder, sets the menu color from the company
        ' color, and passes the XML to the UI API as batch actions.
        Dim oXmlDoc As XmlDocument
        Dim oNode As XmlNode
        Dim oCompanyInfo As SAPbobsCOM.AdminInfo
        Dim formUID As String

        Try

            oXmlDoc = New XmlDocument

            'Cargamos archivo XML desde la ruta
            oXmlDoc.Load(My.Application.Info.DirectoryPath & "\" & FileName)

            ' When the document's first node is not Application, for example an XML declaration,
            ' its next sibling is used. From Application the code then goes down three levels
            ' through the first child each time, and that node gets the color.
            oNode = oXmlDoc.FirstChild

            'OJO se coloca esta ruta dode esta el Id del menu padre
            If oNode.Name <> "Application" Then
                oNode = oNode.NextSibling
            End If
            oNode = oNode.FirstChild

            oNode = oNode.FirstChild

            oNode = oNode.FirstChild
            oCompanyInfo = oCompany.GetCompanyService.GetAdminInfo()
            Try
                ' A CompanyColor of 0 leaves the color attribute as it is in the file. Otherwise
                ' the value written is one less, so 3 is written as "2". If the attribute is
                ' missing, the error is ignored by the empty catch.
                If oCompanyInfo.CompanyColor > 0 Then
                    oNode.Attributes.GetNamedItem("color").Value = (oCompanyInfo.CompanyColor - 1).ToString
                End If
            Catch ex As Exception

            End Try
            ' Releases the AdminInfo COM object right after use, so it is not held while the batch
            ' loads.
            Util_ReleaseObject(oCompanyInfo)

            'Cargo el XML al menu dentro de SAP SBO
            Try
                ' Errors from LoadBatchActions are ignored, so the user gets no message and no log
                ' entry when the batch does not load.
                SAPbouiCOM.Framework.Application.SBO_Application.LoadBatchActions(oXmlDoc.InnerXml)
            Catch ex As Exception
            End Try
            ' When GetBoyumIntegration returns "Y", the first node of the document is removed and
            ' the form uid is read by path. If that path does not exist, SelectSingleNode returns
            ' Nothing, the attribute access throws, and the error is logged by the outer catch.
            If GetBoyumIntegration() = "Y" Then
                oXmlDoc.RemoveChild(oXmlDoc.FirstChild)
                formUID = oXmlDoc.SelectSingleNode("Application/forms/action/form").Attributes("uid").Value
            End If
        Catch ex As Exception
            Util_GenErrorLog("Util_LoadFromXML", ex)
        Finally
            oXmlDoc = Nothing
            oNode = Nothing
            oCompanyInfo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns U_Boyum from the BoyumIntegration resource query through a DI API recordset, or an
    ''' empty string when the query fails. The recordset is released in Finally on both paths.
    ''' </summary>
    Function GetBoyumIntegration() As String
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Dim strSQL As String = String.Empty
        GetBoyumIntegration = String.Empty
        Try
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            strSQL = String.Format(DbRes.GetString("BoyumIntegration"), oCompany.CompanyDB)
            oRecordSet.DoQuery(strSQL)
            GetBoyumIntegration = oRecordSet.Fields.Item("U_Boyum").Value
        Catch ex As Exception
            Util_GenErrorLog("GetBoyumIntegration", ex)
        Finally
            Util_ReleaseObject(oRecordSet)
        End Try
    End Function

#Region "Query Funciones Globales"


    ''' <summary>
    ''' Returns an open data reader for pSQL on the shared connection, or Nothing on error. The SQL
    ''' Server connection string built in SQLConnect does not enable multiple active result sets, so
    ''' the caller must close the reader before running the next command on oConnection.
    ''' </summary>
    Function GetQuery(ByVal pSQL As String) As Object
        Dim DAcommand As Object

        Try
            ' The result of SQLConnect is ignored, so a failed reconnect shows up as an error in
            ' the next step. If oConnection is still Nothing, this line throws into the catch.
            If oConnection.State <> ConnectionState.Open Then
                SQLConnect()
            End If

            ' Late binding through Object lets the same code run on both a SqlConnection and an
            ' OdbcConnection.
            DAcommand = oConnection.CreateCommand
            DAcommand.CommandType = CommandType.Text
            DAcommand.CommandText = pSQL

            Return DAcommand.ExecuteReader

        Catch ex As Exception
            Util_GenErrorLog("Query Error, in GetQuery", ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Fills a DataSet from pSQL and returns its first table, or Nothing on error. The return type
    ''' is Object, so callers either cast it or use late binding.
    ''' </summary>
    Function GetQueryDT(ByVal pSQL As String) As Object
        Dim dtReturn As Object

        Dim daAdapter As Object
        Dim dsSet As DataSet

        dtReturn = Nothing

        Try
            If oConnection.State <> ConnectionState.Open Then
                SQLConnect()
            End If

            ' The adapter class must match the connection type that SQLConnect created, because
            ' each adapter accepts only its own connection class.
            If oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then
                daAdapter = New SqlClient.SqlDataAdapter(pSQL, oConnection)
            Else
                daAdapter = New Odbc.OdbcDataAdapter(pSQL, oConnection)
            End If


            dsSet = New DataSet
            daAdapter.Fill(dsSet)

            ' Only the first result table is returned. Any further result sets from a batch are
            ' dropped.
            dtReturn = dsSet.Tables(0)

        Catch ex As Exception
            Util_GenErrorLog("Query Error, in GetQueryDT", ex)
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Runs stored procedure pname with the given parameters and returns the first result table, or
    ''' Nothing on error. The command is typed as SqlCommand, so with an ODBC connection the
    ''' conversion fails into the catch.
    ''' </summary>
    Function GetStoredProcedure(ByVal pname As String, ByVal pSalParam() As SqlParameter) As DataTable
        Dim dtReturn As DataTable = Nothing

        Dim daAdapter As SqlDataAdapter

        Dim sqlCommand As SqlCommand
        Dim dsSet As DataSet


        Dim p_Param As SqlParameter

        Try
            If oConnection.State <> ConnectionState.Open Then
                SQLConnect()
            End If

            sqlCommand = oConnection.CreateCommand
            sqlCommand.CommandType = CommandType.StoredProcedure
            sqlCommand.CommandText = pname

            ' SqlClient does not allow one parameter object in two commands' collections, so each
            ' call needs a new array, such as one from GetSqlParameters. A Nothing array throws
            ' into the catch.
            For Each p_Param In pSalParam
                sqlCommand.Parameters.Add(p_Param)
            Next

            daAdapter = New SqlClient.SqlDataAdapter(sqlCommand)
            dsSet = New DataSet
            daAdapter.Fill(dsSet)
            dtReturn = dsSet.Tables(0)
        Catch ex As Exception
            Util_GenErrorLog("Query Error, in GetStoredProcedure", ex)
            dtReturn = Nothing
        End Try

        Return dtReturn
    End Function

    ''' <summary>
    ''' Builds the 13 parameters, indices 0 to 12 because VB array bounds are inclusive, for a
    ''' GetStoredProcedure call. Only the item code and warehouse come from the arguments, and the
    ''' other values are fixed.
    ''' </summary>
    Function GetSqlParameters(ByVal pItemCode As String, ByVal pWhs As String) As SqlParameter()
        Dim paramsList(12) As SqlParameter

        paramsList(0) = New SqlParameter("@type", 2)
        paramsList(1) = New SqlParameter("@binSublevels", String.Empty)
        paramsList(2) = New SqlParameter("@binAttributes", String.Empty)
        paramsList(3) = New SqlParameter("@binCodeFromTo", String.Empty)
        paramsList(4) = New SqlParameter("@itemCodeFromTo", pItemCode)
        paramsList(5) = New SqlParameter("@itemGroups", String.Empty)
        paramsList(6) = New SqlParameter("@batchFromTo", String.Empty)
        paramsList(7) = New SqlParameter("@serialFromTo", String.Empty)
        paramsList(8) = New SqlParameter("@binAbsSet", String.Empty)
        paramsList(9) = New SqlParameter("@batchAbs", String.Empty)
        paramsList(10) = New SqlParameter("@serialAbs", String.Empty)
        ' The value is pWhs, a run of six spaces, pWhs again, then a longer run of spaces. The
        ' text is passed through unchanged, so changing the spacing changes what the procedure
        ' receives.
        paramsList(11) = New SqlParameter("@whsCodeFromTo", pWhs & "      " & pWhs & "                      ")
        paramsList(12) = New SqlParameter("@flag", 4)

        GetSqlParameters = paramsList

    End Function

    ''' <summary>
    ''' Sums the on-hand quantity of pItemCode over the bins of each comma-separated warehouse,
    ''' split by the Q894 flag of each bin. Index 0 holds the sum for bins whose flag is not "Y" and
    ''' index 1 the sum for bins flagged "Y". For bins A 4 flagged Y, B 3 and C 2 unflagged, the
    ''' result is {5, 4}. There is no Try, so errors reach the caller.
    ''' </summary>
    Function GetBinLocation(ByVal pItemCode As String, ByVal pWhs As String) As ArrayList
        Dim strSQL As String = String.Empty
        Dim rSum2 As Double = 0
        Dim rSum As Double = 0
        Dim Alist As New ArrayList
        Dim whs() As String
        Dim dtBins As DataTable = Nothing
        Dim iWhs As Integer = 0
        ' Warehouse codes are not trimmed, so "01, 02" queries the second warehouse as " 02".
        whs = pWhs.Split(","c)
        For iWhs = 0 To whs.Length - 1
            strSQL = String.Format(DbRes.GetString("GFBinsQty"), whs(iWhs).ToString.Replace("'", "''"), pItemCode.Replace("'", "''"), oCompany.CompanyDB)
            ' GetQueryDT returns Nothing on error, so the Rows access on the next line then throws
            ' to the caller.
            dtBins = GetQueryDT(strSQL)
            If dtBins.Rows.Count > 0 Then
                For iBin = 0 To dtBins.Rows.Count - 1
                    ' Rows whose ItemCode text differs from pItemCode are skipped.
                    If pItemCode = dtBins.Rows(iBin).Item("ItemCode").ToString Then
                        strSQL = String.Format(DbRes.GetString("Q894"), dtBins.Rows(iBin).Item("BinCode").ToString.Replace("'", "''"), oCompany.CompanyDB)
                        ' Runs one scalar query for each matching bin row. A NULL or failed lookup
                        ' gives Nothing, which does not equal "Y", so that bin's quantity goes
                        ' into index 0.
                        If GetScalar(strSQL) = "Y" Then
                            rSum2 += dtBins.Rows(iBin).Item("OnHandQty")
                        Else
                            rSum += dtBins.Rows(iBin).Item("OnHandQty")
                        End If
                    End If
                Next
            End If
        Next

        Alist.Add(rSum)
        Alist.Add(rSum2)
        GetBinLocation = Alist
    End Function

    ''' <summary>
    ''' Returns ShipToDef from the first row of Q895 for business partner strBP. It returns an empty
    ''' string when there is no row, and also on error, because a Nothing reader from GetQuery
    ''' throws at HasRows into the catch.
    ''' </summary>
    Function GetBPShipToAddressDefault(ByVal strBP As String) As String
        Dim strSql, strReturn As String
        Dim rsQuery As Object

        GetBPShipToAddressDefault = ""
        strReturn = ""
        Try
            strSql = [String].Format(DbRes.GetString("Q895"), strBP.Replace("'", "''"), oCompany.CompanyDB)
            rsQuery = (GetQuery(strSql))
            If rsQuery.HasRows Then
                ' Exit While after the first row makes this loop a single Read.
                While rsQuery.Read
                    strReturn = rsQuery.Item("ShipToDef").ToString
                    Exit While
                End While
            End If
            ' Closing the reader frees the shared connection for the next command.
            rsQuery.Close()
        Catch ex As Exception
            Util_GenErrorLog("GetBPShipToAddressDefault", ex)
        End Try
        GetBPShipToAddressDefault = strReturn
    End Function

    ''' <summary>
    ''' Returns the first column of the first row of pSQL. It returns Nothing when there are no
    ''' rows, when the value is NULL, or on any error. When pTrans is given, the command joins that
    ''' transaction, which must belong to oConnection.
    ''' </summary>
    Function GetScalar(ByVal pSQL As String, Optional ByVal pTrans As Object = Nothing) As Object
        Dim oResult As Object

        Dim DAcommand As Object

        Try
            If oConnection.State <> ConnectionState.Open Then
                SQLConnect()
            End If

            DAcommand = oConnection.CreateCommand

            With DAcommand
                .CommandType = CommandType.Text
                If pTrans IsNot Nothing Then
                    ' SqlClient refuses to run a command on a connection with a pending
                    ' transaction unless the command carries it, so callers inside a transaction
                    ' must pass pTrans.
                    .Transaction = pTrans
                End If
                .CommandText = pSQL
                oResult = .ExecuteScalar()
            End With

            ' DBNull is mapped to Nothing so callers test only one empty value. When the result is
            ' assigned to a String, both cases give Nothing.
            If IsDBNull(oResult) Then
                Return Nothing
            Else
                Return oResult
            End If

        Catch ex As Exception
            ' Errors are logged and swallowed, so callers see the same Nothing as for an empty
            ' result.
            Util_GenErrorLog("Query Error, in GetScalar", ex)
            DAcommand = Nothing
            Return Nothing
        Finally
            DAcommand = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Unlike the other helpers, this does not reconnect, so oConnection must already be open.
    ''' Errors show a status bar message and are logged. They are rethrown only when pTrans is
    ''' given, so a caller without a transaction cannot tell that the statement failed.
    ''' </summary>
    Sub ExecuteQuery(ByVal pSQL As String, Optional ByVal pTrans As Object = Nothing)
        Dim DAcommand As Object
        Try
            DAcommand = oConnection.CreateCommand

            With DAcommand
                .CommandType = CommandType.Text
                ' As in GetScalar, a statement inside a pending transaction must carry that
                ' transaction or SqlClient rejects it.
                If pTrans IsNot Nothing Then
                    .Transaction = pTrans
                End If

                .CommandText = pSQL
                .ExecuteNonQuery()
            End With
        Catch ex As Exception
            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("queryerror"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            Util_GenErrorLog("Query Error, in ExecuteQuery", ex)
            ' Throw with no argument keeps the original stack trace, so a caller holding pTrans
            ' can roll back.
            If pTrans IsNot Nothing Then Throw
        End Try
    End Sub

    ''' <summary>
    ''' Sets SET DATEFORMAT mdy and then fills a DataSet from pSQL. It returns Nothing on error. It
    ''' does not reconnect, and it works only with SqlClient, because the CType fails for an ODBC
    ''' connection.
    ''' </summary>
    Function GetQueryDataSet(ByVal pSQL As String) As DataSet
        Dim sqlCommand As SqlCommand
        Dim sqlData As SqlClient.SqlDataAdapter = New SqlClient.SqlDataAdapter
        Dim oDataSet As DataSet = New DataSet

        GetQueryDataSet = Nothing
        Try
            sqlCommand = CType(oConnection.CreateCommand, SqlClient.SqlCommand)
            With sqlCommand
                .CommandType = CommandType.Text

                ' SET DATEFORMAT applies to the whole session, so later queries on oConnection
                ' also read ambiguous date literals as month, day, year.
                .CommandText = "SET DATEFORMAT mdy"
                .ExecuteNonQuery()
                .CommandText = pSQL

            End With
            sqlData.SelectCommand = sqlCommand
            sqlData.Fill(oDataSet)
            Return oDataSet
        Catch ex As Exception
            Util_GenErrorLog("GetQueryDataSet", ex)
        End Try
    End Function

#End Region

#Region "Log"

    ''' <summary>
    ''' Looks up a text key through GRes. Every user-facing message in this module comes from this
    ''' call.
    ''' </summary>
    Function Ftrans(ByVal pID As String) As String
        Ftrans = GRes.GetString(pID)
    End Function


    ''' <summary>
    ''' Writes to the event log first, then to the status bar unless pShowStatusBar is False, then
    ''' adds a row to @VALRABEX_LOG. Returns False only when logging itself throws.
    ''' </summary>
    Function Util_GenErrorLog(ByVal pWhere As String, Optional ByVal pEx As Exception = Nothing, Optional ByVal pType As String = Nothing, Optional ByVal pDesc As String = Nothing, Optional ByVal pShowStatusBar As Boolean = True) As Boolean
        Dim myMessage As String = ""
        Dim myTraceType As String = ""
        Dim myTraceDescrip As String = ""
        Dim myWhere As String = ""

        Try
            ' The prefix is added here, so callers pass only a method name. The status bar and the
            ' U_Module field both receive the prefixed text.
            pWhere = "Shipment - " & pWhere

            If Not pEx Is Nothing Then
                ' The event log entry gets the exception message and stack trace, while the status
                ' bar gets only the message.
                myWhere = pWhere & ". " & Ftrans("message") & ": " & pEx.Message & ". " & Ftrans("stack") & ": " & pEx.StackTrace
            Else
                myWhere = pWhere
            End If

            logger.WriteEventLogEntry(myWhere, EventLogEntryType.Error)

            If pShowStatusBar = True Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText(pWhere & ". " & Ftrans("exception") & If(pEx IsNot Nothing, pEx.Message, ""), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            End If

            ' A failure to write the log row is swallowed, so it never logs again.
            Try
                Dim uTableLog As SAPbobsCOM.UserTable = oCompany.UserTables.Item("VALRABEX_LOG")
                Dim oRs As SAPbobsCOM.Recordset = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
                ' Q1473, formatted with the log table name, supplies the new row key from its
                ' first field. Code and Name are both set to that value.
                oRs.DoQuery(String.Format(DbRes.GetString("Q1473"), "@VALRABEX_LOG"))
                ' The type defaults to "error". The description defaults to the exception message,
                ' or is empty when neither pDesc nor pEx is given.
                myTraceType = If(pType, "error")
                myTraceDescrip = If(pDesc, If(pEx IsNot Nothing, pEx.Message, ""))
                uTableLog.Code = oRs.Fields.Item(0).Value
                uTableLog.Name = uTableLog.Code
                uTableLog.UserFields.Fields.Item("U_Type").Value = myTraceType
                uTableLog.UserFields.Fields.Item("U_Date").Value = Today
                uTableLog.UserFields.Fields.Item("U_Description").Value = myTraceDescrip
                uTableLog.UserFields.Fields.Item("U_Module").Value = pWhere
                uTableLog.UserFields.Fields.Item("U_Stack").Value = If(pEx IsNot Nothing, pEx.StackTrace, "")
                uTableLog.UserFields.Fields.Item("U_User").Value = oCompany.UserName
                uTableLog.Add()
            Catch
            End Try

            ' True is returned even when the log row was not written.
            Return True

        Catch ex As Exception
            ' This catch runs when the event log or status bar call throws. In that case no row
            ' reaches the log table.
            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - System logging error - " & ex.Message, SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            Return False
        End Try
    End Function

#End Region


#Region "Setup database update"
    '' Reading setupDB file to get version of DB
    Function VerifySetupUpdateDd() As Boolean
        ' Compares the last line of setupDB.txt in the add-on folder with the version stored in
        ' the database.
        Dim strFileVersion As String = String.Empty
        Dim strDbVersion As String
        Dim aReader As StreamReader
        Try

            ' Only the last line of setupDB.txt counts. Earlier lines are read and discarded, and
            ' an empty file leaves the version empty.
            aReader = New StreamReader(My.Application.Info.DirectoryPath & "\" & "setupDB.txt")
            While aReader.EndOfStream = False
                strFileVersion = aReader.ReadLine
            End While
            aReader.Close()
            strDbVersion = GetVersion()
            ' The result is True only when the database version is not empty and equals the file's
            ' last line exactly. For example, file "1.2" and database "1.2" match, but "1.2 " does
            ' not. Every other case returns the Boolean default, False.
            If String.IsNullOrEmpty(strDbVersion) = False Then
                If strFileVersion = strDbVersion Then
                    VerifySetupUpdateDd = True
                End If
            End If

        Catch ex As Exception
            Util_GenErrorLog("VerifySetupUpdateDd", ex)
            VerifySetupUpdateDd = False
        End Try
    End Function


    ''' <summary>
    ''' Reads U_VersionApp from Q898 through a DI API recordset. On error it logs and returns the
    ''' empty string set at the start.
    ''' </summary>
    Function GetVersion() As String
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Dim strSQL As String
        Dim strVersion As String

        Try
            GetVersion = String.Empty
            strVersion = String.Empty

            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            strSQL = [String].Format(DbRes.GetString("Q898"), oCompany.CompanyDB)

            oRecordSet.DoQuery(strSQL)

            strVersion = oRecordSet.Fields.Item("U_VersionApp").Value

            Return strVersion

        Catch ex As Exception
            Util_GenErrorLog("GetVersion", ex)
        Finally
            Util_ReleaseObject(oRecordSet)

        End Try

    End Function

    ''' <summary>
    ''' Works like GetScalar, but the transaction is typed for SqlClient and errors are not logged.
    ''' A failure returns Nothing with no log entry or message, so callers cannot tell it apart from
    ''' a NULL or empty result.
    ''' </summary>
    Function GetScalarSetup(ByVal pSQL As String, Optional ByVal pTrans As System.Data.SqlClient.SqlTransaction = Nothing) As Object
        Dim oResult As Object

        Dim DAcommand As Object

        Try
            If oConnection.State <> ConnectionState.Open Then
                SQLConnect()
            End If

            DAcommand = oConnection.CreateCommand

            With DAcommand
                .CommandType = CommandType.Text
                If pTrans IsNot Nothing Then
                    .Transaction = pTrans
                End If
                .CommandText = pSQL
                oResult = .ExecuteScalar()
            End With

            If IsDBNull(oResult) Then
                Return Nothing
            Else
                Return oResult
            End If

        Catch ex As Exception
            DAcommand = Nothing
            Return Nothing
        Finally
            DAcommand = Nothing
        End Try

    End Function


    ''' <summary>
    ''' Writes the last line of setupDB.txt into U_VersionApp of record "1". Any error is
    ''' logged and not rethrown.
    ''' </summary>
    Public Sub UpdateVersionApp()
        Dim oUDO As New clsManageUDOdata
        Dim aReader As StreamReader
        Dim strFileVersion As String = String.Empty
        ' rec is a 1-by-1 array, which holds a single field value.
        Dim rec(0, 0) As clsManageUDOdata.stRecordLine

        Try

            aReader = New StreamReader(My.Application.Info.DirectoryPath & "\" & "setupDB.txt")
            While aReader.EndOfStream = False
                strFileVersion = aReader.ReadLine
            End While
            aReader.Close()

            rec(0, 0).FiedName = "U_VersionApp"
            rec(0, 0).FieldValue = strFileVersion

            ' Updates record key "1" of the VALRABEX_APRTEX_SETUP object. VerifySetupUpdateDd
            ' reads the same file, so after this call the two versions match.
            oUDO.UpdateUDORecordMasterData("VALRABEX_APRTEX_SETUP", "1", rec)
        Catch ex As Exception
            Util_GenErrorLog("UpdateVersionApp", ex)

        End Try
    End Sub

#End Region

#Region "Speciffic Utilities Functions"

    '=================================================================================================================================
    'Name: Util_ReleaseObject
    'Comment: Metodo para liberar los objetos que se le pase por parametro
    '=================================================================================================================================
    Public Sub Util_ReleaseObject(ByRef Obj As Object)

        ' Nothing is ignored, so callers can release in a Finally block even when the object was
        ' never created.
        If Obj Is Nothing Then Exit Sub

        Try

            ' ReleaseComObject decrements the COM wrapper's reference count, which frees the DI
            ' API object without waiting for the finalizer. Non-COM objects are skipped.
            If System.Runtime.InteropServices.Marshal.IsComObject(Obj) Then _
            System.Runtime.InteropServices.Marshal.ReleaseComObject(Obj)
        Catch ex As Exception
        End Try

        Try
            If Not Obj Is Nothing Then
                ' Obj is ByRef, so the caller's variable becomes Nothing as well.
                Obj = Nothing

            End If
        Catch ex As Exception
        End Try

        ' A full garbage collection runs on every call, which adds cost when this is called inside
        ' loops.
        GC.Collect()

    End Sub


    ''' <summary>
    ''' Enables the form settings of form pFormName and points them at matrix pMatrixName.
    ''' </summary>
    Public Sub Util_ActivateFormSetting(ByVal pFormName As String, ByVal pMatrixName As String)
        Dim oForm As SAPbouiCOM.Form

        ' Forms.Item is outside the Try, so a form that is not open throws to the caller instead
        ' of being logged. Errors inside the Try are logged under the name
        ' Util_SetMatrixFormSettings.
        oForm = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Item(pFormName)
        Try
            With oForm
                With .Settings
                    .Enabled = True
                    .MatrixUID = pMatrixName
                End With
            End With

        Catch ex As Exception
            Util_GenErrorLog("Util_SetMatrixFormSettings", ex)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds an OR expression from the comma list in row 0 of pCol. For pField Code and the value
    ''' "A, B" the result is Code="A" OR Code=" B". Blank items are skipped, but the kept items are
    ''' not trimmed. An empty list returns an empty string.
    ''' </summary>
    Public Function SetSpecificFormula(ByVal pField As String, ByVal pDT As SAPbouiCOM.DataTable, ByVal pCol As String) As String
        Dim i As Integer
        Dim arr() As String
        Dim sDesign As String = ""
        Dim SetVariable As String = ""
        Try
            arr = CStr(pDT.GetValue(pCol, 0)).Split(","c)

            For i = 0 To UBound(arr)
                If Trim(arr(i)) <> "" Then
                    sDesign = sDesign & pField & "=" & """" & arr(i) & """" & " OR "
                End If
            Next i
            If Len(sDesign) > 0 Then
                ' Removes the trailing " OR ", which is four characters.
                sDesign = Left(sDesign, Len(sDesign) - 4)
            End If

            SetVariable = sDesign

        Catch ex As Exception
            Util_GenErrorLog("SetSpecificFormula", ex)
        End Try
        Return SetVariable
    End Function

#End Region

#Region "Check License"

    ''' Function for check the engine licence for this add-on
    ''' 
    Public Function VerifyLicenseNew() As Boolean
        ' Checks the license in a fixed order: presence, installation match, licensed count, used
        ' count, current user, then expiry for some types. The first failure shows its message,
        ' sets gLicensed to False and returns False.
        Dim clsLic As New Global.VALRABEX.Shipment.VALRABEX.GeneralObjects.clsLicensesValues
        Dim sqlset As New clsSqlSetup
        Dim NL As Integer
        Dim usedQty As Integer
        Dim m_Hash As String = ""

        Dim LT As String = ""
        Dim Valid As String = ""
        Dim TDValid As String = ""
        Dim ExpDate As Date

        Try

            clsLic = GetLicenseValues()

            ' If License is Nothing, Trim throws into the catch below, which reports the license
            ' as invalid.
            If clsLic.License.Trim = "" Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("Shipmentlicensemissing"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                gLicensed = False
                Return False
            End If

            ' The decrypted license must equal the installation ID reported by the UI API.
            m_Hash = sqlset.TripleDESDecrypt(clsLic.License, sqlset.Get3DesKey, sqlset.Get3DesIV, clsLic.LicenseLength)

            If m_Hash <> SAPbouiCOM.Framework.Application.SBO_Application.Company.InstallationId Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("Shipmentlicenseinvalid"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                gLicensed = False
                Return False
            End If

            Try
                ' A failure to decrypt the count or convert it to Integer counts as zero licenses.
                NL = sqlset.TripleDESDecrypt(clsLic.NL, sqlset.Get3DesKey, sqlset.Get3DesIV, clsLic.NLL)
            Catch ex As Exception
                NL = 0
            End Try

            If NL = 0 Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("Shipmentlicensemissing"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                gLicensed = False
                Return False
            End If

            usedQty = GetUsedQty()

            ' Only more users than licensed fails: with NL 5, five used users pass and six fail.
            If usedQty > NL Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("licqtyfail"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                gLicensed = False
                Return False
            End If

            ' CheckLicenseForCurrentUser returns 0 when its query fails or finds no row, so those
            ' cases also deny the user.
            If CheckLicenseForCurrentUser() = 0 Then
                SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("usernothavelicense"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                gLicensed = False
                Return False
            End If

            ' Only license types "T" and "A" have an end date. Any other type skips the expiry
            ' check.
            LT = sqlset.TripleDESDecrypt(clsLic.LT, sqlset.Get3DesKey, sqlset.Get3DesIV, 1)
            If LT = "T" Or LT = "A" Then
                TDValid = sqlset.TripleDESDecrypt(clsLic.Valid, sqlset.Get3DesKey, sqlset.Get3DesIV, 8)
                ' The decrypted value is read as year in characters 0 to 3, month in 4 to 5 and
                ' day in 6 to 7, each converted to Integer. A malformed value throws into the
                ' catch and is reported as an invalid license.
                ExpDate = New Date(TDValid.Substring(0, 4), TDValid.Substring(4, 2), TDValid.Substring(6, 2))
                ' The end date is inclusive: the license still works on ExpDate and fails from the
                ' next day.
                If Date.Compare(Date.Today, ExpDate) > 0 Then
                    SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("Shipmentlicenseexpired"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
                    gLicensed = False
                    Return False
                End If
            End If
            gLicensed = True
            Return True

        Catch ex As Exception
            SAPbouiCOM.Framework.Application.SBO_Application.StatusBar.SetText("Shipment - " + Ftrans("Shipmentlicenseinvalid"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Error)
            gLicensed = False
            Return False
        Finally
            clsLic = Nothing
            sqlset = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies the license fields from the first row of Q5 into a new clsLicensesValues. With no row
    ''' or an error, the object keeps its initial values.
    ''' </summary>
    Private Function GetLicenseValues() As Global.VALRABEX.Shipment.VALRABEX.GeneralObjects.clsLicensesValues
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Dim strSQL As String
        Dim m_LicValues As New Global.VALRABEX.Shipment.VALRABEX.GeneralObjects.clsLicensesValues
        Try
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            strSQL = DbRes.GetString("Q5")

            oRecordSet.DoQuery(strSQL)
            If oRecordSet.RecordCount > 0 Then
                oRecordSet.MoveFirst()
                With m_LicValues
                    .License = oRecordSet.Fields.Item("U_License").Value
                    ' LicenseLength is a fixed "10" here and is not read from the table.
                    .LicenseLength = "10"
                    .NL = oRecordSet.Fields.Item("U_Qty").Value
                    .NLL = oRecordSet.Fields.Item("U_QtyLgth").Value
                    .NLCK = ""
                    .FC = oRecordSet.Fields.Item("U_FCode").Value
                    .FCL = oRecordSet.Fields.Item("U_FCLength").Value
                    .LT = oRecordSet.Fields.Item("U_LicType").Value
                    .Valid = oRecordSet.Fields.Item("U_EndDate").Value
                End With
            End If
        Catch ex As Exception
            ' Errors are logged under the label GetTotalQty, not GetLicenseValues.
            Util_GenErrorLog("Checking license - GetTotalQty", ex)
        Finally
            Util_ReleaseObject(oRecordSet)
        End Try
        Return m_LicValues
    End Function

    ''' <summary>
    ''' Returns UsedQty from the first row of Q63. It returns 0 when there is no row, when the field
    ''' cannot be read, or when the query fails, and 0 always passes the usedQty &gt; NL check.
    ''' </summary>
    Private Function GetUsedQty() As Integer
        Dim usedQty As Integer = 0
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Try
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            oRecordSet.DoQuery(String.Format(DbRes.GetString("Q63"), oCompany.CompanyDB))
            If oRecordSet.RecordCount > 0 Then
                oRecordSet.MoveFirst()
                Try
                    usedQty = oRecordSet.Fields.Item("UsedQty").Value
                Catch ex As Exception
                    usedQty = 0
                End Try
            End If
        Catch ex As Exception
            Util_GenErrorLog("Checking license - GetUsedQty", ex)
        Finally
            Util_ReleaseObject(oRecordSet)
        End Try
        Return usedQty
    End Function

    ''' <summary>
    ''' Returns the Check column of Q6 for the current user, with quotes in the name doubled. Any
    ''' failure gives 0, which VerifyLicenseNew treats as no license.
    ''' </summary>
    Private Function CheckLicenseForCurrentUser() As Integer
        Dim canUse As Integer = 0
        Dim oRecordSet As SAPbobsCOM.Recordset = Nothing
        Dim currentUserName As String = ""
        Try
            oRecordSet = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            currentUserName = oCompany.UserName
            oRecordSet.DoQuery(String.Format(DbRes.GetString("Q6"), currentUserName.Replace("'", "''")))
            If oRecordSet.RecordCount > 0 Then
                oRecordSet.MoveFirst()
                Try
                    canUse = oRecordSet.Fields.Item("Check").Value
                Catch ex As Exception
                    canUse = 0
                End Try
            End If
        Catch ex As Exception
            Util_GenErrorLog("Checking license - CheckLicenseForCurrentUser", ex)
        Finally
            Util_ReleaseObject(oRecordSet)
        End Try
        Return canUse
    End Function

#End Region

#Region "Validate Numbers"

    ''' <summary>
    ''' Rewrites a number string to use the company decimal separator from Q899, using the decimal
    ''' count from Q900. On any error, such as an empty or non-numeric count, it logs and returns an
    ''' empty string.
    ''' </summary>
    Public Function Util_ToAplicationNumber(ByVal strValue As String) As String
        Dim DecimalQty As Integer
        Dim strDecimalSeparator As String
        Dim strValueSeparator As String
        Util_ToAplicationNumber = ""
        strDecimalSeparator = ""

        Try
            strDecimalSeparator = Util_GetDecimalSeparator()
            DecimalQty = CInt(Util_GetDecimalQuantity())

            If DecimalQty > 0 Then
                'obtengo el caracter de decimales
                strValueSeparator = (strValue.ToString.Substring(strValue.ToString.Length - DecimalQty - 1, 1))

                ' A mark that already matches leaves the value unchanged. Otherwise, with
                ' separator "," the value "1,234.56" loses its commas and becomes "1234,56".
                If strDecimalSeparator.Trim <> strValueSeparator.Trim Then
                    Select Case strDecimalSeparator.Trim

                        Case "."
                            strValue = strValue.Replace(".", "")
                            strValue = strValue.Replace(",", ".")
                        Case ","
                            strValue = strValue.Replace(",", "")
                            strValue = strValue.Replace(".", ",")

                    End Select
                End If
            Else
                ' With no decimals configured, separator "." removes commas and then turns dots
                ' into commas, and separator "," does the reverse. So "1,234" becomes "1234" under
                ' ".".
                Select Case strDecimalSeparator.Trim

                    Case "."
                        strValue = strValue.Replace(",", "")
                        strValue = strValue.Replace(".", ",")
                    Case ","
                        strValue = strValue.Replace(".", "")
                        strValue = strValue.Replace(",", ".")

                End Select
            End If
            Util_ToAplicationNumber = strValue

        Catch ex As Exception
            Util_GenErrorLog("Util_ToAplicationNumber", ex)
        End Try

    End Function

    ''' <summary>
    ''' Returns the company decimal separator from the Q899 scalar. A failed lookup gives Nothing,
    ''' which makes Trim in Util_ToAplicationNumber throw into its catch.
    ''' </summary>
    Public Function Util_GetDecimalSeparator() As String
        Dim strSqlQuery As String = ""
        Dim retVal As String = ""
        Try
            strSqlQuery = [String].Format(DbRes.GetString("Q899"), oCompany.CompanyDB)
            retVal = GetScalar(strSqlQuery)
        Catch ex As Exception
            Util_GenErrorLog("Util_GetDecimalSeparator", ex)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Returns the decimal count from Q900 as text. Util_ToAplicationNumber converts it with CInt,
    ''' so Nothing or non-numeric text fails there.
    ''' </summary>
    Public Function Util_GetDecimalQuantity() As String
        Dim strSqlQuery As String = ""           'Almacena el SQL Com
        Dim retVal As String = ""            'Almacena el resultado a arrojar

        Try
            strSqlQuery = [String].Format(DbRes.GetString("Q900"), oCompany.CompanyDB)
            retVal = GetScalar(strSqlQuery)
        Catch ex As Exception
            Util_GenErrorLog("Util_GetDecimalQuantity", ex)
        End Try
        Return retVal
    End Function


#End Region


    ''' <summary>
    ''' Matches open forms on UniqueID, read by late binding through Cast(Of Object).
    ''' SingleOrDefault throws when more than one form matches, and that case is logged and returns
    ''' False.
    ''' </summary>
    Public Function ExistForm(ByVal formname As String) As Boolean

        Try
            Dim Exist As Object = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Cast(Of Object).Where(Function(e) e.UniqueID = formname).SingleOrDefault
            If IsNothing(Exist) Then

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Util_GenErrorLog("ExistForm", ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Matches on TypeEx. Returns True when at least one form of that type is open.
    ''' </summary>
    Public Function ExistFormB1(ByVal formname As String) As Boolean

        Try
            ' TypeEx is read by late binding. FirstOrDefault stops at the first match, so several
            ' open forms of the same type do not raise an error.
            Dim Exist As Object = SAPbouiCOM.Framework.Application.SBO_Application.Forms.Cast(Of Object).Where(Function(e) e.TypeEx = formname).FirstOrDefault
            If IsNothing(Exist) Then

                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Util_GenErrorLog("ExistFormB1", ex)
            Return False
        End Try
    End Function


End Module
