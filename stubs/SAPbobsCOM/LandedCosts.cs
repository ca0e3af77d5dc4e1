// Stand-in for the ERP client's data API (SAPbobsCOM): the landed-cost service. AddLandedCost writes
// the landed-cost document (OIPF), its item lines taken from the base document lines (IPF1) and its
// cost lines (IPF2), each cost allocated over the item lines by its allocation rule.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace SAPbobsCOM
{
    public class LandedCostsServiceClass : LandedCostsService
    {
        readonly CompanyClass company;

        internal LandedCostsServiceClass(CompanyClass company) { this.company = company; }

        public object GetDataInterface(LandedCostsServiceDataInterfaces Interface)
        {
            // Any interface value other than the params value gets a new landed cost here, because
            // the stub never checks which interface was asked for. The SDK service instead returns
            // the object that matches the requested enum value.
            if (Interface == LandedCostsServiceDataInterfaces.lcsLandedCostParams) return new LandedCostParamsClass();
            return new LandedCostClass();
        }

        static DocTables BaseTables(LandedCostBaseDocumentTypeEnum type)
        {
            switch (type)
            {
                // Only goods receipt POs are accepted as the base document here, and every other
                // base type throws. The SDK service also accepts other base documents, such as A/P
                // invoices.
                case LandedCostBaseDocumentTypeEnum.asGoodsReceiptPO: return DocTables.Of(20);
                default: throw new BobsException(BobsException.Invalid, "Base document type " + type + " is not supported for landed costs");
            }
        }

        static string OhType(LandedCostAllocationByEnum by)
        {
            switch (by)
            {
                case LandedCostAllocationByEnum.asCashValueBeforeCustoms: return "F";
                case LandedCostAllocationByEnum.asCashValueAfterCustoms: return "C";
                case LandedCostAllocationByEnum.asQuantity: return "Q";
                case LandedCostAllocationByEnum.asWeight: return "W";
                case LandedCostAllocationByEnum.asVolume: return "V";
                default: return "A";
            }
        }

        sealed class ItemLine
        {
            public int BaseType, BaseEntry, BaseLine;
            public string ItemCode, Description, WhsCode, CardCode;
            public double Quantity, Price, Value, Weight, Volume, Expenses;
        }

        public LandedCostParams AddLandedCost(LandedCost pLandedCost)
        {
            var lc = (LandedCostClass)pLandedCost;
            var result = new LandedCostParamsClass();
            try
            {
                company.Db.Atomic(() => Write(lc, result));
                company.SetError(0, "");
            }
            catch (BobsException e)
            {
                company.SetError(e.Code, e.Message);
                throw new COMException(e.Message, e.Code);
            }
            catch (Exception e) when (!(e is COMException))
            {
                company.SetError(-1, e.Message);
                throw new COMException(e.Message, -1);
            }
            return result;
        }

        void Write(LandedCostClass lc, LandedCostParamsClass result)
        {
            var db = company.Db;
            var items = new List<ItemLine>();
            foreach (var il in lc.ItemLines.Lines)
            {
                var bt = BaseTables(il.BaseDocumentType);
                var rs = db.Query("SELECT l.\"ItemCode\", l.\"Dscription\", l.\"Quantity\", l.\"Price\", l.\"LineTotal\", l.\"WhsCode\", h.\"CardCode\", "
                    + "COALESCE(i.\"BWeight1\", 0), COALESCE(i.\"BVolume\", 0) FROM " + Db.Quote(bt.Lines) + " l JOIN " + Db.Quote(bt.Header)
                    + " h ON h.\"DocEntry\" = l.\"DocEntry\" LEFT JOIN \"OITM\" i ON i.\"ItemCode\" = l.\"ItemCode\" WHERE l.\"DocEntry\" = ? AND l.\"LineNum\" = ?",
                    il.BaseEntry, il.BaseLine);
                if (rs.Rows.Count == 0)
                    throw new BobsException(BobsException.NotFound, "Base document line not found (" + bt.Lines + " " + il.BaseEntry + "/" + il.BaseLine + ")");
                var r = rs.Rows[0];
                double qty = Convert.ToDouble(r[2] ?? 0.0);
                items.Add(new ItemLine
                {
                    BaseType = bt.ObjType, BaseEntry = il.BaseEntry, BaseLine = il.BaseLine, ItemCode = Convert.ToString(r[0]),
                    Description = Convert.ToString(r[1]), Quantity = qty, Price = Convert.ToDouble(r[3] ?? 0.0), Value = Convert.ToDouble(r[4] ?? 0.0),
                    WhsCode = Convert.ToString(r[5]), CardCode = Convert.ToString(r[6]),
                    Weight = qty * Convert.ToDouble(r[7] ?? 0.0), Volume = qty * Convert.ToDouble(r[8] ?? 0.0),
                });
            }
            if (items.Count == 0) throw new BobsException(BobsException.Invalid, "The landed cost has no item lines");

            var costs = lc.CostLines.Lines;
            foreach (var c in costs)
            {
                if (db.Query("SELECT 1 FROM \"OALC\" WHERE \"AlcCode\" = ?", c.LandedCostCode ?? "").Rows.Count == 0)
                    throw new BobsException(BobsException.Invalid, "Invalid landed cost code '" + c.LandedCostCode + "'");
                Func<ItemLine, double> basis;
                switch (c.AllocationBy)
                {
                    case LandedCostAllocationByEnum.asQuantity: basis = i => i.Quantity; break;
                    case LandedCostAllocationByEnum.asWeight: basis = i => i.Weight; break;
                    case LandedCostAllocationByEnum.asVolume: basis = i => i.Volume; break;
                    case LandedCostAllocationByEnum.asEqual: basis = i => 1; break;
                    // Allocation by cash value after customs falls through to this default, so it
                    // spreads the cost by line value, exactly like cash value before customs. The
                    // stub adds no customs amount to the basis, unlike the SDK's after-customs
                    // rule.
                    default: basis = i => i.Value; break;
                }
                double sum = items.Sum(basis);
                if (sum <= 0)
                    throw new BobsException(BobsException.Invalid, "Landed cost '" + c.LandedCostCode + "' cannot be allocated " + OhType(c.AllocationBy) + ": the item lines' total is zero");
                double allocated = 0;
                for (int k = 0; k < items.Count; k++)
                {
                    double share = k == items.Count - 1 ? Math.Round(c.amount - allocated, 6) : Math.Round(c.amount * basis(items[k]) / sum, 6);
                    items[k].Expenses += share;
                    allocated += share;
                }
            }

            // DocEntry and DocNum each come from the table's highest value plus one, not from a
            // numbering series as in the SDK. Only the OIPF, IPF1 and IPF2 rows are written here.
            // The real service also updates item costs and posts a journal entry, and this stub
            // does neither.
            int entry = Convert.ToInt32(db.Scalar("SELECT COALESCE(MAX(\"DocEntry\"), 0) + 1 FROM \"OIPF\""));
            int num = Convert.ToInt32(db.Scalar("SELECT COALESCE(MAX(\"DocNum\"), 0) + 1 FROM \"OIPF\""));
            string currency = !string.IsNullOrEmpty(lc.DocumentCurrency) ? lc.DocumentCurrency : Convert.ToString(db.Scalar("SELECT \"MainCurncy\" FROM \"OADM\" LIMIT 1"));
            db.Insert("OIPF", new Dictionary<string, object>
            {
                ["DocEntry"] = entry, ["DocNum"] = num, ["DocDate"] = DateTime.Today, ["CardCode"] = items[0].CardCode, ["DocCur"] = currency,
                ["CostSum"] = costs.Sum(c => c.amount), ["UserSign"] = company.UserSign, ["CreateDate"] = DateTime.Today,
            });
            for (int k = 0; k < items.Count; k++)
            {
                var i = items[k];
                db.Insert("IPF1", new Dictionary<string, object>
                {
                    ["DocEntry"] = entry, ["LineNum"] = k, ["BaseType"] = i.BaseType, ["BaseEntry"] = i.BaseEntry, ["OrigLine"] = i.BaseLine,
                    ["ItemCode"] = i.ItemCode, ["Dscription"] = i.Description, ["Quantity"] = i.Quantity, ["PriceFOB"] = i.Price, ["FOBValue"] = i.Value,
                    ["Weight1"] = i.Weight, ["Volume"] = i.Volume, ["Expenses"] = i.Expenses, ["WhsCode"] = i.WhsCode,
                });
            }
            for (int k = 0; k < costs.Count; k++)
                db.Insert("IPF2", new Dictionary<string, object>
                {
                    ["DocEntry"] = entry, ["LineNum"] = k, ["AlcCode"] = costs[k].LandedCostCode, ["CostSum"] = costs[k].amount, ["OhType"] = OhType(costs[k].AllocationBy),
                });
            lc.Number = entry;
            result.LandedCostNumber = entry;
        }
    }

    public class LandedCostClass : LandedCost
    {
        internal readonly LandedCost_ItemLinesClass ItemLines = new LandedCost_ItemLinesClass();
        internal readonly LandedCost_CostLinesClass CostLines = new LandedCost_CostLinesClass();
        internal int Number;

        public int LandedCostNumber => Number;
        public string DocumentCurrency { get; set; } = "";
        public LandedCost_ItemLines LandedCost_ItemLines => ItemLines;
        public LandedCost_CostLines LandedCost_CostLines => CostLines;
    }

    public class LandedCost_ItemLinesClass : LandedCost_ItemLines
    {
        internal readonly List<LandedCost_ItemLineClass> Lines = new List<LandedCost_ItemLineClass>();

        public int Count => Lines.Count;

        public LandedCost_ItemLine Add()
        {
            var line = new LandedCost_ItemLineClass();
            Lines.Add(line);
            return line;
        }

        public LandedCost_ItemLine Item(object Index) => Lines[Convert.ToInt32(Index)];
    }

    public class LandedCost_ItemLineClass : LandedCost_ItemLine
    {
        public LandedCostBaseDocumentTypeEnum BaseDocumentType { get; set; } = LandedCostBaseDocumentTypeEnum.asDefault;
        public int BaseEntry { get; set; }
        public int BaseLine { get; set; }
    }

    public class LandedCost_CostLinesClass : LandedCost_CostLines
    {
        internal readonly List<LandedCost_CostLineClass> Lines = new List<LandedCost_CostLineClass>();

        public int Count => Lines.Count;

        public LandedCost_CostLine Add()
        {
            var line = new LandedCost_CostLineClass();
            Lines.Add(line);
            return line;
        }

        public LandedCost_CostLine Item(object Index) => Lines[Convert.ToInt32(Index)];
    }

    public class LandedCost_CostLineClass : LandedCost_CostLine
    {
        public string LandedCostCode { get; set; } = "";
        public double amount { get; set; }
        public LandedCostAllocationByEnum AllocationBy { get; set; } = LandedCostAllocationByEnum.asCashValueBeforeCustoms;
    }

    public class LandedCostParamsClass : LandedCostParams
    {
        public int LandedCostNumber { get; set; }
    }
}
