''' <summary>
''' Documents and landed costs from containers: delivery notes, goods receipts with
''' their landed cost, and the landed cost per container, each from a container of a shipment
''' plan (the data of ContainerTests).
''' </summary>
Public Class ContainerDocumentTests

    ''' <summary>Plan 1 with its container 1, the container slip open on it in OK mode.</summary>
    Private Shared Function SlipOnContainer(Optional ByVal objType As String = "17") As AddOn
        Dim a As New AddOn(licensed:=True)
        ContainerTests.Plan(a, objType)
        ContainerTests.Container(a, objType)
        ContainerTests.OpenSlip(a)
        ' Clicks the row header of container row 1 in matrix 4, so that container is the selected
        ' row when Choose right-clicks the same cell.
        a.Session.ClickCell("VALRABEX_CNTSLP", "4", "#", 1)
        Return a
    End Function

    ''' <summary>
    ''' Right-clicks row 1 of the slip's container matrix and runs the menu entry with the given
    ''' UID. Each call is one run of that action, so calling it twice runs the action twice.
    ''' </summary>
    Private Shared Sub Choose(ByVal a As AddOn, ByVal menuUid As String)
        a.Session.RightClick("VALRABEX_CNTSLP", "4", 1, "#")
        a.Session.Menu(menuUid)
    End Sub

    Private Shared Function Text(ByVal a As AddOn, ByVal sql As String) As String
        ' Flattens a query result so it can be compared as text. Columns are joined with spaces
        ' and rows with commas, and each value uses the invariant culture, so numbers print with a
        ' period on any locale.
        Return String.Join(",", a.Rows(sql).Rows.Cast(Of System.Data.DataRow)().Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) Convert.ToString(v, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    <Fact>
    Public Sub DeliveryNotesAreOnePerPartnerWithTheirLinesAndPackagesAndMadeOnce()
        Dim a = SlipOnContainer()
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OPKG"" (""DocEntry"", ""LineId"", ""U_PackageNum"", ""U_PackageTyp"", ""U_WeightUnit"", ""U_CntnerNum"") VALUES (1, 1, 1, 'Box', '3', 1)")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_PKG1"" (""DocEntry"", ""LineId"", ""U_PackageNum"", ""U_ItemCode"", ""U_Quantity"", ""U_BaseEntry"", ""U_BaseLine"", ""U_CntnerNum"") VALUES (1, 1, 1, 'A1', 4, '1', '0', 1)")
        ' The second run must not make another delivery note; the counts below are those of a
        ' single run.
        Choose(a, "ContainerDeliveryNote")
        Choose(a, "ContainerDeliveryNote")

        ' Order 1 belongs to C1 and order 2 to C2, so container 1's three lines give two notes,
        ' each stamped with plan 1 and container 1.
        Assert.Equal("1 C1 1 1,2 C2 1 1", Text(a, "SELECT ""DocEntry"", ""CardCode"", ""U_VALRABEX_SHPCNO"", ""U_VALRABEX_CNTNO"" FROM ""ODLN"" ORDER BY ""DocEntry"""))
        ' Each note line copies its container line's quantity and base: A1 4 and A2 4 from order
        ' 1, and A1 6 from order 2.
        Assert.Equal("1 A1 4 1 0,1 A2 4 1 1,2 A1 6 2 0", Text(a, "SELECT ""DocEntry"", ""ItemCode"", CAST(""Quantity"" AS INTEGER), ""BaseEntry"", ""BaseLine"" FROM ""DLN1"" ORDER BY ""DocEntry"", ""LineNum"""))
        ' The package's Units column takes the 3 stored as the package's weight unit, and the
        ' package contents copy the package line.
        Assert.Equal("1 1 Box 3 A1 4", Text(a, "SELECT P.""DocEntry"", P.""PackageNum"", P.""PackageTyp"", P.""Units"", I.""ItemCode"", CAST(I.""Quantity"" AS INTEGER) FROM ""DLN7"" P JOIN ""DLN8"" I ON I.""DocEntry"" = P.""DocEntry"""))
        ' Open quantities drop by what was delivered: 10 - 4 = 6, 4 - 4 = 0 and 6 - 6 = 0. The
        ' single column's commas are turned into spaces.
        Assert.Equal("6 0 0", Text(a, "SELECT CAST(""OpenQty"" AS INTEGER) FROM ""RDR1"" ORDER BY ""DocEntry"", ""LineNum""").Replace(",", " "))
    End Sub

    ''' <summary>Plan 1 with containers 1 and 2 (the plan's last line in 2), the slip open on them.</summary>
    Private Shared Function SlipOnTwoContainers(ByVal objType As String) As AddOn
        Dim a As New AddOn(licensed:=True)
        ContainerTests.Plan(a, objType)
        ContainerTests.Container(a, objType)
        ' Container 2 has the same type, weight unit and status as container 1.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_CntnerTyp"", ""U_WeightUnit"", ""U_Status"") VALUES (1, 2, 2, '20FT', 3, 'P')")
        ' With object type 17 the last container line is A1 6 of order 2; with 22 it is A2 4 of
        ' order 1. Whichever it is moves to container 2.
        a.Execute("UPDATE ""@VALRABEX_CNTM_CPK1"" SET ""U_CntnerNum"" = 2 WHERE ""LineId"" = (SELECT MAX(""LineId"") FROM ""@VALRABEX_CNTM_CPK1"")")
        ContainerTests.OpenSlip(a)
        Return a
    End Function

    ''' <summary>
    ''' Right-clicks row 2 of the container matrix, where Choose uses row 1; no row-header click
    ''' comes first here.
    ''' </summary>
    Private Shared Sub ChooseOnSecond(ByVal a As AddOn, ByVal menuUid As String)
        a.Session.RightClick("VALRABEX_CNTSLP", "4", 2, "#")
        a.Session.Menu(menuUid)
    End Sub

    <Fact>
    Public Sub DeliveryNotesAndCostsAreOfTheRightClickedContainer()
        Dim a = SlipOnTwoContainers("17")
        ' Container 1 has a freight cost of 300 and container 2 one of 120, so the cost shown
        ' tells which container the form was opened for.
        a.Execute("INSERT INTO ""@VALRABEX_LANDEDBYCNTM"" (""Code"", ""Name"", ""U_LandedCode"", ""U_OhType"", ""U_CostSum"", ""U_InCustCalc"", ""U_CntmNum"", ""U_ShipNum"") VALUES ('1', '1', 'FR', 'Q', 300, 'N', 1, 1), ('2', '2', 'FR', 'W', 120, 'N', 2, 1)")
        ChooseOnSecond(a, "ContainerDeliveryNote")
        ' Only container 2's line, A1 6 of order 2 for customer C2, is delivered.
        Assert.Equal("C2 2 A1 6", Text(a, "SELECT ""CardCode"", D.""U_VALRABEX_CNTNO"", ""ItemCode"", CAST(""Quantity"" AS INTEGER) FROM ""ODLN"" D JOIN ""DLN1"" USING (""DocEntry"")"))

        ChooseOnSecond(a, "ShowLandedCostByContainer")
        ' The form's first row shows 120, container 2's cost, and not the 300 of container 1.
        Assert.Equal("120", a.Value(a.Session.Form("VALRABEX.Shipment.frmLandedByContainer").UniqueID, "Item_0", "cost", 0))
    End Sub

    <Fact>
    Public Sub GoodsReceiptAndItsLandedCostAreOfTheRightClickedContainer()
        Dim a = SlipOnTwoContainers("22")
        ChooseOnSecond(a, "ContainerGoodsReceiptPO")
        ' Only container 2's line, A2 4, is received.
        Assert.Equal("2 A2 4", Text(a, "SELECT D.""U_VALRABEX_CNTNO"", ""ItemCode"", CAST(""Quantity"" AS INTEGER) FROM ""OPDN"" D JOIN ""PDN1"" USING (""DocEntry"")"))
        Assert.Equal("20 1 0", Text(a, "SELECT ""BaseType"", ""BaseEntry"", ""OrigLine"" FROM ""IPF1"""))
    End Sub

    <Fact>
    Public Sub ManualLandedCostOpensForTheRightClickedContainersReceipt()
        Dim a = SlipOnTwoContainers("22")
        ' Turns the automatic landed cost off, so the receipt is made alone and the LandedCost
        ' entry opens the costs form.
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_LandCost"" = 'N'")
        ChooseOnSecond(a, "ContainerGoodsReceiptPO")
        ChooseOnSecond(a, "LandedCost")
        ' Receipt 1 is the one just made for container 2, and item 6 of the costs form shows it.
        Assert.Equal("1", a.Value(a.Session.Form("992").UniqueID, "6"))
    End Sub

    <Fact>
    Public Sub DeliveryNoteTheDataApiRefusesIsRolledBackAndStopsTheRest()
        Dim a = SlipOnContainer()
        a.Execute("UPDATE ""RDR1"" SET ""LineStatus"" = 'C' WHERE ""DocEntry"" = 1 AND ""LineNum"" = 1")
        Choose(a, "ContainerDeliveryNote")

        Assert.Contains("StatusBar (Error): Shipment - Base document line is closed (RDR1 1/1)", a.Shown)
        ' Nothing is kept: there is no note for C1, and the refusal ends the run before any note
        ' for C2 is made.
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""ODLN"""))
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""DLN1"""))
        Assert.Equal(10.0, Convert.ToDouble(a.Scalar("SELECT ""OpenQty"" FROM ""RDR1"" WHERE ""DocEntry"" = 1 AND ""LineNum"" = 0")))
    End Sub

    <Fact>
    Public Sub GoodsReceiptIsMadeWithItsLandedCostOnTheReceiptLines()
        Dim a = SlipOnContainer("22")
        Choose(a, "ContainerGoodsReceiptPO")

        Assert.Equal("1 V1 1 1", Text(a, "SELECT ""DocEntry"", ""CardCode"", ""U_VALRABEX_SHPCNO"", ""U_VALRABEX_CNTNO"" FROM ""OPDN"""))
        Assert.Equal("A1 4 22 1 0,A2 4 22 1 1", Text(a, "SELECT ""ItemCode"", CAST(""Quantity"" AS INTEGER), ""BaseType"", ""BaseEntry"", ""BaseLine"" FROM ""PDN1"" ORDER BY ""LineNum"""))
        Assert.Equal("20 1 0,20 1 1", Text(a, "SELECT ""BaseType"", ""BaseEntry"", ""OrigLine"" FROM ""IPF1"" ORDER BY ""LineNum"""))
        ' The single cost, FR 300 Q, is the one stored on plan 1 itself by ContainerTests.Plan; no
        ' per-container cost exists in this run.
        Assert.Equal("FR 300 Q", Text(a, "SELECT ""AlcCode"", CAST(""CostSum"" AS INTEGER), ""OhType"" FROM ""IPF2"""))
    End Sub

    <Fact>
    Public Sub WithoutAutomaticLandedCostTheReceiptComesAloneAndAManualOneWaitsForIt()
        Dim a = SlipOnContainer("22")
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_LandCost"" = 'N'")
        ' Asking for the landed cost before any receipt exists is refused with an error.
        Choose(a, "LandedCost")
        Assert.Contains("StatusBar (Error): Shipment - First Create the Goods Receipt PO", a.Shown)

        Choose(a, "ContainerGoodsReceiptPO")
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""OPDN"""))
        ' With the setting off, the receipt is made but no landed cost document is.
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""OIPF"""))
    End Sub

    <Fact>
    Public Sub LandedCostPerContainerIsEditedOnItsFormOnlyFromASavedSlip()
        Dim a = SlipOnContainer()
        a.Execute("INSERT INTO ""@VALRABEX_LANDEDBYCNTM"" (""Code"", ""Name"", ""U_LandedCode"", ""U_OhType"", ""U_CostSum"", ""U_InCustCalc"", ""U_CntmNum"", ""U_ShipNum"") VALUES ('1', '1', 'FR', 'Q', 300, 'N', 1, 1)")
        Choose(a, "ShowLandedCostByContainer")
        Dim f As String = a.Session.Form("VALRABEX.Shipment.frmLandedByContainer").UniqueID
        Assert.Equal("Freight", a.Value(f, "Item_0", "landedname", 0))
        ' Changes the row's cost, type and customs flag; pressing item 1 then writes them to the
        ' per-container table.
        a.Session.Cell(f, "Item_0", "cost", 0, "250")
        a.Session.Cell(f, "Item_0", "type", 0, "W")
        a.Session.Cell(f, "Item_0", "customs", 0, "Y")
        a.Session.Press(f, "1")
        Assert.Equal("250 W Y", Text(a, "SELECT CAST(""U_CostSum"" AS INTEGER), ""U_OhType"", ""U_InCustCalc"" FROM ""@VALRABEX_LANDEDBYCNTM"""))

        a.Session.Close(f)
        ' Editing a slip cell takes the slip out of OK mode, so the per-container costs can no
        ' longer be opened from it.
        a.Session.Cell("VALRABEX_CNTSLP", "4", "WhsDate", 1, "20240601")
        Choose(a, "ShowLandedCostByContainer")
        Assert.Contains("StatusBar (Error): Shipment - The form must be in OK mode", a.Shown)
    End Sub
    ''' <summary>The slip on container 1 of plan 1 over the purchase order, its costs per container and no automatic landed cost.</summary>
    Private Shared Function PurchasePlan() As AddOn
        Dim a = SlipOnContainer("22")
        a.Execute("UPDATE ""@VALRABEX_CNTM_SETUP"" SET ""U_LandCost"" = 'N'")
        ' This per-container row differs from the plan's own FR row (Q, 300, N) in type and
        ' customs flag, so CostsForm can tell which of the two filled the form.
        a.Execute("INSERT INTO ""@VALRABEX_LANDEDBYCNTM"" (""Code"", ""Name"", ""U_LandedCode"", ""U_OhType"", ""U_CostSum"", ""U_InCustCalc"", ""U_CntmNum"", ""U_ShipNum"") VALUES ('1', '1', 'FR', 'W', 300, 'Y', 1, 1)")
        Return a
    End Function

    Private Shared Function CostsForm(ByVal a As AddOn) As String
        Dim f As String = a.Session.Form("992").UniqueID
        ' Header items 3, 10000104 and 6 of the costs form must show vendor V1, 20 and 1.
        Assert.Equal({"V1", "20", "1"}, {a.Value(f, "3"), a.Value(f, "10000104"), a.Value(f, "6")})
        ' Row 1 of matrix 54 must carry W, 300 and Y from the per-container row, not the Q and N
        ' of the plan's own cost.
        Assert.Equal({"W", "300.000000", "Y"}, {a.Value(f, "54", "2", 1), a.Value(f, "54", "3", 1), a.Value(f, "54", "10000020", 1)})
        Return f
    End Function

    <Fact>
    Public Sub ManualLandedCostFillsTheClientsFormWithTheContainersCostsOnce()
        Dim a = PurchasePlan()
        Choose(a, "ContainerGoodsReceiptPO")
        Choose(a, "LandedCost")
        ' Pressing item 1 on the filled costs form adds the landed cost that the final count
        ' expects to find once.
        a.Session.Press(CostsForm(a), "1")

        Choose(a, "LandedCost")
        ' A second request for the same receipt only warns, and nothing new is made.
        Assert.Contains("StatusBar (Warning): Shipment - Landed Cost allready Created for GRPO No - 1", a.Shown)
        Assert.Equal(1L, a.Scalar("SELECT COUNT(*) FROM ""OIPF"""))
    End Sub

    <Fact>
    Public Sub LandedCostFromAGoodsReceiptTakesItsContainersCostsAndNeedsAContainer()
        Dim a = PurchasePlan()
        ' The receipts are written straight to the tables: receipt 1 carries shipment 1 and
        ' container 1, and receipt 2 carries neither.
        a.Execute("INSERT INTO ""OPDN"" (""DocEntry"", ""DocNum"", ""CardCode"", ""U_VALRABEX_SHPCNO"", ""U_VALRABEX_CNTNO"") VALUES (1, 1, 'V1', '1', '1'), (2, 2, 'V1', NULL, NULL)")
        a.Execute("INSERT INTO ""PDN1"" (""DocEntry"", ""LineNum"", ""ItemCode"", ""Quantity"", ""Price"", ""LineTotal"") VALUES (1, 0, 'A1', 4, 5, 20), (1, 1, 'A2', 4, 5, 20), (2, 0, 'A1', 1, 5, 5)")
        a.Session.Menu("2306")
        a.Session.Menu("1291")
        a.Session.Menu("ContainerLandedCost")
        ' The request on the receipt first reached finds no linked container cost, so only a
        ' message appears and the costs form stays closed.
        Assert.Contains("MessageBox: There is not any Landed Cost Linked for this Good Receipt PO [OK] -> OK", a.Shown)
        ' Form throws ArgumentException when asked for a form that is not open; this is how the
        ' run checks that no costs form appeared.
        Assert.Throws(Of ArgumentException)(Function() a.Session.Form("992"))

        a.Session.Menu("1290")
        ' After moving with 1290, the request succeeds and the costs form carries container 1's
        ' costs as CostsForm expects.
        a.Session.Menu("ContainerLandedCost")
        CostsForm(a)
    End Sub
End Class
