' Defines, through the SAP Business One DI API, the user tables and fields for packing goods into
' packages and shipping containers: a package table with its item lines, and a container table
' with its item lines. Each routine first asks CreateTable for the table as a document-lines table
' and stops if that returns False. It then builds one field after another, each from a fresh
' UserFieldsMD taken from Globals.GlobalCompany.oCompany, and hands it with the unprefixed table
' name to oCommon.AddUDF. That shared company object must already be connected before any routine
' runs. The tables are tied together only by matching field names and types, PackageNum and
' CntnerNum, so a change to one of those fields has to be made in every table that carries it.
Imports SAPbobsCOM


Partial Public Class clsCreateUserTables

#Region "  Create Container Packaging Tables and User Fields "
    ''' <summary>
    ''' Creates the VALRABEX_CNTM_OPKG table and its seven package fields. Any exception is logged
    ''' under this method's name and not rethrown, so the caller carries on as if setup had
    ''' succeeded.
    ''' </summary>
    Private Sub ContainerPacking()
        ' Holds one field definition at a time; it is replaced by a new object before each field,
        ' so settings such as Size from one field never carry into the next.
        Dim co As UserFieldsMD
        ' The plain name goes to CreateTable and AddUDF, while each field's TableName uses the
        ' same name with the "@" prefix that user tables carry; the two spellings must stay in
        ' step.
        Dim sTable As String = "VALRABEX_CNTM_OPKG"
        Try

            ' Fields are added only when CreateTable returns True; on False the method leaves
            ' quietly, without logging, and adds no field to this table.
            If CreateTable(sTable, "Valrabex Container Packaging Line", BoUTBTableType.bott_DocumentLines) = False Then
                Exit Sub
            End If

            sTable = "VALRABEX_CNTM_OPKG"

            ' A new metadata object per field keeps each definition independent of the one added
            ' before it.
            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "PackageNum"
                .Description = "Package Number"
                ' Numeric with no subtype gives a plain whole-number column.
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "PackageTyp"
                .Description = "Package Type"
                .Type = BoFieldTypes.db_Alpha
                ' Size caps the text at 30 characters.
                .Size = 30
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "Weight"
                .Description = "Weight"
                ' Float with the measurement subtype stores a decimal weight; the unit is kept
                ' apart in WeightUnit.
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "WeightUnit"
                .Description = "Weight Unit"
                ' Text here, up to 10 characters, unlike the numeric WeightUnit on the container
                ' table.
                .Type = BoFieldTypes.db_Alpha
                .SubType = BoFldSubTypes.st_None
                .Size = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "VALRABEX_UCC128"
                .Description = "VALRABEX_UCC128"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 20 characters; nothing in this method checks the content.
                .Size = 20
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                .Name = "VALRABEX_TRACKN"
                .Description = "VALRABEX_TRACKN"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 30 characters.
                .Size = 30
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OPKG"
                ' Records which container a package belongs to, by the numeric CntnerNum used on
                ' VALRABEX_CNTM_OCPK.
                .Name = "CntnerNum"
                .Description = "Container Number"
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

        Catch ex As Exception
            ' An exception from any step skips every field after it, while fields already added
            ' stay in place; the log entry carries this method's name so the failing table can be
            ' told apart.
            Util_GenErrorLog("ContainerPacking", ex, Nothing, Nothing, True)
        Finally
            ' Runs on every exit, including the early Exit Sub inside Try and the exception path,
            ' so the reference is always dropped.
            co = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Creates the VALRABEX_CNTM_PKG1 table with item lines per package. Each line holds the item,
    ''' its quantity, unit of measure and source-document reference. Errors are logged and not
    ''' rethrown.
    ''' </summary>
    Private Sub ContainerPackingLine()
        ' Same one-object-per-field pattern as ContainerPacking.
        Dim co As UserFieldsMD
        Dim sTable As String = "VALRABEX_CNTM_PKG1"
        Try

            ' Like the package table, this is a document-lines table; False from CreateTable ends
            ' the method without adding fields or logging.
            If CreateTable(sTable, "Valrabex Container Packing Line", BoUTBTableType.bott_DocumentLines) = False Then
                Exit Sub
            End If

            sTable = "VALRABEX_CNTM_PKG1"

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                ' Same name and numeric type as PackageNum on VALRABEX_CNTM_OPKG, so a line's
                ' value compares directly with a package's number.
                .Name = "PackageNum"
                .Description = "Package Number"
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                ' Text of up to 50 characters for the item code.
                .Name = "ItemCode"
                .Description = "ItemCode"
                .Type = BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "Quantity"
                .Description = "Quantity"
                .Type = BoFieldTypes.db_Float
                ' Float with the quantity subtype, so the column stores a decimal quantity rather
                ' than a whole number.
                .SubType = BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "UomEntry"
                .Description = "UomEntry"
                .Type = BoFieldTypes.db_Numeric
                ' For this numeric field the width comes from EditSize, 10 digits, not from Size.
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "unitMsr"
                .Description = "unitMsr"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 100 characters for the unit of measure name.
                .Size = 100
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "NumPerMsr"
                .Description = "NumPerMsr"
                .Type = BoFieldTypes.db_Float
                ' Decimal with the measurement subtype, holding the NumPerMsr value beside the
                ' quantity.
                .SubType = BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "BaseEntry"
                .Description = "DocEntry"
                ' BaseEntry is text, limited through EditSize to 10 characters, so matching it
                ' against a numeric document entry means converting one side, for example entry
                ' 1234 is stored as "1234".
                .Type = BoFieldTypes.db_Alpha
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                ' Text of up to 10 characters, described as the document number.
                .Name = "BaseRef"
                .Description = "DocNum"
                .Type = BoFieldTypes.db_Alpha
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                .Name = "BaseLine"
                .Description = "LineNum"
                .Type = BoFieldTypes.db_Alpha
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_PKG1"
                ' Lets an item line point straight at a container without going through its
                ' package row.
                .Name = "CntnerNum"
                .Description = "Container Number"
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

        Catch ex As Exception
            ' Fields added before the failure remain; the rest of this table's fields are skipped.
            Util_GenErrorLog("ContainerPackingLine", ex, Nothing, Nothing, True)
        Finally
            ' Runs on normal, early and failing exits alike.
            co = Nothing

        End Try
    End Sub
#End Region

#Region " Create Container Tables and User Fields "
    ''' <summary>
    ''' Creates the VALRABEX_CNTM_OCPK table, one row per shipping container, with number, type,
    ''' weight, delivery date and status. Errors are logged and not rethrown.
    ''' </summary>
    Private Sub ContainerContainers()
        ' Same one-object-per-field pattern as the other setup routines.
        Dim co As UserFieldsMD
        Dim sTable As String = "VALRABEX_CNTM_OCPK"
        Try

            ' Although it holds one row per container, this table is also created as a
            ' document-lines table.
            If CreateTable(sTable, "Valrabex Shipping Container", BoUTBTableType.bott_DocumentLines) = False Then
                Exit Sub
            End If

            sTable = "VALRABEX_CNTM_OCPK"

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                ' The container number that the CntnerNum fields on the package, package-line and
                ' container-line tables all compare against.
                .Name = "CntnerNum"
                .Description = "Container Number"
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                ' Text of up to 30 characters, the same length as PackageTyp on the package table.
                .Name = "CntnerTyp"
                .Description = "Container Type"
                .Type = BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                .Name = "Weight"
                .Description = "Weight"
                ' Decimal weight with the measurement subtype, matching Weight on the package
                ' table.
                .Type = BoFieldTypes.db_Float
                .SubType = BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                .Name = "WeightUnit"
                .Description = "Weight Unit"
                ' Holds a number here, while WeightUnit on VALRABEX_CNTM_OPKG holds text of up to
                ' 10 characters. Values cannot be copied between the two unchanged.
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                .Name = "PODelvDate"
                .Description = "Delivery Date"
                ' A date field needs no Size or SubType here.
                .Type = BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_OCPK"
                .Name = "Status"
                .Description = "Container Status"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 10 characters; which status values it holds is not decided in this
                ' method.
                .Size = 10
            End With
            oCommon.AddUDF(co, sTable)

        Catch ex As Exception
            ' Fields added before the failure stay in place; later ones are skipped and the
            ' exception goes no further than the log.
            Util_GenErrorLog("ContainerContainers", ex, Nothing, Nothing, True)
        Finally
            ' Runs on normal, early and failing exits alike.
            co = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Creates the VALRABEX_CNTM_CPK1 table with item lines per container. Its fields match those
    ''' on VALRABEX_CNTM_PKG1, except that CntnerNum comes first and there is no PackageNum. Errors
    ''' are logged and not rethrown.
    ''' </summary>
    Private Sub ContainerContainerLines()
        ' Same one-object-per-field pattern as the other setup routines.
        Dim co As UserFieldsMD
        Dim sTable As String = "VALRABEX_CNTM_CPK1"
        Try

            ' False from CreateTable ends the method before any field is added, with nothing
            ' logged.
            If CreateTable(sTable, "Valrabex Shipping Container Line", BoUTBTableType.bott_DocumentLines) = False Then
                Exit Sub
            End If

            sTable = "VALRABEX_CNTM_CPK1"

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                ' Links a container line to a container by CntnerNum on VALRABEX_CNTM_OCPK. Both
                ' fields are numeric.
                .Name = "CntnerNum"
                .Description = "Container Number"
                .Type = BoFieldTypes.db_Numeric
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                ' Text of up to 50 characters, as ItemCode on VALRABEX_CNTM_PKG1.
                .Name = "ItemCode"
                .Description = "ItemCode"
                .Type = BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "Quantity"
                .Description = "Quantity"
                .Type = BoFieldTypes.db_Float
                ' Decimal with the quantity subtype, as on the package-line table.
                .SubType = BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "UomEntry"
                .Description = "UomEntry"
                .Type = BoFieldTypes.db_Numeric
                ' Numeric width of 10 digits set through EditSize, as UomEntry on
                ' VALRABEX_CNTM_PKG1.
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "unitMsr"
                .Description = "unitMsr"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 100 characters.
                .Size = 100
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "NumPerMsr"
                .Description = "NumPerMsr"
                .Type = BoFieldTypes.db_Float
                ' Decimal with the measurement subtype.
                .SubType = BoFldSubTypes.st_Measurement
            End With
            oCommon.AddUDF(co, sTable)

            ' As on VALRABEX_CNTM_PKG1, the source-document reference fields are text. Keep the
            ' two tables' definitions matching if one is changed.
            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "BaseEntry"
                .Description = "DocEntry"
                .Type = BoFieldTypes.db_Alpha
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "BaseRef"
                .Description = "DocNum"
                .Type = BoFieldTypes.db_Alpha
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

            co = Globals.GlobalCompany.oCompany.GetBusinessObject(BoObjectTypes.oUserFields)
            With co
                .TableName = "@VALRABEX_CNTM_CPK1"
                .Name = "BaseLine"
                .Description = "LineNum"
                .Type = BoFieldTypes.db_Alpha
                ' Text of up to 10 characters; this is the last field, so no container-line field
                ' follows it.
                .EditSize = 10
            End With
            oCommon.AddUDF(co, sTable)

        Catch ex As Exception
            ' Logged under this method's name; fields created before the failure remain.
            Util_GenErrorLog("ContainerContainerLines", ex, Nothing, Nothing, True)
        Finally
            ' Runs on normal, early and failing exits alike.
            co = Nothing

        End Try
    End Sub
#End Region

End Class
