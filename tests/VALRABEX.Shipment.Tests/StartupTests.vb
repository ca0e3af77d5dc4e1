Public Class StartupTests
    <Fact>
    Public Sub StartOnAFreshDatabaseSetsItUpAndReportsStartOk()
        Dim a As New AddOn(fresh:=True)
        Assert.Contains("StatusBar (Success): Shipment - Add-on started", a.Shown)
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""OUTB"" WHERE ""TableName"" = 'VALRABEX_CNTM'"))
    End Sub
End Class
