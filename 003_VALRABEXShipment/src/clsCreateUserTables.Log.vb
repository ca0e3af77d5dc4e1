' Sets up, in a SAP Business One company, a user-defined master-data table for log records and
' then defines its fields through the DI API metadata objects. Fields are added only if table
' creation reports success. Each field is built on a new user-fields metadata object from the
' shared company connection and passed with the label "Log" to the common helper. Any exception
' stops the remaining fields and goes to the global error log.
Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables

#Region "Log"
    ''' <summary>
    ''' Creates the VALRABEX_LOG user table and adds its six fields one after another.
    ''' </summary>
    Private Sub Log()
        Dim strTable As String
        Dim objUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            ' A False result ends the routine before any field is defined, so fields are never
            ' added to a table whose creation was not reported as successful.
            If Not CreateTable("VALRABEX_LOG", "Valrabex Shipment And Log", SAPbobsCOM.BoUTBTableType.bott_MasterData) Then Exit Sub

            ' The same label goes with all six fields to AddUDF.
            strTable = "Log"

            'Add Columns

            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                ' Field metadata addresses user tables with the "@" prefix, while CreateTable was
                ' given the bare name.
                .TableName = "@VALRABEX_LOG"
                .Name = "Type"
                .Description = "Log Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20

            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)

            ' Each field gets a new metadata object, so settings such as Size from the previous
            ' field do not carry over.
            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                .TableName = "@VALRABEX_LOG"
                .Name = "Date"
                .Description = "Date"
                ' Unlike the alphanumeric fields, the date field is given no Size.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)

            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                .TableName = "@VALRABEX_LOG"
                .Name = "Description"
                .Description = "Log Description"
                ' The free-text fields Description, Module and Stack use Memo with no subtype and
                ' no Size.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)

            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                .TableName = "@VALRABEX_LOG"
                .Name = "Module"
                .Description = "Module"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)

            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                .TableName = "@VALRABEX_LOG"
                .Name = "Stack"
                .Description = "Stack"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)

            objUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUserFieldsMD
                .TableName = "@VALRABEX_LOG"
                .Name = "User"
                .Description = "SAP User"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50

            End With
            oCommon.AddUDF(objUserFieldsMD, strTable)
        Catch ex As Exception
            ' The Try covers every field, so a failure skips all the fields after it.
            GlobalFunctions.Util_GenErrorLog("Log", ex, Nothing, Nothing, True)
        Finally
            ' Runs whether or not an error occurred and drops the reference to the last metadata
            ' object.
            objUserFieldsMD = Nothing
        End Try
    End Sub
#End Region

End Class
