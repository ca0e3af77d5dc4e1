Imports System.IO

''' <summary>
''' Printing a shipment: the plan's right-click PrintContainer finds the shipment's
''' report in the report setup and opens it in the viewer on VALRABEX_CRPRINT. The viewer stand-in
''' shows the report asked for, its parameters and its logon.
''' </summary>
Public Class ShipmentPrintingTests
    ''' <summary>
    ''' The same temp path is used by every test. Company recreates it and rewrites both report
    ''' files on each call, but a "chosen" subfolder left by an earlier run stays in place.
    ''' </summary>
    Private ReadOnly reports As String = Path.Combine(Path.GetTempPath(), "shipment-reports")

    ''' <summary>A company with shipment 5 and a report folder holding the shipment reports.</summary>
    Private Function Company() As AddOn
        ' The add-on starts licensed so the licensed shipment plan menu opens. StartupTests show
        ' that this menu is refused without a licence.
        Dim a As New AddOn(licensed:=True)
        Directory.CreateDirectory(reports)
        For Each r In {"Shipment_container.rpt", "MyShipment.rpt"}
            ' The files are written empty, because the assertions look only at the report path the
            ' viewer is given and never at report content.
            File.WriteAllText(Path.Combine(reports, r), "")
        Next
        ' The ? placeholder takes the reports path. The UPDATE adds no row, so the setup row with
        ' Code '1' must already exist.
        a.Execute("UPDATE ""@VALRABEX_APRTEX_SETUP"" SET ""U_PhCryRep"" = ? WHERE ""Code"" = '1'", reports)
        ' The shipment's DocEntry 5 is the value the first test expects to see as "Dockey = 5" in
        ' the viewer.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM"" (""DocEntry"", ""DocNum"", ""U_Shipment"", ""U_Status"") VALUES (5, 5, 'SH-005', 'P')")
        Return a
    End Function

    ''' <summary>
    ''' The steps run in this order: open the plan form, send menu 1291, right-click the plan form,
    ''' then pick PrintContainer from its context menu.
    ''' </summary>
    Private Shared Sub PrintShipment(ByVal a As AddOn)
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1291")
        a.Session.RightClick("VALRABEX_CNTM")
        a.Session.Menu("PrintContainer")
    End Sub

    <Fact>
    Public Sub PrintingAShipmentOpensItsReportWithItsParametersAndLogon()
        Dim a = Company()
        PrintShipment(a)
        ' WrapPrint holds the viewer's text for the report path, its parameters and its logon
        ' together, so each part is checked with Contains rather than with equality.
        Dim shown As String = a.Value("VALRABEX_CRPRINT", "WrapPrint")
        Assert.Contains("Report: " & reports & "\Shipment_container.rpt", shown)
        ' Dockey carries the shipment's DocEntry. The database name appears twice, once as a
        ' parameter and once in the logon line.
        Assert.Contains("Dockey = 5", shown)
        Assert.Contains("database = " & a.Db, shown)
        Assert.Contains("Logon: server CRHANA, database " & a.Db, shown)
    End Sub

    <Fact>
    Public Sub TheReportsFolderChosenInTheSetupIsWherePrintingLooks()
        Dim a = Company()
        ' The chosen folder sits inside the default folder and holds only Shipment_container.rpt,
        ' so the printed path shows whether the new setting was used.
        Dim chosen As String = Path.Combine(reports, "chosen")
        Directory.CreateDirectory(chosen)
        File.WriteAllText(Path.Combine(chosen, "Shipment_container.rpt"), "")
        a.Session.Menu("VALRABEX_ATSETUP")
        ' The folder answer is given before the button that asks for it is pressed.
        a.Session.FileDialog(chosen)
        a.Session.Press("VALRABEX_SETUP", "btncryrep")
        Assert.Equal(chosen, a.Value("VALRABEX_SETUP", "txtcryrep"))
        ' Button "1" saves the setup form. The SELECT then proves the folder reached the database
        ' before printing reads it.
        a.Session.Press("VALRABEX_SETUP", "1")
        Assert.Equal(chosen, a.Scalar("SELECT ""U_PhCryRep"" FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'"))
        PrintShipment(a)
        Assert.Contains("Report: " & chosen & "\Shipment_container.rpt", a.Value("VALRABEX_CRPRINT", "WrapPrint"))
    End Sub

    <Fact>
    Public Sub SeveralReportsAreChosenFromAndTheChooserReleasesTheClientWhenItCloses()
        Dim a = Company()
        ' This second active row for the same form and context menu gives two candidate reports,
        ' so printing opens the chooser instead of going straight to the viewer.
        a.Execute("INSERT INTO ""@VALRABEX_CRSETUP"" (""Code"", ""Name"", ""U_Report"", ""U_FormUID"", ""U_Active"", ""U_ApparelRep"", ""U_IDMnuCtxt"") " &
                  "VALUES ('900', 'My shipment print', 'MyShipment.rpt', 'VALRABEX_CNTM', 'Y', 'N', 'PrintContainer')")
        PrintShipment(a)
        ' The matrix value is its row count. Row 1 is the shipment report and row 2 is the row
        ' inserted above.
        Assert.Equal("2", a.Value("VALRABEX_CHOOSEREPORT", "matrix"))
        Assert.Equal("Shipment Report", a.Value("VALRABEX_CHOOSEREPORT", "matrix", "type", 1))
        Assert.Equal("User Report", a.Value("VALRABEX_CHOOSEREPORT", "matrix", "type", 2))

        a.Session.Select("VALRABEX_CHOOSEREPORT", "matrix", 2)
        a.Session.Press("VALRABEX_CHOOSEREPORT", "1")
        Assert.Contains("Report: " & reports & "\MyShipment.rpt", a.Value("VALRABEX_CRPRINT", "WrapPrint"))
        ' The chooser must close and leave no modal form recorded, or the client would stay
        ' blocked.
        Assert.Contains("Form closed: VALRABEX_CHOOSEREPORT", a.Shown)
        Assert.True(String.IsNullOrEmpty(GlobalObjects.GetModal()))
    End Sub

    <Fact>
    Public Sub ShipmentWithoutAnActiveReportIsNotPrinted()
        Dim a = Company()
        ' Deactivating every row for PrintContainer leaves nothing to print. The only result is a
        ' status bar error, and the viewer form never opens.
        a.Execute("UPDATE ""@VALRABEX_CRSETUP"" SET ""U_Active"" = 'N' WHERE ""U_IDMnuCtxt"" = 'PrintContainer'")
        PrintShipment(a)
        Assert.Contains("StatusBar (Error): Shipment - No active report is set up for this document", a.Shown)
        Assert.DoesNotContain(a.Shown, Function(s) s.StartsWith("Form opened: VALRABEX_CRPRINT"))
    End Sub
End Class
