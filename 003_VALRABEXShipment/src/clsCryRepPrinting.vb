' Opens a shared print preview form and shows a report in a custom ActiveX viewer hosted on it.
' OpenCrystal runs first: it shows the form if it is already open, or loads it from
' CryRepPrinting.srf. Each LoadReport overload then fetches that form by ID, sizes it and the
' viewer to the desktop, and builds the report file path from a setup folder plus a file name. It
' then hands the path, the parameters and connection details chosen by database server type to the
' viewer. Errors are logged through Util_GenErrorLog and not rethrown.
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports SAPbouiCOM.Framework.Application
Imports VALRABEX.Globals
Imports System.Data

''' <summary>
''' Shows the shared print preview form VALRABEX_CRPRINT and loads a report into the ActiveX viewer
''' hosted on it.
''' </summary>
Public Class clsCryRepPrinting


    ''' <summary>
    ''' Forms.Item throws when the form is not open, so the outer Catch loads the form definition
    ''' and looks it up again.
    ''' </summary>
    Sub OpenCrystal(ByVal title As String)
        Dim oForm1 As SAPbouiCOM.Form

        Try

            oForm1 = SBO_Application.Forms.Item("VALRABEX_CRPRINT")
            oForm1.Title = title
            oForm1.Visible = True
            oForm1.Title = title
        Catch exL As Exception
            Try
                Util_LoadFromXML("CryRepPrinting.srf")
                Try
                    oForm1 = SBO_Application.Forms.Item("VALRABEX_CRPRINT")
                    oForm1.Title = title
                    oForm1.Visible = True
                Catch ex As Exception
                    ' If the form still cannot be found after loading, the method returns without
                    ' logging anything.
                    Exit Sub
                End Try
            Catch exc As Exception
                ' Only a failure while loading the .srf file is logged.
                Util_GenErrorLog("OpenCrystal", exc, Nothing, Nothing, True)
            End Try
        Finally
            oForm1 = Nothing
        End Try
    End Sub

    Public Sub LoadReport(ByVal oRepCode As String, ByVal params As SortedList)



        Dim oActiveX As SAPbouiCOM.ActiveX = Nothing
        Dim oGetData As clsGetData
        Dim oSQL As clsSqlSetup

        ' The lookup is outside the Try, so if OpenCrystal has not opened the form, the exception
        ' goes to the caller and the Finally block does not run.
        Dim oForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_CRPRINT")
        Dim oItem As SAPbouiCOM.Item

        Dim oActX As SAPbouiCOM.ActiveX
        Dim oCR As ActiveXProjects.ICR_ActiveX

        Try
            oForm.Freeze(True)

            Try
                ' The item at position 1 is taken as the viewer host. If that lookup throws, a new
                ' ActiveX item named WrapPrint is added instead.
                oActX = oForm.Items.Item(1).Specific
                oItem = oForm.Items.Item(1)
            Catch ex As Exception
                oItem = oForm.Items.Add("WrapPrint", BoFormItemTypes.it_ACTIVE_X)
            End Try

            ' Sizes follow the desktop. For example, a 1000 by 1600 desktop gives a 900 by 1570
            ' form and an 820 by 1530 viewer at offset 5,5.
            oForm.Height = SBO_Application.Desktop.Height - 100
            oForm.Width = SBO_Application.Desktop.Width - 30
            oItem.Left = 5
            oItem.Top = 5
            oItem.Height = oForm.Height - 80
            oItem.Width = oForm.Width - 40
            oActiveX = oItem.Specific
            ' Setting ClassID creates the viewer control, and Object then returns that instance as
            ' ICR_ActiveX.
            oActiveX.ClassID = "VALRABEX.ActiveXProjects.ActiveX"
            oCR = oActiveX.Object

            oGetData = New clsGetData

            Dim Rset As Object
            ' The base folder comes from the setup field that query Q501 names.
            Dim CrRepPath As String = oGetData.GetSetupField(DbRes.GetString("Q501"))
            ' Doubling single quotes keeps a code like O'Neil valid inside the SQL literal, as
            ' O''Neil.
            Dim CrRepQuery As String = String.Format(DbRes.GetString("Q500"), Replace(oRepCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            Rset = GetQuery(CrRepQuery)
            ' Each returned row appends "\" and its U_Report value. No rows leaves only the
            ' folder, and two rows give folder\first\second.
            While Rset.Read
                CrRepPath = CrRepPath + "\" + Rset.Item("U_Report")
            End While
            Rset.Close()
            SBO_Application.StatusBar.SetText("Shipment - " & "Loading report... - Report path " & CrRepPath, CType(5, BoMessageTime), BoStatusBarMessageType.smt_Warning)

            oSQL = New clsSqlSetup

            Dim sqlUSER As String = oSQL.GetSQLUser

            ' An empty configured SQL user falls back to the company's database user name.
            If sqlUSER = "" Then sqlUSER = GlobalCompany.oCompany.DbUserName

            ' Only these five SQL Server types take this branch; every other server type goes to
            ' the Else branch.
            If GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then 'SQL Server
                If oSQL.GetIsTrustConnection = "Y" Then
                    ' With a trusted connection, only the company server and database are passed,
                    ' with no user or password.
                    oCR.CR_LoadReport(params, CrRepPath, GlobalCompany.oCompany.Server, GlobalCompany.oCompany.CompanyDB)
                Else
                    ' The value from GetHANAODBC is passed as the server argument along with the
                    ' user and password, and the final flag is False for SQL Server.
                    oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, False)
                End If
            Else
                ' For other server types, the same arguments are passed with the final flag set to
                ' True.
                oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, True)
            End If

        Catch ex As Exception
            ' Exit Sub inside Catch still runs the Finally block, so the form is unfrozen after a
            ' failure.
            Util_GenErrorLog("ShowReport", ex, Nothing, Nothing, True)
            Exit Sub
        Finally
            ' The form was frozen at the start of the Try, so it must be unfrozen on every path or
            ' it stays frozen.
            oForm.Freeze(False)
            oForm = Nothing
            oActiveX = Nothing
            oItem = Nothing
            oSQL = Nothing
            oCR = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Works like the two-parameter overload, but also forwards dparams to the viewer calls that
    ''' take credentials.
    ''' </summary>
    Public Sub LoadReport(ByVal oRepCode As String, ByVal params As SortedList, ByVal dparams As SortedList)



        Dim oActiveX As SAPbouiCOM.ActiveX = Nothing
        Dim oGetData As clsGetData
        Dim oSQL As clsSqlSetup

        Dim oForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_CRPRINT")
        Dim oItem As SAPbouiCOM.Item

        Dim oActX As SAPbouiCOM.ActiveX
        Dim oCR As ActiveXProjects.ICR_ActiveX

        Try
            oForm.Freeze(True)

            Try
                ' The lookup is by position 1 here too; WrapPrint is added only when that lookup
                ' throws.
                oActX = oForm.Items.Item(1).Specific
                oItem = oForm.Items.Item(1)
            Catch ex As Exception
                oItem = oForm.Items.Add("WrapPrint", BoFormItemTypes.it_ACTIVE_X)

            End Try

            oForm.Height = SBO_Application.Desktop.Height - 100
            oForm.Width = SBO_Application.Desktop.Width - 30
            oItem.Left = 5
            oItem.Top = 5
            oItem.Height = oForm.Height - 80
            oItem.Width = oForm.Width - 40

            oActiveX = oItem.Specific
            oActiveX.ClassID = "VALRABEX.ActiveXProjects.ActiveX"
            oCR = oActiveX.Object

            oGetData = New clsGetData

            Dim Rset As Object
            Dim CrRepPath As String = oGetData.GetSetupField(DbRes.GetString("Q501"))
            ' The report code has its single quotes doubled before it is formatted into Q500.
            Dim CrRepQuery As String = String.Format(DbRes.GetString("Q500"), Replace(oRepCode, "'", "''"), GlobalCompany.oCompany.CompanyDB)
            Rset = GetQuery(CrRepQuery)
            ' The path is built the same way: each row appends its U_Report value after a
            ' backslash.
            While Rset.Read
                CrRepPath = CrRepPath + "\" + Rset.Item("U_Report")
            End While
            Rset.Close()
            SBO_Application.StatusBar.SetText("Shipment - " & "Loading report... - Report path " & CrRepPath, CType(5, BoMessageTime), BoStatusBarMessageType.smt_Warning)

            oSQL = New clsSqlSetup

            Dim sqlUSER As String = oSQL.GetSQLUser

            If sqlUSER = "" Then sqlUSER = GlobalCompany.oCompany.DbUserName

            If GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then 'SQL Server
                ' The trusted branch calls the four-argument form, so dparams is not passed on
                ' this path.
                If oSQL.GetIsTrustConnection = "Y" Then
                    oCR.CR_LoadReport(params, CrRepPath, GlobalCompany.oCompany.Server, GlobalCompany.oCompany.CompanyDB)
                Else
                    ' dparams follows the server-type flag as the last argument.
                    oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, False, dparams)
                End If
            Else
                ' For other server types, dparams is also forwarded, after the True flag.
                oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, True, dparams)
            End If

        Catch ex As Exception
            Util_GenErrorLog("ShowReport", ex, Nothing, Nothing, True)
            Exit Sub
        Finally
            oForm.Freeze(False)
            oForm = Nothing
            oActiveX = Nothing
            oItem = Nothing
            oSQL = Nothing
            oCR = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The file name is given directly by oRepName, so no report-code query runs; oRepCode is not
    ''' used in the body.
    ''' </summary>
    Public Sub LoadReport(ByVal oRepCode As String, ByVal oRepName As String, ByVal params As SortedList)

        Dim oActiveX As SAPbouiCOM.ActiveX = Nothing
        Dim oGetData As clsGetData
        Dim oSQL As clsSqlSetup

        Dim oForm As SAPbouiCOM.Form = SBO_Application.Forms.Item("VALRABEX_CRPRINT")
        Dim oItem As SAPbouiCOM.Item

        Dim oCR As ActiveXProjects.ICR_ActiveX

        Try
            oForm.Freeze(True)


            ' Reuses the WrapPrint item when it is already on the form; if the lookup throws, it
            ' is added.
            Try
                oItem = oForm.Items.Item("WrapPrint")
            Catch ex As Exception
                oItem = oForm.Items.Add("WrapPrint", BoFormItemTypes.it_ACTIVE_X)
            End Try

            oForm.Height = SBO_Application.Desktop.Height - 100
            oForm.Width = SBO_Application.Desktop.Width - 30
            oItem.Left = 5
            oItem.Top = 5
            oItem.Height = oForm.Height - 80
            oItem.Width = oForm.Width - 40
            oActiveX = oItem.Specific
            oActiveX.ClassID = "VALRABEX.ActiveXProjects.ActiveX"
            oCR = oActiveX.Object

            oGetData = New clsGetData

            Dim CrRepPath As String = oGetData.GetSetupField(DbRes.GetString("Q501"))
            ' For example, a folder C:\Reports and the name Label.rpt give C:\Reports\Label.rpt.
            CrRepPath = CrRepPath & "\" + oRepName

            SBO_Application.StatusBar.SetText("Shipment - " & "Loading report... - Report path " & CrRepPath, CType(5, BoMessageTime), BoStatusBarMessageType.smt_Warning)

            oSQL = New clsSqlSetup

            Dim sqlUSER As String = oSQL.GetSQLUser

            If sqlUSER = "" Then sqlUSER = GlobalCompany.oCompany.DbUserName

            ' Uses the same server-type test and connection choices as the other overloads.
            If GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2005 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2008 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2012 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2014 Or GlobalCompany.oCompany.DbServerType = SAPbobsCOM.BoDataServerTypes.dst_MSSQL2016 Then 'SQL Server
                If oSQL.GetIsTrustConnection = "Y" Then
                    oCR.CR_LoadReport(params, CrRepPath, GlobalCompany.oCompany.Server, GlobalCompany.oCompany.CompanyDB)
                Else
                    oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, False)
                End If
            Else
                oCR.CR_LoadReport(params, CrRepPath, oSQL.GetHANAODBC, GlobalCompany.oCompany.CompanyDB, sqlUSER, oSQL.GetSQLPassword, True)
            End If

        Catch ex As Exception
            ' Failures are logged under the same "ShowReport" label as the other overloads.
            Util_GenErrorLog("ShowReport", ex, Nothing, Nothing, True)
            Exit Sub
        Finally
            ' Unfreezing happens on success and failure alike.
            oForm.Freeze(False)
            oForm = Nothing
            oActiveX = Nothing
            oItem = Nothing
            oSQL = Nothing
            oCR = Nothing
        End Try
    End Sub

End Class
