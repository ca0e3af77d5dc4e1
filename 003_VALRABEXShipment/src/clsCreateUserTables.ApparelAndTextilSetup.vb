Option Explicit On
Imports SAPbobsCOM
Imports VALRABEX.Globals

Partial Public Class clsCreateUserTables

    ''' <summary>
    ''' Registers the company setup table and every field on it. Every field follows one pattern:
    ''' fetch a fresh UserFieldsMD, set its properties inside With, then pass it to oCommon.AddUDF
    ''' along with sForm. A new field is added the same way, with the same "@"-prefixed TableName.
    ''' </summary>
    Private Sub ApparelAndTextilSetup()
        ' objUDF is the one variable that carries each field definition from its GetBusinessObject
        ' call, through the With block that fills it, and into AddUDF. Each block points it at a
        ' newly fetched object, so it no longer refers to the previous field's object. When the
        ' Try ends it refers to the object for whichever field was fetched last.
        Dim objUDF As UserFieldsMD
        ' sForm is not a form here. It is the label handed to AddUDF and Util_GenErrorLog for
        ' every field in this routine.
        Dim sForm As String = "ApparelAndTextilSetup"
        ' All steps share this one Try, so they run as one ordered sequence: the table first, then
        ' each field from top to bottom. A block added at the bottom is reached only if every
        ' block above it finished without throwing. A block placed early is tried even when a
        ' later one would fail, so the position of a new field decides whether a failure elsewhere
        ' can hold it back.
        Try
            ' The table name goes in here without the "@" prefix, while every field below names
            ' the same table as "@VALRABEX_APRTEX_SETUP". That prefixed form is how the DI API
            ' refers to a user-defined table when adding fields. If CreateTable returns False the
            ' method leaves at once, so no field is tried without the table.
            If CreateTable("VALRABEX_APRTEX_SETUP", _
                                 "Apparel And Textil Setup", BoUTBTableType.bott_MasterData) = False Then
                ' Exit Sub from inside Try still passes through Finally before the routine
                ' returns. objUDF has not been given an object at this point, so it is still
                ' Nothing, and the Finally assignment changes nothing on this path. No field is
                ' fetched or passed to AddUDF.
                Exit Sub
            End If

            ' Each field gets a new metadata object, so no Size, DefaultValue or ValidValues entry
            ' from the block before carries over into this one.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' Inside With, each leading dot refers to objUDF, so every property set below lands on
            ' the object fetched on the line above. A line moved out of its With block needs
            ' objUDF written in front of it, or it will not compile. A line moved into the wrong
            ' With block would change a different field.
            With objUDF
                ' Every block below uses this same "@"-prefixed name. A block with a different
                ' TableName would add its field to that other table.
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The DI API stores a field as a column named "U_" plus Name, so this one becomes
                ' U_FixComNo. Anything that reads the column must use that full name.
                .Name = "FixComNo"
                ' Descriptions stay within 30 characters, the length the platform keeps for a
                ' field description. Keep new labels at that length or less.
                .Description = "Fixed Company Number"
                ' db_Alpha keeps the value as text, and the Size set next is the largest number of
                ' characters the column takes. For this field that means a value of up to ten
                ' characters, letters and digits alike, kept exactly as entered.
                .Type = BoFieldTypes.db_Alpha
                ' Alpha fields need a Size. Here the stored company number is capped at 10
                ' characters, and because it is text a value such as 0012345 keeps its leading
                ' zeros.
                .Size = 10
            End With
            ' AddUDF is called after End With, so it receives the object with every property of
            ' this field already set. It also gets sForm, so all its work in this routine carries
            ' the same label. Any result the call returns is not used here. Control moves to the
            ' next block whatever AddUDF reports, unless the call throws, in which case Catch
            ' takes over.
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' A memo field takes no Size, so the stored text is not cut to a fixed length.
                ' Code reads it from the column U_SqlPass.
                .Name = "SqlPass"
                .Description = "SQL Server Password"
                .Type = BoFieldTypes.db_Memo
                ' st_None marks the memo as plain text with no special format. In this routine
                ' SubType is set on the memo blocks and on no alpha or numeric block, which leave
                ' SubType as the newly fetched object has it.
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "TrustConn"
                .Description = "Uses Trust Connection"
                .Type = BoFieldTypes.db_Alpha
                ' This is a one-character alpha field with no valid-values list, so any single
                ' character is accepted. No default is set, so it stays empty until a value is
                ' saved.
                .Size = 1
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Unlike SqlPass two blocks above, this field is db_Numeric, so it holds a whole
                ' number rather than text. Entering 15 stores the number 15 in U_SqlPassPar1, and
                ' a value with letters does not fit this type at all.
                .Name = "SqlPassPar1"
                .Description = "SQL Server Parameter 1"
                ' A whole-number field with no Size, so the DI API default width applies.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "FacNext"
                .Description = "Factoring Next Number"
                ' db_Numeric holds whole numbers only, so this counter keeps no leading zeros:
                ' 00042 is stored as 42. No Size is set, so the DI API's default width applies.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI850"
                .Description = "Path EDI 850 Purchase Order"
                ' As a memo field, a path is not cut off at the 254-character limit of an alpha
                ' field. st_None marks it as plain text.
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' The memo blocks from here down to PhPll share one setup: db_Memo, st_None and no
            ' Size. A new path field can copy any one of them and change only Name and
            ' Description. Its column is then U_ followed by that Name.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI856"
                .Description = "Path EDI 856 ASN"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI810"
                .Description = "Path EDI 810 Invoice"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI832"
                .Description = "Path EDI 832 UPC Catalog"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' ElecInv lacks the Ph start of its neighbours, so its column is U_ElecInv. Anything
            ' that looks the column up by name has to use this exact spelling, not one built from
            ' the Ph pattern of the paths around it.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ElecInv"
                .Description = "Path EDI Electronic Invoice"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhFac"
                .Description = "Path Factoring Files"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhPic"
                .Description = "Path Pictures"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "LMWPRINT"
                ' The print command is memo text, so a long command line is stored whole.
                .Description = "Label Matrix Print Command"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' This is a path stored as memo text. The UCC.128 company number and next serial
            ' number are separate fields further down, UCC128FN and UCC128NN, with their own
            ' types. Changing this path leaves those two values as they are.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhUCC128"
                .Description = "Path UCC 128"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhPll"
                .Description = "Path Price List Labels"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' A path to an executable is held as memo text like the other paths.
                .Name = "Ph850Exe"
                .Description = "Path EDI 850 Executable"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' PhEDI940, PEDI945O and PhMBoard come after the executable path rather than next to
            ' the earlier paths. Their memo setup is the same as the others. Only their place in
            ' the sequence differs, and that place decides when each is added and whether a
            ' failure above keeps it from being tried.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhEDI940"
                .Description = "Path EDI 940 Shipping Request"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The Name here is PEDI945O, shorter than the PhEDI form of the other EDI paths,
                ' so the column is U_PEDI945O. That spelling has to be matched exactly wherever
                ' the column is read or written.
                .Name = "PEDI945O"
                .Description = "Path EDI 945 S. C. Origin"
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhMBoard"
                .Description = "Mood Board Source Path "
                .Type = BoFieldTypes.db_Memo
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UCC128FN"
                ' Kept as alpha, not numeric, so the company number keeps any leading zeros. The
                ' serial counter in the next block is numeric and drops them.
                .Description = "UCC.128 Fixed Company Number"
                .Type = BoFieldTypes.db_Alpha
                .Size = 10
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UCC128NN"
                .Description = "UCC.128 Next Serial Number"
                ' A whole-number counter. A value like 000123 is stored as 123, so any padding to
                ' a fixed width has to be added when the number is used.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BOMDefPl"
                .Description = "BOM Default Price List"
                ' Price lists are identified by a whole number in the platform, so the reference
                ' is numeric.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Currency"
                .Description = "Currency Code"
                .Type = BoFieldTypes.db_Alpha
                ' Three characters fit a currency code such as USD or EUR.
                .Size = 3
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "EDISen"
                .Description = "EDI Sender ID"
                .Type = BoFieldTypes.db_Alpha
                ' Sender IDs are capped at 15 characters.
                .Size = 15
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Ediwpl"
                .Description = "EDI Wholesale Price List"
                ' A price list reference, held as a whole number like the BOM price lists.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' This retail price list reference and Ediwpl just above are two separate numeric
            ' columns. Nothing in this routine links them, so setting one leaves the other
            ' untouched, and the two may name different price lists.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Edirpl"
                .Description = "EDI Retail Price List"
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' The column for this field is U_810Next, with the digits straight after the prefix.
            ' No DefaultValue is set, so this routine gives the counter no starting number.
            ' Whatever first advances it has to cope with a row where no value has been saved yet.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "810Next"
                .Description = "EDI 810 Next Serial Number"
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' This second counter sits beside 810Next in its own numeric column, U_856Next.
            ' Advancing one counter leaves the other at its current value, so the two sequences
            ' move apart as documents of each kind are made.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "856Next"
                .Description = "EDI 856 Next Serial Number"
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "CTNegW"
                .Description = "Warning Cut Ticket Negative RM"
                ' This warning flag and the block flag below are separate fields. Nothing here
                ' stops both from being set at the same time.
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                ' Like CTNegW above, this is a one-character field with no list and no default, so
                ' both start empty on a new row. Code that reads either one sees an empty value
                ' until something is saved there.
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "CTNegB"
                .Description = "Block Cut Ticket Negative RM"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SOGIAcc"
                .Description = "SendOut G.Issue Dec Account"
                .Type = BoFieldTypes.db_Alpha
                ' An alpha field of 210 characters, below the 254 maximum for alpha fields.
                .Size = 210
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BOLLast"
                .Description = "Last Bill of Lading"
                ' The bill of lading counter is a whole number with no decimals.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SwSoLog"
                .Description = "Show Sales Order Log"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' The default Y fills new rows. With no valid-values list, any other single
                ' character is still accepted.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' This has the same shape as SwSoLog above: one character, default Y and no list. A
            ' new row therefore holds Y in U_SwDelLog until it is changed, and the two log flags
            ' can be set apart from each other.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SwDelLog"
                .Description = "Show Deliveries Log"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoBat"
                .Description = "Auto batch/roll sequence"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Filtpp"
                .Description = "Filter customer prepacks"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)


            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Name and Description are both Factor, so the column is U_Factor. It is a text
                ' field of up to 30 characters with no list and no default, so it starts empty and
                ' takes any text up to that length.
                .Name = "Factor"
                .Description = "Factor"
                .Type = BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "EDITPcod"
                .Description = "Trading Partner Code"
                ' Trading partner codes are capped at 15 characters.
                .Type = BoFieldTypes.db_Alpha
                .Size = 15
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "EDIVend"
                .Description = "EDI VENDOR"
                .Type = BoFieldTypes.db_Alpha
                .Size = 15
                ' Each ValidValues.Add stores the Value and Description set just before it as one
                ' entry, so set both before every Add. The listed codes are "1" and "2".
                .ValidValues.Value = "1"
                .ValidValues.Description = "EDI Direct"
                .ValidValues.Add()
                .ValidValues.Value = "2"
                .ValidValues.Description = "Inovis"
                ' No DefaultValue follows the list, so this field stays empty until a value is
                ' chosen.
                .ValidValues.Add()
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SelCol"
                .Description = "Sel Color for outgoing file"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "810Pref"
                .Description = "810 Prefix File"
                .Type = BoFieldTypes.db_Alpha
                .Size = 10
                ' EditSize equal to Size lets the screen accept the full 10 characters and no
                ' more.
                .EditSize = 10
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The 832, 856 and 940 prefix blocks repeat the 810 setup exactly: ten characters
                ' stored and ten accepted for entry, with no default. Their columns are U_832Pref,
                ' U_856Pref and U_940Pref. A prefix longer than ten characters fits none of them.
                .Name = "832Pref"
                .Description = "832 Prefix File"
                .Type = BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "856Pref"
                .Description = "856 Prefix File"
                .Type = BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "940Pref"
                .Description = "940 Prefix File"
                .Type = BoFieldTypes.db_Alpha
                .Size = 10
                .EditSize = 10
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoBat"
                .Description = "Auto batch/roll sequence"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' New rows start with Y in U_ApprvReq. There is no valid-values list, so the
                ' stored value is not limited to Y or N; any one character can be saved.
                .Name = "ApprvReq"
                .Description = "Approval Required"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseEE"
                .Description = "Use Embrodery Engraving"
                .Type = BoFieldTypes.db_Alpha
                .Size = 5
                ' Size 5 is the stored length, while the listed values are the single letters Y
                ' and N.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' DefaultValue is set after the list and must be one of the listed values; here it
                ' is N.
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' Like UseEE above, this Y/N list sits in a field of Size 5. The default here is Y, so
            ' new rows start at Yes, where UseEE starts at No. The two flags are read separately
            ' even though they are built the same way.
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispIMD"
                .Description = "Display Item Master Data Form"
                .Type = BoFieldTypes.db_Alpha
                .Size = 5
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)


            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispMatr"
                .Description = "Display Matrix in Docs Forms"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' The list limits entries to Y and N. The default N leaves the feature off on new
                ' rows.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' From DispMatr on, every Y/N list sits in a field of Size 1, and each listed
                ' value fills it exactly. This block follows that pattern: Y then N, default N.
                .Name = "SplitIT"
                .Description = "Split by Whs in Inv. Tranfers"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' SplitIT above and this flag are separate columns, both defaulting to N. One can
                ' be Y while the other stays N, and nothing in this routine makes one follow the
                ' other.
                .Name = "SplitSD"
                .Description = "Split by Shipto in Sales Docs"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' Two entries with Y listed first and N as the default. The flags from DispMatr
                ' through SBODec all use this Y-first layout, and all of them except SBODec
                ' default to N.
                .Name = "DispSiz"
                .Description = "Display all sizes by scale"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DispCont"
                .Description = "Display Apparel Cont in Docs"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SBODec"
                .Description = "Use SBO Decimal Qty Config"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' Unlike most flags in this table, this one defaults to Y, so new rows start with
                ' it on.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BPDef"
                .Description = "Default business partners"
                .Type = BoFieldTypes.db_Alpha
                ' Fifteen characters matches the length of a business partner code.
                .Size = 15
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "StatDef"
                .Description = "Default status activities"
                .Type = BoFieldTypes.db_Alpha
                ' Status codes are capped at 15 characters.
                .Size = 15
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This sales price list reference and BOMDefPl further up are separate numeric
                ' columns. The default list and the sales list can therefore name different price
                ' lists, and each is set without changing the other.
                .Name = "BOMDSPL"
                .Description = "BOM Default Sales Price List"
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PhCryRep"
                .Description = "Path Crystal Report"
                .Type = BoFieldTypes.db_Memo
                ' The report path is memo text, so a long path is not cut short.
                .SubType = BoFldSubTypes.st_None
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Log"
                .Description = "Default log"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' The values are the text codes "1", "2" and "3", not numbers. Default "1" is the
                ' entry listed as No Logging.
                .ValidValues.Value = "1"
                .ValidValues.Description = "No Logging"
                .ValidValues.Add()
                .ValidValues.Value = "2"
                .ValidValues.Description = "Normal Log"
                .ValidValues.Add()
                .ValidValues.Value = "3"
                .ValidValues.Description = "Progres Bar"
                .ValidValues.Add()
                .DefaultValue = "1"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BeasInt"
                .Description = "Beas Integration"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' N is listed before Y here, where many other blocks list Y first. The stored
                ' letters are the same either way; only the order of the entries changes.
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DisItem"
                .Description = "Display Item Master"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                ' This flag defaults to Y, so new rows start with it on even though N is listed
                ' first.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "GenUPC"
                .Description = "Generate UPC"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                ' Defaults to Y, like the flag above it.
                .DefaultValue = "Y"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' N is listed first here, as in the flags just above it, and the default is also
                ' N. New rows start on the first listed entry, which is No.
                .Name = "MergeQtyCT"
                .Description = "Merge Cutticket Quantity IP"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SegmentCC"
                .Description = "Cut Ticket PDC Segmentation"
                ' A whole-number setting with no Size, so the default width applies.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PreOpeComp"
                .Description = "Check Prev Oper. is completed"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "BadQtyWH"
                .Description = "Warehouese for BadQty"
                .Type = BoFieldTypes.db_Alpha
                ' Eight characters matches the length of a warehouse code in the platform.
                .Size = 8
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseQtySR"
                .Description = "Use Quantity in Size Runs"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                ' A third value, B, sits beside Y and N. Code that reads this field has to handle
                ' three states, not a yes/no flag.
                .ValidValues.Value = "B"
                .ValidValues.Description = "Both"
                .ValidValues.Add()
                ' The default N is the first of the three listed entries. B is stored only when it
                ' is chosen, and a row saved with the default holds N in U_UseQtySR.
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' FilterStylesBP is the longest Name in this routine, at 14 characters. Its column
                ' is U_FilterStylesBP.
                .Name = "FilterStylesBP"
                .Description = "Filter Styles by BP"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "VersionApp"
                .Description = "Apparel Version"
                .Type = BoFieldTypes.db_Alpha
                ' Version text is capped at 50 characters.
                .Size = 50
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AllocAprovSO"
                ' These three allocation flags are separate fields, each defaulting to N. Nothing
                ' here ties one to another.
                .Description = "Alloc Only SO Approved"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "CompUsesAlloc"
                .Description = "Company uses Allocation Module"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The Name is all lower case, so the column is U_alloc. Use that spelling when
                ' reading it. CompUsesAlloc just above is a different column with its own value.
                .Name = "alloc"
                .Description = "All BP uses Allocation Module"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DefAllocType"
                .Description = "Default Allocation Type"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' The two values are W and S. New rows default to S, the entry listed as Stock.
                .ValidValues.Value = "W"
                .ValidValues.Description = "Wip"
                .ValidValues.Add()
                .ValidValues.Value = "S"
                .ValidValues.Description = "Stock"
                .ValidValues.Add()
                .DefaultValue = "S"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RunStock"
                .Description = "Run Stock Allocation Auto"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                ' Stock and WIP automatic runs are separate flags, both N by default, so each one
                ' is turned on by itself.
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RunWip"
                .Description = "Run Wip Allocation Auto"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The flags from ProdBom through Usedfltwhse all list N before Y and default to N.
                ' Each new row therefore starts on the first listed entry, No, in every one of
                ' these columns.
                .Name = "ProdBom"
                .Description = "Production BOMs"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The Name is Instruction, so the column is U_Instruction, while the Description
                ' reads Model Instruction. Code finds a field by its Name; the Description is only
                ' the label shown for it.
                .Name = "Instruction"
                .Description = "Model Instruction"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PredAct"
                .Description = "Predecessor Activities"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            ' This flag and RunStock above are separate columns, each defaulting to N. Nothing in
            ' this routine ties one to the other, so either can be turned on alone.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoStkAlloc"
                .Description = "Auto Hard Allocation"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Usedfltwhse"
                .Description = "Use Dflt Whse from Item Master"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The order flips back here: Y is listed first, yet the default is N. Across this
                ' routine the default is sometimes the first entry and sometimes the second, so
                ' check DefaultValue rather than the list order when reading a block.
                .Name = "ActOver"
                .Description = "Overl.Activity"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This flag and the two batch-name fields below it are separate columns. Setting
                ' the flag to Y fills neither name, and a name can be saved while the flag is
                ' still N.
                .Name = "EUDutyPaid"
                .Description = "Use EU duty paid"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DutyPaid"
                .Description = "Duty Paid Batch Name"
                .Type = BoFieldTypes.db_Alpha
                ' Batch names are capped at 200 characters; the Bonded name below has the same
                ' cap.
                .Size = 200
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This is the bonded counterpart of DutyPaid just above, held as text of up to 200
                ' characters with no default. It starts empty on a new row.
                .Name = "Bonded"
                .Description = "Bonded Batch Name"
                .Type = BoFieldTypes.db_Alpha
                .Size = 200
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The Y/N flags from here through RRMFVW all list Y first and default to N, so a
                ' new row holds N in each of them until it is changed.
                .Name = "FilMatACS"
                .Description = "Filter Matrix"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ValSizeRun"
                .Description = "Validate Size Run"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RemEmpty"
                .Description = "Remove Empty Fields"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "DocMxt"
                .Description = "Create Doc. from Matrix"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Phantom"
                .Description = "Use Phantom Item"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "blockcells"
                .Description = "Block Cells SKUs not created"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "RRMFVW"
                .Description = "Release Raw Mat. Vendor WH"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This flag, UseSERCC and the SERDate field below are three separate columns.
                ' Nothing in this routine requires a date to be set when either flag is Y, so a
                ' row can hold Y here with SERDate empty.
                .Name = "UseSER"
                .Description = "Use Standard Exchange Rate"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UseSERCC"
                .Description = "Use Exchange Date from CS"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SERDate"
                .Description = "Standard Exchange Rate Date"
                ' A date field stores the date with no time part and needs no Size.
                .Type = BoFieldTypes.db_Date
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ItemGr"
                .Description = "SAP Item group"
                .Type = BoFieldTypes.db_Alpha
                ' Item group is stored as text of up to 200 characters.
                .Size = 200
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PagSize"
                .Description = "Page Size"
                ' The page size is a whole number with no Size, so the default width applies.
                .Type = BoFieldTypes.db_Numeric
            End With
            oCommon.AddUDF(objUDF, sForm)


            ' AutoRel and UsePattCS below follow the Y-first, default-N layout. Each is an
            ' independent column, so turning one on does not change the other.
            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AutoRel"
                .Description = "Auto Release"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "UsePattCS"
                .Description = "Use Patterns in Cost Sheet"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SqlUser"
                .Description = "SQL User"
                .Type = BoFieldTypes.db_Alpha
                ' 254 is the largest size an alpha field may have.
                .Size = 254
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' N is listed first again, and the default is N. New rows therefore start with No
                ' in U_DataOwnr.
                .Name = "DataOwnr"
                .Description = "Enable Data Ownership "
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ByColor"
                .Description = "Image By Color"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' IssuAuto and GIAuto below are two separate N-first flags, each defaulting to N.
                ' One can be on while the other is off.
                .Name = "IssuAuto"
                .Description = "Issued From Prod Auto"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "GIAuto"
                .Description = "Goods Issued Auto"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "CodeBarGrp"
                .Description = "Use Group Number"
                .Type = BoFieldTypes.db_Alpha
                ' There is no list and no default, so any single character is accepted and the
                ' field starts empty.
                .Size = 1
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' The user, password and address fields that follow are separate columns. Setting
                ' this flag to Y does not require them to be filled in this routine, and they can
                ' hold values while the flag is N.
                .Name = "UseSLMod"
                .Description = "Use Service Layer Module"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLUser"
                .Description = "Service Layer User"
                .Type = BoFieldTypes.db_Alpha
                ' Capped at 50 characters; the next field has the same cap.
                .Size = 50
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLUserPass"
                .Description = "Service Layer User Passw"
                .Type = BoFieldTypes.db_Alpha
                .Size = 50
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "SLURL"
                .Description = "Service Layer URL"
                .Type = BoFieldTypes.db_Alpha
                .Size = 200
                .DefaultValue = "https://[ServerName]:50000/b1s/v1"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "Boyum"
                .Description = "Use Boyum"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "AllPom"
                .Description = "Show all POMs"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "ExtrCostItem"
                .Description = "Extra Cost Item"
                .Type = BoFieldTypes.db_Alpha
                ' Item codes here are capped at 50 characters.
                .Size = 50
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PrepDup"
                .Description = "Prepack Code Duplicated"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                .Name = "PrepSep"
                .Description = "Prepack Separator"
                .Type = BoFieldTypes.db_Alpha
                ' Up to 5 characters, so a separator may be longer than a single character.
                .Size = 5
            End With
            oCommon.AddUDF(objUDF, sForm)

            objUDF = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With objUDF
                .TableName = "@VALRABEX_APRTEX_SETUP"
                ' This flag and PrepSep above are independent columns. The separator text is
                ' stored whether or not this flag is Y, and the flag defaults to N on new rows.
                .Name = "UseCusSep"
                .Description = "Use Custom Separator"
                .Type = BoFieldTypes.db_Alpha
                .Size = 1
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            ' This is the last call inside Try. After it returns, control passes to Finally, which
            ' clears objUDF. A field added after this block stays inside the same error handling
            ' only if it is placed before the Catch.
            oCommon.AddUDF(objUDF, sForm)

        Catch ex As Exception
            ' Any exception inside Try lands here, whether it comes from fetching the object,
            ' setting a property or AddUDF. The fields after the one that threw are not tried on
            ' this run. The error is logged under sForm, so the log names this routine.
            Call Util_GenErrorLog(sForm, ex)
        Finally

            ' This runs on success and on failure alike. It drops the one reference still held,
            ' which is the field object fetched last.
            objUDF = Nothing
        End Try

    End Sub

End Class
