''' <summary>
''' The setup and maintenance jobs: general setup, report setup, reports path, ODBC DSN manager and
''' database maintenance with its change-field-type screen.
''' </summary>
Public Class SetupTests
    <Fact>
    Public Sub GeneralSetupLoadsEditsAndSavesTheSetupRecord()
        Dim a As New AddOn(licensed:=True)
        a.Execute("UPDATE ""@VALRABEX_APRTEX_SETUP"" SET ""U_FixComNo"" = '0712345' WHERE ""Code"" = '1'")
        a.Execute("INSERT INTO ""OPLN"" VALUES (1, 'Base Price'), (2, 'Wholesale')")
        a.Session.Menu("VALRABEX_ATSETUP")
        Assert.Equal("0712345", a.Value("VALRABEX_SETUP", "txtupc"))
        Assert.Equal(a.Scalar("SELECT ""U_Doc"" FROM ""@VALRABEX_APRTEX_SETUP2"" WHERE ""Code"" = '1' AND ""LineId"" = 2"), a.Value("VALRABEX_SETUP", "matdocset", "doc", 2))
        ' Three edits go into one save: the UPC code, the default price list picked from the
        ' seeded lists, and the blkdupit tick on matrix row 2.
        a.Session.Set("VALRABEX_SETUP", "txtupc", "123456")
        a.Session.Set("VALRABEX_SETUP", "cmbdefpl", "2")
        a.Session.Cell("VALRABEX_SETUP", "matdocset", "blkdupit", 2, "Y")
        a.Session.Press("VALRABEX_SETUP", "1")
        Dim row As System.Data.DataRow = a.Rows("SELECT ""U_FixComNo"", ""U_BOMDefPl"" FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'").Rows(0)
        Assert.Equal("123456", row(0))
        ' U_BOMDefPl comes back as the number 2, not the text the combo was given.
        Assert.Equal(2L, row(1))
        Assert.Equal("Y", a.Scalar("SELECT ""U_BckDupIt"" FROM ""@VALRABEX_APRTEX_SETUP2"" WHERE ""Code"" = '1' AND ""LineId"" = 2"))
    End Sub

    <Fact>
    Public Sub GeneralSetupRefusesAShortUpcCodeAndBeasWithoutBeas()
        Dim a As New AddOn(licensed:=True)
        ' The stored code is read before the edit, so the test can show that a refused save leaves
        ' it unchanged.
        Dim before As Object = a.Scalar("SELECT ""U_FixComNo"" FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'")
        a.Session.Menu("VALRABEX_ATSETUP")
        ' Five characters, one short of the six the warning asks for.
        a.Session.Set("VALRABEX_SETUP", "txtupc", "12345")
        a.Session.Press("VALRABEX_SETUP", "1")
        Assert.Contains("StatusBar (Warning): Apparel and Footwear - The UPC company code needs at least 6 characters", a.Shown)
        Assert.Equal(before, a.Scalar("SELECT ""U_FixComNo"" FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'"))
        ' Pressing the chkbeasint checkbox in this setup leaves it at N.
        a.Session.Press("VALRABEX_SETUP", "chkbeasint")
        Assert.Equal("N", a.Value("VALRABEX_SETUP", "chkbeasint"))
    End Sub

    <Fact>
    Public Sub ReportSetupCopiesAReportWithItsParameters()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_CRSETUP")
        ' Menu 1281, txtdoce 3 and button 1 load report 3, and btncopy then copies it, as the
        ' comparisons with Code 3 below show.
        a.Session.Menu("1281")
        a.Session.Set("VALRABEX_CRSETUP", "txtdoce", "3")
        a.Session.Press("VALRABEX_CRSETUP", "1")
        a.Session.Press("VALRABEX_CRSETUP", "btncopy")
        a.Session.Set("VALRABEX_CRSETUP", "txtrepname", "Inventory Status by Warehouse")
        ' The name and parameter 1 are edited before the save, so the copy's parameter rows are
        ' shown to be its own and not report 3's.
        a.Session.Cell("VALRABEX_CRSETUP", "matrix", "pardesc", 1, "Style")
        a.Session.Press("VALRABEX_CRSETUP", "1")
        Dim copy As System.Data.DataRow = a.Rows("SELECT ""Code"", ""U_Report"", ""U_MenuUID"", ""U_ApparelRep"" FROM ""@VALRABEX_CRSETUP"" WHERE ""Name"" = 'Inventory Status by Warehouse'").Rows(0)
        ' The copy takes the highest numeric Code. The cast is needed because Codes are text, and
        ' a text MAX would rank '9' above '10'.
        Assert.Equal(a.Scalar("SELECT MAX(CAST(""Code"" AS INTEGER)) FROM ""@VALRABEX_CRSETUP""").ToString(), copy(0))
        Assert.Equal(a.Scalar("SELECT ""U_Report"" FROM ""@VALRABEX_CRSETUP"" WHERE ""Code"" = '3'"), copy(1))
        Assert.Equal(a.Scalar("SELECT ""U_MenuUID"" FROM ""@VALRABEX_CRSETUP"" WHERE ""Code"" = '3'"), copy(2))
        Assert.Equal("N", copy(3))
        Dim source As String = String.Join(",", a.Rows("SELECT ""U_ParName"" FROM ""@VALRABEX_CRSETUPPAR"" WHERE ""Code"" = '3' ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow).Select(Function(r) r(0)))
        Dim copied As String = String.Join(",", a.Rows("SELECT ""U_ParName"" FROM ""@VALRABEX_CRSETUPPAR"" WHERE ""Code"" = ? ORDER BY ""LineId""", copy(0)).Rows.Cast(Of System.Data.DataRow).Select(Function(r) r(0)))
        ' The parameter names match in LineId order, so the copy keeps both the set of names and
        ' their order.
        Assert.Equal(source, copied)
        Assert.Equal("Style", a.Scalar("SELECT ""U_ParDesc"" FROM ""@VALRABEX_CRSETUPPAR"" WHERE ""Code"" = ? AND ""LineId"" = 1", copy(0)))
    End Sub

    <Fact>
    Public Sub ReportSetupKeepsTheAddOnsOwnReportsFromBeingRemoved()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_CRSETUP")
        Assert.Equal("1", a.Value("VALRABEX_CRSETUP", "txtdoce"))
        ' Report 1 loads first and carries Y in txtarep.
        Assert.Equal("Y", a.Value("VALRABEX_CRSETUP", "txtarep"))
        a.Session.RightClick("VALRABEX_CRSETUP")
        a.Session.Menu("1283")
        ' Menu 1283 is reported as disabled for this record, and the row is still stored
        ' afterwards.
        Assert.Contains("Menu disabled: 1283", a.Shown)
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CRSETUP"" WHERE ""Code"" = '1'"))
    End Sub

    <Fact>
    Public Sub ReportsPathAsksBeforeLinkingTheReports()
        Dim a As New AddOn()
        a.Session.Menu("VALRABEX_CRPTH")
        Assert.Equal("selected", a.Value("VALRABEX_REPPATHSETUP", "optENG"))
        a.Session.Set("VALRABEX_REPPATHSETUP", "txtPath", "/reports")
        ' Answer(2) sets the reply to the next message box. The shown line records it as Cancel,
        ' and no linking step follows.
        a.Session.Answer(2)
        a.Session.Press("VALRABEX_REPPATHSETUP", "1")
        Assert.Contains("MessageBox: The report paths will be updated. Continue? [OK | Cancel] -> Cancel", a.Shown)
        Assert.DoesNotContain(a.Shown, Function(s) s.Contains("Linking the reports"))
        ' The second press has no answer queued. It reaches the linking step, which this test
        ' expects to end in an error status.
        a.Session.Set("VALRABEX_REPPATHSETUP", "txtPath", "/reports/es")
        a.Session.Press("VALRABEX_REPPATHSETUP", "1")
        Assert.Contains("StatusBar (Error): Apparel and Footwear - Linking the reports", a.Shown)
    End Sub

    <Fact>
    Public Sub OdbcManagerListsTheDriversAndAsksForEveryEntry()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_ODBCMANAGER")
        ' The DSN name defaults to CRHANA, and the driver combo offers six entries.
        Assert.Equal("CRHANA", a.Value("VALRABEX_ODBCMANAGER", "txtDsn"))
        Dim drivers As SAPbouiCOM.ComboBox = a.Session.Form("VALRABEX_ODBCMANAGER").Items.Item("cboDriver").Specific
        Assert.Equal(6, drivers.ValidValues.Count)
        ' The checks run in a fixed order. With every field empty the server name is reported
        ' first. Once server and description are filled, the missing driver is reported.
        a.Session.Press("VALRABEX_ODBCMANAGER", "btnCreate")
        Assert.Contains("StatusBar (Error): Shipment - Enter a value for Server Name", a.Shown)
        a.Session.Set("VALRABEX_ODBCMANAGER", "txtServer", "localhost")
        a.Session.Set("VALRABEX_ODBCMANAGER", "txtDesc", "Reports")
        a.Session.Press("VALRABEX_ODBCMANAGER", "btnCreate")
        Assert.Contains("StatusBar (Error): Shipment - Select a value for Driver", a.Shown)
    End Sub

    <Fact>
    Public Sub DbMaintenanceShowsTheVersionsAndBringsTheTablesUpToDate()
        Dim a As New AddOn(licensed:=True)
        ' Removes the port table, its OUTB entry and its CUFD fields, so that maintenance has
        ' something to rebuild.
        a.Execute("DROP TABLE ""@VALRABEX_CNTM_PORT""")
        a.Execute("DELETE FROM ""OUTB"" WHERE ""TableName"" = 'VALRABEX_CNTM_PORT'")
        a.Execute("DELETE FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CNTM_PORT'")
        a.Session.Menu("VALRABEX_MAINT_DB")
        Assert.Equal("1.0", a.Value("VALRABEX_MAINT_DB", "txtAppVer"))
        Assert.Equal("1.0", a.Value("VALRABEX_MAINT_DB", "txtDBVer"))
        a.Session.Press("VALRABEX_MAINT_DB", "btnMaint")
        ' Maintenance registers the Description field of the port table again.
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CNTM_PORT' AND ""AliasID"" = 'Description'"))
        Dim fields As Long = a.Scalar("SELECT COUNT(*) FROM ""CUFD"" WHERE ""TableID"" = 'OITM'")
        ' SETUP3 gets one row per OITM field in CUFD.
        Assert.Equal(fields, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APRTEX_SETUP3"" WHERE ""Code"" = '1'"))
        a.Session.Press("VALRABEX_MAINT_DB", "btnMaint")
        ' A second run leaves the count unchanged, so repeated maintenance adds no duplicate rows.
        Assert.Equal(fields, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APRTEX_SETUP3"" WHERE ""Code"" = '1'"))
    End Sub

    <Fact>
    Public Sub DbMaintenanceMendsObjectNamesOnlyWhenConfirmed()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_MAINT_DB")
        ' With Answer(2) queued, the first press leaves the object name as it is. The second
        ' press, with nothing queued, gives VALRABEX_CPKG the name without spaces.
        a.Session.Answer(2)
        a.Session.Press("VALRABEX_MAINT_DB", "btnUpUdo")
        Assert.Equal("Valrabex Container Master", a.Scalar("SELECT ""Name"" FROM ""OUDO"" WHERE ""Code"" = 'VALRABEX_CPKG'"))
        a.Session.Press("VALRABEX_MAINT_DB", "btnUpUdo")
        Assert.Equal("ValrabexContainerMaster", a.Scalar("SELECT ""Name"" FROM ""OUDO"" WHERE ""Code"" = 'VALRABEX_CPKG'"))
    End Sub

    <Fact>
    Public Sub ChangeFieldTypeRebuildsTheFieldAndKeepsItsValues()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_MAINT_DB")
        a.Session.Press("VALRABEX_MAINT_DB", "btnUdf")
        a.Session.Press("VALRABEX_CHANGETYPE", "btnSave")
        ' A save with no table chosen is refused before anything else is checked.
        Assert.Contains("StatusBar (Error): Apparel and Footwear - Select a value for Table", a.Shown)
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbTable", "@VALRABEX_CRSETUP")
        ' Choosing @VALRABEX_CRSETUP fills txtUdo with the same name without the leading @.
        Assert.Equal("VALRABEX_CRSETUP", a.Value("VALRABEX_CHANGETYPE", "txtUdo"))
        ' The field combo takes CUFD's FieldID rather than the alias, so the ID is looked up
        ' first.
        Dim field As String = a.Scalar("SELECT ""FieldID"" FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CRSETUP' AND ""AliasID"" = 'ApparelRep'").ToString()
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbUdf", field)
        Assert.Equal("Regular", a.Value("VALRABEX_CHANGETYPE", "txtSubTyp"))
        ' Type A with subtype T ends up in CUFD as TypeID M, and row 1's value Y survives the
        ' rebuild.
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbType", "A")
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbSubTyp", "T")
        a.Session.Press("VALRABEX_CHANGETYPE", "btnSave")
        Assert.Equal("M", a.Scalar("SELECT ""TypeID"" FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CRSETUP' AND ""AliasID"" = 'ApparelRep'"))
        Assert.Equal("Y", a.Scalar("SELECT ""U_ApparelRep"" FROM ""@VALRABEX_CRSETUP"" WHERE ""Code"" = '1'"))
    End Sub

    ''' <summary>Only the add-on's tables registered as objects are offered; a change on the plan's lines keeps every value.</summary>
    <Fact>
    Public Sub ChangeFieldTypeOffersOnlyObjectTablesAndKeepsTheLinesValues()
        Dim a As New AddOn(licensed:=True)
        ' A plan with two text values on its lines is seeded so the type change has data to keep.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM"" (""DocEntry"", ""DocNum"") VALUES (1, 1)")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_LINE"" (""DocEntry"", ""LineId"", ""U_UserTxt1"") VALUES (1, 1, 'red'), (1, 2, 'blue')")
        a.Session.Menu("VALRABEX_MAINT_DB")
        a.Session.Press("VALRABEX_MAINT_DB", "btnUdf")
        Dim tables As SAPbouiCOM.ComboBox = a.Session.Form("VALRABEX_CHANGETYPE").Items.Item("cmbTable").Specific
        Dim offered As String() = tables.ValidValues.Cast(Of SAPbouiCOM.ValidValue).Select(Function(v) v.Value).ToArray()
        Assert.Contains("@VALRABEX_CPKG", offered)
        ' The CPKG table is offered, while the port and log tables are not.
        Assert.DoesNotContain("@VALRABEX_CNTM_PORT", offered)
        Assert.DoesNotContain("@VALRABEX_LOG", offered)
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbTable", "@VALRABEX_CNTM_LINE")
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbUdf", a.Scalar("SELECT ""FieldID"" FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CNTM_LINE' AND ""AliasID"" = 'UserTxt1'").ToString())
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbType", "A")
        a.Session.Set("VALRABEX_CHANGETYPE", "cmbSubTyp", "T")
        a.Session.Press("VALRABEX_CHANGETYPE", "btnSave")
        Assert.Equal("M", a.Scalar("SELECT ""TypeID"" FROM ""CUFD"" WHERE ""TableID"" = '@VALRABEX_CNTM_LINE' AND ""AliasID"" = 'UserTxt1'"))
        ' An ordered subquery makes GROUP_CONCAT list the values in LineId order, red then blue.
        Assert.Equal("red,blue", a.Scalar("SELECT GROUP_CONCAT(""U_UserTxt1"") FROM (SELECT ""U_UserTxt1"" FROM ""@VALRABEX_CNTM_LINE"" ORDER BY ""LineId"")"))
    End Sub

    <Fact>
    Public Sub OdbcManagerCreatesTheDsnThroughTheInstaller()
        ' ODBCSYSINI names the folder that holds odbc.ini. Its text is kept here and written back
        ' in Finally, so the DSN created below is removed even if an assertion fails.
        Dim ini As String = IO.Path.Combine(Environment.GetEnvironmentVariable("ODBCSYSINI"), "odbc.ini")
        Dim before As String = IO.File.ReadAllText(ini)
        Try
            Dim a As New AddOn(licensed:=True)
            a.Session.Menu("VALRABEX_ODBCMANAGER")
            a.Session.Set("VALRABEX_ODBCMANAGER", "txtServer", "localhost")
            a.Session.Set("VALRABEX_ODBCMANAGER", "txtDesc", "Reports")
            a.Session.Set("VALRABEX_ODBCMANAGER", "cboDriver", "B1CRHPROXY")
            a.Session.Press("VALRABEX_ODBCMANAGER", "btnCreate")
            Assert.Contains("StatusBar (Success): Shipment - ODBC Was Created Successfully", a.Shown)
            ' Expects a CRHANA section with LF line breaks, the chosen driver, the server and
            ' description, and SCHEMA set to a.Db.
            Assert.Contains("[CRHANA]" & vbLf & "Driver=B1CRHPROXY" & vbLf & "SYSTEM=localhost" & vbLf & "DESCRIPTION=Reports" & vbLf & "SCHEMA=" & a.Db, IO.File.ReadAllText(ini))
        Finally
            IO.File.WriteAllText(ini, before)
        End Try
    End Sub
End Class
