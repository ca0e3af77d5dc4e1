' Provides generic create, update and delete operations on UDO records through the DI API
' GeneralService. Every method gets the company service, opens the GeneralService named by the
' caller, loads or creates a GeneralData, applies field values and commits with Add, Update or
' Delete. Field values arrive as a two-dimensional array of name/value pairs. The first index
' selects a record or child line, and the second selects a field. Exceptions are rethrown
' unchanged, so callers must handle failures; the Boolean functions return True only after a
' successful commit.
Imports VALRABEX.Globals

Public Class clsManageUDOdata

    ''' <summary>
    ''' Holds one field-name/value pair in the same shape as stRecordLine.
    ''' </summary>
    Public Structure stHeader
        Dim FiedName As String
        Dim FieldValue As String
    End Structure

    ''' <summary>
    ''' Holds one field assignment, applied with SetProperty(FiedName, FieldValue). In a fields(,)
    ''' array, fields(j, i) is field i of record or line j.
    ''' </summary>
    Public Structure stRecordLine
        Dim FiedName As String
        Dim FieldValue As String
    End Structure


    ''' <summary>
    ''' Creates a new master-data record with the given Code, then sets the header fields from row 0
    ''' of fields.
    ''' </summary>
    Public Sub AddUDORecordMasterData(ByVal as_table_name As String, ByVal as_code As String, ByVal fields(,) As clsManageUDOdata.stRecordLine)

        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams


        Try

            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_table_name)
            oGeneralData = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralData)

            'Set the data for the main table
            oGeneralData.SetProperty("Code", as_code)

            ' Length counts every element of the two-dimensional array, so this loop stays within
            ' row 0 only when fields has exactly one row. For example, a 1x3 array gives i from 0
            ' to 2.
            For i As Integer = 0 To fields.Length - 1
                oGeneralData.SetProperty(fields(0, i).FiedName, fields(0, i).FieldValue)
            Next

            'Add the new row
            oGeneralParams = oGeneralService.Add(oGeneralData)

        Catch ex As Exception
            Throw

        Finally

            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing

        End Try


    End Sub


    ''' <summary>
    ''' Update master data
    ''' </summary>
    Public Function UpdateUDORecordMasterData(ByVal as_table_name As String, ByVal as_code As String, ByVal fields(,) As clsManageUDOdata.stRecordLine) As Boolean

        ' Loads an existing master-data record by Code, overwrites the header fields taken from
        ' row 0 of fields, and saves it with Update.
        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams

        Try

            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_table_name)
            oGeneralData = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralData)
            ' The params object is what GetByParams uses to find the record. The empty data
            ' interface created above is replaced by the loaded record.
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)

            'Get the record by its code
            oGeneralParams.SetProperty("Code", as_code)
            oGeneralData = oGeneralService.GetByParams(oGeneralParams)

            ' This loop has the same single-row rule as in AddUDORecordMasterData, because it uses
            ' Length over the whole array.
            For i As Integer = 0 To fields.Length - 1
                oGeneralData.SetProperty(fields(0, i).FiedName, fields(0, i).FieldValue)
            Next
            'Update the Master data
            oGeneralService.Update(oGeneralData)
            ' Success returns True, and any failure is rethrown, so callers never receive False
            ' from this function.
            Return True

        Catch ex As Exception
            Throw

        Finally

            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing
        End Try


    End Function


    ''' <summary>
    ''' Add new rows in the child table
    ''' </summary>
    Public Sub AddUDORecordMasterDataLines(ByVal as_tablename As String, ByVal as_docentry As String, ByVal as_tablechail As String, ByVal fields(,) As clsManageUDOdata.stRecordLine, ByVal as_columnkey As String)

        ' Appends new child lines to an existing record. The record is looked up by the key column
        ' the caller names, such as Code or DocEntry. Each row of fields becomes one new line.
        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams
        Dim oGenDataCollection As SAPbobsCOM.GeneralDataCollection
        Dim oGeneralDataChild As SAPbobsCOM.GeneralData

        Try

            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_tablename)
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)

            'Set the data in the master data
            oGeneralParams.SetProperty(as_columnkey, as_docentry)
            oGeneralData = oGeneralService.GetByParams(oGeneralParams)

            oGenDataCollection = oGeneralData.Child(as_tablechail)

            ' For example, a 2x3 fields array adds two child lines, and each line gets three
            ' properties before the single Update call.
            For j As Integer = 0 To fields.GetLength(0) - 1
                oGeneralDataChild = oGenDataCollection.Add
                For i As Integer = 0 To fields.GetLength(1) - 1
                    oGeneralDataChild.SetProperty(fields(j, i).FiedName, fields(j, i).FieldValue)
                Next
            Next

            'Add a new row into a child collection
            oGeneralService.Update(oGeneralData)

        Catch ex As Exception
            Throw
        Finally
            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralDataChild = Nothing
            oGenDataCollection = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing
        End Try


    End Sub

    ''' <summary>
    ''' Delete record
    ''' </summary>
    Public Sub DeleteUDORecord(ByVal oUDOName As String, ByVal recordcode As String)

        Dim oCompService As SAPbobsCOM.CompanyService = GlobalCompany.oCompany.GetCompanyService()
        Dim oService As SAPbobsCOM.GeneralService
        Dim oParams As SAPbobsCOM.GeneralDataParams

        Try
            oService = oCompService.GetGeneralService(oUDOName)
            oParams = oService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)
            oParams.SetProperty("Code", recordcode)
            oService.Delete(oParams)

        Catch ex As Exception
            Throw
        Finally
            oService = Nothing
            oParams = Nothing
            oCompService = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Delete Record
    ''' </summary>
    Public Sub DeleteUDORecordLines(ByVal as_tablename As String, ByVal recordcode As String, ByVal as_tablechild As String, ByVal as_line As Integer)

        ' Removes one child line from a record that is found by Code, then saves the record.
        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams
        Dim oGenDataCollection As SAPbobsCOM.GeneralDataCollection
        Dim oGeneralDataChild As SAPbobsCOM.GeneralData

        Try
            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_tablename)
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)
            oGeneralParams.SetProperty("Code", recordcode)

            oGeneralData = oGeneralService.GetByParams(oGeneralParams)

            'Set the data in the child
            oGenDataCollection = oGeneralData.Child(as_tablechild)

            'Delete the line from the collections properties
            oGenDataCollection.Remove(as_line - 1)

            oGeneralService.Update(oGeneralData)
        Catch ex As Exception
            Throw
        Finally

            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralDataChild = Nothing
            oGenDataCollection = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing
        End Try


    End Sub


    ''' <summary>
    ''' Update a line on the UDO
    ''' </summary>
    Public Function UpdateUDORecordMasterDataLines(ByVal as_tablename As String, ByVal as_docentry As String, ByVal as_tablechail As String, ByVal fields(,) As clsManageUDOdata.stRecordLine, ByVal as_columnkey As String, ByVal as_Line As Integer) As Boolean

        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams
        Dim oGenDataCollection As SAPbobsCOM.GeneralDataCollection
        Dim oGeneralDataChild As SAPbobsCOM.GeneralData

        Try
            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_tablename)
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)
            oGeneralParams.SetProperty(as_columnkey, as_docentry)

            oGeneralData = oGeneralService.GetByParams(oGeneralParams)

            'Set the data in the child
            oGenDataCollection = oGeneralData.Child(as_tablechail)

            ' Every row of fields is written to the same line, as_Line - 1, so a later row
            ' overwrites the same property if it names it again.
            For j As Integer = 0 To fields.GetLength(0) - 1
                For i As Integer = 0 To fields.GetLength(1) - 1
                    oGenDataCollection.Item(as_Line - 1).SetProperty(fields(j, i).FiedName, fields(j, i).FieldValue)
                Next
            Next

            oGeneralService.Update(oGeneralData)
            UpdateUDORecordMasterDataLines = True
        Catch ex As Exception
            Throw
        Finally

            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralDataChild = Nothing
            oGenDataCollection = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing

        End Try

    End Function

    ''' <summary>
    ''' Update values in document lines
    ''' </summary>
    Public Function UpdateUDORecordDocumentLines(ByVal as_object_name As String, ByVal as_tablechild As String, ByVal fields(,) As clsManageUDOdata.stRecordLine, ByVal as_docentry As String, Optional ByVal ai_IdLine As Integer = 0) As Boolean

        Dim oRecord_Data As SAPbobsCOM.GeneralData
        Dim oRecord_Collect As SAPbobsCOM.GeneralDataCollection
        Dim oDocumentData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams
        Dim oGeneralService As SAPbobsCOM.GeneralService

        Dim oCompService As SAPbobsCOM.CompanyService = GlobalCompany.oCompany.GetCompanyService()

        Try
            oGeneralService = oCompService.GetGeneralService(as_object_name)
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)
            oGeneralParams.SetProperty("DocEntry", as_docentry)

            oDocumentData = oGeneralService.GetByParams(oGeneralParams)
            oRecord_Collect = oDocumentData.Child(as_tablechild)

            For j As Integer = 0 To fields.GetLength(0) - 1

                If ai_IdLine <> 0 Then
                    oRecord_Data = oRecord_Collect.Item(ai_IdLine - 1)
                Else
                    oRecord_Data = oRecord_Collect.Item(j)
                End If

                For i As Integer = 0 To fields.GetLength(1) - 1
                    oRecord_Data.SetProperty(fields(j, i).FiedName, fields(j, i).FieldValue)
                Next
            Next

            oGeneralService.Update(oDocumentData)
            UpdateUDORecordDocumentLines = True

        Catch ex As Exception
            Throw
        Finally
            oGeneralService = Nothing
            oDocumentData = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Update Document
    ''' </summary>
    ''' <remarks>
    ''' Updates a document that already exists.
    ''' </remarks>
    Public Function UpdateUDORecordDocument(ByVal as_table_name As String, ByVal as_code As String, ByVal fields(,) As clsManageUDOdata.stRecordLine) As Boolean

        Dim oCompService As SAPbobsCOM.CompanyService
        Dim oGeneralService As SAPbobsCOM.GeneralService
        Dim oGeneralData As SAPbobsCOM.GeneralData
        Dim oGeneralParams As SAPbobsCOM.GeneralDataParams

        Try
            oCompService = GlobalCompany.oCompany.GetCompanyService
            oGeneralService = oCompService.GetGeneralService(as_table_name)
            oGeneralData = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralData)
            oGeneralParams = oGeneralService.GetDataInterface(SAPbobsCOM.GeneralServiceDataInterfaces.gsGeneralDataParams)
            oGeneralParams.SetProperty("DocEntry", as_code)

            oGeneralData = oGeneralService.GetByParams(oGeneralParams)

            'Add the data for the main table
            For i As Integer = 0 To fields.Length - 1
                oGeneralData.SetProperty(fields(0, i).FiedName, fields(0, i).FieldValue)
            Next

            'Update the document 
            oGeneralService.Update(oGeneralData)
            UpdateUDORecordDocument = True
        Catch ex As Exception
            Throw
        Finally

            oGeneralService = Nothing
            oGeneralData = Nothing
            oGeneralParams = Nothing
            oCompService = Nothing
        End Try
    End Function

End Class
