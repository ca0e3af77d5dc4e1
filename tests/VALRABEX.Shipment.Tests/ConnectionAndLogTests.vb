''' <summary>The add-on's SQL connection screen and its log.</summary>
Public Class ConnectionAndLogTests

    ''' <summary>
    ''' Reads one column of the single setup row keyed '1' through Scalar, so it returns Nothing
    ''' when that row is missing and DBNull.Value when the column is empty; the column name is
    ''' pasted inside double quotes, so it must be a plain column name.
    ''' </summary>
    Private Shared Function Setup(ByVal a As AddOn, ByVal column As String) As Object
        Return a.Scalar("SELECT """ & column & """ FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'")
    End Function

    <Fact>
    Public Sub SqlSetupStoresTheUserAndTheEncryptedPasswordAndReconnects()
        ' A password saved from the SQL setup screen is stored in a different form from what was
        ' typed, yet GetSQLPassword gives back the typed text; Shown is cleared first so that the
        ' success message can only come from this save.
        Dim a As New AddOn()
        a.Session.Menu("VALRABEX_SQLSETUP")
        a.Session.Set("VALRABEX_SQLSETUP", "txtuser", "shipuser")
        a.Session.Set("VALRABEX_SQLSETUP", "txtnew", "s3cret!")
        a.Shown.Clear()
        a.Session.Press("VALRABEX_SQLSETUP", "1")
        Assert.Equal("shipuser", Setup(a, "U_SqlUser"))
        Assert.NotEqual("s3cret!", Setup(a, "U_SqlPass"))
        ' The value is compared as an Object, so the column must come back as a Long and not an
        ' Integer.
        Assert.Equal(7L, Setup(a, "U_SqlPassPar1"))
        Assert.Equal("s3cret!", New Global.VALRABEX.Shipment.clsSqlSetup().GetSQLPassword())
        Assert.Contains("StatusBar (Success): Shipment - Connected to the database server", a.Shown)
    End Sub

    <Fact>
    Public Sub SqlSetupTrustsClearsOnlyWhenConfirmedAndTestsOnlyInOkMode()
        Dim a As New AddOn()
        ' Seeds a stored password that the screen never sets, so a cancelled clear can be told
        ' apart from one that went through.
        a.Execute("UPDATE ""@VALRABEX_APRTEX_SETUP"" SET ""U_SqlPass"" = '1.2', ""U_SqlPassPar1"" = 2 WHERE ""Code"" = '1'")
        a.Session.Menu("VALRABEX_SQLSETUP")
        ' Ticking the trust box disables the new-password field, and because the form is no longer
        ' in OK mode the connect test that follows is refused with a warning.
        a.Session.Press("VALRABEX_SQLSETUP", "chk_trust")
        Assert.False(a.Session.Form("VALRABEX_SQLSETUP").Items.Item("txtnew").Enabled)
        a.Session.Press("VALRABEX_SQLSETUP", "btncon")
        Assert.Contains("StatusBar (Warning): Apparel and Footwear - The form must be in OK mode", a.Shown)
        a.Session.Press("VALRABEX_SQLSETUP", "1")
        Assert.Equal("Y", Setup(a, "U_TrustConn"))
        ' With no answer queued, this clear leaves the stored password as it was; after Answer(1)
        ' the second press empties the column.
        a.Session.Press("VALRABEX_SQLSETUP", "btnclear")
        Assert.Equal("1.2", Setup(a, "U_SqlPass"))
        a.Session.Answer(1)
        a.Session.Press("VALRABEX_SQLSETUP", "btnclear")
        Assert.Equal(DBNull.Value, Setup(a, "U_SqlPass"))
    End Sub

    ''' <summary>Started where the connection cannot be opened (no ODBC driver registry), the add-on opens the SQL setup.</summary>
    <Fact>
    Public Sub AStartWithoutConnectionOpensTheSqlSetup()
        ' The AddOn instance only prepares a company database; the add-on itself runs in a
        ' separate mono process whose ODBCSYSINI points at a directory with no driver setup, so it
        ' cannot open its connection.
        Dim a As New AddOn()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "shipment-tests", "no-odbc")
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "session.txt"), "show VALRABEX_SQLSETUP")
        Dim start As New Diagnostics.ProcessStartInfo("mono", """" & GetType(Global.VALRABEX.Shipment.clsSqlSetup).Assembly.Location & """") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        start.EnvironmentVariables("ODBCSYSINI") = dir
        start.EnvironmentVariables("SBO_COMPANY_DB") = a.Db
        start.EnvironmentVariables("SBO_SESSION") = IO.Path.Combine(dir, "session.txt")
        Using run As Diagnostics.Process = Diagnostics.Process.Start(start)
            ' Standard output is read to the end before WaitForExit, so a full pipe cannot block
            ' the child process.
            Dim output As String = run.StandardOutput.ReadToEnd()
            run.WaitForExit()
            Assert.Contains("MessageBox: Shipment - The database connection settings are not valid", output)
            Assert.Contains("Form VALRABEX_SQLSETUP (VALRABEX_SQLSETUP) ""SQL Server Password"" mode=OK", output)
        End Using
    End Sub

    ''' <summary>An error met in a job (a refused SQL-setup save) shows in the log window, and no connection follows it.</summary>
    <Fact>
    Public Sub AnErrorOfAJobShowsInTheLog()
        Dim a As New AddOn()
        ' This SQLite trigger aborts every update of the setup table, so the save fails with the
        ' message 'setup refused'.
        a.Execute("CREATE TRIGGER ""nosetup"" BEFORE UPDATE ON ""@VALRABEX_APRTEX_SETUP"" BEGIN SELECT RAISE(ABORT, 'setup refused'); END")
        a.Session.Menu("VALRABEX_SQLSETUP")
        a.Session.Set("VALRABEX_SQLSETUP", "txtuser", "shipuser")
        a.Shown.Clear()
        a.Session.Press("VALRABEX_SQLSETUP", "1")
        Assert.DoesNotContain("StatusBar (Success): Shipment - Connected to the database server", a.Shown)
        a.Session.Menu("VALRABEX_LOG")
        ' With no column given, Value returns the matrix's row count.
        Assert.Equal("1", a.Value("VALRABEX_LOG", "matlog"))
        Assert.Equal("Error", a.Value("VALRABEX_LOG", "matlog", "type", 1))
        Assert.Equal(Today.ToString("yyyyMMdd"), a.Value("VALRABEX_LOG", "matlog", "date", 1))
        Assert.Contains("setup refused", a.Value("VALRABEX_LOG", "matlog", "desc", 1))
        Assert.Equal("Shipment - SetSQLPassword", a.Value("VALRABEX_LOG", "matlog", "module", 1))
        Assert.Equal("manager", a.Value("VALRABEX_LOG", "matlog", "user", 1))
    End Sub

    ''' <summary>
    ''' Seeds three log rows whose stored type codes differ from the labels the window shows, then
    ''' opens the log so that each caller starts with the matrix filled.
    ''' </summary>
    Private Shared Function LogWithRows() As AddOn
        Dim a As New AddOn()
        a.Execute("INSERT INTO ""@VALRABEX_LOG"" (""Code"", ""Name"", ""DocEntry"", ""U_Type"", ""U_Date"", ""U_Description"", ""U_Module"", ""U_Stack"", ""U_User"") VALUES " &
                  "('1', '1', 1, 'error', '2026-03-01', 'Delivery not added', 'Containers', 'at Add', 'manager'), " &
                  "('2', '2', 2, 'ok', '2026-03-02', 'Plan saved', 'Plans', '', 'manager'), " &
                  "('3', '3', 3, 'inf', '2026-03-03', 'Started', 'Start', '', 'u1')")
        a.Session.Menu("VALRABEX_LOG")
        Return a
    End Function

    <Fact>
    Public Sub LogListsItsRowsWithIconsAndClearsAfterConfirmation()
        Dim a As AddOn = LogWithRows()
        Assert.Equal("3", a.Value("VALRABEX_LOG", "matlog"))
        ' The stored code 'error' is shown as Error with fail.bmp, 'ok' gets ok.bmp, and 'inf' is
        ' shown as Information.
        Assert.EndsWith("\fail.bmp", a.Value("VALRABEX_LOG", "matlog", "icon", 1))
        Assert.Equal("Error", a.Value("VALRABEX_LOG", "matlog", "type", 1))
        Assert.Equal("Delivery not added", a.Value("VALRABEX_LOG", "matlog", "desc", 1))
        Assert.EndsWith("\ok.bmp", a.Value("VALRABEX_LOG", "matlog", "icon", 2))
        Assert.Equal("Information", a.Value("VALRABEX_LOG", "matlog", "type", 3))
        a.Session.Press("VALRABEX_LOG", "btn_clear")
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_LOG"""))
        Assert.Equal("0", a.Value("VALRABEX_LOG", "matlog"))
    End Sub

    <Fact>
    Public Sub LogKeepsItsRowsWhenClearIsRefusedAndRefreshShowsNewOnes()
        Dim a As AddOn = LogWithRows()
        ' The fourth row is added after the window has loaded, so it only appears after a refresh;
        ' its unknown type is shown as stored, with no icon.
        a.Execute("INSERT INTO ""@VALRABEX_LOG"" (""Code"", ""Name"", ""DocEntry"", ""U_Type"", ""U_Date"") VALUES ('4', '4', 4, 'other', '2026-03-04')")
        ' Answer(2) declines the confirmation, so the clear deletes nothing.
        a.Session.Answer(2)
        a.Session.Press("VALRABEX_LOG", "btn_clear")
        Assert.Equal(4L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_LOG"""))
        Assert.Equal("3", a.Value("VALRABEX_LOG", "matlog"))
        a.Session.Press("VALRABEX_LOG", "btn_refrsh")
        Assert.Equal("other", a.Value("VALRABEX_LOG", "matlog", "type", 4))
        Assert.Equal("", a.Value("VALRABEX_LOG", "matlog", "icon", 4))
    End Sub
End Class
