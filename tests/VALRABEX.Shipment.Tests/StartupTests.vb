''' <summary>
''' Starts the add-on in different database states and checks the status bar lines it shows and the
''' tables it writes. With fresh:=True the add-on begins on an empty database, so startup creates
''' user tables, fields, objects, permissions and seed rows. The default constructor starts where
''' the version is already stored, and that setup is skipped. Errors narrows the recorded Shown
''' lines to error messages so tests can count them. The last two tests drive menus and the language
''' switch through Session and check that licence refusals and menu texts follow the language.
''' </summary>
Public Class StartupTests
    Private Shared Function Errors(ByVal a As AddOn) As List(Of String)
        Return a.Shown.Where(Function(s) s.StartsWith("StatusBar (Error)")).ToList()
    End Function

    <Fact>
    Public Sub StartOnAFreshDatabaseSetsItUpAndReportsStartOk()
        Dim a As New AddOn(fresh:=True)
        Assert.Contains("StatusBar (Success): Shipment - Add-on started", a.Shown)
        ' The version is read before the setup table exists; nothing else fails.
        Assert.StartsWith("StatusBar (Error): Shipment - GetVersion.", Assert.Single(Errors(a)))
        ' Counts of exactly 1 prove each table and field is registered once, not repeated.
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""OUTB"" WHERE ""TableName"" = 'VALRABEX_CNTM'"))
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""CUFD"" WHERE ""TableID"" = 'ORDR' AND ""AliasID"" = 'VALRABEX_CNTNO'"))
        Assert.Equal("3", a.Scalar("SELECT ""TYPE"" FROM ""OUDO"" WHERE ""Code"" = 'VALRABEX_CNTM'"))
        Assert.Equal("1.0", a.Scalar("SELECT ""U_VersionApp"" FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'"))
        ' Exact counts pin the seed data: adding or removing a seeded status or SETUP2 row means
        ' changing 7 or 16 here.
        Assert.Equal(7L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_STATUS"""))
        Assert.Equal("VALRABEX_CNTM", a.Scalar("SELECT ""U_FormUID"" FROM ""@VALRABEX_CRSETUP"" WHERE ""U_Report"" = 'Shipment_container.rpt'"))
        Assert.Equal(16L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APRTEX_SETUP2"""))
        ' The sales quantity per package is in the mandatory field list, and no report repeats a parameter name.
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_APRTEX_SETUP1"" WHERE ""U_DBField"" = 'SalPackUn'"))
        ' The inner query yields one row per (Code, U_ParName) pair that occurs more than once, so
        ' zero means no duplicates.
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM (SELECT 1 FROM ""@VALRABEX_CRSETUPPAR"" GROUP BY ""Code"", ""U_ParName"" HAVING COUNT(*) > 1)"))
        ' The reporting-service tables the reports path writes, with the fields it writes.
        Dim fields As String = "SELECT group_concat(""AliasID"") FROM (SELECT ""AliasID"" FROM ""CUFD"" WHERE ""TableID"" = ? ORDER BY ""FieldID"")"
        Assert.Equal("Report,FormUID,Service,Active,Type,CrstPath", a.Scalar(fields, "@VALRABEX_REPSERV"))
        Assert.Equal("ParName,ParDesc,Fixed,FromDS,FromDF", a.Scalar(fields, "@VALRABEX_REPSERVPAR"))
        ' Every screen of the authorization tree has one entry of its own; group entries hold none.
        Assert.Equal("AppTexCRS", a.Scalar("SELECT group_concat(""PermId"") FROM ""UPT1"" WHERE ""FormId"" = 'VALRABEX_CRSETUP'"))
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""UPT1"" WHERE ""FormId"" = 'VALRABEX_FACTOR_SETUP'"))
    End Sub

    <Fact>
    Public Sub SecondStartFindsTheVersionAndSkipsTheSetup()
        Dim a As New AddOn()
        Assert.Contains("StatusBar (Success): Shipment - Add-on started", a.Shown)
        ' The absence of the "Checking user tables" message shows that the stored version made
        ' startup skip setup.
        Assert.DoesNotContain(a.Shown, Function(s) s.Contains("Checking user tables"))
        Assert.Empty(Errors(a))
    End Sub

    <Fact>
    Public Sub LicensedMenuIsRefusedWithTheLicenceMissing()
        Dim a As New AddOn()
        a.Session.Menu("VALRABEX_CNTM")
        Assert.Contains("StatusBar (Error): Shipment - The Shipment licence is missing", a.Shown)
        Assert.DoesNotContain(a.Shown, Function(s) s.StartsWith("Form opened"))
    End Sub

    <Fact>
    Public Sub LanguageChangeReloadsTheTextsAndTheMenu()
        Dim a As New AddOn()
        a.Session.Language("Spanish")
        ' The menu text is read straight from the application after the switch. The licence
        ' refusal below must also come out in Spanish.
        Assert.Equal("Plan de embarque", SAPbouiCOM.Framework.Application.SBO_Application.Menus.Item("VALRABEX_CNTM").String)
        a.Session.Menu("VALRABEX_CNTM")
        Assert.Contains("StatusBar (Error): Shipment - Falta la licencia de Shipment", a.Shown)
    End Sub
End Class
