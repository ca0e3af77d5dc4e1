''' <summary>
''' The shipment master data: the setup record, the container types, the user tables'
''' own windows and the hooks on the client's sales and purchase order forms.
''' </summary>
Public Class ShipmentMasterDataTests

    <Fact>
    Public Sub ShipmentSetupLoadsEditsAndSavesItsOneRecord()
        Dim a As New AddOn(licensed:=True)
        ' The seeded record leaves split PO and landed cost unselected, and a save still stores it.
        a.Session.Menu("VALRABEX_CNTMS")
        a.Session.Set("VALRABEX_CNTMS", "4", "P")
        a.Session.Press("VALRABEX_CNTMS", "1")
        Assert.Equal("P", a.Scalar("SELECT ""U_RateFrom"" FROM ""@VALRABEX_CNTM_SETUP"""))
        ' The form is closed so the next menu call reloads the record after the direct UPDATE.
        a.Session.Close("VALRABEX_CNTMS")

        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_RateFrom"" = 'D', ""U_Invoice"" = 'Y', ""U_DlvDate"" = 'N' WHERE ""Code"" = '1'")
        a.Session.Menu("VALRABEX_CNTMS")
        ' Items 4, 6 and 8 load the D, Y and N just written to U_RateFrom, U_Invoice and
        ' U_DlvDate.
        Assert.Equal({"D", "Y", "N"}, {a.Value("VALRABEX_CNTMS", "4"), a.Value("VALRABEX_CNTMS", "6"), a.Value("VALRABEX_CNTMS", "8")})

        a.Session.Set("VALRABEX_CNTMS", "4", "P")
        a.Session.Set("VALRABEX_CNTMS", "6", "N")
        a.Session.Set("VALRABEX_CNTMS", "8", "Y")
        a.Session.Set("VALRABEX_CNTMS", "11", "Y")
        a.Session.Set("VALRABEX_CNTMS", "13", "N")
        a.Session.Press("VALRABEX_CNTMS", "1")

        Dim r = a.Rows("SELECT ""U_RateFrom"", ""U_Invoice"", ""U_DlvDate"", ""U_SplitPO"" FROM ""@VALRABEX_CNTM_SETUP""").Rows
        ' A single row after the second save shows that it updated the record rather than adding
        ' one.
        Assert.Equal(1, r.Count)
        Assert.Equal({"P", "N", "Y", "Y"}, r(0).ItemArray.Select(Function(v) v.ToString()).ToArray())
    End Sub

    <Fact>
    Public Sub ContainerTypesAreAddedWithTheirVolumeAndEdited()
        Dim a As New AddOn(licensed:=True)
        ' Item group 100 is added so the PGroup cell has a group to refer to.
        a.Execute("INSERT INTO ""OITB"" (""ItmsGrpCod"", ""ItmsGrpNam"") VALUES (100, 'Shirts')")
        a.Session.Menu("VALRABEX_CPKG")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Code", 1, "C20")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Name", 1, "20 ft")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Length", 1, "6")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Width", 1, "2.5")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Height", 1, "3")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "PGroup", 1, "100")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Quantity", 1, "500")
        a.Session.Press("VALRABEX_CPKG", "1")
        ' Renaming and saving again edits the same row, as the one-row count below confirms.
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Name", 1, "Twenty ft")
        a.Session.Press("VALRABEX_CPKG", "1")
        ' An edit of the second quantity alone is saved too.
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Quantity2", 1, "200")
        a.Session.Press("VALRABEX_CPKG", "1")

        Dim r = a.Rows("SELECT ""Name"", ""U_Volume"", ""U_PGroup"", ""U_Quantity"", ""U_Width"", ""U_Quantity2"" FROM ""@VALRABEX_CPKG""").Rows
        Assert.Equal(1, r.Count)
        Assert.Equal("Twenty ft", r(0)(0))
        ' Decimal dimensions are kept: 6 x 2.5 x 3.
        Assert.Equal({45.0, 2.5}, {Convert.ToDouble(r(0)(1)), Convert.ToDouble(r(0)(4))})
        ' U_PGroup is stored as the text '100'.
        Assert.Equal("100", r(0)(2))
        Assert.Equal(500.0, Convert.ToDouble(r(0)(3)))
        Assert.Equal(200.0, Convert.ToDouble(r(0)(5)))
    End Sub

    <Fact>
    Public Sub ContainerTypeWithoutNameOrWithAQuoteIsNotSaved()
        Dim a As New AddOn(licensed:=True)
        a.Session.Menu("VALRABEX_CPKG")
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Code", 1, "C20")
        ' With only a code filled, the save is refused for the blank name.
        a.Session.Press("VALRABEX_CPKG", "1")
        Assert.Contains("StatusBar (Error): Shipment - Cannot save: Name is blank", a.Shown)

        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Name", 1, "20 ft")
        ' The name is now filled, so the quote in the code is the only reason left for the second
        ' refusal.
        a.Session.Cell("VALRABEX_CPKG", "mtx1", "Code", 1, "C'20")
        a.Session.Press("VALRABEX_CPKG", "1")
        Assert.Contains("StatusBar (Error): Shipment - Invalid data: a code cannot contain a single quote (')", a.Shown)
        ' Neither attempt stores a row.
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CPKG"""))
    End Sub

    <Fact>
    Public Sub ContainerTypeLineIsDeletedOnlyWhenNoContainerUsesIt()
        Dim a As New AddOn(licensed:=True)
        ' C40 is referenced by a container row, and C20 is referenced by none.
        a.Execute("INSERT INTO ""@VALRABEX_CPKG"" (""Code"", ""Name"") VALUES ('C20', '20 ft'), ('C40', '40 ft')")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_CntnerTyp"") VALUES (1, 1, 1, 'C40')")
        a.Session.Menu("VALRABEX_CPKG")

        ' Matrix row 2 is C40, so its delete is refused.
        a.Session.RightClick("VALRABEX_CPKG", "mtx1", 2, "Code")
        a.Session.Menu("1293")
        Assert.Contains("StatusBar (Error): Shipment - Code used in Container", a.Shown)

        ' Row 1 is C20. It is selected and deleted, which leaves C40 both in the table and as
        ' matrix row 1.
        a.Session.Select("VALRABEX_CPKG", "mtx1", 1)
        a.Session.RightClick("VALRABEX_CPKG", "mtx1", 1, "Code")
        a.Session.Menu("1293")
        Assert.Equal("C40", a.Scalar("SELECT GROUP_CONCAT(""Code"") FROM ""@VALRABEX_CPKG"""))
        Assert.Equal("C40", a.Value("VALRABEX_CPKG", "mtx1", "Code", 1))
    End Sub

    <Fact>
    Public Sub PortsOfEntryAndNonProductiveTimesMenusOpenTheirTablesWindow()
        Dim a As New AddOn(licensed:=True)
        For Each table In {"VALRABEX_CNTM_PORT", "VALRABEX_NONPTIME"}
            a.Session.Menu(table)
            ' Each menu ID opens a form named UDT_ followed by the same table name.
            Assert.Contains("Form opened: UDT_" & table & " (" & table & ")", a.Shown)
        Next
    End Sub

    <Fact>
    Public Sub OrderFormsGetTheirColumnsRenamedAndLockedAndThePurchaseOrderItsCopyToShipping()
        Dim a As New AddOn()
        a.Execute("INSERT INTO ""OPOR"" (""DocEntry"", ""DocNum"", ""CardCode"") VALUES (7, 7, 'V100')")
        a.Execute("INSERT INTO ""POR1"" (""DocEntry"", ""LineNum"", ""ItemCode"", ""Quantity"") VALUES (7, 0, 'SH-01', 40)")
        For Each menu In {"2050", "2305", "2306"}
            a.Session.Menu(menu)
            ' Menus 2050, 2305 and 2306 are matched to forms 139, 142 and 143, and each form is
            ' checked on its matrix item 38.
            Dim m As SAPbouiCOM.Matrix = a.Session.Form(If(menu = "2050", "139", If(menu = "2305", "142", "143"))).Items.Item("38").Specific
            Assert.Equal("Reserved Qty", m.Columns.Item("U_ReservedQty").TitleObject.Caption)
            Assert.False(m.Columns.Item("U_ReservedQty").Editable)
            Assert.False(m.Columns.Item("U_VALRABEX_CNTNO").Editable)
        Next
        a.Session.RightClick("139")
        ' A right-click on form 139 must not leave CopyToShipping in the last shown entry.
        Assert.DoesNotContain("CopyToShipping", a.Shown.Last())

        ' Form 142 is given a record through menu 1291 first. Its right-click then offers
        ' CopyToShipping, which opens the line chooser.
        a.Session.Activate("142")
        a.Session.Menu("1291")
        a.Session.RightClick("142")
        Assert.Contains("CopyToShipping", a.Shown.Last())
        a.Session.Menu("CopyToShipping")
        Assert.Contains("Form opened: VALRABEX_SO_PO_SELITEMTOCOPY (VALRABEX_SO_PO_SELITEMTOCOPY)", a.Shown)
    End Sub
End Class
