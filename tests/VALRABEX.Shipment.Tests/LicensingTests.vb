Imports System.IO

''' <summary>The add-on's licensing screens: installation ID, licence file import, user licences.</summary>
Public Class LicensingTests

    ''' <summary>
    ''' Sets the installation ID through the SBO_INSTALLATION_ID environment variable and expects
    ''' txtid to stay empty until btnget is pressed, then to show INST-4711. The variable is
    ''' process-wide, so the Finally block clears it even when an assertion fails, which keeps it
    ''' out of later tests.
    ''' </summary>
    <Fact>
    Public Sub GetShowsTheInstallationId()
        Dim a As New AddOn()
        Environment.SetEnvironmentVariable("SBO_INSTALLATION_ID", "INST-4711")
        Try
            a.Session.Menu("VALRABEX_INSTALLID")
            Assert.Equal("", a.Value("VALRABEX_INSTALLID", "txtid"))
            a.Session.Press("VALRABEX_INSTALLID", "btnget")
            Assert.Equal("INST-4711", a.Value("VALRABEX_INSTALLID", "txtid"))
        Finally
            Environment.SetEnvironmentVariable("SBO_INSTALLATION_ID", Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Writes a licence file under the shipment-tests folder of the temp path and returns its full
    ''' path. File.WriteAllText creates no folders, so that folder must already exist. A file of the
    ''' same name is overwritten.
    ''' </summary>
    Private Shared Function LicenceFile(ByVal name As String, ByVal text As String) As String
        Dim path As String = IO.Path.Combine(IO.Path.GetTempPath(), "shipment-tests", name)
        File.WriteAllText(path, text)
        Return path
    End Function

    ''' <summary>
    ''' Builds a Shipment document in which only License, NL, NLL and NLCK vary. Every other element
    ''' holds the same fixed text, so each case changes exactly the fields it is about.
    ''' </summary>
    Private Shared Function Shipment(ByVal license As String, ByVal nl As String, ByVal nll As String, ByVal nlck As String) As String
        Return "<Shipment><License>" & license & "</License><LicenseLength>10</LicenseLength><Valid>1.2</Valid><NL>" & nl &
               "</NL><NLL>" & nll & "</NLL><NLCK>" & nlck & "</NLCK><FC>1.2</FC><FCL>20</FCL><LT>1.2</LT></Shipment>"
    End Function

    ''' <summary>A file chosen in the dialog that is not this installation's licence is refused and nothing is stored.</summary>
    <Fact>
    Public Sub ImportRefusesALicenceOfAnotherInstallation()
        Dim a As New AddOn()
        ' Unlike the bad-file cases below, this file has the full Shipment shape, and it draws the
        ' licence-validity error instead.
        Dim path As String = LicenceFile("other.xml", Shipment("1.2.3", "1.2.3", "0", ""))
        a.Session.Menu("VALRABEX_LICFILEMANAGE")
        ' The path is queued for the next file dialog, so pressing btnFile fills txtFile with it,
        ' as the following assertion checks.
        a.Session.FileDialog(path)
        a.Session.Press("VALRABEX_MANAGELICENSE", "btnFile")
        Assert.Equal(path, a.Value("VALRABEX_MANAGELICENSE", "txtFile"))
        a.Session.Press("VALRABEX_MANAGELICENSE", "btnProc")
        Assert.Contains("StatusBar (Error): The Shipment licence is not valid", a.Shown)
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APPTEXLIC"""))
    End Sub

    <Fact>
    Public Sub ImportRefusesEachBadFileWithItsMessage()
        Dim a As New AddOn()
        ' Each key is a path and each value is the one message expected for it. missing.xml is
        ' never written, so it hits the missing-file case. Then come plain text, XML of another
        ' shape, a Shipment with empty fields, and a Shipment given NLL 1 and NLCK 5.
        Dim cases As New Dictionary(Of String, String) From {
            {IO.Path.Combine(IO.Path.GetTempPath(), "shipment-tests", "missing.xml"), "The file does not exist"},
            {LicenceFile("text.xml", "not a licence"), "Error in the XML fileError 1"},
            {LicenceFile("shape.xml", "<Licence><Key>1</Key></Licence>"), "Error in the XML file Error 2"},
            {LicenceFile("blank.xml", Shipment("", "", "", "")), "Error in the XML file - Format Error 4"},
            {LicenceFile("changed.xml", Shipment("1.2.3", "1.2.3", "1", "5")), "The licence file has been modified"}}
        a.Session.Menu("VALRABEX_LICFILEMANAGE")
        For Each c As KeyValuePair(Of String, String) In cases
            ' Shown is cleared before each case, so the assertion can demand exactly one error. A
            ' case that also showed a second message fails.
            a.Shown.Clear()
            ' The path is set straight into txtFile, without the file dialog used in the test
            ' above.
            a.Session.Set("VALRABEX_MANAGELICENSE", "txtFile", c.Key)
            a.Session.Press("VALRABEX_MANAGELICENSE", "btnProc")
            Assert.Equal({"StatusBar (Error): " & c.Value}, a.Shown.ToArray())
        Next
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APPTEXLIC"""))
    End Sub

    ''' <summary>A file whose length field is not a number is refused: nothing is stored and no user licence is reset.</summary>
    <Fact>
    Public Sub ImportRefusesAFileWhoseLengthIsNoNumber()
        Dim a As New AddOn()
        ' A user row flagged 'A' is seeded so the test can show that a refused import leaves user
        ' licences as they were.
        a.Execute("INSERT INTO ""@VALRABEX_APPUSRLIC"" (""Code"", ""Name"", ""U_UsrCode"", ""U_Licensed"") VALUES ('1', '1', 'manager', 'A')")
        a.Session.Menu("VALRABEX_LICFILEMANAGE")
        a.Session.Set("VALRABEX_MANAGELICENSE", "txtFile", LicenceFile("nll.xml", Shipment("1.2.3", "1.2.3", "x", "")))
        a.Session.Press("VALRABEX_MANAGELICENSE", "btnProc")
        ' Only the absence of the success message is checked, not a particular error text.
        Assert.DoesNotContain("StatusBar (Success): Shipment - Process completed", a.Shown)
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APPTEXLIC"""))
        Assert.Equal("A", a.Scalar("SELECT ""U_Licensed"" FROM ""@VALRABEX_APPUSRLIC"""))
    End Sub

    ''' <summary>
    ''' Adds users u1 and u2, marks only u1 as licensed and opens the user licence screen. The
    ''' manager row that later saves list next to them is not inserted here.
    ''' </summary>
    Private Shared Function UsersWithOneLicensed() As AddOn
        Dim a As New AddOn()
        a.Execute("INSERT INTO ""OUSR"" (""USERID"", ""USER_CODE"", ""U_NAME"") VALUES (2, 'u1', 'One'), (3, 'u2', 'Two')")
        a.Execute("INSERT INTO ""@VALRABEX_APPUSRLIC"" (""Code"", ""Name"", ""U_UsrCode"", ""U_Licensed"") VALUES ('1', '1', 'u1', 'A')")
        a.Session.Menu("VALRABEX_MANAGEUSRLIC")
        Return a
    End Function

    ''' <summary>
    ''' Returns every user licence row as user=flag, joined with commas in user-code order, so one
    ''' string comparison checks the whole table.
    ''' </summary>
    Private Shared Function Licensed(ByVal a As AddOn) As String
        Return String.Join(",", a.Rows("SELECT ""U_UsrCode"" || '=' || ""U_Licensed"" FROM ""@VALRABEX_APPUSRLIC"" ORDER BY ""U_UsrCode""").Rows.Cast(Of System.Data.DataRow).Select(Function(r) CStr(r(0))))
    End Function

    ''' <summary>With no licence loaded there is no free seat: a tick is refused, an untick is saved.</summary>
    <Fact>
    Public Sub UserLicencesListUsersAndSaveTheTicks()
        Dim a As AddOn = UsersWithOneLicensed()
        Assert.Equal("No licence loaded", a.Value("VALRABEX_USERLICENSE", "txtType"))
        ' Row 2 of the grid is u1, whose stored 'A' shows as the tick Y. Row 3 is u2.
        Assert.Equal("u1", a.Value("VALRABEX_USERLICENSE", "grdUsers", "colusers", 2))
        Assert.Equal("Y", a.Value("VALRABEX_USERLICENSE", "grdUsers", "colusers1", 2))
        ' Ticking u2 is refused because no licence is loaded, and the cell goes back to N.
        a.Session.Cell("VALRABEX_USERLICENSE", "grdUsers", "colusers1", 3, "Y")
        Assert.Contains("StatusBar (Error): Shipment - No licences are available", a.Shown)
        Assert.Equal("N", a.Value("VALRABEX_USERLICENSE", "grdUsers", "colusers1", 3))
        a.Session.Cell("VALRABEX_USERLICENSE", "grdUsers", "colusers1", 2, "N")
        a.Session.Press("VALRABEX_USERLICENSE", "1")
        ' Saving writes a row for each listed user, manager included. u1's untick is kept and u2's
        ' refused tick is not.
        Assert.Equal("manager=N,u1=N,u2=N", Licensed(a))
    End Sub

    <Fact>
    Public Sub UserLicencesAreSavedInOneTransaction()
        Dim a As AddOn = UsersWithOneLicensed()
        ' The trigger aborts any insert of a u2 row, so the save fails part-way through.
        a.Execute("CREATE TRIGGER ""nou2"" BEFORE INSERT ON ""@VALRABEX_APPUSRLIC"" WHEN NEW.""U_UsrCode"" = 'u2' BEGIN SELECT RAISE(ABORT, 'refused'); END")
        a.Session.Cell("VALRABEX_USERLICENSE", "grdUsers", "colusers1", 2, "N")
        a.Session.Press("VALRABEX_USERLICENSE", "1")
        ' Only u1=A remains. u1's untick and every row written before the failure are rolled back
        ' together.
        Assert.Equal("u1=A", Licensed(a))
    End Sub
End Class
