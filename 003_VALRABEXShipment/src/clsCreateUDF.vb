' Declares user-defined fields on a series of system tables through the DI API's user-field
' metadata object, one definition at a time. CreateUDFs creates the shared clsCommonCreate helper
' and then calls one private method per table in a fixed order, showing a status bar text before
' most of those calls. For every field, a table method fetches a fresh UserFieldsMD from
' GlobalCompany.oCompany. It fills in table, name, description, type and size or subtype, adds a
' list of allowed codes and a default where needed, and hands the object with the table code to
' oCommon.AddUDF. Each table method catches its own exceptions and passes them with its table code
' to Util_GenErrorLog, so one failing table does not stop the ones after it. The only state shared
' between methods is oCommon, which CreateUDFs must set before any table method runs.
Imports System.Data.OleDb
Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework
''' <summary>
''' Every table method is Private and is reached only from CreateUDFs. To add a table, write a
''' method in the same shape and add its call, with its status text, to CreateUDFs.
''' </summary>
Public Class clsCreateUDF
    ''' <summary>
    ''' The one piece of state shared by all table methods. It stays Nothing until CreateUDFs
    ''' assigns it, so a table method run before that would throw on its first AddUDF call, and that
    ''' exception would end in the method's own Catch rather than reach the caller.
    ''' </summary>
    Dim oCommon As clsCommonCreate
    ''' <summary>
    ''' Runs the table methods strictly one after another, in the order written. Each of them
    ''' catches its own exceptions, so a failed table is logged and the run moves on to the next.
    ''' CreateUDFs has no Try block of its own, so only an exception from creating the helper or
    ''' from a status bar call reaches its caller and stops the remaining tables.
    ''' </summary>
    Public Sub CreateUDFs()
        ' A fresh helper is created on every call and replaces any earlier one, so repeated runs
        ' never share a helper instance.
        oCommon = New clsCommonCreate
        ' OITM runs before any status text is shown. The first message appears only after OITM
        ' returns, and it names OWHS, the table processed next, so while OITM works the status bar
        ' still shows whatever it held before.
        OITM()
        ' Each message is built the same way: the fixed prefix "Shipment - ", the text Ftrans
        ' returns for the key startcheckudf, then a period, a space and a table code. If Ftrans
        ' returned X, the user would see "Shipment - X. OWHS". bmt_Medium sets how long the text
        ' stays and smt_Success the kind of message shown.
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OWHS", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OWHS()
        ' The message is set before the call it names, so while ITT1 is running the status bar
        ' already shows ITT1 rather than the table that just finished.
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OITT", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OITT()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". ITT1", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        ITT1()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OBIN", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OBIN()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". CRD1", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        CRD1()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OPOR", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        ' OPOR is first called here, between CRD1 and ORDR; it is called once more near the end of
        ' the run.
        OPOR()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". ORDR", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        ORDR()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". RDR1", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        RDR1()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OCRD", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OCRD()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OWOR", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OWOR()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OWOR", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        WOR1()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". DLN7", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        DLN7()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OITB", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OITB()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OPKG", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OPKG()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OSHP", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OSHP()
        ' This one message covers two calls: OWTR runs first and WTR1 straight after it, with no
        ' status text of its own for OWTR.
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". WTR1", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)

        OWTR()
        WTR1()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OCLG", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        OCLG()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". CPRF", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        CPRF()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OPOR", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        ' This second OPOR call builds the same six definitions again and passes them to AddUDF
        ' once more, so what AddUDF does with a field that already exists decides the outcome
        ' here.
        OPOR()
        Application.SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("startcheckudf") & ". OHEM", SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
        ' OHEM is the last table. No message follows it, so when the run ends the status bar still
        ' shows the OHEM text.
        OHEM()

    End Sub

    ''' <summary>
    ''' Adds the transport fields to OSHP. Like every table method in this class, it fetches a new
    ''' metadata object for each field, so a property set for one field, such as Size or a list of
    ''' codes, cannot carry over into the next.
    ''' </summary>
    Private Sub OSHP()
        ' Holds the table code passed to AddUDF together with each definition. It repeats the text
        ' set in every .TableName below, so renaming the table means changing both.
        Dim sTable As String
        ' Refers to the definition currently being filled. Each GetBusinessObject call replaces
        ' it, so at any moment it holds only the latest field.
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        ' An exception from any step inside this block jumps straight to Catch, whether it comes
        ' from fetching the object, setting a property or calling AddUDF. The fields written after
        ' the failing one are then not attempted in this run.
        Try
            sTable = "OSHP"
            ' GetBusinessObject with oUserFields asks the company object for a new, empty
            ' user-field definition. It returns Object, which is assigned to the UserFieldsMD
            ' variable without an explicit cast.
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                ' TableName takes the bare table code. The DI API stores a user-defined field as a
                ' column named U_ followed by .Name, so this one becomes U_VALRABEX_TRANSP, and
                ' queries on it must use that prefixed name.
                .TableName = "OSHP"
                .Name = "VALRABEX_TRANSP"
                .Description = "Transp. Method"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 1 allows a single character, so the transport method can only be stored as
                ' a one-letter code. No allowed codes are listed here, so this definition does not
                ' restrict which letter is used.
                .Size = 1
            End With
            ' Each definition is handed over as soon as it is filled and before the next object is
            ' fetched, so fields reach AddUDF in the order written here.
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OSHP"
                .Name = "VALRABEX_CARRIER"
                .Description = "Carrier"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Carrier, SCAC code and routing are each alpha with Size 20, so each holds at
                ' most 20 characters; a 25-character carrier name, for example, would not fit.
                .Size = 20
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OSHP"
                .Name = "VALRABEX_SCAC"
                .Description = "SCAC Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OSHP"
                .Name = "VALRABEX_SHPT"
                .Description = "Shipping Time"
                ' db_Numeric holds whole numbers only. With st_None and EditSize 4 the largest
                ' shipping time it can hold is 9999, and a fractional time such as 2.5 cannot be
                ' stored; the unit is whatever the code that writes it uses.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
                .EditSize = 4
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OSHP"
                .Name = "VALRABEX_ROUTING"
                .Description = "Routing"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            ' The table code is the first argument, so a logged failure can be traced to this
            ' method. Every table method passes Nothing, Nothing and True in the other three
            ' positions.
            Util_GenErrorLog("OSHP", ex, Nothing, Nothing, True)
        Finally
            ' Runs on both the success and the failure path and only drops this method's reference
            ' to the last definition it fetched; earlier ones were already replaced by
            ' reassignment.
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds two package fields to OPKG, with the same fetch, fill, hand over and catch pattern as
    ''' the other table methods.
    ''' </summary>
    Private Sub OPKG()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OPKG"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPKG"
                .Name = "VALRABEX_UNITS"
                .Description = "Units per Box"
                ' The units per box are stored as text, not as a number. Size 5 allows values such
                ' as "12" or "144", and any code doing arithmetic with them has to convert the
                ' text first.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 5
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPKG"
                .Name = "VALRABEX_PCKCODE"
                .Description = "Package Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 10 matches VALRABEX_PCKTYPE on OITM, so a package code copied between the
                ' two fits without cutting.
                .Size = 10
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OPKG", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds three fields to OITB. Two are one-character choice lists whose labels come from Ftrans,
    ''' while the codes stored in the table stay fixed.
    ''' </summary>
    Private Sub OITB()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OITB"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITB"
                .Name = "VALRABEX_EDICODE"
                .Description = "EDI Style group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Alpha with Size 50, so an EDI style group of up to 50 characters fits.
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITB"
                .Name = "VALRABEX_ManageBy"
                ' The three codes B, S and N each fit in Size 1. Their labels come from Ftrans
                ' with the keys manitmbybatches, manitmbyserialnumbers and none, so the text shown
                ' depends on what Ftrans returns when this runs, while code reading the field
                ' compares against the letters.
                .Description = "Manage By Serial/Batchs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "B"
                .ValidValues.Description = Ftrans("manitmbybatches")
                .ValidValues.Add()
                .ValidValues.Value = "S"
                .ValidValues.Description = Ftrans("manitmbyserialnumbers")
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = Ftrans("none")
                .ValidValues.Add()
                ' New rows start with N, one of the three listed codes, so a reader never sees an
                ' empty value on rows created after this field exists.
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITB"
                .Name = "VALRABEX_MngMethod"
                .Description = "Management Method"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' R and A are the only two codes, labelled from the Ftrans keys releaseonly and
                ' inalltransac. The default R is the first of them, so a new group starts with R.
                .ValidValues.Value = "R"
                .ValidValues.Description = Ftrans("releaseonly")
                .ValidValues.Add()
                .ValidValues.Value = "A"
                .ValidValues.Description = Ftrans("inalltransac")
                .ValidValues.Add()
                .DefaultValue = "R"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("OITB", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Adds two alpha fields to DLN7. The UCC 128 label holds up to 20 characters and the package
    ''' tracking number up to 30, so a 22-character value fits the tracking field but not the label
    ''' field.
    ''' </summary>
    Private Sub DLN7()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "DLN7"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "DLN7"
                .Name = "VALRABEX_UCC128"
                .Description = "UCC 128 Label"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 20
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "DLN7"
                .Name = "VALRABEX_TRACKN"
                .Description = "Package Tracking Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("DLN7", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds order header fields to ORDR: payment and factor data, dates, commissions, carton data
    ''' and container references. The whole list sits under one Try, so a failure at any field skips
    ''' every field after it, and the container fields at the end depend on all earlier ones
    ''' succeeding.
    ''' </summary>
    Private Sub ORDR()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "ORDR"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FPAID"
                .Description = "Paid"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 8 leaves room beyond the stored codes "No" and "Yes". Code reading this
                ' field must compare against "No" and "Yes", not "N" and "Y" as VALRABEX_BLANKET
                ' uses.
                .Size = 8
                .ValidValues.Value = "No"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Yes"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "No"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FACACC"
                .Description = "Factor Account"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 15 matches VALRABEX_FACACC on OCRD, so an account copied from the partner
                ' to the order fits.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FACAPPCODE"
                .Description = "Factor Approval Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Alpha with Size 10, so a factor approval code longer than ten characters will
                ' not fit.
                .Size = 10
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FACAMO"
                .Description = "Factor amount"
                ' db_Float with st_Sum makes the factor amount an amount field, so it takes the
                ' company's amount decimals instead of those for quantities or percentages.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Sum
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FACAPPDATE"
                .Description = "Factor Approval Date"
                ' db_Date takes no Size. The approval date is stored as a date value, so it
                ' compares and sorts by date rather than as text.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_FACASSIGN"
                .Description = "Factor Assignment No"
                ' db_Numeric with no EditSize, so the assignment number is a whole number at the
                ' default width; an assignment number with letters or dashes cannot be stored
                ' here.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_SSDATE"
                .Description = "Ship Start Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_DEPT"
                .Description = "Department"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' A department of up to 15 characters fits. No list of departments is defined, so
                ' this definition accepts any text of that length.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_COMMI"
                .Description = "Commission %"
                ' db_Float with st_Percentage, so the rate uses the company's percentage decimals
                ' rather than amount or quantity decimals.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Percentage
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_SALREP2"
                .Description = "Sales Representative 2"
                ' The second sales representative is kept as a whole number, not as a name, so
                ' showing the representative means looking that number up.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_COMMI2"
                .Description = "Commission % Rep 2"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                ' Same type and subtype as VALRABEX_COMMI, so both commission rates are read the
                ' same way.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Percentage
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_EDIBOL"
                .Description = "EDI Bill of Lading"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' An EDI bill of lading of up to 40 characters fits.
                .Size = 40
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_SSDATE"
                .Description = "Ship Start Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                ' Ship cancel date, request delivery date, shipping date and planned delivery date
                ' are all db_Date fields with no size, so the header holds each of these dates
                ' separately.
                .Name = "VALRABEX_SCDATE"
                .Description = "Ship Cancel Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_RDDATE"
                .Description = "Request Delivery Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_ATPQNT"
                .Description = "ATP Quantity"
                ' db_Numeric with no subtype, so the ATP quantity is a whole number, unlike the
                ' float quantity fields VALRABEX_WEIGHT and VALRABEX_CARTN further down; a
                ' fractional ATP such as 7.5 cannot be stored.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_SHDATE"
                .Description = "Shipping Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_PDDATE"
                .Description = "Planned Delivery Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_WEIGHT"
                .Description = "Carton Weight"
                ' db_Float with st_Quantity, so the carton weight takes the company's quantity
                ' decimals, and a weight of 12.5 keeps its fraction.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_CARTN"
                .Description = "Carton Count"
                ' The carton count is also a float quantity, so a value such as 2.5 can be stored.
                ' Code that needs a whole number of cartons must round or check it.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_BLANKET"
                .Description = "Blanket Order"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
                ' This field stores "N" and "Y", while VALRABEX_FPAID stores "No" and "Yes". Each
                ' reader has to use the codes of its own field.
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_ORDERTYPE"
                .Description = "Order Type Allocation"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Free text of up to 150 characters. No list of order types is defined here, so
                ' this definition accepts any text of that length.
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_SHPCNO"
                .Description = "Container Shipment No"
                ' Container shipment number, a whole number with the default numeric width.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ORDR"
                .Name = "VALRABEX_CNTNO"
                .Description = "Container No"
                ' Here VALRABEX_CNTNO is numeric. The field of the same name on RDR1 is alpha with
                ' Size 254, so a value moved between header and lines has to be converted.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("ORDR", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds line fields to RDR1, so each order line carries its own copy of these values. The
    ''' quantity fields at the end each set DefaultValue 0, so new lines start with zero rather than
    ''' an empty value.
    ''' </summary>
    Private Sub RDR1()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "RDR1"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_RDDATE"
                .Description = "Request Delivery Date"
                ' Same name and type as VALRABEX_RDDATE on ORDR, so header and line each carry
                ' their own requested date.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_ALLOC"
                .Description = "Allocated"
                ' Allocated, balance and consumed bulk order are all float quantities, so each
                ' takes the company's quantity decimals; an allocation of 3.5 units keeps its
                ' fraction.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_BAL"
                .Description = "Balance"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)


            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_CNSBO"
                .Description = "Consumed Bulk Order"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_MODCODE"
                .Description = "Model/Style Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 254 is the widest alpha size used anywhere in this class. Text longer than
                ' that would need a db_Memo field like VALRABEX_LBLFILE on OCRD.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_MODCODED"
                .Description = "Model/Style Code Display"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Same width as VALRABEX_MODCODE, so a code copied into the display field fits
                ' without cutting.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_SOCUT"
                .Description = "Send Out Cut Ticket"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' VALRABEX_SOCUT, VALRABEX_SOSTAGE and VALRABEX_SOCODE also exist on OPOR with the
                ' same type and Size 8. Keep both tables in step if either changes, so copied
                ' values still fit.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_SOSTAGE"
                .Description = "Send Out Stage"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_SOCODE"
                .Description = "Send Out Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_PDCNo"
                .Description = "PDC Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The PDC number is text of up to 8 characters.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_PDCLINENRO"
                .Description = "PDC Line Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The PDC line number is stored as text of up to 8 characters, not as a number.
                ' Compared as text, "10" sorts before "9", so code that orders or matches lines by
                ' it must convert it to a number first.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_SIZERUNCODE"
                .Description = "Size Run Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_BARCODE"
                .Description = "Operation BarCode"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Operation barcode of up to 200 characters, a little narrower than the 254 used
                ' by the code fields around it.
                .Size = 200
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "VALRABEX_CNTNO"
                .Description = "Container No"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Alpha 254 here, while VALRABEX_CNTNO on ORDR is numeric.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)


            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                ' These five names carry no VALRABEX_ prefix. OWOR gets AllocatedQty, ReservedQty
                ' and FreeQty with the same names and types.
                .Name = "AllocatedQty"
                .Description = "AllocatedQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
                ' DefaultValue is given the number 0, which VB converts implicitly to the text
                ' "0", so each new line starts with zero in this field.
                .DefaultValue = 0
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "ReservedQty"
                .Description = "ReservedQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
                .DefaultValue = 0
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "FreeQty"
                .Description = "FreeQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
                .DefaultValue = 0
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "CutQty"
                ' The description CutTicketQty differs from the name CutQty; code refers to the
                ' field by its name.
                .Description = "CutTicketQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
                .DefaultValue = 0
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "RDR1"
                .Name = "FreeQtyToCopy"
                ' The description mentions A/P RI while the name is FreeQtyToCopy. The same
                ' default of 0 applies as for the other unprefixed quantities.
                .Description = "FreeQty to Copy to A/P RI"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
                .DefaultValue = 0
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("RDR1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Adds partner-level settings to OCRD: an added percentage, EDI flags and levels, factor data,
    ''' a label file name and allocation settings. The Yes/No flags here store the single letters Y
    ''' and N.
    ''' </summary>
    Private Sub OCRD()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OCRD"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_ADDRMPER"
                .Description = "Add RM Percentage"
                ' db_Float with st_Percentage and no Size, so the added RM percentage uses the
                ' company's percentage decimals.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Percentage
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDI"
                .Description = "Is EDI"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' Y is listed before N and no DefaultValue is set, so a partner added after this
                ' field exists has an empty value until one is chosen. Readers must treat empty as
                ' neither Y nor N.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_FACTOR"
                .Description = "Factor"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Factor, factor account and EDI receiver ID each allow up to 15 characters.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_FACACC"
                .Description = "Factor Account"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_LBLFILE"
                .Description = "Label File Name"
                ' db_Memo with st_None sets no Size, so the label file name is not held to the
                ' 254-character limit of the alpha fields, and a long folder path plus file name
                ' still fits.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDIRECID"
                .Description = "EDI Receiver ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_FOBCODE"
                .Description = "FOB Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' FOB code of up to 20 characters; the EDI vendor below takes up to 15.
                .Size = 20
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDIVEND"
                .Description = "Edi Vendor"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDI856L"
                .Description = "EDI 856 Level"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 10 although both codes are one character. They are stored as the text "0"
                ' and "1", so readers must compare them as strings, not numbers. No DefaultValue
                ' is set, so a new partner has no level until one is chosen.
                .Size = 10
                .ValidValues.Value = "0"
                .ValidValues.Description = "BOM"
                .ValidValues.Add()
                .ValidValues.Value = "1"
                .ValidValues.Description = "Components"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDI810L"
                .Description = "EDI 810 Level"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 10
                ' Same code set as VALRABEX_EDI856L. Keep the three level fields in step so one
                ' reader can handle all of them.
                .ValidValues.Value = "0"
                .ValidValues.Description = "BOM"
                .ValidValues.Add()
                .ValidValues.Value = "1"
                .ValidValues.Description = "Components"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EDI850L"
                .Description = "EDI 850 Level"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 10
                .ValidValues.Value = "0"
                .ValidValues.Description = "BOM"
                .ValidValues.Add()
                .ValidValues.Value = "1"
                .ValidValues.Description = "Components"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_Alloc"
                .Description = "Uses Allocation Module"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Defaults to N, so a new partner starts with N until a user picks Y.
                ' VALRABEX_AllocPrior, VALRABEX_DefWarehouse and VALRABEX_WarehouseBin below set
                ' no defaults.
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_AllocPrior"
                .Description = "Allocation Priority"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Allocation priority is free text of up to 150 characters, the same width as
                ' VALRABEX_ORDERTYPE on ORDR.
                .Size = 150
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_DefWarehouse"
                .Description = "Allocation Deafult Warehouse"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 8 matches VALRABEX_ITWHSE and VALRABEX_ALWHSE on OWHS, so a warehouse code
                ' stored there fits here as well.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_WarehouseBin"
                .Description = "Allocation Warehouse Bin"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The bin can take up to 254 characters.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCRD"
                .Name = "VALRABEX_EUComm"
                .Description = "Belongs to Eu Community"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' EU community flag, Y or N, defaulting to N like VALRABEX_Alloc.
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OCRD", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds fields to ITT1 lines: operation and cost flags, a linked item code, a quantity, several
    ''' numeric values and time fields. Several names here have counterparts on OITM with the same
    ''' type and width.
    ''' </summary>
    Private Sub ITT1()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "ITT1"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_Operation"
                .Description = "Operation"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' Same name, codes and default as VALRABEX_Operation on OITM.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                ' Uses the same Y/N codes and default N as VALRABEX_Operation above.
                .Name = "VALRABEX_AddCost"
                .Description = "Is Add Cost"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_LinkOper"
                .Description = "Link Operation ItemCode"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Holds an item code of up to 50 characters; this definition does not check that
                ' the code exists.
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_QtyTime"
                .Description = "Amount by"
                ' Float quantity with the company's quantity decimals, so an amount such as 0.25
                ' keeps its fraction.
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_TRAPlatz"
                .Description = "TRAPlatz"
                ' The numeric fields from here through VALRABEX_anzahl have no EditSize, so they
                ' use the default width.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_TR2APlat"
                .Description = "TR2APlatz"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_TEAPlatz"
                .Description = "TEAPlatz"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_menge_je"
                .Description = "menge_je"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_menge_ze"
                .Description = "menge_zeitje"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_nutzen"
                .Description = "nutzen"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_anzahl"
                .Description = "anzahl"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_bde"
                .Description = "bde"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Unlike the other yes/no lists in this class, the yes code here is J, and it is
                ' also the default, so a new line starts as yes. A reader testing this field for
                ' "Y" would never match.
                .Size = 1
                .ValidValues.Value = "J"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "J"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_aplatz_i"
                .Description = "aplatz_id"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Alpha with Size 50; no list of codes is defined.
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_SAM"
                .Description = "Standard Allowed Minute"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                ' Numeric with EditSize 11, so up to eleven digits. OITM has a VALRABEX_SAM of the
                ' same type and width.
                .EditSize = 11
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_SEC"
                .Description = "Seconds"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                ' Same type and width as VALRABEX_SEC on OITM.
                .EditSize = 11
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "ITT1"
                .Name = "VALRABEX_ResCode"
                .Description = "Producction Resource"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 15 matches VALRABEX_ResCode on OITM, so a resource code copied between item
                ' and bill line fits.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("ITT1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds one flag to OBIN, Y or N with default N, so a new bin starts with N.
    ''' </summary>
    Private Sub OBIN()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OBIN"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OBIN"
                .Name = "VALRABEX_IsAllocation"
                .Description = "Bin to Hard Allocation"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OBIN", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds three alpha fields to OITT. VALRABEX_PPCC has Size 15, the same width as
    ''' VALRABEX_VENDOR and VALRABEX_CUSTOMER on OWHS. The ship-to and code fields are wider, at 50
    ''' and 254.
    ''' </summary>
    Private Sub OITT()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OITT"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITT"
                .Name = "VALRABEX_PPCC"
                .Description = "Prepack CardCode"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITT"
                .Name = "VALRABEX_PPCCST"
                .Description = "Prepack ShipTo"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITT"
                .Name = "VALRABEX_PPCode"
                .Description = "Prepack Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)


        Catch ex As Exception
            Util_GenErrorLog("OITT", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds two alpha fields to OHEM, each up to 50 characters. VALRABEX_OperCode has the same
    ''' width as VALRABEX_LinkOper and VALRABEX_aplatz_i on ITT1.
    ''' </summary>
    Private Sub OHEM()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OHEM"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OHEM"
                .Name = "VALRABEX_OperCode"
                .Description = "Deafult Operation Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OHEM"
                .Name = "VALRABEX_Shift"
                .Description = "Deafult Shift"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OHEM", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds item master fields to OITM. It is the first table processed and the longest list in
    ''' this class, so a failure early in its Try skips more fields than a failure in any other
    ''' method.
    ''' </summary>
    Private Sub OITM()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try


            sTable = "OITM"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_COL"
                .Description = "Color"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Color, model, scale, size and variable are each alpha with Size 254, the widest
                ' alpha size used here.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_MOD"
                .Description = "Model"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SCL"
                .Description = "Scale"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SIZE"
                .Description = "Size"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SIZEVO"
                .Description = "Size Visual Order"
                ' db_Numeric, so the size visual order is a whole number. Sorting by it gives
                ' numeric order, so 2 comes before 10, whereas sorting the VALRABEX_SIZE text
                ' would put "10" before "2".
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_VAR"
                .Description = "Variable"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_COO"
                .Description = "Country of Origin"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Country of origin of up to 100 characters.
                .Size = 100
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_YEAR"
                .Description = "Year"
                ' EditSize 4 allows at most four digits, enough for a four-digit year; 10000 would
                ' not fit.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
                .EditSize = 4
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SSD"
                .Description = "Ship Start Date"
                ' Named VALRABEX_SSD and VALRABEX_SCD here, while ORDR uses VALRABEX_SSDATE and
                ' VALRABEX_SCDATE with the same descriptions. Code that moves these dates between
                ' item and order must map one name to the other.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SCD"
                .Description = "Ship Cancel Date"
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SEASON"
                .Description = "Season"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_ACT"
                .Description = "Active"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_M_GROUP"
                .Description = "Model Group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Model group of up to 50 characters; model type below is a single character with
                ' no listed codes.
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_M_TYPE"
                .Description = "Model Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_LineCode"
                .Description = "Product Line Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Product line code of up to 50 characters.
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_Operation"
                .Description = "Operation"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_AvlbToSO"
                .Description = "Available to Send Out"
                ' Y/N with default N, so a new item starts as not available to send out.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_Coll"
                .Description = "Product Collection"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Collection and sub collection are both 100 characters wide.
                .Size = 100
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SubColl"
                .Description = "Product Sub Collection"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_Comp"
                .Description = "Product Composition"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Composition is limited to 8 characters.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SimGrp"
                .Description = "Product Simbols Group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Symbol group of up to 254 characters; the brand below takes up to 30.
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_Brand"
                .Description = "Product Brand"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_RMaterial"
                .Description = "Raw Material"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Y/N with default N, so a new item starts with N.
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SEASON"
                .Description = "Product Season"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 100
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SAM"
                .Description = "Standard Allowance Time"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                ' Numeric with EditSize 11, the same type and width as VALRABEX_SAM on ITT1.
                .EditSize = 11
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_ResCode"
                .Description = "Producction Resource"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 15 matches VALRABEX_ResCode on ITT1.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_SEC"
                .Description = "Seconds"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                .EditSize = 11
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_ITYPE"
                .Description = "Item Type"
                ' Four one-letter codes, F, T, A and P, labelled from the Ftrans keys fabric,
                ' trim, accessorie and prepack. No DefaultValue is set, so a new item has no type
                ' until one is chosen, and readers must allow for an empty value.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "F"
                .ValidValues.Description = Ftrans("fabric")
                .ValidValues.Add()
                .ValidValues.Value = "T"
                .ValidValues.Description = Ftrans("trim")
                .ValidValues.Add()
                .ValidValues.Value = "A"
                .ValidValues.Description = Ftrans("accessorie")
                .ValidValues.Add()
                .ValidValues.Value = "P"
                .ValidValues.Description = Ftrans("prepack")
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OITM"
                .Name = "VALRABEX_PCKTYPE"
                .Description = "Package Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 10 matches VALRABEX_PCKCODE on OPKG.
                .Size = 10
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OITM", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds warehouse fields to OWHS: a handling time, a customer ID, master and allocated
    ''' warehouse codes, three Y/N flags, and vendor and customer codes.
    ''' </summary>
    Private Sub OWHS()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OWHS"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_HDLT"
                .Description = "Handling Time Item Warehouse"
                ' db_Numeric with EditSize 4, like VALRABEX_SHPT on OSHP, so the handling time
                ' tops out at 9999 and holds no fractions.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
                .EditSize = 4
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_IDCU"
                .Description = "Customer ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Customer ID of up to 12 characters.
                .Size = 12
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_ITWHSE"
                .Description = "Master Warehouse Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 8 for the master warehouse code; VALRABEX_DefWarehouse on OCRD has the same
                ' width.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_ISITW"
                .Description = "In Transit Warehouse"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' The in-transit, allocated and ATP flags all use Y and N with default N, so a new
                ' warehouse starts with all three set to N.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_ALWHSE"
                .Description = "Allocated Master Whs Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 8, the same width as VALRABEX_ITWHSE.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_ISALW"
                .Description = "Is Allocated Warehouse"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_IN_ATP"
                .Description = "Include in ATP"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_VENDOR"
                .Description = "WAREHOUSE VENDOR"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Vendor and customer codes each take up to 15 characters, the width also used by
                ' VALRABEX_PPCC on OITT.
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWHS"
                .Name = "VALRABEX_CUSTOMER"
                .Description = "WAREHOUSE CUSTOMER"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OWHS", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds two alpha fields to CRD1, so each CRD1 row carries its own distribution center and
    ''' store name.
    ''' </summary>
    Private Sub CRD1()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "CRD1"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "CRD1"
                .Name = "VALRABEX_BPDC"
                .Description = "Distribution Center"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 4 limits the distribution center to four characters: "0123" fits, "01234"
                ' does not.
                .Size = 4
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "CRD1"
                .Name = "VALRABEX_BPSTORE"
                .Description = "Store Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("CRD1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds six fields to OPOR: three send-out codes of 8 characters, a memo for embroidery
    ''' engraving, an alpha status and a date.
    ''' </summary>
    Private Sub OPOR()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OPOR"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_SOCUT"
                .Description = "Send Out Cut Ticket"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_SOSTAGE"
                .Description = "Send Out Stage"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_SOCODE"
                .Description = "Send Out Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_EE"
                .Description = "Embroidery Engraving"
                ' db_Memo sets no Size, so the engraving text is not held to 254 characters.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_OSSTATUS"
                .Description = ""
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Status text of up to 30 characters; no list of codes is defined.
                .Size = 30
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OPOR"
                .Name = "VALRABEX_ETA"
                .Description = ""
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("OPOR", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds fields to OWOR. The three quantity fields here set no DefaultValue, unlike the RDR1
    ''' fields of the same names, which default to 0, so on OWOR they can start empty.
    ''' </summary>
    Private Sub OWOR()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OWOR"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_CUTTIC"
                .Description = "Cut Ticket No"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 8, the same width as VALRABEX_SOCUT on RDR1 and OPOR.
                .Size = 8
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "AllocatedQty"
                .Description = "AllocatedQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "ReservedQty"
                .Description = "ReservedQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "FreeQty"
                .Description = "FreeQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Float
                .SubType = SAPbobsCOM.BoFldSubTypes.st_Quantity
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_SOLine"
                .Description = "Sales Order Orig. Line"
                ' The sales order line, quotation entry, quotation number, quotation line and size
                ' segmentation value are all db_Numeric, so each holds a whole number at the
                ' default width.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_SQEntry"
                .Description = "Sales Quotation DocEntry"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_SQNum"
                .Description = "Sales Quotation Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_SQLine"
                .Description = "Sales Quotation Line"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWOR"
                .Name = "VALRABEX_SBS"
                .Description = "Segmentation by Size"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("OWOR", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds one field to WOR1, comments on extra cost, of up to 254 characters.
    ''' </summary>
    Private Sub WOR1()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "WOR1"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "WOR1"
                .Name = "VALRABEX_EXTCOSTC"
                .Description = "Extra Cost Commnets"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("WOR1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds one field to OWTR, a send-out text of up to 254 characters.
    ''' </summary>
    Private Sub OWTR()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OWTR"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OWTR"
                .Name = "VALRABEX_SENDOUT"
                .Description = "Send Out"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            ' The table code passed here is "WTR1", the same text WTR1's own Catch passes, so a
            ' log entry with that code may come from either method.
            Util_GenErrorLog("WTR1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds four alpha fields to WTR1, each 254 characters wide.
    ''' </summary>
    Private Sub WTR1()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "WTR1"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "WTR1"
                .Name = "VALRABEX_DOCTYPE"
                .Description = "Document Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "WTR1"
                ' Document entry and line are stored as text, not numbers. Compared as text, "12"
                ' sorts before "9", so code that joins or orders by them must convert them to
                ' numbers first.
                .Name = "VALRABEX_DOCENTRY"
                .Description = "Document Entry"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "WTR1"
                .Name = "VALRABEX_DOCLINE"
                .Description = "Document Line"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "WTR1"
                .Name = "VALRABEX_PRODGRP"
                .Description = "Product Group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
        Catch ex As Exception
            Util_GenErrorLog("WTR1", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds six text fields of 254 characters to OCLG and one numeric job ID.
    ''' </summary>
    Private Sub OCLG()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "OCLG"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_PRDCODE"
                .Description = "Product Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_SMPLCODE"
                .Description = "Product Sample Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_WORKF"
                .Description = "Type workflow"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_WORKF2"
                .Description = "Type workflow 2"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_PROYECT"
                .Description = "Code proyect"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_STATUS"
                .Description = "Status"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "OCLG"
                .Name = "VALRABEX_JOBID"
                .Description = "Job Id"
                ' db_Numeric, so the job ID is a whole number at the default width, unlike the
                ' text fields above it.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)


        Catch ex As Exception
            Util_GenErrorLog("OCLG", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds one field to CPRF, with the same error handling as the other table methods.
    ''' </summary>
    Private Sub CPRF()
        Dim sTable As String
        Dim oUserFieldsMD As SAPbobsCOM.UserFieldsMD
        Try
            sTable = "CPRF"
            oUserFieldsMD = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserFieldsMD
                .TableName = "CPRF"
                .Name = "VALRABEX_MOD"
                .Description = "Modified"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 2 allows two characters. OITM also has a field named VALRABEX_MOD, with
                ' Size 254; the two are separate columns on separate tables.
                .Size = 2
            End With
            oCommon.AddUDF(oUserFieldsMD, sTable)

        Catch ex As Exception
            Util_GenErrorLog("CPRF", ex, Nothing, Nothing, True)
        Finally
            oUserFieldsMD = Nothing
        End Try
    End Sub
End Class
