''' <summary>
''' The shipment plan: plan VALRABEX_CNTM with its lines copied from sales and purchase
''' orders, activities, landed cost, close/cancel/remove, and the shipment list.
''' </summary>
Public Class ShipmentPlanTests
    ''' <summary>
    ''' Serves as both the plan form's ID and its menu ID.
    ''' </summary>
    Private Const Plan As String = "VALRABEX_CNTM"
    ''' <summary>
    ''' The chooser form listing order lines to copy into a plan.
    ''' </summary>
    Private Const Chooser As String = "VALRABEX_SO_PO_SELITEMTOCOPY"

    ''' <summary>A company with ship types, partners, two items, PO 5001 (two lines) and SO 7001 (two lines and one of quantity 0).</summary>
    Private Shared Function Company() As AddOn
        ' Ship type 1 carries 30 and type 2 carries 7 in U_VALRABEX_SHPT. The items carry separate
        ' B and S weights and volumes. SO 7001's third line has quantity 0, which the save test
        ' picks to reach the zero-quantity refusal.
        Dim a As New AddOn(licensed:=True)
        For Each stmt In {
            "INSERT INTO ""OSHP"" (""TrnspCode"", ""TrnspName"", ""U_VALRABEX_SHPT"") VALUES (1, 'Sea', 30), (2, 'Air', 7)",
            "INSERT INTO ""OCRD"" (""CardCode"", ""CardName"", ""CardType"") VALUES ('V100', 'Far East Garments', 'S'), ('C100', 'City Stores', 'C')",
            "INSERT INTO ""OITM"" (""ItemCode"", ""ItemName"", ""OnHand"", ""BWeight1"", ""BVolume"", ""SWeight1"", ""SVolume"") VALUES ('A100', 'Rain jacket', 5, 2.5, 0.1, 2, 0.08), ('A200', 'Boots', 0, 1.5, 0.05, 1.2, 0.04)",
            "INSERT INTO ""OPOR"" (""DocEntry"", ""DocNum"", ""CardCode"", ""CardName"") VALUES (1, 5001, 'V100', 'Far East Garments')",
            "INSERT INTO ""POR1"" (""DocEntry"", ""LineNum"", ""ItemCode"", ""Quantity"", ""OpenQty"", ""Price"", ""LineTotal"", ""WhsCode"") VALUES (1, 0, 'A100', 10, 10, 20, 200, '01'), (1, 1, 'A200', 4, 4, 50, 200, '01')",
            "INSERT INTO ""ORDR"" (""DocEntry"", ""DocNum"", ""CardCode"", ""CardName"") VALUES (1, 7001, 'C100', 'City Stores')",
            "INSERT INTO ""RDR1"" (""DocEntry"", ""LineNum"", ""ItemCode"", ""Quantity"", ""OpenQty"", ""Price"", ""LineTotal"", ""WhsCode"") VALUES (1, 0, 'A100', 6, 6, 40, 240, '02'), (1, 1, 'A200', 2, 2, 90, 180, '02'), (1, 2, 'A200', 0, 0, 90, 0, '02')",
            "INSERT INTO ""OALC"" (""AlcCode"", ""AlcName"") VALUES ('FR', 'Freight'), ('IN', 'Insurance')"}
            a.Execute(stmt)
        Next
        Return a
    End Function

    ''' <summary>Opens a new plan with a number and ship type, and copies the chosen sales order lines.</summary>
    Private Shared Sub NewPlanFromSalesOrder(ByVal a As AddOn, ByVal number As String, ParamArray rows() As Integer)
        a.Session.Menu(Plan)
        ' 20_U_E holds the shipment number and 23_U_Cb the ship type; both are stored as
        ' U_Shipment and U_ShipVia. The 17 set in btncombCP is saved as the plan's U_ObjType, and
        ' document entry 1 is picked next.
        a.Session.Set(Plan, "20_U_E", number)
        a.Session.Set(Plan, "23_U_Cb", "1")
        a.Session.Set(Plan, "btncombCP", "17")
        a.Session.ChooseFromList(Plan, "btnCopy", "", -1, "1")
        ' Each row is selected with True, so the picks add up. With no rows, the chooser's OK
        ' meets an empty choice.
        For Each r In rows
            a.Session.Select(Chooser, "matrix", r, True)
        Next
        a.Session.Press(Chooser, "btn_ok")
    End Sub

    ''' <summary>Makes plan 1 from both lines of PO 5001 through the purchase order picker, and saves it.</summary>
    Private Shared Sub SavedPlanFromPurchaseOrder(ByVal a As AddOn)
        a.Session.Menu(Plan)
        a.Session.Set(Plan, "20_U_E", "SHP-PO")
        a.Session.Set(Plan, "23_U_Cb", "1")
        ' The 22 choice goes through the VALRABEX_PODTL picker, whose first DocNum row is PO 5001,
        ' the only PO seeded.
        a.Session.Set(Plan, "btncombCP", "22")
        a.Session.ClickCell("VALRABEX_PODTL", "5", "DocNum", 1)
        a.Session.Press("VALRABEX_PODTL", "btn_ok")
        ' Row 1 is selected plainly and row 2 with True, so both PO lines are copied together.
        a.Session.Select(Chooser, "matrix", 1)
        a.Session.Select(Chooser, "matrix", 2, True)
        a.Session.Press(Chooser, "btn_ok")
        a.Session.Press(Plan, "1")
    End Sub

    ''' <summary>
    ''' Brings up an existing plan: menu 1281, its DocEntry typed into 0_U_E, then button 1.
    ''' </summary>
    Private Shared Sub FindPlan(ByVal a As AddOn, ByVal entry As String)
        a.Session.Menu(Plan)
        a.Session.Menu("1281")
        a.Session.Set(Plan, "0_U_E", entry)
        a.Session.Press(Plan, "1")
    End Sub

    <Fact>
    Public Sub PlanMadeFromASalesOrderIsSavedWithItsTotalsAndFoundAgainWithItsContainers()
        Dim a = Company()
        NewPlanFromSalesOrder(a, "SHP-001", 1, 2)
        a.Session.ChooseFromList(Plan, "21_U_E", "", -1, "V100")
        ' The estimated date is read before the save in yyyyMMdd form, which the parse below
        ' expects.
        Dim estimated As String = a.Value(Plan, "24_U_E")
        a.Session.Press(Plan, "1")

        Dim head = a.Rows("SELECT * FROM ""@VALRABEX_CNTM""").Rows.Cast(Of System.Data.DataRow).Single()
        Assert.Equal({"SHP-001", "V100", "P", "1", "17"}, {CStr(head("U_Shipment")), CStr(head("U_Broker")), CStr(head("U_Status")), CStr(head("U_ShipVia")), CStr(head("U_ObjType"))})
        ' The totals are quantity 6 + 2 = 8 and amount 240 + 180 = 420. Weight 6 x 2 + 2 x 1.2 =
        ' 14.4 and volume 6 x 0.08 + 2 x 0.04 = 0.56 come from the S columns. Both are rounded to
        ' four places to absorb floating-point error.
        Assert.Equal({8.0, 420.0, 14.4, 0.56}, {CDbl(head("U_Quantity")), CDbl(head("U_Amount")), Math.Round(CDbl(head("U_Weight")), 4), Math.Round(CDbl(head("U_Volume")), 4)})
        ' EDA is the estimated date plus 30 days, the U_VALRABEX_SHPT of ship type 1.
        Assert.Equal(Date.ParseExact(estimated, "yyyyMMdd", Nothing).AddDays(30), CDate(head("U_EDA")))
        Assert.Equal("7001/0/A100 7001/1/A200", String.Join(" ", a.Rows("SELECT ""U_BaseDocNo"" || '/' || ""U_BaseLine"" || '/' || ""U_ItemCode"" FROM ""@VALRABEX_CNTM_LINE"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow).Select(Function(r) r(0))))

        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_CntnerTyp"") VALUES (1, 1, 1, '40HC')")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_CPK1"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_ItemCode"", ""U_Quantity"", ""U_BaseEntry"", ""U_BaseLine"") VALUES (1, 1, 1, 'A100', 6, '1', '0')")
        a.Session.Menu("1282")
        FindPlan(a, "1")
        Assert.Equal("SHP-001", a.Value(Plan, "20_U_E"))
        ' The grid value 2 matches the two copied lines, and row 1's C_0_29 shows the 6 units
        ' placed in the container.
        Assert.Equal("2", a.Value(Plan, "0_U_G"))
        Assert.Equal("6", a.Value(Plan, "0_U_G", "C_0_29", 1))
        Assert.Equal("40HC", a.Value(Plan, "grdCntnr", "Type", 2))
        ' Setting 27_U_E and saving stores the date in U_ASD.
        a.Session.Set(Plan, "27_U_E", "2025-04-20")
        a.Session.Press(Plan, "1")
        Assert.Equal(#4/20/2025#, CDate(a.Scalar("SELECT ""U_ASD"" FROM ""@VALRABEX_CNTM""")))
    End Sub

    <Fact>
    Public Sub SavingRefusesAPlanWithoutShipmentNumberShipTypeOrQuantity()
        Dim a = Company()
        a.Session.Menu(Plan)
        ' Three saves follow, each after one more field is filled. The first has nothing, the
        ' second a number, and the third ship type 2 with the zero-quantity SO line. Each save
        ' draws its own error.
        a.Session.Press(Plan, "1")
        a.Session.Set(Plan, "20_U_E", "SHP-002")
        a.Session.Press(Plan, "1")
        a.Session.Set(Plan, "23_U_Cb", "2")
        a.Session.Set(Plan, "btncombCP", "17")
        a.Session.ChooseFromList(Plan, "btnCopy", "", -1, "1")
        a.Session.Select(Chooser, "matrix", 3)
        a.Session.Press(Chooser, "btn_ok")
        a.Session.Press(Plan, "1")
        Assert.Contains("StatusBar (Error): Shipment - Select Shipment No", a.Shown)
        Assert.Contains("StatusBar (Error): Shipment - Select ShipVia", a.Shown)
        Assert.Contains("StatusBar (Error): Shipment - Zero Quantity can't be processed", a.Shown)
        Assert.Equal(0L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM"""))
    End Sub

    <Fact>
    Public Sub CopyingRefusesAnEmptyChoiceAndALineAlreadyInThePlan()
        Dim a = Company()
        ' No rows are passed, so the chooser refuses its OK. It stays open, and row 1 is then
        ' picked and copied.
        NewPlanFromSalesOrder(a, "SHP-003")
        Assert.Contains("StatusBar (Error): Shipment - Select line", a.Shown)
        a.Session.Select(Chooser, "matrix", 1)
        a.Session.Press(Chooser, "btn_ok")
        a.Session.Set(Plan, "btncombCP", "17")
        a.Session.ChooseFromList(Plan, "btnCopy", "", -1, "1")
        a.Session.Select(Chooser, "matrix", 1)
        a.Session.Press(Chooser, "btn_ok")
        Assert.Contains("StatusBar (Error): Document and Line already exits in Shipment. Document: 7001 Line: 0", a.Shown)
        Assert.Equal("1", a.Value(Plan, "0_U_G"))
    End Sub

    <Fact>
    Public Sub ALineAssignedToAContainerIsNotDeletedAndTheOtherIs()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_CPK1"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_ItemCode"", ""U_Quantity"", ""U_BaseEntry"", ""U_BaseLine"") VALUES (1, 1, 1, 'A100', 6, '1', '0')")
        FindPlan(a, "1")
        ' The delete of row 1 (A100, in a container) is refused, and row 2 (A200) is deleted.
        ' After the save only A100 remains, and the header quantity drops from 10 + 4 = 14 to 10.
        For Each row In {1, 2}
            a.Session.Select(Plan, "0_U_G", row)
            a.Session.Menu("1293")
        Next
        a.Session.Press(Plan, "1")
        Assert.Contains("StatusBar (Warning): Shipment - Shipment of - item: A100 for Document No : 5001 is already assigned to a container", a.Shown)
        Assert.Equal("A100", a.Scalar("SELECT GROUP_CONCAT(""U_ItemCode"") FROM ""@VALRABEX_CNTM_LINE"""))
        Assert.Equal(10.0, a.Scalar("SELECT ""U_Quantity"" FROM ""@VALRABEX_CNTM"""))
    End Sub

    <Fact>
    Public Sub APlanWhoseLinesAreAllDeletedHasNoQuantityLeftToSave()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        FindPlan(a, "1")
        ' Row 1 is deleted twice because the former row 2 moves up after the first delete, so both
        ' lines go.
        For Each row In {1, 1}
            a.Session.Select(Plan, "0_U_G", row)
            a.Session.Menu("1293")
        Next
        a.Session.Press(Plan, "1")
        ' With no lines left the quantity is 0, so the save is refused and both stored lines
        ' remain.
        Assert.Contains("StatusBar (Error): Shipment - Zero Quantity can't be processed", a.Shown)
        Assert.Equal(2L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_LINE"""))
    End Sub

    <Fact>
    Public Sub PurchaseOrderLinesReachAPlanFromThePickerAndFromThePurchaseOrder()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        ' Both PO lines are stored with U_ObjType 22, and the header quantity is 10 + 4 = 14.
        Assert.Equal(2L, a.Scalar("SELECT COUNT(*) FROM ""@VALRABEX_CNTM_LINE"" WHERE ""U_ObjType"" = '22'"))
        Assert.Equal(14.0, a.Scalar("SELECT ""U_Quantity"" FROM ""@VALRABEX_CNTM"""))

        ' From form 142, after menu 1291, CopyToShipping opens the chooser, and its row 2 is
        ' taken.
        a.Session.Menu("2305")
        a.Session.Menu("1291")
        a.Session.RightClick("142")
        a.Session.Menu("CopyToShipping")
        a.Session.Select(Chooser, "matrix", 2)
        a.Session.Press(Chooser, "btn_ok")
        Assert.Equal("A200", a.Value(Plan, "0_U_G", "C_0_4", 1))
        ' The copied A200 line lands as row 1 of the plan grid, with quantity 4 shown to six
        ' decimals.
        Assert.Equal("4.000000", a.Value(Plan, "0_U_G", "C_0_7", 1))
    End Sub

    <Fact>
    Public Sub ActivitiesOfAPlanAreListed()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        ' Activity 1 has no plan code, but its details start with 'Container No : 1 :'. Activity 2
        ' is coded to plan 1 and activity 3 to plan 2.
        a.Execute("INSERT INTO ""OCLG"" (""ClgCode"", ""Action"", ""Details"", ""U_VALRABEX_PRDCODE"") VALUES (1, 'C', 'Container No : 1 : booked', NULL), (2, 'M', 'Customs', '1'), (3, 'T', 'Other plan', '2')")
        ' Plan 2 is inserted directly so activity 3 has a plan to belong to.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM"" (""DocEntry"", ""DocNum"", ""U_Shipment"", ""U_Status"") VALUES (2, 2, 'SHP-2', 'P')")
        FindPlan(a, "2")
        a.Session.Set(Plan, "btncombEA", "2")
        ' For plan 2, only the activity coded 2 is listed.
        Assert.Equal("Other plan", a.Value("VALRABEX_ACTLIST", "mtxAct", "col4", 1))
        a.Session.Activate(Plan)
        FindPlan(a, "1")
        a.Session.Set(Plan, "btncombEA", "2")
        ' Plan 1 lists two activities: first the one matched by its details text, then the coded
        ' one.
        Assert.Equal("2", a.Value("VALRABEX_ACTLIST", "mtxAct"))
        Assert.Equal("Container No : 1 : booked", a.Value("VALRABEX_ACTLIST", "mtxAct", "col4", 1))
        Assert.Equal("M", a.Value("VALRABEX_ACTLIST", "mtxAct", "col2", 2))
        ' Clicking row 2's details opens form 651 on that activity.
        a.Session.ClickCell("VALRABEX_ACTLIST", "mtxAct", "col4", 2)
        Assert.Equal("Customs", a.Value("651", "53"))
    End Sub

    <Fact>
    Public Sub ANewActivityIsFilledFromThePlanAndListedOnceAdded()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        FindPlan(a, "1")
        ' V100 is chosen in 21_U_E first, so the new activity can take it as its card code.
        a.Session.ChooseFromList(Plan, "21_U_E", "", -1, "V100")
        a.Session.Set(Plan, "btncombEA", "1")
        ' Option 1 opens form 651 with the plan entry, V100 and the 'Container No : 1 : ' details
        ' already filled.
        Assert.Equal({"1", "V100", "Container No : 1 : "}, {a.Value("651", "txtProdId"), a.Value("651", "9"), a.Value("651", "53")})
        a.Session.Press("651", "1")
        ' The added activity carries plan code 1 and card code V100, and the list then shows one
        ' activity.
        Assert.Equal("1 V100", a.Scalar("SELECT ""U_VALRABEX_PRDCODE"" || ' ' || ""CardCode"" FROM ""OCLG"""))
        a.Session.Set(Plan, "btncombEA", "2")
        Assert.Equal("1", a.Value("VALRABEX_ACTLIST", "mtxAct"))
    End Sub

    <Fact>
    Public Sub ChoosingABrokerTakesItWithoutError()
        Dim a = Company()
        a.Session.Menu(Plan)
        a.Session.ChooseFromList(Plan, "21_U_E", "", -1, "V100")
        Assert.Equal("V100", a.Value(Plan, "21_U_E"))
        Assert.DoesNotContain(a.Shown, Function(s) s.Contains("Event_ChooseFromList"))
    End Sub

    <Fact>
    Public Sub AttachedFileIsCopiedToTheAttachmentsFolderOnSaveOnce()
        Dim a = Company()
        ' A fresh folder named by a GUID keeps runs from sharing files.
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))
        IO.Directory.CreateDirectory(dir)
        IO.File.WriteAllText(IO.Path.Combine(dir, "bol.txt"), "Bill of lading")
        NewPlanFromSalesOrder(a, "SHP-ATT", 1)
        a.Session.Press(Plan, "btnAddFile")
        ' With no attachments folder set in OADP, the attach is refused.
        Assert.Contains("StatusBar (Error): Set the attachments folder first", a.Shown)

        a.Execute("UPDATE ""OADP"" SET ""AttachPath"" = ?", dir & "/att/")
        ' The same file is attached twice, and the second attach is refused as a duplicate.
        For i = 1 To 2
            ' The add-on takes the file name after the last backslash, as on the client's system.
            a.Session.FileDialog(dir & "\bol.txt")
            a.Session.Press(Plan, "btnAddFile")
        Next
        Assert.Contains("StatusBar (Error): The file is a duplicate", a.Shown)
        ' Saving stores one file row with status A and copies the file into the Container
        ' subfolder of the attachments path.
        a.Session.Press(Plan, "1")
        Assert.Equal("bol.txt A", a.Scalar("SELECT ""U_File"" || ' ' || ""U_Status"" FROM ""@VALRABEX_CNTM_FILE"""))
        ' A known extension is stored as its file type.
        Assert.Equal("txt", a.Scalar("SELECT ""U_FType"" FROM ""@VALRABEX_CNTM_FILE"""))
        Assert.Equal("Bill of lading", IO.File.ReadAllText(IO.Path.Combine(dir, "att", "Container", "bol.txt")))
    End Sub

    <Fact>
    Public Sub FinalLandedCostIsSpreadOverTheLinesByQuantityAndSaved()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        FindPlan(a, "1")
        ' Cost row 1 gets 140, cost row 2 gets 0, and row 1's C_0_2 is set to Q.
        a.Session.Cell(Plan, "1_U_G", "C_0_3", 1, "140")
        a.Session.Cell(Plan, "1_U_G", "C_0_3", 2, "0")
        a.Session.Cell(Plan, "1_U_G", "C_0_2", 1, "Q")
        ' CalculateFinalCost is reached from the context menu of grid 0_U_G.
        a.Session.RightClick(Plan, "0_U_G", 1)
        a.Session.Menu("CalculateFinalCost")
        a.Session.Press(Plan, "1")
        Assert.Contains("StatusBar (Success): Shipment - Final landed cost completion is done.", a.Shown)
        ' Spreading 140 over the plan's 14 units gives a factor of 10. A100's 10 units take 100
        ' and A200's 4 take 40, which added to line totals of 200 give 300 and 240. Replace drops
        ' the '.0' the numbers are rendered with.
        Assert.Equal("100/300 40/240", String.Join(" ", a.Rows("SELECT ""U_LCUnitCost"" || '/' || ""U_ProjCost"" FROM ""@VALRABEX_CNTM_LINE"" ORDER BY ""LineId""").Rows.Cast(Of System.Data.DataRow).Select(Function(r) r(0).ToString().Replace(".0", ""))))
        ' The FR row holds that factor of 10.
        Assert.Equal(10.0, a.Scalar("SELECT ""U_Factor"" FROM ""@VALRABEX_CNTM_OIPF"" WHERE ""U_Code"" = 'FR'"))
    End Sub

    <Fact>
    Public Sub ClosedAndCancelledPlansAreLockedAndAPlanWithContainersIsNotRemoved()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        NewPlanFromSalesOrder(a, "SHP-SO", 1)
        a.Session.Press(Plan, "1")
        NewPlanFromSalesOrder(a, "SHP-GONE", 2)
        a.Session.Press(Plan, "1")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"") VALUES (1, 1, 1)")

        FindPlan(a, "1")
        ' Answer(1) is queued before the menu calls the test expects to go ahead.
        a.Session.Answer(1)
        a.Session.Menu("1283")
        ' Plan 1 has a container, so its removal is refused.
        Assert.Contains("StatusBar (Error): Shipment - Container Created. Document can't removed ", a.Shown)
        a.Session.Menu("1286")
        a.Session.Answer(1)
        a.Session.Menu("1286")
        FindPlan(a, "2")
        a.Session.Answer(1)
        a.Session.Menu("1284")
        FindPlan(a, "3")
        a.Session.Answer(1)
        a.Session.Menu("1283")

        ' Plan 3 is gone. Across Status, Canceled and U_Status, plan 1 reads C/N/CL and plan 2
        ' reads O/Y/C.
        Assert.Equal("1:C/N/CL 2:O/Y/C", String.Join(" ", a.Rows("SELECT ""DocEntry"" || ':' || ""Status"" || '/' || ""Canceled"" || '/' || ""U_Status"" FROM ""@VALRABEX_CNTM"" ORDER BY ""DocEntry""").Rows.Cast(Of System.Data.DataRow).Select(Function(r) r(0))))
        FindPlan(a, "1")
        a.Session.Set(Plan, "20_U_E", "CHANGED")
        ' Plan 1 then refuses an edit to its shipment number.
        Assert.Contains("Item 20_U_E on VALRABEX_CNTM cannot be changed now", a.Shown)
    End Sub

    <Fact>
    Public Sub ShipmentListFiltersPlansAndItsLinkOpensThePlan()
        Dim a = Company()
        SavedPlanFromPurchaseOrder(a)
        NewPlanFromSalesOrder(a, "SHP-SO", 1)
        a.Session.Press(Plan, "1")
        ' Container 7 holding 4 of A200 is added to plan 1.
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_OCPK"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_CntnerTyp"") VALUES (1, 1, 7, '20GP')")
        a.Execute("INSERT INTO ""@VALRABEX_CNTM_CPK1"" (""DocEntry"", ""LineId"", ""U_CntnerNum"", ""U_ItemCode"", ""U_Quantity"") VALUES (1, 1, 7, 'A200', 4)")
        a.Session.Close(Plan)

        a.Session.Menu("VALRABEX_SHPLIST")
        a.Session.Press("VALRABEX_SHPLIST", "3")
        ' A search with no criteria shows a warning instead of results.
        Assert.Contains("StatusBar (Warning): Shipment - No record since selection criteria is empty", a.Shown)
        a.Session.Set("VALRABEX_SHPLIST", "08", "SHP-X")
        a.Session.Set("VALRABEX_SHPLIST", "015", "2025-01-01")
        a.Session.Press("VALRABEX_SHPLIST", "3")
        ' A shipment number with only a from date is refused, because both dates are required.
        Assert.Contains("StatusBar (Error): Shipment - Please Check Shipment From Date & To Date Both Required", a.Shown)

        a.Session.Press("VALRABEX_SHPLIST", "22")
        a.Session.ChooseFromList("VALRABEX_SHPLIST", "012", "", -1, "V100")
        ' After button 22 and V100 chosen in 012, the search returns 4 rows.
        a.Session.Press("VALRABEX_SHPLIST", "3")
        Assert.Equal("4", a.Value("VALRABEX_SHPLIST", "grd"))
        ' Row 3 joins plan SHP-PO with container 7, item A200 and its name Boots, quantity 4.
        Assert.Equal("SHP-PO 7 A200 Boots 4", String.Join(" ", {"Shipment #", "Container No", "ItemCode", "ItemName", "Quantity"}.Select(Function(c) a.Value("VALRABEX_SHPLIST", "grd", c, 3))))
        ' Following the DocEntry link on row 0 opens the plan form on SHP-PO.
        a.Session.Link("VALRABEX_SHPLIST", "grd", "DocEntry", 0)
        Assert.Equal("SHP-PO", a.Value(Plan, "20_U_E"))
    End Sub
End Class
