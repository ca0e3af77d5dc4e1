Imports System.Xml
Imports System.IO.File
Imports System.IO
Imports System.Text
Imports VALRABEX.GeneralObjects
Imports VALRABEX.Globals
Imports VALRABEX.Shipment.VALRABEX.GeneralObjects
Imports VALRABEX.Shipment.VALRABEX.DB
Imports VALRABEX.Shipment.VALRABEX.GeneralFunctions
Imports SAPbobsCOM
Imports SAPbouiCOM
Imports SAPbouiCOM.Framework.Application
''' <summary>
''' Lets the user pick a license XML file on a form, validates it, and writes its values to the
''' company database. MenuEvent opens the form, and MainEvents routes item presses to
''' Event_ItemPressed. The file button stores a path in the pathfile cell of the form's data table.
''' The process button runs CheckSelectedFile and then Proccess. CheckSelectedFile fills the shared
''' clsLicensesValues field, which Proccess, its helpers and SaveLicenceData then read, so Proccess
''' relies on that check having run first.
''' </summary>
Public Class clsLicenseManager
    ''' <summary>
    ''' Replaced by LoadObjectLicense on each validation and read afterwards by Proccess,
    ''' CheckIfFileAlreadyWasProccess, BothAdd and SaveLicenceData. It stays Nothing until a file
    ''' loads.
    ''' </summary>
    Public clsLicensesValues As clsLicensesValues

    ''' <summary>
    ''' Forms.Item throws when the form is not open, so the outer Catch is what loads it from
    ''' managelicense.srf. An already open form is left as it is.
    ''' </summary>
    Public Sub MenuEvent()
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_MANAGELICENSE")
        Catch
            Try
                Call Util_LoadFromXML("managelicense.srf")
                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_MANAGELICENSE")
                    ' Adds the single row 0 that every pathfile read and write on this form uses.
                    ' The path starts out empty.
                    oForm.DataSources.DataTables.Item("dt").Rows.Add(1)
                    oForm.DataSources.DataTables.Item("dt").SetValue("pathfile", 0, "")

                    Call Translate()

                    oForm.Visible = True
                Catch ex As Exception
                    ' A failure after loading ends the method without logging. Only a failure in
                    ' loading itself reaches Util_GenErrorLog.
                    Exit Sub
                End Try
            Catch ex As Exception
                Util_GenErrorLog("MenuEvent - Licenses Manager", ex, , , True)
            Finally
                oForm = Nothing
            End Try
        End Try
    End Sub

    Private Sub Translate()
        Dim oForm As SAPbouiCOM.Form
        oForm = SBO_Application.Forms.Item("VALRABEX_MANAGELICENSE")
        Try
            ' Freezing batches the caption changes into one redraw. The Finally block unfreezes
            ' the form even when a translation lookup throws.
            oForm.Freeze(True)
            oForm.Title = Ftrans("licensemanager")
            oForm.Items.Item("lblFile").Specific.Caption = Ftrans("file")
            oForm.Items.Item("btnProc").Specific.Caption = Ftrans("proccesslicmanager")
        Catch ex As Exception
            Util_GenErrorLog("Translate", ex, , , True)
            Exit Sub
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only item-pressed events are handled. Other event types pass through without touching
    ''' BubbleEvent.
    ''' </summary>
    Public Sub MainEvents(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Call Event_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events", ex, , , True)
        End Try
    End Sub

    Private Sub Event_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_MANAGELICENSE")
            Select Case pVal.ItemUID
                Case "btnFile"
                    ' Work runs in the before-action phase only, so each press is acted on once
                    ' rather than again on the after-action call.
                    If pVal.BeforeAction Then
                        Dim clsArchive As New clsFiles
                        Dim SelectedFile As String
                        Dim CurrentFile As String = oForm.DataSources.DataTables.Item("dt").GetValue("pathfile", 0)
                        SelectedFile = clsArchive.OpenFileDialog("", CurrentFile)
                        clsArchive = Nothing
                        ' A blank result from the dialog leaves the stored path unchanged.
                        If SelectedFile.Trim <> "" Then
                            oForm.DataSources.DataTables.Item("dt").SetValue("pathfile", 0, SelectedFile)
                        End If
                    End If
                Case "btnProc"
                    If pVal.BeforeAction Then
                        ' The success message appears only when validation and saving both return
                        ' True. Each failing step shows its own message.
                        If CheckSelectedFile() Then
                            If Proccess() Then
                                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("proccesscompleted"), SAPbouiCOM.BoMessageTime.bmt_Short, SAPbouiCOM.BoStatusBarMessageType.smt_Success)
                            End If
                        End If
                    End If
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Event_ItemPressed", ex, , , True)
            Exit Sub
        Finally
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for an empty path (with no message), a missing file, XML that fails to parse,
    ''' a wrong tag layout, blank required values, NL not matching NLCK after decryption, or a
    ''' license that differs from the company's InstallationId. A non-numeric NLL or LicenseLength
    ''' makes CType throw, which the outer Catch turns into False.
    ''' </summary>
    Private Function CheckSelectedFile() As Boolean
        CheckSelectedFile = True
        Dim objXMLDoc As XmlDocument = Nothing
        Dim oForm As SAPbouiCOM.Form
        Dim CurrentLicense As String = ""
        Dim lngAttributes As Long
        Dim clsSqlSetup As clsSqlSetup
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_MANAGELICENSE")
            If oForm.DataSources.DataTables.Item("dt").GetValue("pathfile", 0).ToString.Trim = "" Then
                CheckSelectedFile = False
                Exit Function
            End If

            If File.Exists(oForm.DataSources.DataTables.Item("dt").GetValue("pathfile", 0).ToString.Trim) Then
                lngAttributes = GetAttr(oForm.DataSources.DataTables.Item("dt").GetValue("pathfile", 0).ToString.Trim)
                ' The read-only flag is tested by masking the attribute bits returned by GetAttr.
                If (lngAttributes And FileAttribute.ReadOnly) <> 0 Then
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("xmlfileerror") & " - Read only Error 3", BoMessageTime.bmt_Short, True)
                End If
                Try
                    objXMLDoc = New Xml.XmlDocument
                    ' With no resolver, Load does not fetch external resources such as DTDs that
                    ' the file references.
                    objXMLDoc.XmlResolver = Nothing
                    objXMLDoc.Load(oForm.DataSources.DataTables.Item("dt").GetValue("pathfile", 0).ToString.Trim)
                Catch ex As Exception
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("xmlfileerror") & "Error 1", BoMessageTime.bmt_Short, True)
                    Exit Function
                End Try

                If Not CheckLicenseFileStructure(objXMLDoc.InnerXml) Then
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("xmlfileerror") & " Error 2", BoMessageTime.bmt_Short, True)
                    Exit Function
                End If

                If Not LoadObjectLicense(objXMLDoc) Then
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("xmlfileerror") & " - Format Error 4", BoMessageTime.bmt_Short, True)
                    Exit Function
                End If

                clsSqlSetup = New clsSqlSetup

                Dim NL As String = ""
                ' NL is decrypted to the length given by NLL and must equal the plain NLCK text,
                ' so a file whose NL or NLCK was edited fails with the modified-file message.
                NL = clsSqlSetup.TripleDESDecrypt(clsLicensesValues.NL, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, CType(clsLicensesValues.NLL, Integer))
                If NL <> clsLicensesValues.NLCK Then
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("filemodified"), BoMessageTime.bmt_Short, True)
                    Exit Function
                End If

                ' LicenseLength sets the decrypted length, and the result is trimmed before
                ' comparing. A file therefore applies only to the installation whose id it
                ' encrypts.
                CurrentLicense = clsSqlSetup.TripleDESDecrypt(clsLicensesValues.License, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, CType(clsLicensesValues.LicenseLength, Integer))
                If CurrentLicense.Trim <> SBO_Application.Company.InstallationId Then
                    CheckSelectedFile = False
                    SBO_Application.SetStatusBarMessage(Ftrans("Shipmentlicenseinvalid"), BoMessageTime.bmt_Short, True)
                    Exit Function
                End If
            Else
                CheckSelectedFile = False
                SBO_Application.SetStatusBarMessage(Ftrans("filenotexist"), BoMessageTime.bmt_Short, True)
                Exit Function
            End If
        Catch ex As Exception
            Util_GenErrorLog("CheckSelectedFile", ex, , , True)
            Return False
        Finally

            oForm = Nothing
            objXMLDoc = Nothing
            clsSqlSetup = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the text after the last backslash, so C:\lic\a.xml gives a.xml. A path with no
    ''' backslash comes back whole.
    ''' </summary>
    Private Function GetFileName(ByVal strPath As String) As String
        GetFileName = ""
        Try
            Dim str() As String
            str = strPath.Split(CChar("\"))
            GetFileName = str(str.Length - 1)

        Catch ex As Exception
            Util_GenErrorLog("GetFileName", ex, , , True)
        End Try
    End Function

    ''' <summary>
    ''' Keeps only tag markup and drops the text between tags, then compares the result with the
    ''' expected layout. Element names, order and count must therefore match exactly, while values
    ''' are ignored. For example, &lt;Shipment&gt;&lt;License&gt;abc&lt;/License&gt;… becomes
    ''' &lt;Shipment&gt;&lt;License&gt;&lt;/License&gt;…, but an attribute or a self-closing empty
    ''' element makes the comparison fail.
    ''' </summary>
    Private Function CheckLicenseFileStructure(ByVal strFile As String) As Boolean

        CheckLicenseFileStructure = False
        Dim blnIsTag As Boolean = False
        Dim strChar As String
        Dim strFileGenerated As String = ""
        Dim strFileBase As String = ""
        strChar = ""
        blnIsTag = False
        Dim i As Integer

        Try
            ' Each character from a < up to and including the next > is copied. A > is appended
            ' after the flag clears, which is why the Not blnIsTag branch checks for it.
            For i = 1 To Len(strFile)
                strChar = Mid(strFile, i, 1)
                If strChar = "<" Then
                    blnIsTag = True
                ElseIf strChar = ">" Then
                    blnIsTag = False
                End If

                If blnIsTag Then
                    strFileGenerated = strFileGenerated & strChar
                ElseIf Not blnIsTag Then
                    If strChar = ">" Then
                        strFileGenerated = strFileGenerated & strChar
                    End If
                End If

            Next

            strFileBase = "<Shipment><License></License><LicenseLength></LicenseLength><Valid></Valid><NL></NL><NLL></NLL><NLCK></NLCK><FC></FC><FCL></FCL><LT></LT></Shipment>"

            If strFileBase.Trim = strFileGenerated.Trim Then
                CheckLicenseFileStructure = True
            End If
        Catch ex As Exception
            Util_GenErrorLog("CheckLicenseFileStructure", ex, , , True)
        End Try
    End Function

    ''' <summary>
    ''' Returns False when the stored FC and the file's FC decrypt to the same trimmed text, which
    ''' Proccess reports as a duplicate file. Otherwise it returns True, including when decryption
    ''' throws. Both values are decrypted with a fixed length of 20 rather than FCL.
    ''' </summary>
    Private Function CheckIfFileAlreadyWasProccess(ByVal clsPreviousLicensesValues As clsLicensesValues) As Boolean
        CheckIfFileAlreadyWasProccess = True
        Dim PreviousFC As String = ""
        Dim CurrentFC As String = ""
        Dim clsSqlSetup As clsSqlSetup
        clsSqlSetup = New clsSqlSetup
        Try
            PreviousFC = clsSqlSetup.TripleDESDecrypt(clsPreviousLicensesValues.FC, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, 20)
            CurrentFC = clsSqlSetup.TripleDESDecrypt(clsLicensesValues.FC, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, 20)
            If PreviousFC.Trim = CurrentFC.Trim Then
                CheckIfFileAlreadyWasProccess = False
            End If
        Catch ex As Exception
            Util_GenErrorLog("CheckIfFileAlreadyWasProccess", ex, , , True)
        Finally
            clsSqlSetup = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Copies each element's text into a new clsLicensesValues object. It returns False if License,
    ''' FC, LicenseLength, LT, NL or Valid is blank, while NLL, NLCK and FCL may be empty.
    ''' CheckLicenseFileStructure runs first, so every SelectSingleNode path exists.
    ''' </summary>
    Private Function LoadObjectLicense(ByVal objXMLDoc As XmlDocument) As Boolean
        LoadObjectLicense = True
        Try
            clsLicensesValues = New clsLicensesValues()

            With clsLicensesValues

                .License = objXMLDoc.SelectSingleNode("Shipment/License").InnerText
                .LicenseLength = objXMLDoc.SelectSingleNode("Shipment/LicenseLength").InnerText
                .Valid = objXMLDoc.SelectSingleNode("Shipment/Valid").InnerText
                .LT = objXMLDoc.SelectSingleNode("Shipment/LT").InnerText
                .NL = objXMLDoc.SelectSingleNode("Shipment/NL").InnerText
                .NLL = objXMLDoc.SelectSingleNode("Shipment/NLL").InnerText
                .NLCK = objXMLDoc.SelectSingleNode("Shipment/NLCK").InnerText
                .FC = objXMLDoc.SelectSingleNode("Shipment/FC").InnerText
                .FCL = objXMLDoc.SelectSingleNode("Shipment/FCL").InnerText

                If .License.Trim = "" Then LoadObjectLicense = False : Exit Function
                If .FC.Trim = "" Then LoadObjectLicense = False : Exit Function
                If .LicenseLength.Trim = "" Then LoadObjectLicense = False : Exit Function
                If .LT.Trim = "" Then LoadObjectLicense = False : Exit Function
                If .NL.Trim = "" Then LoadObjectLicense = False : Exit Function
                If .Valid.Trim = "" Then LoadObjectLicense = False : Exit Function


            End With
        Catch ex As Exception
            Util_GenErrorLog("LoadObjectLicense", ex, , , True)
        End Try
    End Function

    ''' <summary>
    ''' With no stored license, the file is saved at once. A file whose FC matches the stored one is
    ''' rejected. Otherwise the decrypted LT values decide: stored A with file A goes through
    ''' BothAdd, stored A with file T is refused, and stored T saves either type. Any other LT pair
    ''' saves nothing and returns True.
    ''' </summary>
    Private Function Proccess() As Boolean
        Proccess = True
        Dim clsPreviousLicensesValues As clsLicensesValues = Nothing
        Dim PreviousLT As String = ""
        Dim CurrentLT As String = ""
        Dim clsSqlSetup As clsSqlSetup
        Try
            clsPreviousLicensesValues = New clsLicensesValues()

            clsPreviousLicensesValues = GetPreviousLicenses()

            ' A blank stored License counts as no prior license, so the duplicate and type checks
            ' are skipped.
            If clsPreviousLicensesValues.License.Trim = "" Then
                Call SaveLicenceData()
                Exit Function
            End If

            If Not CheckIfFileAlreadyWasProccess(clsPreviousLicensesValues) Then
                SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("fileduplicated"), BoMessageTime.bmt_Short, BoStatusBarMessageType.smt_Error)
                Proccess = False
                Exit Function
            End If

            clsSqlSetup = New clsSqlSetup
            ' LT is decrypted with a length of 1. The stored value is trimmed before matching,
            ' while the file's value is matched exactly as decrypted.
            PreviousLT = clsSqlSetup.TripleDESDecrypt(clsPreviousLicensesValues.LT, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, 1)
            CurrentLT = clsSqlSetup.TripleDESDecrypt(clsLicensesValues.LT, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, 1)

            Select Case PreviousLT.Trim
                Case "A"
                    Select Case CurrentLT
                        Case "A"
                            BothAdd(clsPreviousLicensesValues)
                        Case "T"
                            SBO_Application.StatusBar.SetText("Shipment - " & Ftrans("notchagestypeslicenses"), BoMessageTime.bmt_Short, BoStatusBarMessageType.smt_Error)
                            Proccess = False
                            Exit Function
                    End Select
                Case "T"
                    Select Case CurrentLT
                        Case "A"
                            SaveLicenceData()
                        Case "T"
                            SaveLicenceData()
                    End Select
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Proccess", ex, , , True)
            Proccess = False
        Finally
            clsPreviousLicensesValues = Nothing
            clsSqlSetup = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Reads the first row of the DbRes query Q7 into a new object. With no rows the object keeps
    ''' its defaults. LicenseLength is fixed at 10 and NLCK at empty rather than read from the row.
    ''' The recordset is released in Finally even on error.
    ''' </summary>
    Public Function GetPreviousLicenses() As clsLicensesValues
        GetPreviousLicenses = New clsLicensesValues()
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Try
            oRs = oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)
            Dim strSQL As String
            strSQL = DbRes.GetString("Q7")
            oRs.DoQuery(strSQL)
            If oRs.RecordCount > 0 Then
                oRs.MoveFirst()
                With GetPreviousLicenses
                    .License = oRs.Fields.Item("U_License").Value
                    .LicenseLength = "10"
                    .NL = oRs.Fields.Item("U_Qty").Value
                    .NLL = oRs.Fields.Item("U_QtyLgth").Value
                    .NLCK = ""
                    .FC = oRs.Fields.Item("U_FCode").Value
                    .FCL = oRs.Fields.Item("U_FCLength").Value
                    .LT = oRs.Fields.Item("U_LicType").Value
                    .Valid = oRs.Fields.Item("U_EndDate").Value
                End With
            End If
        Catch ex As Exception
            Util_GenErrorLog("GetPreviousLicenses", ex, , , True)
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

    ''' <summary>
    ''' Doubles each single quote so a value can sit inside a quoted SQL literal, e.g. a'b becomes
    ''' a''b. Nothing is returned unchanged.
    ''' </summary>
    Private Function SqlText(ByVal value As String) As String
        If value Is Nothing Then Return value
        Return value.Replace("'", "''")
    End Function

    ''' <summary>
    ''' Runs the Q3 delete, the Q4 update and the Q2 insert inside one company transaction. It
    ''' commits only if a transaction is still open. On failure it logs, shows the message, rolls
    ''' back and rethrows: Proccess then returns False, while BothAdd only logs.
    ''' </summary>
    Private Sub SaveLicenceData()
        Dim UdtRS As SAPbobsCOM.Recordset = Nothing
        Dim DeleteQuery As String = ""
        Dim InsertQuery As String = ""
        Dim UpdateQuery As String = ""
        Try

            DeleteQuery = DbRes.GetString("Q3")
            UpdateQuery = DbRes.GetString("Q4")
            ' The eight arguments fill Q2's placeholders {0} to {7} in order, with License
            ' supplying the first two. The text is built before the transaction starts, so a
            ' formatting error leaves nothing open.
            InsertQuery = String.Format(DbRes.GetString("Q2"), SqlText(clsLicensesValues.License), SqlText(clsLicensesValues.License), SqlText(clsLicensesValues.LT), SqlText(clsLicensesValues.Valid), SqlText(clsLicensesValues.FC), SqlText(clsLicensesValues.NL), SqlText(clsLicensesValues.FCL), SqlText(clsLicensesValues.NLL))
            UdtRS = oCompany.GetBusinessObject(BoObjectTypes.BoRecordset)
            oCompany.StartTransaction()
            UdtRS.DoQuery(DeleteQuery)
            UdtRS.DoQuery(UpdateQuery)
            UdtRS.DoQuery(InsertQuery)
            If oCompany.InTransaction() Then
                oCompany.EndTransaction(BoWfTransOpt.wf_Commit)
            End If
        Catch ex As Exception
            Util_GenErrorLog("SaveLicenceData", ex, , , True)
            SBO_Application.StatusBar.SetText("Shipment - " & ex.Message, BoMessageTime.bmt_Short, BoStatusBarMessageType.smt_Error)
            oCompany.EndTransaction(BoWfTransOpt.wf_RollBack)
            Throw ex
        Finally
            Util_ReleaseObject(UdtRS)
        End Try
    End Sub

    ''' <summary>
    ''' Decrypts the stored and the file's NL counts, re-encrypts the file's count, and sets NLL to
    ''' its digit count before saving. For example, a count of 25 gives NLL "2". A non-numeric
    ''' decrypted count makes CInt throw; that is logged and nothing is saved.
    ''' </summary>
    Private Sub BothAdd(ByVal clsPreviousLicensesValues As clsLicensesValues)
        Dim OldQtyNum = 0
        Dim CurrentQtyNum = 0
        Dim NewQtyNum = 0
        Dim clsSqlSetup As clsSqlSetup
        clsSqlSetup = New clsSqlSetup
        Try
            OldQtyNum = CInt(clsSqlSetup.TripleDESDecrypt(clsPreviousLicensesValues.NL, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, CType(clsPreviousLicensesValues.NLL, Integer)))
            CurrentQtyNum = CInt(clsSqlSetup.TripleDESDecrypt(clsLicensesValues.NL, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV, CType(clsLicensesValues.NLL, Integer)))
            NewQtyNum = CurrentQtyNum
            clsLicensesValues.NL = clsSqlSetup.TripleDESEncrypt(NewQtyNum.ToString.Trim, clsSqlSetup.Get3DesKey, clsSqlSetup.Get3DesIV)
            clsLicensesValues.NLL = CType(NewQtyNum.ToString.Length, String)
            Call SaveLicenceData()
        Catch ex As Exception
            Util_GenErrorLog("BothAdd", ex, , , True)
        Finally
            clsSqlSetup = Nothing
        End Try
    End Sub

End Class
