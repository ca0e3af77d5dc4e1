Imports VALRABEX.Globals.GlobalCompany

Partial Public Class clsCreateUserTables

#Region "TABLE Specific Code"

#Region "Apparel & Textil"

    ''' <summary>
    ''' Creates the mandatory-item-fields table and its Desc, DBField and Mdtory fields. If the
    ''' table cannot be created, nothing else in this method runs.
    ''' </summary>
    Private Sub ApparelAndTextilSetupMandatoryFields()
        Dim sFuncName As String
        Dim oUserField As SAPbobsCOM.UserFieldsMD
        Try

            ' The table has to exist before any field can target it. It is a master data lines
            ' table, meaning a child table of a master data object, so it only holds rows attached
            ' to a parent record. Fields refer to it by the same name with the "@" prefix that
            ' user tables carry.
            If CreateTable("VALRABEX_APRTEX_SETUP1", "Apparel-Textil Mandatory OITM", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False Then Exit Sub
            ' This label is passed to AddUDF with each field.
            sFuncName = "ApparelAndTextilSetupMandatoryFields"


            'BEGIN-----------------------------------------------------------------------------------------
            'Create Fields Here
            'EXAMPLE: use the command 'AddUDF'

            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty
            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            ' A new metadata object is fetched for every field, so no name, size or valid values
            ' carry over from the previous field.
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Desc"
                .Description = "Field Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' Alphanumeric field of up to 150 characters.
                .Size = 150
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "DBField"
                .Description = "DataBase Field"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                oUserField.TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Mdtory"
                .Description = "Mandatory"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' One character is enough to hold "Y" or "N". The valid values below restrict the
                ' field to these two codes.
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                ' Add() stores the current value and description pair before the next pair is
                ' filled in. Without it, "N" would overwrite "Y".
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                oUserField.TableName = "@VALRABEX_APRTEX_SETUP1"
                .Name = "Mdtory"
                .Description = "Mandatory"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserField, sFuncName)

        Catch ex As Exception
            ' The error is logged and not rethrown, so the caller carries on with the next setup
            ' step even if some fields are missing.
            Util_GenErrorLog("ApparelAndTextilSetupMandatoryFields", ex, Nothing, Nothing, True)
        Finally
            ' Runs on success and on failure alike, so the last metadata object is always dropped.
            oUserField = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Creates the UDF-config table with Desc, DBField and an "Updatable" Y/N flag. If the table
    ''' cannot be created, nothing else in this method runs.
    ''' </summary>
    Private Sub ApparelAndTextilSetupUDFFields()
        Dim sFuncName As String
        Dim oUserField As SAPbobsCOM.UserFieldsMD
        Try

            ' Same master data lines table type as the other setup tables.
            If CreateTable("VALRABEX_APRTEX_SETUP3", "Apparel-Textil UDF Config", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False Then Exit Sub
            sFuncName = "ApparelAndTextilUDFConfig"


            'BEGIN-----------------------------------------------------------------------------------------
            'Create Fields Here
            'EXAMPLE: use the command 'AddUDF'

            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty
            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP3"
                .Name = "Desc"
                .Description = "Field Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP3"
                .Name = "DBField"
                .Description = "DataBase Field"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 30
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                oUserField.TableName = "@VALRABEX_APRTEX_SETUP3"
                .Name = "Updtable"
                .Description = "Updatable"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserField, sFuncName)

        Catch ex As Exception
            Util_GenErrorLog("ApparelAndTextilSetupMandatoryFields", ex, Nothing, Nothing, True)
        Finally
            oUserField = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Creates the seasons table with a code, a description and a "Current" Y/N flag. If the table
    ''' cannot be created, nothing else in this method runs.
    ''' </summary>
    Private Sub ApparelAndTextilSetupSeasons()
        Dim sFuncName As String
        Dim oUserField As SAPbobsCOM.UserFieldsMD
        Try

            If CreateTable("VALRABEX_APRTEX_SETUP4", "Apparel-Textil Anal. Seasons", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False Then Exit Sub
            sFuncName = "ApparelAndTextilAnaliticsSeasons"

            'BEGIN-----------------------------------------------------------------------------------------
            'Create Fields Here
            'EXAMPLE: use the command 'AddUDF'

            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty
            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "SCode"
                .Description = "Season Code"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' The code field allows 150 characters, while the description field below allows
                ' 254.
                .Size = 150
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "SDesc"
                .Description = "Season Description"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 254
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                oUserField.TableName = "@VALRABEX_APRTEX_SETUP4"
                .Name = "Current"
                .Description = "Current"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                ' No default value is set for this flag, unlike the flags in the document settings
                ' table. A row added without it stays empty until a user picks "Y" or "N".
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
            End With
            oCommon.AddUDF(oUserField, sFuncName)

        Catch ex As Exception
            Util_GenErrorLog("ApparelAndTextilSetupSeasons", ex, Nothing, Nothing, True)
        Finally
            oUserField = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Creates the document settings table with six Y/N block and warning flags, registers the
    ''' setup object, and then seeds one record if none exists yet. Registration and seeding happen
    ''' only after every field has been added. If CreateTable returns False, both are skipped.
    ''' </summary>
    Private Sub ApparelAndTextilSetupDocSettings()
        Dim sFuncName As String
        Dim oUserField As SAPbobsCOM.UserFieldsMD

        Try
            ' Exiting here also skips the setup object registration and the seed record further
            ' down.
            If CreateTable("VALRABEX_APRTEX_SETUP2", "Apparel-Textil Doc Settings", SAPbobsCOM.BoUTBTableType.bott_MasterDataLines) = False Then Exit Sub
            sFuncName = "ApparelAndTextilSetupDocSettings"

            'BEGIN-----------------------------------------------------------------------------------------
            'Create Fields Here
            'EXAMPLE: use the command 'AddUDF'

            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty
            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' Name of the document this settings row applies to.
                .Name = "Doc"
                .Description = "Document Name"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            'Example for Blank Field (useful for LOOP PROCESSING)
            'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
            'On Code can use two Action: ACTION_ACTUAL (Get real Default Value) or ACTION_EMPTY (return a BLANK String as Default Value)
            'No FOR TEXT field (BoFieldType.db_Text) you can leave the VALIDVALUES ARRAY empty
            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' Form unique ID that links this settings row to a form.
                .Name = "FormUID"
                .Description = "Form Unique ID"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 150
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                ' The block and warning flags come in pairs for three checks: duplicate items,
                ' duplicate customer PO numbers, and items without UPC.
                .Name = "BckDupIt"
                .Description = "Block Duplicated Items"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                ' The default has to be one of the valid values above. A row saved without this
                ' flag gets "N", so each check stays off until someone sets it to "Y".
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarDupIt"
                .Description = "Warning Duplicated Items"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "BckDupPO"
                .Description = "Block Duplicated Cust Po NO"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarDupPO"
                .Description = "Warning Duplicated Cust Po NO"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "BckWoUPC"
                .Description = "Block items without UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)


            oUserField = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.oUserFields)
            With oUserField
                .TableName = "@VALRABEX_APRTEX_SETUP2"
                .Name = "WarWoUPC"
                .Description = "Warning items without UPC"
                .Type = SAPbobsCOM.BoFieldTypes.db_Alpha
                .Size = 1

                'Examples for Validvalues Field (useful for LOOP PROCESSING)
                'NOTE: REMEMBER Object NUMBER.ZERO means NO DEFAULT VALUE ASSIGNED TO USERFIELD
                'In ValidValues for an user field you MUST HAVE at least two values:
                ' the valid value and a description for that value.
                ' No difference for value to be AUTOINCREMENTED or NOT on effect of CORRECT VALIDVALUES Assignent,
                'BUT HAS DIFFERENT USE!!! If value must be an AUTO increment one there must be assigned as an "INCREMENTHING" command
                'but if must have a conventional value and so it can fixed, before assigned, like "Y" "N" an so on
                .ValidValues.Value = "Y"
                .ValidValues.Description = "Yes"
                .ValidValues.Add()
                .ValidValues.Value = "N"
                .ValidValues.Description = "No"
                .ValidValues.Add()
                .DefaultValue = "N"
            End With
            oCommon.AddUDF(oUserField, sFuncName)

            ' Registers the setup object. This happens after all the fields above are in place.
            Dim oCD As New CreateUDO
            oCD.CreateApparelAndTextilSetup()
            oCD = Nothing

            ' Seeds a record only when the check finds none. Running setup again therefore does
            ' not add a second record. If the check itself fails, it returns True and no seed is
            ' attempted.
            If ApparelAndTextilSetup_CheckRow() = False Then
                Dim oMUD As New clsManageUDOdata
                ' A 1x1 array, meaning one line holding one field value.
                Dim stRecordInput(0, 0) As clsManageUDOdata.stRecordLine
                ' FiedName is spelled as it is declared in clsManageUDOdata.stRecordLine.
                stRecordInput(0, 0).FiedName = "Name"
                stRecordInput(0, 0).FieldValue = "1"
                ' Adds the record with code "1" and Name "1" to the object
                ' "VALRABEX_APRTEX_SETUP".
                Call oMUD.AddUDORecordMasterData("VALRABEX_APRTEX_SETUP", "1", stRecordInput)
                oMUD = Nothing
            End If

        Catch ex As Exception
            Util_GenErrorLog("ApparelAndTextilSetupDocSettings", ex, Nothing, Nothing, True)
        Finally
            oUserField = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when the query's first value is 1 or more, and False when it is below 1. On any
    ''' error it returns True, so the caller skips seeding instead of risking a second record.
    ''' </summary>
    Private Function ApparelAndTextilSetup_CheckRow() As Boolean
        Dim oRS As SAPbobsCOM.Recordset = Nothing
        Dim orsData As SAPbobsCOM.Recordset = Nothing
        Try

            orsData = oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)
            ' The query text is read from resource Q16. The company database name is passed as the
            ' first format argument.
            orsData.DoQuery(String.Format(DbRes.GetString("Q16"), oCompany.CompanyDB))


            ' Reads the first column of the first result row. A value of 0 means no record exists
            ' yet.
            If orsData.Fields.Item(0).Value < 1 Then
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            Util_GenErrorLog("ApparelAndTextilSetup_CheckRow", ex, Nothing, Nothing, True)
            ' Reporting "exists" on failure keeps the caller from adding a record it could not
            ' check for.
            Return True
        Finally
            ' The recordset is released on every path, including the early Return statements
            ' above.
            Util_ReleaseObject(orsData)
        End Try
    End Function

#End Region

#End Region

End Class
