''' <summary>
''' Containers and packing: the container slip, the container wizard, the packing list,
''' the packing wizard and UCC-128 labels, each from a shipment plan opened on its form.
''' </summary>
Public Class ContainerTests

    ''' <summary>
    ''' Two items, two customers and a vendor, sales orders 1 (two lines) and 2, purchase order 1,
    ''' a 20 ft container type for 100 units of group 100, and shipment plan 1 over the sales
    ''' order lines (or plan 2 over the purchase order lines), with a freight cost of 300.
    ''' </summary>
    Friend Shared Sub Plan(ByVal a As AddOn, Optional ByVal objType As String = "17")
        ' Item group 100 matches the container type's U_PGroup below, which ties both items to the
        ' 20 ft type.
        a.Execute("INSERT INTO ""OITB"" (""ItmsGrpCod"", ""ItmsGrpNam"") VALUES (100, 'Shirts')")
        ' Weights are in milligrams: unit 2 is 1,000 mg and unit 3 is 1,000,000 mg, so 1 of unit 3
        ' equals 1,000 of unit 2.
        a.Execute("INSERT INTO ""OWGT"" (""UnitCode"", ""UnitName"", ""WightInMG"") VALUES (2, 'Gram', 1000), (3, 'Kilogram', 1000000)")
        ' A1 weighs 2 in unit 3, and A2 weighs 500 in unit 2, which is 0.5 in unit 3. The slip and
        ' packing weights checked below come from these values.
        a.Execute("INSERT INTO ""OITM"" (""ItemCode"", ""ItemName"", ""ItmsGrpCod"", ""SWeight1"", ""SWght1Unit"", ""BWeight1"", ""SalUnitMsr"") VALUES ('A1', 'Shirt A', 100, 2, 3, 2, 'Each'), ('A2', 'Shirt B', 100, 500, 2, 0.5, 'Each')")
        a.Execute("INSERT INTO ""OCRD"" (""CardCode"", ""CardName"", ""CardType"") VALUES ('C1', 'Customer One', 'C'), ('C2', 'Customer Two', 'C'), ('V1', 'Vendor One', 'S')")
        a.Execute("INSERT INTO ""OSHP"" (""TrnspCode"", ""TrnspName"") VALUES (1, 'Sea')")
        a.Execute("INSERT INTO ""OALC"" (""AlcCode"", ""AlcName"") VALUES ('FR', 'Freight')")
        ' Package type 1 holds 5 units, which is the box size the packing wizard fills up to.
        a.Execute("INSERT INTO ""OPKG"" (""PkgCode"", ""PkgType"", ""U_VALRABEX_UNITS"") VALUES (1, 'Box', 5)")
        ' Order 1 is for C1 and order 2 for C2, with document numbers 101 and 102; the container
        ' lines keep these numbers as their base references.
        a.Execute("INSERT INTO ""ORDR"" (""DocEntry"", ""DocNum"", ""CardCode"", ""DocCur"") VALUES (1, 101, 'C1', 'USD'), (2, 102, 'C2', 'USD')")
        a.Execute("INSERT INTO ""OPOR"" (""DocEntry"", ""DocNum"", ""CardCode"", ""DocCur"") VALUES (1, 201, 'V1', 'USD')")
        ' Sales order 1 and purchase order 1 get the same two lines, A1 10 and A2 4. Only sales
        ' order 2 gets the third line, A1 6.
        For Each t As String In {"RDR1", "POR1"}
            a.Execute("INSERT INTO """ & t & """ (""DocEntry"", ""LineNum"", ""ItemCode"", ""Quantity"", ""OpenQty"", ""Price"", ""LineTotal"", ""WhsCode"", ""TrnsCode"") VALUES " &
                      "(1, 0, 'A1', 10, 10, 5, 50, '01', 1), (1, 1, 'A2', 4, 4, 5, 20, '01', 1)" & If(t = "RDR1", ", (2, 0, 'A1', 6, 6, 5, 30, '01', 1)", ""))
        Next
        ' Order splitting is off and the automatic landed cost is on, unless a test changes them
        ' afterwards.
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_SplitPO"" = 'N', ""U_LandCost"" = 'Y'")
        ' A capacity of 100 for group 100 is enough to fit all 20 units of the plan into one
        ' container.
        a.Execute("INSERT INTO ""@VALRABEX_CPKG"" (""Code"", ""Name"", ""U_PGroup"", ""U_Quantity"", ""U_Quantity2"") VALUES ('20FT', '20 ft', '100', 100, 0)")
        ' The plan's object type is bound to the placeholder. The header quantity of 20 equals the
        ' 10 + 4 + 6 of the sales order lines.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM"" (""DocEntry"", ""DocNum"", ""Canceled"", ""Status"", ""U_Shipment"", ""U_Status"", ""U_ShipVia"", ""U_ASD"", ""U_ADW"", ""U_ObjType"", ""U_Quantity"") VALUES (1, 1, 'N', 'O', 'SH1', 'P', '1', '2024-05-01', '2024-05-20', ?, 20)", objType)
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_LINE"" (""DocEntry"", ""LineId"", ""U_BaseEntry"", ""U_BaseLine"", ""U_ItemCode"", ""U_ObjType"") VALUES (1, 1, '1', '0', 'A1', ?), (1, 2, '1', '1', 'A2', ?)" &
                  If(objType = "17", ", (1, 3, '2', '0', 'A1', '17')", ""), objType, objType)
        ' The plan's own landed cost is freight of 300, type Q, kept out of the customs
        ' calculation. Saving the slip gives each container a copy of it, as the first slip test
        ' checks.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OIPF"" (""DocEntry"", ""LineId"", ""U_Code"", ""U_OhType"", ""U_CostSum"", ""U_InCustCalc"") VALUES (1, 1, 'FR', 'Q', 300, 'N')")
    End Sub

    ''' <summary>Container 1 of plan 1 holding the plan's lines (as the slip saves them).</summary>
    Friend Shared Sub Container(ByVal a As AddOn, Optional ByVal objType As String = "17")
        ' Container 1 is of type 20FT, with weight unit 3 and status P.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_CntnerTyp"", ""U_WeightUnit"", ""U_Status"") VALUES (1, 1, 1, '20FT', 3, 'P')")
        ' Container lines keep each order's line and document number: 4 of A1 and 4 of A2 from
        ' order 1, and, for object type 17, 6 of A1 from order 2. A1 carries only 4 of its 10.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_CPK1"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_ItemCode"", ""U_Quantity"", ""U_NumPerMsr"", ""U_BaseEntry"", ""U_BaseRef"", ""U_BaseLine"") VALUES " &
                  "(1, 1, 1, 'A1', 4, 1, '1', '101', '0'), (1, 2, 1, 'A2', 4, 1, '1', '101', '1')" & If(objType = "17", ", (1, 3, 1, 'A1', 6, 1, '2', '102', '0')", ""))
    End Sub

    ''' <summary>Opens plan 1 on its form and its containers from its right-click menu.</summary>
    Friend Shared Sub OpenSlip(ByVal a As AddOn)
        ' Opens the plan form, moves it with menu 1290, then opens the container slip from the
        ' plan's right-click menu.
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM")
        a.Session.Menu("ContainerPacking")
    End Sub

    <Fact>
    Public Sub ContainerSlipLoadsPlanLinesIntoAContainerAndStampsTheOrders()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        OpenSlip(a)
        ' Row 1 of matrix 4 is the new container; it gets type 20FT and weight unit 3.
        a.Session.ChooseFromList("VALRABEX_CNTSLP", "4", "CntnerTyp", 1, "20FT")
        a.Session.Cell("VALRABEX_CNTSLP", "4", "WeightUnit", 1, "3")
        ' Grid 9 lists the plan lines. Row 1 is A1 10 of order 1, and 4 of it are chosen; pressing
        ' item 10 loads the selected row into the container.
        a.Session.Cell("VALRABEX_CNTSLP", "9", "Selected", 1, "4")
        a.Session.Select("VALRABEX_CNTSLP", "9", 1)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        ' Row 2, A2 4, is loaded with no quantity typed, and all 4 go in.
        a.Session.Select("VALRABEX_CNTSLP", "9", 2)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        ' Row 1 now shows what is left after loading 4 of its 10.
        Assert.Equal("6.000000", a.Value("VALRABEX_CNTSLP", "9", "Quantity", 1))
        a.Session.Press("VALRABEX_CNTSLP", "1")

        Dim c = a.Rows("SELECT ""U_CntnerTyp"", ""U_Weight"" FROM ""@VALRABEX_CNTM_OCPK"" WHERE ""DocEntry"" = 1").Rows
        ' The weight in unit 3 is 4 × 2 for A1 plus 4 × 0.5 for A2, which gives 10.
        Assert.Equal({"20FT", "10"}, {c(0)(0).ToString(), c(0)(1).ToString()})
        Assert.Equal("A1 4,A2 4", String.Join(",", a.Rows("SELECT ""U_ItemCode"" || ' ' || CAST(""U_Quantity"" AS INTEGER) FROM ""@VALRABEX_CNTM_CPK1"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
        ' Shipment SH1 and container 1 are stamped on both loaded lines of order 1. Order 2's line
        ' was not loaded and stays empty.
        Assert.Equal("SH1-1,SH1-1,", String.Join(",", a.Rows("SELECT COALESCE(""U_VALRABEX_CNTNO"", '') FROM ""RDR1"" ORDER BY ""DocEntry"", ""LineNum""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
        ' Saving also creates container 1's own copy of the plan's freight of 300.
        Assert.Equal(300.0, Convert.ToDouble(a.Scalar("SELECT ""U_CostSum"" FROM ""@VALRABEX_LANDEDBYCNTM"" WHERE ""U_ShipNum"" = 1 AND ""U_CntmNum"" = 1 AND ""U_LandedCode"" = 'FR'")))
    End Sub

    <Fact>
    Public Sub ContainerSlipStampsAnOrderLineWhoseNumberIsNotItsPosition()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        ' Order 1's second line is line 2, as after its line 1 was deleted.
        a.Execute("UPDATE ""RDR1"" SET ""LineNum"" = 2 WHERE ""DocEntry"" = 1 AND ""LineNum"" = 1")
        ' The plan line follows the order line to its new number.
        a.Execute("UPDATE ""@VALRABEX_CNTM_LINE"" SET ""U_BaseLine"" = '2' WHERE ""LineId"" = 2")
        OpenSlip(a)
        a.Session.ChooseFromList("VALRABEX_CNTSLP", "4", "CntnerTyp", 1, "20FT")
        ' Only A2 is loaded, whole, from grid row 2.
        a.Session.Select("VALRABEX_CNTSLP", "9", 2)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        a.Session.Press("VALRABEX_CNTSLP", "1")

        ' Sorted by order and line number, the rows are (1, 0) empty, (1, 2) stamped and (2, 0)
        ' empty. The stamp lands on the line numbered 2, not on the line in second position.
        Assert.Equal(",SH1-1,", String.Join(",", a.Rows("SELECT COALESCE(""U_VALRABEX_CNTNO"", '') FROM ""RDR1"" ORDER BY ""DocEntry"", ""LineNum""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
    End Sub

    <Fact>
    Public Sub ContainerSlipRefusesMoreThanTheLineHoldsAndAClosedPlan()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        OpenSlip(a)
        ' Asks for 11 of A1 when only 10 are available.
        a.Session.Cell("VALRABEX_CNTSLP", "9", "Selected", 1, "11")
        a.Session.Select("VALRABEX_CNTSLP", "9", 1)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        Assert.Contains("MessageBox: Selected quantity is larger than the available quantity [Ok] -> Ok", a.Shown)
        ' Item 15 stays at 0, because the refused load adds nothing.
        Assert.Equal("0", a.Value("VALRABEX_CNTSLP", "15"))

        a.Session.Close("VALRABEX_CNTSLP")
        ' Closes the plan directly in the table, then reloads it with menu 1290 before asking for
        ' the slip again.
        a.Execute("UPDATE ""@VALRABEX_CNTM"" SET ""Status"" = 'C'")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM")
        a.Session.Menu("ContainerPacking")
        Assert.Contains("StatusBar (Warning): Shipment - Documents either canceled or closed", a.Shown)
        ' Only the first request opened the slip; the closed plan opens no second one.
        Assert.Equal(1, a.Shown.Where(Function(s) s = "Form opened: VALRABEX_CNTSLP (VALRABEX_CNTSLP)").Count())
    End Sub

    <Fact>
    Public Sub ContainerWizardFillsContainersByTypeCapacity()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        ' A capacity of 12 means the plan's 20 units need two containers.
        a.Execute("UPDATE ""@VALRABEX_CPKG"" SET ""U_Quantity"" = 12")
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM")
        a.Session.Menu("ContainerWizard")
        ' Pressing next before any partner is chosen only warns, and the partner list is still
        ' there for FinishContainerWizard to use.
        a.Session.Press("VALRABEX_CNTMWIZ", "btn_next")
        Assert.Contains("StatusBar (Warning): Please, select BP from the list", a.Shown)
        FinishContainerWizard(a)

        ' 20 units for a 12-unit type: the 10 of the last line fill container 1, the 4 that would
        ' overflow it open container 2, which takes the 6 as well.
        Assert.Equal(2L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_OCPK"" WHERE ""DocEntry"" = 1 AND ""U_CntnerTyp"" = '20FT'"))
        Assert.Equal("1:10,2:4,2:6", String.Join(",", a.Rows("SELECT ""U_CntnerNum"" || ':' || CAST(""U_Quantity"" AS INTEGER) FROM ""@VALRABEX_CNTM_CPK1"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
    End Sub

    <Fact>
    Public Sub ContainerWizardFillsAContainerForEachWarehouse()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        a.Execute("UPDATE ""@VALRABEX_CPKG"" SET ""U_Quantity"" = 12")
        ' Order 1's A1 10 moves to warehouse 02, away from A2 4 and order 2's A1 6, which stay in
        ' 01.
        a.Execute("UPDATE ""RDR1"" SET ""WhsCode"" = '02' WHERE ""DocEntry"" = 1 AND ""LineNum"" = 0")
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM")
        a.Session.Menu("ContainerWizard")
        FinishContainerWizard(a)

        ' The 4 and 6 from warehouse 01 share container 1; the 10 from warehouse 02 gets container 2.
        Assert.Equal("1:4,1:6,2:10", String.Join(",", a.Rows("SELECT ""U_CntnerNum"" || ':' || CAST(""U_Quantity"" AS INTEGER) FROM ""@VALRABEX_CNTM_CPK1"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
    End Sub

    ''' <summary>Takes the open container wizard through its panes, choosing the first two rows of grids grdBPlist and 8 and all three rows of grid 9, then finishes it.</summary>
    Private Shared Sub FinishContainerWizard(ByVal a As AddOn)
        a.Session.Select("VALRABEX_CNTMWIZ", "grdBPlist", 0)
        a.Session.Select("VALRABEX_CNTMWIZ", "grdBPlist", 1, True)
        a.Session.Press("VALRABEX_CNTMWIZ", "btn_next")
        a.Session.Select("VALRABEX_CNTMWIZ", "8", 0)
        a.Session.Select("VALRABEX_CNTMWIZ", "8", 1, True)
        a.Session.Press("VALRABEX_CNTMWIZ", "btn_next")
        ' All three rows of grid 9 are chosen. The flag is False only for row 0 and True for rows
        ' 1 and 2, the same pattern as the two-row grids above.
        For r As Integer = 0 To 2
            a.Session.Select("VALRABEX_CNTMWIZ", "9", r, r > 0)
        Next
        a.Session.Press("VALRABEX_CNTMWIZ", "btn_next")
        ' Finishing writes the containers and their lines, which the callers then read back from
        ' the tables.
        a.Session.Press("VALRABEX_CNTMWIZ", "btnFinish")
    End Sub

    ''' <summary>Opens the packing list of container 1 from the container slip.</summary>
    Private Shared Sub OpenPacking(ByVal a As AddOn)
        Container(a)
        OpenSlip(a)
        ' Clicking the row header selects container 1 before the right-click menu opens the
        ' packing list for it.
        a.Session.ClickCell("VALRABEX_CNTSLP", "4", "#", 1)
        a.Session.RightClick("VALRABEX_CNTSLP", "4", 1, "#")
        a.Session.Menu("PackingListFrmContainer")
    End Sub

    <Fact>
    Public Sub PackingListPacksContainerLinesAndLabelsThePackage()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        ' Sets a company prefix of 123456 and a next label number of 42 in the setup record that
        ' the label is drawn from.
        a.Execute("UPDATE ""@VALRABEX_APRTEX_SETUP"" SET ""U_UCC128FN"" = '123456', ""U_UCC128NN"" = 42")
        OpenPacking(a)
        ' Package row 1 gets type 1 (Box) and weight unit 3.
        a.Session.ChooseFromList("VALRABEX_PACK", "4", "PackageTyp", 1, "1")
        a.Session.Cell("VALRABEX_PACK", "4", "WeightUnit", 1, "3")
        ' Grid row 1 is container 1's A1 4, which item 10 loads whole into the package.
        a.Session.Select("VALRABEX_PACK", "9", 1)
        a.Session.Press("VALRABEX_PACK", "10")
        a.Session.RightClick("VALRABEX_PACK", "4", 1, "#")
        ' Draws a label for package row 1 from the setup's counter, before the form is saved.
        a.Session.Menu("UpdateUCC")
        a.Session.Press("VALRABEX_PACK", "1")

        Dim p = a.Rows("SELECT ""U_PackageTyp"", ""U_Weight"", ""U_VALRABEX_UCC128"" FROM ""@VALRABEX_CNTM_OPKG"" WHERE ""DocEntry"" = 1 AND ""U_CntnerNum"" = 1").Rows
        ' The package weighs 4 × 2 = 8 in unit 3, and its label carries the prefix and the number
        ' 42.
        Assert.Equal({"Box", "8", "00001234560000000421"}, {p(0)(0).ToString(), p(0)(1).ToString(), p(0)(2).ToString()})
        Assert.Equal("A1 4", a.Scalar("SELECT ""U_ItemCode"" || ' ' || CAST(""U_Quantity"" AS INTEGER) FROM ""@VALRABEX_CNTM_PKG1"" WHERE ""U_PackageNum"" = 1"))
        ' Issuing one label moves the stored counter from 42 to 43.
        Assert.Equal("43", a.Scalar("SELECT CAST(""U_UCC128NN"" AS INTEGER) FROM ""@VALRABEX_APRTEX_SETUP"" WHERE ""Code"" = '1'").ToString())
    End Sub

    <Fact>
    Public Sub PackingListOpensWithoutAnError()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        OpenPacking(a)
        ' Grid 9 row 1 shows the container's first line, A1.
        Assert.Equal("A1", a.Value("VALRABEX_PACK", "9", "ItemCode", 1))
        Assert.DoesNotContain(a.Shown, Function(s) s.StartsWith("StatusBar (Error): Shipment - LoadData."))
    End Sub

    <Fact>
    Public Sub PackingListRefusesMoreThanTheLineHoldsAndNoLabelWithoutACompanyPrefix()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        OpenPacking(a)
        ' Asks for 5 of A1 when the container holds only 4.
        a.Session.Cell("VALRABEX_PACK", "9", "Selected", 1, "5")
        a.Session.Select("VALRABEX_PACK", "9", 1)
        a.Session.Press("VALRABEX_PACK", "10")
        Assert.Contains("MessageBox: Selected quantity is larger than the available quantity [Ok] -> Ok", a.Shown)
        a.Session.Cell("VALRABEX_PACK", "9", "Selected", 1, "0")
        a.Session.Select("VALRABEX_PACK", "9", 1)
        a.Session.Press("VALRABEX_PACK", "10")
        ' This run set no company prefix, so the label request fails with an error and leaves the
        ' UCC cell empty.
        a.Session.RightClick("VALRABEX_PACK", "4", 1, "#")
        a.Session.Menu("UpdateUCC")
        Assert.Contains(a.Shown, Function(s) s.StartsWith("StatusBar (Error): Shipment - UCC128_GetNewCode."))
        Assert.Equal("", a.Value("VALRABEX_PACK", "4", "UCC", 1))
    End Sub

    ''' <summary>The container's package contents as "package item quantity", in line order.</summary>
    Private Shared Function PackageContents(ByVal a As AddOn) As String
        ' For each package line in line order, joins package number, item code and whole quantity
        ' with spaces, then joins the rows with commas.
        Return String.Join(",", a.Rows("SELECT ""U_PackageNum"" || ' ' || ""U_ItemCode"" || ' ' || CAST(""U_Quantity"" AS INTEGER) FROM ""@VALRABEX_CNTM_PKG1"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString()))
    End Function

    ''' <summary>Packs the wizard's first listed line (grid row 4) in boxes, from the plan's first container.</summary>
    Private Shared Sub PackFirstListedLine(ByVal a As AddOn)
        ' Right-clicks the plan's first container in grdCntnr and opens the packing wizard on it.
        a.Session.RightClick("VALRABEX_CNTM", "grdCntnr", 0)
        a.Session.Menu("PackingWizard")
        ' Marks grid row 4, gives it package type 1 on the next pane and finishes.
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 4, "Y")
        a.Session.Press("VALRABEX_PACKCWIZ", "btn_next")
        a.Session.ChooseFromList("VALRABEX_PACKCWIZ", "8", "PackageType", 4, "1")
        a.Session.Press("VALRABEX_PACKCWIZ", "btnFinish")
    End Sub

    <Fact>
    Public Sub PackingWizardPacksOneOrderByThePackageUnits()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        Container(a)
        a.Execute("UPDATE ""@VALRABEX_CNTM_CPK1"" SET ""U_Quantity"" = 10 WHERE ""LineId"" = 1")
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM", "grdCntnr", 0)
        a.Session.Menu("PackingWizard")
        ' The grid groups its rows on the first four columns (Select, order, number, line), so a
        ' line's row number follows the group rows before it.
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 10, "Y")
        ' Rows 10 and 4 are of different orders, which the wizard refuses when next is pressed.
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 4, "Y")
        a.Session.Press("VALRABEX_PACKCWIZ", "btn_next")
        Assert.Contains("StatusBar (Error): Shipment - Only One Order Can be selected", a.Shown)
        ' Clearing row 14 and marking row 9 leaves only order 1's A1 and A2 lines marked.
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 14, "N")
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 9, "Y")
        a.Session.Press("VALRABEX_PACKCWIZ", "btn_next")
        ' Only row 4 gets a package type, so finishing is refused and the error names row 1.
        a.Session.ChooseFromList("VALRABEX_PACKCWIZ", "8", "PackageType", 4, "1")
        a.Session.Press("VALRABEX_PACKCWIZ", "btnFinish")
        Assert.Contains("StatusBar (Error): Shipment - Please check the selected package information on row no- 1", a.Shown)
        ' Row 6 gets the package type too, and finishing now succeeds.
        a.Session.ChooseFromList("VALRABEX_PACKCWIZ", "8", "PackageType", 6, "1")
        a.Session.Press("VALRABEX_PACKCWIZ", "btnFinish")

        ' Boxes of 5 units: the 10 of A1 fill two boxes, the 4 of A2 a third.
        Assert.Equal("1 A1 5,2 A1 5,3 A2 4", PackageContents(a))
        Assert.Equal("Box", a.Scalar("SELECT ""U_PackageTyp"" FROM ""@VALRABEX_CNTM_OPKG"" WHERE ""U_PackageNum"" = 1"))

        ' Packing the other order replaces the container's packages: its 6 of A1 fill two boxes,
        ' and the earlier third box is not left behind.
        a.Session.Close("VALRABEX_PACKCWIZ")
        PackFirstListedLine(a)
        Assert.Equal("1 A1 5,2 A1 1", PackageContents(a))
        ' Order 2's 6 of A1 in boxes of 5 need 2 boxes, so two package records remain.
        Assert.Equal(2L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_OPKG"""))
    End Sub

    <Fact>
    Public Sub PackingWizardFillsAnOpenPackageOnlyUpToItsUnits()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        Container(a)
        a.Execute("UPDATE ""@VALRABEX_CNTM_CPK1"" SET ""U_Quantity"" = 7 WHERE ""LineId"" = 1")
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        a.Session.RightClick("VALRABEX_CNTM", "grdCntnr", 0)
        a.Session.Menu("PackingWizard")
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 4, "Y")
        ' Rows 4 and 9 mark order 1's A1 and A2 lines; rows 4 and 6 of the next pane then get the
        ' box type.
        a.Session.Cell("VALRABEX_PACKCWIZ", "grid1", "Select", 9, "Y")
        a.Session.Press("VALRABEX_PACKCWIZ", "btn_next")
        a.Session.ChooseFromList("VALRABEX_PACKCWIZ", "8", "PackageType", 4, "1")
        a.Session.ChooseFromList("VALRABEX_PACKCWIZ", "8", "PackageType", 6, "1")
        a.Session.Press("VALRABEX_PACKCWIZ", "btnFinish")

        ' Boxes of 5 units: the 7 of A1 leave box 2 holding 2, which takes 3 of A2; the last 1 of
        ' A2 goes into box 3.
        Assert.Equal("1 A1 5,2 A1 2,2 A2 3,3 A2 1", PackageContents(a))
    End Sub

    <Fact>
    Public Sub PackingWizardFinishesWithoutAnError()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        Container(a)
        a.Session.Menu("VALRABEX_CNTM")
        a.Session.Menu("1290")
        PackFirstListedLine(a)
        ' Packing the first listed line gives exactly one package record.
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_OPKG"""))
        Assert.DoesNotContain(a.Shown, Function(s) s.StartsWith("StatusBar (Error): Shipment - Event_ItemPressed."))
    End Sub

    <Fact>
    Public Sub WithSplitOrdersThePartLoadedLineIsSplitAndTheRestJoinsThePlan()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        ' With splitting on, a partly loaded order line is split instead of staying whole.
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_SplitPO"" = 'Y'")
        OpenSlip(a)
        a.Session.ChooseFromList("VALRABEX_CNTSLP", "4", "CntnerTyp", 1, "20FT")
        ' Loads 4 of order 1's A1 10 into the container.
        a.Session.Cell("VALRABEX_CNTSLP", "9", "Selected", 1, "4")
        a.Session.Select("VALRABEX_CNTSLP", "9", 1)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        a.Session.Press("VALRABEX_CNTSLP", "1")

        Assert.Equal("0 4 SH1-1,2 6 ", String.Join(",", a.Rows("SELECT ""LineNum"" || ' ' || CAST(""Quantity"" AS INTEGER) || ' ' || COALESCE(""U_VALRABEX_CNTNO"", '') FROM ""RDR1"" WHERE ""DocEntry"" = 1 AND ""ItemCode"" = 'A1' ORDER BY ""LineNum""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_LINE"" WHERE ""DocEntry"" = 1 AND ""U_BaseEntry"" = '1' AND ""U_BaseLine"" = '2'"))
    End Sub

    <Fact>
    Public Sub WithSplitOrdersALineWhoseNumberIsNotItsPositionIsSplit()
        Dim a As New AddOn(licensed:=True)
        Plan(a)
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_SplitPO"" = 'Y'")
        ' Order 1's second line is line 2, as after its line 1 was deleted.
        a.Execute("UPDATE ""RDR1"" SET ""LineNum"" = 2 WHERE ""DocEntry"" = 1 AND ""LineNum"" = 1")
        a.Execute("UPDATE ""@VALRABEX_CNTM_LINE"" SET ""U_BaseLine"" = '2' WHERE ""LineId"" = 2")
        OpenSlip(a)
        a.Session.ChooseFromList("VALRABEX_CNTSLP", "4", "CntnerTyp", 1, "20FT")
        ' Loads 3 of the 4 of A2, whose line is now numbered 2.
        a.Session.Cell("VALRABEX_CNTSLP", "9", "Selected", 2, "3")
        a.Session.Select("VALRABEX_CNTSLP", "9", 2)
        a.Session.Press("VALRABEX_CNTSLP", "10")
        a.Session.Press("VALRABEX_CNTSLP", "1")

        Assert.Equal("2 3 SH1-1,3 1 ", String.Join(",", a.Rows("SELECT ""LineNum"" || ' ' || CAST(""Quantity"" AS INTEGER) || ' ' || COALESCE(""U_VALRABEX_CNTNO"", '') FROM ""RDR1"" WHERE ""DocEntry"" = 1 AND ""ItemCode"" = 'A2' ORDER BY ""LineNum""").Rows.Cast(Of System.Data.DataRow)().Select(Function(r) r(0).ToString())))
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_LINE"" WHERE ""DocEntry"" = 1 AND ""U_BaseEntry"" = '1' AND ""U_BaseLine"" = '3'"))
    End Sub
End Class
