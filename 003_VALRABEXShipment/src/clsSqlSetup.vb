Option Explicit On

Imports System.Security.Cryptography
Imports System.IO
Imports System.Text


Imports VALRABEX.Globals
Imports SAPbouiCOM.Framework.Application

Public Class clsSqlSetup

#Region "Form Method"
    ''' <summary>
    ''' Opens the setup form, reusing the open instance when there is one. A failed lookup by UID is
    ''' what sends control into the Catch branch, which loads the form from sqlsetup.srf and fills
    ''' it once with server, company, SQL user and the trusted-connection flag.
    ''' </summary>
    Public Sub MenuEvent_SQLSetupStart()

        Dim oForm As SAPbouiCOM.Form
        Try

            oForm = SBO_Application.Forms.Item("VALRABEX_SQLSETUP")
            oForm.Visible = True

        Catch ex As Exception

            Try

                ' If loading the XML leaves no form with this UID, the inner Try returns quietly
                ' instead of logging.
                Util_LoadFromXML("sqlsetup.srf")

                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_SQLSETUP")
                Catch ex1 As Exception
                    Return
                End Try

                Dim oItem As SAPbouiCOM.Item
                Dim oEdit As SAPbouiCOM.EditText
                Dim oCheck As SAPbouiCOM.CheckBox
                Dim SqlUserLocal As String

                Translate()

                oItem = oForm.Items.Item("txtold")
                oEdit = oItem.Specific
                ' Both password boxes are masked; the new password is later read from the "new"
                ' column of the "dt" table.
                oEdit.IsPassword = True

                oItem = oForm.Items.Item("txtnew")
                oEdit = oItem.Specific
                oEdit.IsPassword = True

                oCheck = oForm.Items.Item("chk_trust").Specific
                ' Maps the checkbox to "Y"/"N", so writing "Y" into the bound "trust" column
                ' further down shows it as checked.
                oCheck.ValOn = "Y"
                oCheck.ValOff = "N"

                With oForm
                    .Visible = True

                    ' Adds the single row 0 that every SetValue/GetValue on "dt" in this class
                    ' reads or writes.
                    .DataSources.DataTables.Item("dt").Rows.Add(1)
                    .DataSources.DataTables.Item("dt").SetValue("server", 0, GlobalCompany.oCompany.Server)
                    .DataSources.DataTables.Item("dt").SetValue("company", 0, GlobalCompany.oCompany.CompanyName)

                    ' The user stored by the add-on takes precedence; when GetSQLUser returns ""
                    ' (no row, NULL or error) the company's DB user name is shown instead.
                    SqlUserLocal = GetSQLUser()
                    If SqlUserLocal = "" Then
                        SqlUserLocal = GlobalCompany.oCompany.DbUserName
                    End If

                    .DataSources.DataTables.Item("dt").SetValue("sqluser", 0, SqlUserLocal)

                    ' Setting OK mode after the values are filled means the OK button only saves
                    ' once the user edits a field and the form moves to update mode.
                    .Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                End With

                If GlobalCompany.oCompany.UseTrusted Then
                    oForm.DataSources.DataTables.Item("dt").SetValue("trust", 0, "Y")
                End If

            Catch ex2 As Exception
                Util_GenErrorLog("MenuEvent_SQLSetup", ex2)
            End Try

        Finally
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Menu-event version of MenuEvent_SQLSetupStart. Before the action it exits without doing
    ''' anything. After the action it shows the open form, and only a failed lookup leads to the
    ''' Catch path that loads and fills it. This path does not mask txtold, map the checkbox or set
    ''' the trust value.
    ''' </summary>
    Public Sub MenuEvent_SQLSetup(ByRef pVal As SAPbouiCOM.MenuEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim SqlPassLocal As String

        Try
            If (pVal.BeforeAction = False) Then
                oForm = SBO_Application.Forms.Item("VALRABEX_SQLSETUP")
                oForm.Visible = True
            End If
            Exit Sub

        Catch ex As Exception

            Try

                Util_LoadFromXML("sqlsetup.srf")

                Try
                    oForm = SBO_Application.Forms.Item("VALRABEX_SQLSETUP")
                Catch ex1 As Exception
                    Return
                End Try

                ' A fresh instance is used only to call GetSQLUser; the method keeps no state on
                ' the instance.
                Dim oSqlSetup As New clsSqlSetup
                Dim oEdit As SAPbouiCOM.EditText
                Dim oItem As SAPbouiCOM.Item

                Translate()

                oItem = oForm.Items.Item("txtnew")
                oEdit = oItem.Specific
                oEdit.IsPassword = True

                SqlPassLocal = oSqlSetup.GetSQLUser
                If SqlPassLocal = "" Then
                    SqlPassLocal = GlobalCompany.oCompany.DbUserName
                End If

                With oForm
                    .Visible = True
                    .DataSources.DataTables.Item("dt").Rows.Add(1)
                    .DataSources.DataTables.Item("dt").SetValue("server", 0, GlobalCompany.oCompany.Server)
                    .DataSources.DataTables.Item("dt").SetValue("company", 0, GlobalCompany.oCompany.CompanyName)
                    .DataSources.DataTables.Item("dt").SetValue("sqluser", 0, SqlPassLocal)
                    .Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE
                End With


            Catch ex2 As Exception
                Util_GenErrorLog("MenuEvent_SQLSetup", ex2)
            End Try

        Finally
            oForm = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sets the title and the captions of the buttons and labels on the already loaded setup form
    ''' from Ftrans keys, with the form frozen so it repaints once at the end; both menu handlers
    ''' call this right after loading the form from XML.
    ''' </summary>
    Private Sub Translate()
        Dim oForm As SAPbouiCOM.Form = Nothing
        Try
            oForm = SBO_Application.Forms.Item("VALRABEX_SQLSETUP")
            oForm.Freeze(True)

            oForm.Title = Ftrans("sqlserverpassword")

            With oForm.Items
                .Item("btncon").Specific.Caption = Ftrans("connect")
                .Item("btnclear").Specific.Caption = Ftrans("clear")
                .Item("lbloldpass").Specific.Caption = Ftrans("oldpassword")
                .Item("lblnewpass").Specific.Caption = Ftrans("sqlserverpassword")
                .Item("lblsever").Specific.Caption = Ftrans("sqlserver")
                .Item("lblcompany").Specific.Caption = Ftrans("company")
                .Item("lbluser").Specific.Caption = Ftrans("user")
            End With

        Catch ex As Exception
            Util_GenErrorLog("Translate", ex)
        Finally
            oForm.Freeze(False)
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Entry point for item events on the setup form; only item-pressed events are passed on, and
    ''' anything else is ignored.
    ''' </summary>
    Public Sub Main_Events_SQLSetup(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)

        Try
            Select Case pVal.EventType
                Case SAPbouiCOM.BoEventTypes.et_ITEM_PRESSED
                    Event_SQLSetup_ItemPressed(FormUID, pVal, BubbleEvent)
            End Select
        Catch ex As Exception
            Util_GenErrorLog("Main_Events_SQLSetup", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Handles the setup buttons. The OK button ("1") works before the action, so the save runs
    ''' ahead of the platform's own OK handling. The other items react after the action.
    ''' </summary>
    Private Sub Event_SQLSetup_ItemPressed(ByVal FormUID As String, ByRef pVal As SAPbouiCOM.ItemEvent, ByRef BubbleEvent As Boolean)
        Dim oForm As SAPbouiCOM.Form
        Dim oDataTable As SAPbouiCOM.DataTable

        Try
            oForm = SBO_Application.Forms.Item(FormUID)
            oDataTable = oForm.DataSources.DataTables.Item("dt")

            Select Case pVal.ItemUID
                Case "1" 'OK
                    If pVal.BeforeAction = False Then Exit Sub
                    ' Nothing is saved unless a field was edited; in OK mode the press passes
                    ' through unchanged.
                    If oForm.Mode <> SAPbouiCOM.BoFormMode.fm_UPDATE_MODE Then Exit Sub

                    ' Saves user and password, or the trusted flag, and connects only when the
                    ' save returned True. On failure the function returns its default value False,
                    ' so no connection is tried.
                    If SetSQLUserAndPassword(oDataTable.GetValue("sqluser", 0), oDataTable.GetValue("new", 0), _
                                            oForm.Items.Item("chk_trust").Specific.Checked) Then SQLConnect()

                Case "btncon"
                    If pVal.BeforeAction Then Exit Sub

                    ' Connecting with the stored settings is allowed only while there are no
                    ' unsaved edits; otherwise a warning is shown in the status bar.
                    If oForm.Mode = SAPbouiCOM.BoFormMode.fm_OK_MODE Then
                        SQLConnect()
                    Else
                        SBO_Application.StatusBar.SetText("Apparel and Footwear - " + Ftrans("forminokmode"), SAPbouiCOM.BoMessageTime.bmt_Medium, SAPbouiCOM.BoStatusBarMessageType.smt_Warning)
                    End If

                Case "btnclear"
                    If pVal.BeforeAction Then Exit Sub

                    ClearSQLPassword()
                Case "chk_trust"
                    If pVal.BeforeAction Then Exit Sub

                    ' With a trusted connection no SQL password is used, so the new-password box
                    ' is disabled while the box is checked.
                    If oForm.Items.Item("chk_trust").Specific.Checked = True Then
                        oForm.Items.Item("txtnew").Enabled = False
                    Else
                        oForm.Items.Item("txtnew").Enabled = True
                    End If

            End Select

        Catch Ex As Exception
            Util_GenErrorLog("Event_SQLSetup_ItemPressed", Ex)
        Finally
            oDataTable = Nothing
            oForm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then runs the Q15 query from DbRes. MessageBox returns 1 for the
    ''' first button ("yes"); any other answer leaves the data unchanged.
    ''' </summary>
    Private Sub ClearSQLPassword()
        Dim iRes As Integer
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim sStr As String

        Try
            iRes = SBO_Application.MessageBox(Ftrans("actionclearsqlpass") + ". " + Ftrans("continue?"), 2, Ftrans("yes"), Ftrans("no"))
            If iRes <> 1 Then Exit Sub

            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            sStr = DbRes.GetString("Q15")

            oRs.DoQuery(sStr)

            Util_ReleaseObject(oRs)

        Catch Ex As Exception

            Util_GenErrorLog("ClearSQLPassword", Ex)
            Util_ReleaseObject(oRs)

        End Try
    End Sub

#End Region

#Region "Decrypt"
    ''' <summary>
    ''' Reads the stored SQL user for the current company: the GetSQLUser query is formatted with
    ''' CompanyDB and the first column of the first row is returned. It returns "" when there is no
    ''' row, when the value is NULL or when the query fails, and callers treat "" as "use the DB
    ''' user name".
    ''' </summary>
    Public Function GetSQLUser() As String
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim des As New TripleDESCryptoServiceProvider
        Dim sStr As String

        Try
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            sStr = String.Format(DbRes.GetString("GetSQLUser"), GlobalCompany.oCompany.CompanyDB)

            oRs.DoQuery(sStr)

            If oRs.RecordCount < 1 Then Return ""

            If IsDBNull(oRs.Fields.Item(0).Value) Then
                Return ""
            Else
                Return oRs.Fields.Item(0).Value
            End If

        Catch ex As Exception
            GetSQLUser = ""
            Util_GenErrorLog("GetSQLUser", ex)
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

    ''' <summary>
    ''' Q13 must return the dot-separated cipher text in column 0 and the plain-text length in
    ''' column 1; that length is the pLen that TripleDESDecrypt uses to cut off padding. It returns
    ''' "" when there is no row or on any error.
    ''' </summary>
    Public Function GetSQLPassword() As String
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim des As New TripleDESCryptoServiceProvider
        Dim sStr As String

        Try
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            sStr = String.Format(DbRes.GetString("Q13"), GlobalCompany.oCompany.CompanyDB)

            oRs.DoQuery(sStr)

            If oRs.RecordCount < 1 Then Return ""

            GetSQLPassword = TripleDESDecrypt(oRs.Fields.Item(0).Value, Get3DesKey, Get3DesIV, oRs.Fields.Item(1).Value)

        Catch ex As Exception
            GetSQLPassword = ""
            Util_GenErrorLog("GetSQLPassword", ex)
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

    Public Function GetHANAODBC() As String
        GetHANAODBC = "CRHANA"
    End Function

    ''' <summary>
    ''' Returns column 0 of the Q1472 result for the current company as it is, or "" when there is
    ''' no row or the query fails.
    ''' </summary>
    Public Function GetIsTrustConnection() As String
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim des As New TripleDESCryptoServiceProvider
        Dim sStr As String

        Try
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            sStr = String.Format(DbRes.GetString("Q1472"), GlobalCompany.oCompany.CompanyDB)

            oRs.DoQuery(sStr)

            If oRs.RecordCount < 1 Then Return ""

            GetIsTrustConnection = oRs.Fields.Item(0).Value

        Catch ex As Exception
            GetIsTrustConnection = ""
            Util_GenErrorLog("GetIsTrustConnection", ex)
        Finally
            Util_ReleaseObject(oRs)
        End Try
    End Function

#End Region

#Region "Encrypt"

    ''' <summary>
    ''' Returns True only when the query ran. Without a trusted connection the password is encrypted
    ''' and saved together with its original length, which TripleDESDecrypt needs later, and quotes
    ''' in the user name are doubled for the SQL text. With a trusted connection the fixed
    ''' SqlSetup01 query runs and user and password are ignored.
    ''' </summary>
    Private Function SetSQLUserAndPassword(ByVal user As String, ByVal pPass As String, ByVal ab_trust As Boolean) As Boolean

        Dim sStr As String
        Dim oRs As SAPbobsCOM.Recordset = Nothing
        Dim des As New TripleDESCryptoServiceProvider
        Dim sPass As String

        Try
            oRs = GlobalCompany.oCompany.GetBusinessObject(SAPbobsCOM.BoObjectTypes.BoRecordset)

            If ab_trust = False Then

                sPass = TripleDESEncrypt(pPass, Get3DesKey, Get3DesIV)
                sStr = String.Format(DbRes.GetString("Q14"), sPass, pPass.Length, Replace(user, "'", "''"))

            Else
                sStr = String.Format(DbRes.GetString("SqlSetup01"))

            End If

            oRs.DoQuery(sStr)

            Util_ReleaseObject(oRs)
            Return True

        Catch ex As Exception
            Util_GenErrorLog("SetSQLPassword", ex)
            Util_ReleaseObject(oRs)
        End Try

    End Function

#End Region

#Region "TripleDES"

    ''' <summary>
    ''' Encrypts the ASCII bytes of Data with the given key and IV and writes each cipher byte as a
    ''' decimal number, joined with dots. With the provider's default CBC mode and PKCS7 padding,
    ''' the output length is rounded up to whole 8-byte blocks; a 6-character password, for example,
    ''' gives 8 numbers such as "12.200.7.…". Any exception returns "".
    ''' </summary>
    Public Function TripleDESEncrypt(ByVal Data As String, ByVal Key() As Byte, ByVal IV() As Byte) As String

        Dim ms As MemoryStream
        Dim cs As CryptoStream
        Dim enc() As Byte
        Dim ssan As String
        Dim i As Integer
        Dim bytesData() As Byte

        Dim ansi As String = ""

        Try
            ms = New MemoryStream()
            cs = New CryptoStream(ms, New TripleDESCryptoServiceProvider().CreateEncryptor(Key, IV), CryptoStreamMode.Write)

            ' ASCII encoding turns characters outside 0–127 into "?", so such passwords do not
            ' survive a round trip.
            bytesData = System.Text.Encoding.ASCII.GetBytes(Data)

            cs.Write(bytesData, 0, bytesData.Length)
            cs.FlushFinalBlock()

            enc = ms.ToArray

            cs.Close()

            ms.Close()

            ssan = System.Text.Encoding.ASCII.GetString(enc)

            For i = 0 To enc.Length - 1
                ansi = ansi + CStr(enc(i)) + "."
            Next
            ' Removes the dot that the loop leaves after the last number.
            ansi = Left(ansi, Len(ansi) - 1)

            Return ansi

        Catch Ex As Exception
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Reverses TripleDESEncrypt: the dot-separated numbers are turned back into bytes and a
    ''' decrypting stream is built with the same key and IV. The result is then cut to pLen bytes to
    ''' drop the block padding. A pLen of 0 returns "" at once, and any number outside 0–255, any
    ''' non-numeric part or any crypto error also returns "".
    ''' </summary>
    Public Function TripleDESDecrypt(ByVal Data As String, ByVal Key() As Byte, ByVal IV() As Byte, ByVal pLen As Integer) As String

        Dim vals() As String
        Dim enc() As Byte
        Dim ms As MemoryStream
        Dim cs As CryptoStream
        Dim i As Integer


        Try

            If pLen = 0 Then Return ""

            vals = Data.Split(".")

            ReDim enc(UBound(vals))

            For i = 0 To UBound(vals)
                enc(i) = CInt(vals(i))
            Next

            ms = New MemoryStream(enc)
            cs = New CryptoStream(ms, New TripleDESCryptoServiceProvider().CreateDecryptor(Key, IV), CryptoStreamMode.Read)

            cs.Read(enc, 0, enc.Length)

            Dim dec() As Byte
            dec = ms.ToArray
            ' Trims the buffer to the stored plain-text length, for example from 8 bytes down to
            ' the 6 bytes of a 6-character password.
            ReDim Preserve dec(pLen - 1)

            cs.Close()
            ms.Close()

            cs = Nothing
            ms = Nothing

            TripleDESDecrypt = System.Text.Encoding.ASCII.GetString(dec)


        Catch ex As Exception
            TripleDESDecrypt = ""
        End Try

    End Function

    ''' <summary>
    ''' Builds a new 24-byte array on each call, the three-key size TripleDES accepts; values stored
    ''' by SetSQLUserAndPassword can only be read back when this key is unchanged.
    ''' </summary>
    Public Function Get3DesKey() As Byte()
        Dim oKey(23) As Byte

        oKey(0) = 1
        oKey(1) = 2
        oKey(2) = 3
        oKey(3) = 4
        oKey(4) = 5
        oKey(5) = 6
        oKey(6) = 7
        oKey(7) = 8
        oKey(8) = 9
        oKey(9) = 10
        oKey(10) = 11
        oKey(11) = 12
        oKey(12) = 13
        oKey(13) = 14
        oKey(14) = 15
        oKey(15) = 16
        oKey(16) = 17
        oKey(17) = 18
        oKey(18) = 19
        oKey(19) = 20
        oKey(20) = 21
        oKey(21) = 22
        oKey(22) = 23
        oKey(23) = 24

        Return oKey

    End Function

    ''' <summary>
    ''' Builds a new 8-byte IV on each call, matching TripleDES's 8-byte block size; encryption and
    ''' decryption must both use it.
    ''' </summary>
    Public Function Get3DesIV() As Byte()
        Dim oIV(7) As Byte

        oIV(0) = 1
        oIV(1) = 2
        oIV(2) = 3
        oIV(3) = 4
        oIV(4) = 5
        oIV(5) = 6
        oIV(6) = 7
        oIV(7) = 8

        Return oIV

    End Function

#End Region

End Class
