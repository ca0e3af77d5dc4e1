Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables
#Region "ODBC Tables and Fields"

#Region "Standard Tables"

    ''' <summary>
    ''' Creates the shipment setup table and adds each of its configuration fields one at a time.
    ''' Every field goes through the same three steps: fetch a metadata object, fill it in, and pass
    ''' it to AddUDF with the sTable label.
    ''' </summary>
    Private Sub ShipmentSetup()
        ' sTable gets its value once, after the table check passes. No AddUDF call comes before
        ' that assignment, so each field in this routine is handed the same "ShipmentSetup" label.
        ' Before the assignment the variable is still Nothing, and nothing reads it at that point.
        Dim sTable As String
        ' A single variable carries every field's metadata object in turn. Each block assigns a
        ' new object before setting any property, so whatever the previous block left behind is no
        ' longer referenced from here. Only the last object fetched is still held when Finally
        ' sets the variable to Nothing.
        Dim ocoUDF As SAPbobsCOM.UserFieldsMD

        ' Every block asks GlobalCompany.oCompany for a new metadata object. The company object
        ' therefore has to be usable before this routine is called. If GetBusinessObject or any
        ' property set throws, control jumps straight to the Catch. The remaining blocks are not
        ' attempted on that run.
        Try
            'VALRABEX_APRTEX_SETUP
            If CreateTable("VALRABEX_APRTEX_SETUP", "Shipment Setup", SAPbobsCOM.BoUTBTableType.bott_MasterData) = False Then
                ' When CreateTable returns False, no field is attempted, so there are never fields
                ' without their table. Exit Sub sits inside the Try, so the Finally block below
                ' still runs on this path and clears ocoUDF.
                Exit Sub
            End If
            ' sTable is only a label passed to AddUDF with every field. The database table is
            ' named separately on each object through TableName, so changing this label does not
            ' move any field.
            sTable = "ShipmentSetup"

            ' Each field gets its own metadata object from the company connection. Because of
            ' this, a Size, DefaultValue or ValidValues list set for one field never carries over
            ' into the next. A new field should follow the same pattern: fetch a fresh object,
            ' fill it, then hand it to AddUDF.
            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' With evaluates ocoUDF once, at the start of the block. Every property assignment
            ' inside applies to the object fetched on the line above. The same With and End With
            ' shape is repeated for each field, so one block can be copied as the starting point
            ' for a new field.
            With ocoUDF
                ' The DI API turns each field name into a database column with a U_ prefix, so
                ' this field is read back as U_FixComNo. Queries and forms elsewhere depend on
                ' these names exactly as written, including case and leading digits. Renaming a
                ' field here creates a new column rather than renaming the old one.
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' FixComNo and UCC128FN further down are both alpha fields of Size 10 holding a
                ' fixed company number. Code that reads one of them must ask for the exact column
                ' name, because the two are separate columns with separate values.
                .Name = "FixComNo"
                .Description = "Fixed Company Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Because the type is alpha, a value such as 0012345 keeps its leading zeros,
                ' which a numeric field would drop. Anything longer than 10 characters does not
                ' fit the column as defined here.
                .Size = 10
            End With
            ' oCommon.AddUDF receives the filled object and the table label. Any result it returns
            ' is not read in this routine, so the next block starts whether or not this field was
            ' created. Only an exception stops the sequence.
            oCommon.AddUDF(ocoUDF, sTable)


            ' SqlPass is the second field. Together with TrustConn, SqlPassPar1 and SqlUser
            ' further down, it forms the group of SQL connection settings kept in this table.
            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SqlPass"
                .Description = "SQL Server Password"
                ' db_Memo with st_None and no Size gives a text field without the length cap set
                ' on the alpha fields. Code that copies this value into a fixed-width variable or
                ' column has to allow for a longer string.
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "TrustConn"
                .Description = "Uses Trust Connection"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' TrustConn is a one-character alpha with no ValidValues and no DefaultValue. A
                ' new row therefore leaves it empty, and the definition accepts any single
                ' character. Readers of U_TrustConn have to decide how they treat an empty value.
                .Size = 1
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SqlPassPar1"
                .Description = "SQL Server Parameter 1"
                ' SqlPassPar1 is numeric with no default, so a new row carries no value until one
                ' is written. As with the other numeric fields, only whole numbers can be stored.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "FacNext"
                .Description = "Factoring Next Number"
                ' db_Numeric holds whole numbers only. Counters, serial numbers and price-list
                ' numbers stored in numeric fields therefore carry no text or decimals. The file
                ' prefixes for the EDI counters are kept in separate alpha fields further down.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            ' FacNext is the first of several whole-number counters in this table; 810Next,
            ' 856Next, UCC128NN and BOLLast follow the same numeric pattern. Each one is a
            ' separate column, and this routine only defines them. It does not seed any starting
            ' value.
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The path fields are memo fields with subtype st_None. They set no Size, so a
                ' folder or file path is not cut off by a length limit in this definition.
                .Name = "PhEDI850"
                .Description = "Path EDI 850 Purchase Order"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' PhEDI856, PhEDI810 and PhEDI832 repeat the PhEDI850 block word for word except
                ' for Name and Description. Another EDI path field needs only a copied block with
                ' those two lines changed and the same TableName.
                .Name = "PhEDI856"
                .Description = "Path EDI 856 ASN"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI810"
                ' The transaction-set numbers in these names (850, 856, 810, 832) also appear in
                ' the counter and prefix fields further down. For example, 810 has PhEDI810 for
                ' its path, 810Next for its counter and 810Pref for its file prefix. These are
                ' three separate columns.
                .Description = "Path EDI 810 Invoice"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI832"
                .Description = "Path EDI 832 UPC Catalog"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' ElecInv is a path field whose name does not begin with Ph, unlike its
                ' neighbours. A query that selects the path columns by a U_Ph name pattern would
                ' not include U_ElecInv.
                .Name = "ElecInv"
                .Description = "Path EDI Electronic Invoice"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhFac"
                ' PhFac holds a path for factoring files, and FacNext above holds a whole-number
                ' counter. They are separate columns of different types, memo and numeric.
                .Description = "Path Factoring Files"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhPic"
                .Description = "Path Pictures"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' LMWPRINT uses the same memo definition as the path fields, but its description
                ' calls it a print command. The name is all capitals, so the column is U_LMWPRINT
                ' in that exact case.
                .Name = "LMWPRINT"
                .Description = "Label Matrix Print Command"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)


            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' PhUCC128 stores a path as memo, while UCC128FN and UCC128NN further down store
                ' the company number and serial as alpha and numeric. The three fields share the
                ' UCC128 part of their names but have different types.
                .Name = "PhUCC128"
                .Description = "Path UCC 128"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhPll"
                .Description = "Path Price List Labels"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Ph850Exe is a separate memo field from PhEDI850. One is described as the path of
                ' the 850 executable and the other as the 850 purchase order path, so they hold
                ' two different locations.
                .Name = "Ph850Exe"
                .Description = "Path EDI 850 Executable"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)


            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI940"
                .Description = "Path EDI 940 Shipping Request"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This name begins with P rather than Ph and ends in the letter O, so the column
                ' is U_PEDI945O. Queries must match that spelling, since nothing here ties it to
                ' PhEDI940 or the other Ph fields.
                .Name = "PEDI945O"
                .Description = "Path EDI 945 S. C. Origin"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhMBoard"
                ' The description ends in a trailing space. It is stored as written and counts
                ' toward the 30-character cap: 22 visible characters plus one space make 23.
                .Description = "Mood Board Source Path "
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UCC128FN"
                .Description = "UCC.128 Fixed Company Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 10 matches FixComNo above. A company number moved between the two fields
                ' fits either one without being cut off.
                .Size = 10
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UCC128NN"
                .Description = "UCC.128 Next Serial Number"
                ' Stored as db_Numeric, so the serial is a whole number. It sits beside the fixed
                ' company number in UCC128FN, which is stored as text.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BOMDefPl"
                .Description = "BOM Default Price List"
                ' BOMDefPl is a numeric price-list reference. BOMDSPL further down is a second
                ' numeric field with a similar description, and the two columns are read and
                ' written independently.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Currency"
                .Description = "Currency Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Three characters is the length of a currency code, so a longer code cannot be
                ' stored here.
                .Size = 3
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' EDISen is the first of the EDI identity and price-list fields. EDISen, Ediwpl,
                ' Edirpl and EDITPcod each get their own column, and their names differ in case as
                ' well as letters.
                .Name = "EDISen"
                .Description = "EDI Sender ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Fifteen characters matches the width of the interchange sender ID in the X12
                ' envelope. That envelope wraps the 850, 856, 810, 832, 940 and 945 transaction
                ' sets named in the path fields.
                .Size = 15
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Ediwpl"
                ' Ediwpl and Edirpl differ only in their fourth letter, w against r. A mistyped
                ' U_Ediwpl or U_Edirpl in a query reads the other price list without any error.
                .Description = "EDI Wholesale Price List"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Edirpl"
                .Description = "EDI Retail Price List"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The name starts with a digit, which is allowed because the column carries the U_
                ' prefix: U_810Next. 856Next and the four prefix fields follow the same scheme.
                .Name = "810Next"
                .Description = "EDI 810 Next Serial Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' 856Next is the second counter whose name starts with a digit. The column is
                ' U_856Next, and in SQL it is referenced like any other U_ column because the
                ' prefix comes first.
                .Name = "856Next"
                .Description = "EDI 856 Next Serial Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "CTNegW"
                ' The DI API caps field descriptions at 30 characters. This description is exactly
                ' 30 characters long, and several others in this routine are at or near the cap,
                ' which explains their abbreviations. Any wording added to a description has to
                ' stay within that length.
                .Description = "Warning Cut Ticket Negative RM"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' CTNegB pairs with CTNegW above. Both are one-character alpha fields with no list
                ' and no default. The description here is 28 characters: Block 5, Cut 3, Ticket 6,
                ' Negative 8 and RM 2 make 24, and the four spaces make 28.
                .Name = "CTNegB"
                .Description = "Block Cut Ticket Negative RM"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SOGIAcc"
                ' The description is 27 characters, within the 30-character cap. The G.
                ' abbreviation is part of keeping it short.
                .Description = "SendOut G.Issue Dec Account"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 210 is within the 254-character alpha maximum noted at SqlUser, so this
                ' field stays alpha rather than memo. A value of up to 210 characters fits.
                .Size = 210
            End With
            oCommon.AddUDF(ocoUDF, sTable)


            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' BOLLast is described as the last bill of lading, while FacNext, 810Next, 856Next
                ' and UCC128NN are described as next numbers. The field only stores a whole
                ' number; this routine does not define whether it is the last one used or the next
                ' one to issue.
                .Name = "BOLLast"
                .Description = "Last Bill of Lading"
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SwSoLog"
                .Description = "Show Sales Order Log"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' No valid values are listed for this flag, so the field definition accepts any
                ' single character. Y is only the starting value for a new row. The same applies
                ' to the other Size 1 flags in this routine that have no list.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' SwDelLog mirrors SwSoLog: Size 1, no list and a Y default. A new row starts with
                ' both log display flags set to Y.
                .Name = "SwDelLog"
                .Description = "Show Deliveries Log"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoBat"
                .Description = "Auto batch/roll sequence"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Filtpp is another Size 1 flag with a Y default and no list, so it starts as Y on
                ' a new row and the definition accepts any single character.
                .Name = "Filtpp"
                .Description = "Filter customer prepacks"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Factor"
                .Description = "Factor"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Factor is plain alpha text of up to 30 characters with no list. It sits apart
                ' from FacNext and PhFac, which hold a counter and a path rather than a name.
                .Size = 30
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "EDITPcod"
                .Description = "Trading Partner Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Fifteen characters is the same width as EDISen above, so this code can hold a
                ' full-width X12 partner identifier.
                .Size = 15
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "EDIVend"
                .Description = "EDI VENDOR"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 15 is wider than the single-character codes 1 and 2 listed below. As with
                ' UseEE, the extra width holds nothing a listed value needs.
                .Size = 15
                ' Only 1 and 2 are listed, and this field sets no DefaultValue. A new row
                ' therefore starts with no vendor chosen, unlike most of the lists in this
                ' routine.
                .ValidValues.Value = "1"
                .ValidValues.Description = "EDI Direct"
                .ValidValues.Add()
                .ValidValues.Value = "2"
                .ValidValues.Description = "Inovis"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' SelCol is one more Size 1 flag with a Y default and no list. Its description is
                ' 27 characters, within the cap.
                .Name = "SelCol"
                .Description = "Sel Color for outgoing file"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "810Pref"
                .Description = "810 Prefix File"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' EditSize is kept equal to Size for all four prefix fields, so each prefix holds
                ' at most 10 characters. If one of them changes, change both.
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' 832Pref, 856Pref and 940Pref repeat the 810Pref block with only the number
                ' changed. No prefix field is defined for 850 or 945 in this routine, although
                ' paths for both appear above.
                .Name = "832Pref"
                .Description = "832 Prefix File"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "856Pref"
                .Description = "856 Prefix File"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "940Pref"
                .Description = "940 Prefix File"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoBat"
                .Description = "Auto batch/roll sequence"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' ApprvReq defaults to Y but has no ValidValues, unlike most later Y/N flags. A
                ' new row starts at Y, and the definition does not limit it to Y or N.
                .Name = "ApprvReq"
                .Description = "Approval Required"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseEE"
                ' Size is 5 here even though each listed value is a single character. Since a
                ' value can never be longer than one character, the extra width has no effect on
                ' what is stored.
                .Description = "Use Embrodery Engraving"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 5
                ' Each Value and Description pair is written into the current entry, and Add()
                ' then moves on to the next one. That is why both properties are set before their
                ' Add() and never after it. The same three-step pattern repeats in every list
                ' below.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' Every DefaultValue in this routine is one of the values listed for its field.
                ' Keep it that way whenever a list changes, so a new row always starts with a
                ' value the field accepts.
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispIMD"
                .Description = "Display Item Master Data Form"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' As with UseEE, the listed values are single characters, so Size 5 leaves room
                ' that no valid value uses.
                .Size = 5
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' DispMatr uses Size 1 for the same Y/N list that DispIMD above puts in a Size 5
                ' field. The stored values are the same single characters either way.
                .Name = "DispMatr"
                .Description = "Display Matrix in Docs Forms"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SplitIT"
                ' This description is 29 characters: Split 5, by 2, Whs 3, in 2, Inv. 4 and
                ' Tranfers 8 make 24, and the five spaces make 29. One more character would reach
                ' the cap, so any rewording must stay short.
                .Description = "Split by Whs in Inv. Tranfers"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SplitSD"
                ' This description is also 29 characters: Split 5, by 2, Shipto 6, in 2, Sales 5
                ' and Docs 4 make 24, plus five spaces. SplitIT and SplitSD are separate flags,
                ' one for warehouses in inventory transfers and one for ship-to in sales
                ' documents.
                .Description = "Split by Shipto in Sales Docs"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispSiz"
                .Description = "Display all sizes by scale"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispCont"
                ' Another 29-character description: Display 7, Shipment 8, Cont 4, in 2 and Docs 4
                ' make 25, plus four spaces.
                .Description = "Display Shipment Cont in Docs"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SBODec"
                .Description = "Use SBO Decimal Qty Config"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' SBODec is one of the few listed Y/N flags that defaults to Y. A new row starts
                ' with Y, unlike the N default most of the neighbouring lists use.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BPDef"
                .Description = "Default business partners"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' BPDef and StatDef below are both Size 15 alpha with no list. Any value up to 15
                ' characters can be stored, and a new row leaves them empty.
                .Size = 15
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "StatDef"
                .Description = "Default status activities"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BOMDSPL"
                .Description = "BOM Default Sales Price List"
                ' BOMDSPL is the second numeric price-list reference for bills of materials,
                ' beside BOMDefPl. Whole numbers only, and no default, so a new row starts without
                ' one.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhCryRep"
                .Description = "Path Crystal Report"
                .Type = SAPbobsCOM.BoFieldTypes.db_Memo
                ' PhCryRep follows the memo path pattern used by the Ph fields near the top, so a
                ' report path is not limited by a Size.
                .SubType = SAPbobsCOM.BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Log"
                .Description = "Default log"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "1"
                .ValidValues.Description = "No Logging"
                .ValidValues.Add()
                .ValidValues.Value = "2"
                .ValidValues.Description = "Normal Log"
                .ValidValues.Add()
                .ValidValues.Value = "3"
                .ValidValues.Description = "Progres Bar"
                .ValidValues.Add()
                ' Three levels are listed. The default of 1 is the entry described as No Logging,
                ' so nothing is logged until the setting is changed.
                .DefaultValue = "1"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BeasInt"
                .Description = "Beas Integration"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                ' This list adds N before Y, the reverse of the Y-first lists such as UseEE. The
                ' stored codes and the N default are the same kind either way; only the order in
                ' which the entries are added differs.
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' DisItem and DispIMD are two distinct columns, U_DisItem and U_DispIMD, with
                ' similar descriptions and both defaulting to Y. Changing one does not affect the
                ' other.
                .Name = "DisItem"
                .Description = "Display Item Master"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "GenUPC"
                .Description = "Generate UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                ' GenUPC defaults to Y, so a new row starts with this option on, while most of the
                ' N-first lists around it start at N.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' MergeQtyCT is ten characters long and mixes case. Its column, U_MergeQtyCT, has
                ' to be spelled the same way wherever it is read.
                .Name = "MergeQtyCT"
                .Description = "Merge Cutticket Quantity IP"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SegmentCC"
                .Description = "Cut Ticket PDC Segmentation"
                ' SegmentCC is numeric, so only a whole number can be stored. With no default, a
                ' new row starts without a value.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PreOpeComp"
                ' The description is 29 characters: Check 5, Prev 4, Oper. 5, is 2 and completed 9
                ' make 25, plus four spaces.
                .Description = "Check Prev Oper. is completed"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BadQtyWH"
                .Description = "Warehouese for BadQty"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Eight characters matches the width of a warehouse code in SAP Business One, so
                ' any existing warehouse code fits in this field.
                .Size = 8
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseQtySR"
                .Description = "Use Quantity in Size Runs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                ' This list has a third value, B, described as Both. Code that treats this field
                ' as a simple Y/N flag would miss that case.
                .ValidValues.Value = "B"
                .ValidValues.Description = "Both"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "FilterStylesBP"
                .Description = "Filter Styles by BP"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Fifty characters of plain text, stored as alpha, so any comparison against it is
                ' a string comparison rather than a numeric one.
                .Name = "VersionApp"
                .Description = "Shipment Version"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AllocAprovSO"
                .Description = "Alloc Only SO Approved"
                ' AllocAprovSO is the first of the allocation settings. CompUsesAlloc, alloc,
                ' DefAllocType, RunStock, RunWip and AutoStkAlloc follow it, and each has its own
                ' column and default.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This description is exactly 30 characters long, which is the description limit.
                ' The description of Usedfltwhse is also exactly 30.
                .Name = "CompUsesAlloc"
                .Description = "Company uses Allocation Module"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The name is lowercase, so the column is U_alloc exactly as written here. Note
                ' that this flag and CompUsesAlloc above are two separate fields.
                .Name = "alloc"
                ' This description is 29 characters: All 3, BP 2, uses 4, Allocation 10 and Module
                ' 6 make 25, plus four spaces.
                .Description = "All BP uses Allocation Module"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DefAllocType"
                .Description = "Default Allocation Type"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "W"
                .ValidValues.Description = "Wip"
                .ValidValues.Add()
                .ValidValues.Value = "S"
                .ValidValues.Description = "Stock"
                .ValidValues.Add()
                ' The allowed values are letters, not Y/N: W is described as Wip and S as Stock.
                ' New rows start at S.
                .DefaultValue = "S"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' RunStock and RunWip below are separate Y/N flags, both defaulting to N. Their
                ' names echo the S and W codes of DefAllocType above, but this definition does not
                ' link any of these fields to one another.
                .Name = "RunStock"
                .Description = "Run Stock Allocation Auto"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RunWip"
                .Description = "Run Wip Allocation Auto"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' ProdBom, Instruction, PredAct and AutoStkAlloc that follow all use the same
                ' N-first Y/N list with an N default. Only Name and Description change between
                ' these blocks.
                .Name = "ProdBom"
                .Description = "Production BOMs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Instruction"
                .Description = "Model Instruction"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)


            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PredAct"
                .Description = "Predecessor Activities"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoStkAlloc"
                .Description = "Auto Hard Allocation"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Usedfltwhse"
                ' The description is exactly 30 characters: Use 3, Dflt 4, Whse 4, from 4, Item 4
                ' and Master 6 make 25, plus five spaces. The abbreviations keep it within the
                ' cap.
                .Description = "Use Dflt Whse from Item Master"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ActOver"
                ' The description is shortened to 14 characters. U_ActOver is the column name, and
                ' the description text only affects the label shown for the field.
                .Description = "Overl.Activity"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' EUDutyPaid is a Y/N flag defaulting to N. It is a separate field from DutyPaid
                ' and Bonded below, which hold batch names as text.
                .Name = "EUDutyPaid"
                .Description = "Use EU duty paid"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DutyPaid"
                .Description = "Duty Paid Batch Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' DutyPaid and Bonded each hold a batch name of up to 200 characters. They are
                ' stored as plain text and are not limited to a list of values.
                .Size = 200
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Bonded"
                .Description = "Bonded Batch Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 200
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' FilMatACS through UseSERCC below mostly repeat the Y-first list with an N
                ' default. Only Name and Description change between these blocks.
                .Name = "FilMatACS"
                .Description = "Filter Matrix"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ValSizeRun"
                .Description = "Validate Size Run"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RemEmpty"
                .Description = "Remove Empty Fields"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DocMxt"
                .Description = "Create Doc. from Matrix"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Phantom"
                .Description = "Use Phantom Item"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "blockcells"
                .Description = "Block Cells SKUs not created"
                ' The description is 28 characters: Block 5, Cells 5, SKUs 4, not 3 and created 7
                ' make 24, plus four spaces.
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RRMFVW"
                .Description = "Release Raw Mat. Vendor WH"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseSER"
                ' UseSER, UseSERCC and SERDate form one group of exchange-rate settings. The two
                ' flags default to N, and the date field has no default, so a new row carries no
                ' rate date.
                .Description = "Use Standard Exchange Rate"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseSERCC"
                .Description = "Use Exchange Date from CS"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SERDate"
                .Description = "Standard Exchange Rate Date"
                ' db_Date is set without a subtype and with no default, so this field stays empty
                ' until a date is entered.
                .Type = SAPbobsCOM.BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ItemGr"
                .Description = "SAP Item group"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' ItemGr is plain alpha text of up to 200 characters with no list. The value is
                ' stored as text even if it holds a group number.
                .Size = 200
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PagSize"
                .Description = "Page Size"
                ' PagSize is numeric with no default, so a new row carries no page size until one
                ' is entered.
                .Type = SAPbobsCOM.BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' AutoRel and UsePattCS below repeat the Y-first list with an N default.
                .Name = "AutoRel"
                .Description = "Auto Release"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UsePattCS"
                .Description = "Use Patterns in Cost Sheet"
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
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SqlUser"
                .Description = "SQL User"
                ' SqlUser is alpha with a Size, while SqlPass near the top is memo with no Size.
                ' The two parts of the SQL login are stored under different field types.
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Size 254 is the longest alpha field the DI API allows. A longer value would need
                ' a memo field like the path fields above.
                .Size = 254
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DataOwnr"
                ' The description ends in a trailing space. Enable 6, Data 4 and Ownership 9 make
                ' 19 letters, two inner spaces bring it to 21, and the trailing space makes 22,
                ' which is stored as written.
                .Description = "Enable Data Ownership "
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' ByColor, IssuAuto and GIAuto that follow are ordinary Y/N flags defaulting to N.
                ' They differ only in whether Y or N is added to the list first.
                .Name = "ByColor"
                .Description = "Image By Color"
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
            oCommon.AddUDF(ocoUDF, sTable)


            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "IssuAuto"
                .Description = "Issued From Prod Auto"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "GIAuto"
                .Description = "Goods Issued Auto"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Size 1 with no valid values or default, so this field starts empty, and any
                ' single character is accepted.
                .Name = "CodeBarGrp"
                .Description = "Use Group Number"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' The flag starts at N. The three fields that follow (user, password and URL) hold the
            ' service layer connection details.
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseSLMod"
                .Description = "Use Service Layer Module"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLUser"
                .Description = "Service Layer User"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' SLUser and SLUserPass are both Size 50 alpha fields. A user name or password
                ' longer than 50 characters does not fit. SLUserPass is stored as alpha, whereas
                ' SqlPass uses memo.
                .Size = 50
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLUserPass"
                ' The description is 24 characters: Service 7, Layer 5, User 4 and Passw 5 make
                ' 21, plus three spaces.
                .Description = "Service Layer User Passw"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLURL"
                .Description = "Service Layer URL"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 200
                ' The default is a template with a server-name placeholder. It has to be replaced
                ' with a real host before the service layer can be reached. Its length counts
                ' against Size 200, just like a typed value.
                .DefaultValue = "https://[ServerName]:50000/b1s/v1"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This block repeats the N-first Y/N list with an N default. Only Name and
                ' Description set it apart from its neighbours.
                .Name = "Boyum"
                .Description = "Use Boyum"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AllPom"
                .Description = "Show all POMs"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ExtrCostItem"
                .Description = "Extra Cost Item"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' ExtrCostItem is plain alpha text of up to 50 characters with no list and no
                ' default, so it stays empty until a value is entered.
                .Size = 50
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' PrepDup, PrepSep and UseCusSep at the end of the list cover prepack code
                ' settings. PrepDup and UseCusSep are N-defaulted Y/N flags, and PrepSep holds the
                ' separator text itself.
                .Name = "PrepDup"
                .Description = "Prepack Code Duplicated"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The separator can be up to five characters long, so code that joins prepack
                ' codes with it cannot assume a single character.
                .Name = "PrepSep"
                .Description = "Prepack Separator"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 5
            End With
            oCommon.AddUDF(ocoUDF, sTable)

            ocoUDF = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With ocoUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' UseCusSep is a separate flag from PrepSep. This definition does not require
                ' PrepSep to be filled when UseCusSep is Y; any such check lies outside this
                ' routine.
                .Name = "UseCusSep"
                .Description = "Use Custom Separator"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            ' This is the last field in the sequence. A field appended after this call is created
            ' only if no exception occurred in any earlier block, so it is the first to be lost on
            ' a partial run.
            oCommon.AddUDF(ocoUDF, sTable)

        Catch ex As Exception
            ' An exception thrown by any step above ends the routine. Every field after the
            ' failing one is skipped on this run. Fields added before it are not undone here, so
            ' the order of the blocks decides which settings exist after a partial run. The first
            ' argument is the routine name that tags the log entry.
            GlobalFunctions.Util_GenErrorLog("ShipmentSetup", ex, Nothing, Nothing, True)
        Finally
            ' This runs on every exit path, including the early Exit Sub and the error path, and
            ' drops the local reference to the last metadata object.
            ocoUDF = Nothing
        End Try
    End Sub

#End Region

#End Region

End Class
