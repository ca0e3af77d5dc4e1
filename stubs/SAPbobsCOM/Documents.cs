// Stand-in for the ERP client's data API (SAPbobsCOM): marketing documents (sales orders ORDR/RDR1,
// purchase orders OPOR/POR1, deliveries ODLN/DLN1 with packages DLN7/DLN8, goods receipts OPDN/PDN1).
// Add and Update write real rows and do the client's own bookkeeping: totals, open quantities, and
// closing base lines (and base documents) that a copied line uses up.
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Runtime.InteropServices;

namespace SAPbobsCOM
{
    /// <summary>
    /// Keeps a marketing document's header, lines and packages in memory and writes them to the
    /// company database on Add or Update. Each write runs as one unit through CompanyClass.Run, so
    /// a failure rolls back every row it wrote and comes back as an error code. Four object types
    /// map to their header and line tables, and only deliveries have package tables. Add fills
    /// missing line fields from the base line named by BaseType, BaseEntry and BaseLine, lowers
    /// that line's open quantity, closes the line at zero and closes its base document once no line
    /// is open. Update needs a prior GetByKey; it rewrites stored lines, inserts new ones,
    /// renumbers display order and reloads the document. Lines and packages work by a cursor:
    /// setters act on the current row, which SetCurrentLine chooses and Add moves to a new last
    /// row.
    /// </summary>
    internal sealed class DocTables
    {
        public string Header, Lines, Packages, PackageItems;
        public int ObjType;

        static readonly DocTables[] All =
        {
            new DocTables { ObjType = 17, Header = "ORDR", Lines = "RDR1" },
            new DocTables { ObjType = 22, Header = "OPOR", Lines = "POR1" },
            new DocTables { ObjType = 15, Header = "ODLN", Lines = "DLN1", Packages = "DLN7", PackageItems = "DLN8" },
            new DocTables { ObjType = 20, Header = "OPDN", Lines = "PDN1" },
        };

        internal static DocTables Of(int objType) => All.FirstOrDefault(t => t.ObjType == objType);
    }

    internal sealed class DocLine
    {
        public bool Stored;
        public int LineNum;
        public string ItemCode = "", ItemDescription = "", Currency = "", WarehouseCode = "", ShipToCode = "", ShipToDescription = "";
        public double Quantity, Price, Rate, LineTotal, OpenQty, StoredQuantity;
        public bool QuantitySet, PriceSet, LineTotalSet;
        public string LineStatus = "O", StoredStatus = "O";
        public int UoMEntry = -1, ShippingMethod, BaseType = -1, BaseEntry, BaseLine;
        public DateTime ShipDate = Db.NullDate;
        public Dictionary<string, object> Values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
    }

    internal sealed class PackageItem { public string ItemCode = ""; public double Quantity, UnitsOfMeasurement; }

    internal sealed class Package
    {
        public int Number, Units;
        public string Type = "";
        public double TotalWeight;
        public DocumentPackageItemsClass Items = new DocumentPackageItemsClass();
    }

    public class DocumentsClass : Documents
    {
        readonly CompanyClass company;
        readonly DocTables tables;
        readonly Dictionary<string, object> values = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        UserFieldsClass userFields;
        bool loaded;

        internal readonly List<DocLine> LineList = new List<DocLine> { new DocLine() };
        internal int CurrentLine;

        internal DocumentsClass(CompanyClass company, BoObjectTypes type)
        {
            this.company = company;
            tables = DocTables.Of((int)type);
            Lines = new Document_LinesClass(this);
            Packages = new DocumentPackagesClass();
        }

        internal Db Db => company.Db;
        internal string LinesTable => tables.Lines;

        public int DocEntry { get; private set; }
        public int DocNum { get; private set; }
        public string CardCode { get; set; } = "";
        public string CardName { get; set; } = "";
        public DateTime DocDate { get; set; } = Db.NullDate;
        public DateTime DocDueDate { get; set; } = Db.NullDate;
        public string DocCurrency { get; set; } = "";
        public string Comments { get; set; } = "";
        public double DocTotal { get; private set; }
        public Document_Lines Lines { get; }
        public DocumentPackages Packages { get; private set; }
        public UserFields UserFields => userFields ?? (userFields = UserFieldsClass.Over(Db, tables.Header, () => values));

        static string Str(object v) => Convert.ToString(v, CultureInfo.InvariantCulture) ?? "";
        static double Dbl(object v) => v == null ? 0 : Convert.ToDouble(v, CultureInfo.InvariantCulture);
        static int Int(object v) => v == null ? 0 : Convert.ToInt32(v, CultureInfo.InvariantCulture);

        public bool GetByKey(int DocEntry)
        {
            var rs = Db.Query("SELECT * FROM " + Db.Quote(tables.Header) + " WHERE \"DocEntry\" = ?", DocEntry);
            if (rs.Rows.Count == 0) return false;
            var h = rs.Rows[0];
            object H(string c) => h[rs.IndexOf(c)];
            this.DocEntry = Int(H("DocEntry"));
            DocNum = Int(H("DocNum"));
            CardCode = Str(H("CardCode"));
            CardName = Str(H("CardName"));
            DocDate = H("DocDate") is DateTime d1 ? d1 : Db.NullDate;
            DocDueDate = H("DocDueDate") is DateTime d2 ? d2 : Db.NullDate;
            DocCurrency = Str(H("DocCur"));
            Comments = Str(H("Comments"));
            DocTotal = Dbl(H("DocTotal"));
            values.Clear();
            for (int i = 0; i < rs.Names.Count; i++)
                if (rs.Names[i].StartsWith("U_", StringComparison.OrdinalIgnoreCase)) values[rs.Names[i]] = h[i];

            var lrs = Db.Query("SELECT * FROM " + Db.Quote(tables.Lines) + " WHERE \"DocEntry\" = ? ORDER BY \"VisOrder\", \"LineNum\"", DocEntry);
            LineList.Clear();
            foreach (var r in lrs.Rows)
            {
                object L(string c) => r[lrs.IndexOf(c)];
                var line = new DocLine
                {
                    Stored = true, LineNum = Int(L("LineNum")), ItemCode = Str(L("ItemCode")), ItemDescription = Str(L("Dscription")),
                    Quantity = Dbl(L("Quantity")), StoredQuantity = Dbl(L("Quantity")), OpenQty = Dbl(L("OpenQty")), Price = Dbl(L("Price")),
                    Currency = Str(L("Currency")), Rate = Dbl(L("Rate")), LineTotal = Dbl(L("LineTotal")), LineStatus = Str(L("LineStatus")),
                    WarehouseCode = Str(L("WhsCode")), UoMEntry = L("UomEntry") == null ? -1 : Int(L("UomEntry")), ShippingMethod = Int(L("TrnsCode")),
                    ShipToCode = Str(L("ShipToCode")), ShipToDescription = Str(L("ShipToDesc")),
                    ShipDate = L("ShipDate") is DateTime sd ? sd : Db.NullDate,
                    BaseType = L("BaseType") == null ? -1 : Int(L("BaseType")), BaseEntry = Int(L("BaseEntry")), BaseLine = Int(L("BaseLine")),
                    QuantitySet = true, PriceSet = true, LineTotalSet = true,
                };
                line.StoredStatus = line.LineStatus;
                for (int i = 0; i < lrs.Names.Count; i++)
                    if (lrs.Names[i].StartsWith("U_", StringComparison.OrdinalIgnoreCase)) line.Values[lrs.Names[i]] = r[i];
                LineList.Add(line);
            }
            if (LineList.Count == 0) LineList.Add(new DocLine());
            CurrentLine = 0;
            Packages = new DocumentPackagesClass();
            loaded = true;
            return true;
        }

        internal void AddLine()
        {
            int next = LineList.Count == 0 ? 0 : LineList.Max(l => l.LineNum) + 1;
            LineList.Add(new DocLine { LineNum = next });
            CurrentLine = LineList.Count - 1;
        }

        /// <summary>The base line a copied line draws on: its tables, row and open quantity.</summary>
        sealed class BaseRow
        {
            public DocTables Tables;
            public int DocEntry, LineNum;
            public ResultSet Row;
            public object this[string c] => Row.Rows[0][Row.IndexOf(c)];
        }

        BaseRow LoadBase(DocLine line)
        {
            var bt = DocTables.Of(line.BaseType);
            if (bt == null) throw new BobsException(BobsException.Invalid, "Base document type " + line.BaseType + " is not supported");
            var rs = Db.Query("SELECT l.*, h.\"CardCode\" AS \"HCardCode\", h.\"DocStatus\" AS \"HDocStatus\" FROM " + Db.Quote(bt.Lines) + " l JOIN " + Db.Quote(bt.Header)
                + " h ON h.\"DocEntry\" = l.\"DocEntry\" WHERE l.\"DocEntry\" = ? AND l.\"LineNum\" = ?", line.BaseEntry, line.BaseLine);
            if (rs.Rows.Count == 0)
                throw new BobsException(BobsException.NotFound, "Base document line not found (" + bt.Lines + " " + line.BaseEntry + "/" + line.BaseLine + ")");
            var b = new BaseRow { Tables = bt, DocEntry = line.BaseEntry, LineNum = line.BaseLine, Row = rs };
            if (Str(b["LineStatus"]) == "C")
                throw new BobsException(BobsException.Invalid, "Base document line is closed (" + bt.Lines + " " + line.BaseEntry + "/" + line.BaseLine + ")");
            return b;
        }

        void CloseBaseDocumentIfDone(DocTables bt, int docEntry)
        {
            object open = Db.Scalar("SELECT COUNT(*) FROM " + Db.Quote(bt.Lines) + " WHERE \"DocEntry\" = ? AND \"LineStatus\" <> 'C'", docEntry);
            if (Convert.ToInt64(open) == 0)
                Db.Exec("UPDATE " + Db.Quote(bt.Header) + " SET \"DocStatus\" = 'C' WHERE \"DocEntry\" = ?", docEntry);
        }

        public int Add()
        {
            return company.Run(() =>
            {
                if (tables == null) throw new BobsException(BobsException.Invalid, "Document type not supported");
                var bp = Db.Query("SELECT \"CardName\", \"Currency\" FROM \"OCRD\" WHERE \"CardCode\" = ?", CardCode ?? "");
                if (bp.Rows.Count == 0) throw new BobsException(BobsException.Invalid, "Invalid BP code '" + CardCode + "'");
                var lines = LineList.Where(l => !string.IsNullOrEmpty(l.ItemCode) || (l.BaseEntry > 0 && l.BaseType >= 0)).ToList();
                if (lines.Count == 0) throw new BobsException(BobsException.Invalid, "The document has no lines");

                string local = Str(Db.Scalar("SELECT \"MainCurncy\" FROM \"OADM\" LIMIT 1"));
                string currency = !string.IsNullOrEmpty(DocCurrency) ? DocCurrency : !string.IsNullOrEmpty(Str(bp.Rows[0][1])) ? Str(bp.Rows[0][1]) : local;
                var today = DateTime.Today;
                DateTime docDate = DocDate == Db.NullDate ? today : DocDate;
                DateTime dueDate = DocDueDate == Db.NullDate ? docDate : DocDueDate;
                // Entry and number are one past the highest in the header table; the real client
                // takes document numbers from its numbering series instead.
                int entry = Convert.ToInt32(Db.Scalar("SELECT COALESCE(MAX(\"DocEntry\"), 0) + 1 FROM " + Db.Quote(tables.Header)));
                int num = Convert.ToInt32(Db.Scalar("SELECT COALESCE(MAX(\"DocNum\"), 0) + 1 FROM " + Db.Quote(tables.Header)));

                var baseDocs = new List<Tuple<DocTables, int>>();
                var lineRows = new List<Dictionary<string, object>>();
                int lineNum = 0;
                // DocTotal here is the plain sum of rounded line totals with no tax, discount or
                // freight added, unlike the real client, whose document total includes tax.
                double total = 0;
                foreach (var l in lines)
                {
                    BaseRow b = null;
                    if (l.BaseEntry > 0 && l.BaseType >= 0)
                    {
                        b = LoadBase(l);
                        if (string.IsNullOrEmpty(l.ItemCode)) l.ItemCode = Str(b["ItemCode"]);
                        if (!string.Equals(l.ItemCode, Str(b["ItemCode"]), StringComparison.OrdinalIgnoreCase))
                            throw new BobsException(BobsException.Invalid, "Item '" + l.ItemCode + "' differs from the base line's item '" + Str(b["ItemCode"]) + "'");
                        if (!string.Equals(Str(b["HCardCode"]), CardCode, StringComparison.OrdinalIgnoreCase))
                            throw new BobsException(BobsException.Invalid, "The base document belongs to another business partner");
                        if (!l.QuantitySet) l.Quantity = Dbl(b["OpenQty"]);
                        if (!l.PriceSet) l.Price = Dbl(b["Price"]);
                        if (string.IsNullOrEmpty(l.ItemDescription)) l.ItemDescription = Str(b["Dscription"]);
                        if (string.IsNullOrEmpty(l.Currency)) l.Currency = Str(b["Currency"]);
                        if (l.Rate == 0) l.Rate = Dbl(b["Rate"]);
                        if (string.IsNullOrEmpty(l.WarehouseCode)) l.WarehouseCode = Str(b["WhsCode"]);
                        if (l.UoMEntry == -1 && b["UomEntry"] != null) l.UoMEntry = Int(b["UomEntry"]);
                        if (l.ShippingMethod == 0) l.ShippingMethod = Int(b["TrnsCode"]);
                        if (string.IsNullOrEmpty(l.ShipToCode)) l.ShipToCode = Str(b["ShipToCode"]);
                        if (string.IsNullOrEmpty(l.ShipToDescription)) l.ShipToDescription = Str(b["ShipToDesc"]);
                    }
                    var item = Db.Query("SELECT \"ItemName\" FROM \"OITM\" WHERE \"ItemCode\" = ?", l.ItemCode);
                    if (item.Rows.Count == 0) throw new BobsException(BobsException.Invalid, "Invalid item code '" + l.ItemCode + "'");
                    if (l.Quantity <= 0) throw new BobsException(BobsException.Invalid, "Quantity must be positive (item '" + l.ItemCode + "')");
                    if (string.IsNullOrEmpty(l.ItemDescription)) l.ItemDescription = Str(item.Rows[0][0]);
                    double lineTotal = l.LineTotalSet && !l.PriceSet ? l.LineTotal : Math.Round(l.Quantity * l.Price, 6);
                    total += lineTotal;
                    var row = LineRow(l);
                    row["DocEntry"] = entry;
                    row["LineNum"] = lineNum;
                    row["VisOrder"] = lineNum;
                    row["LineTotal"] = lineTotal;
                    row["OpenQty"] = l.Quantity;
                    row["LineStatus"] = "O";
                    row["Currency"] = string.IsNullOrEmpty(l.Currency) ? currency : l.Currency;
                    if (b != null)
                    {
                        row["BaseType"] = l.BaseType;
                        row["BaseEntry"] = l.BaseEntry;
                        row["BaseLine"] = l.BaseLine;
                        double open = Math.Max(0, Dbl(b["OpenQty"]) - l.Quantity);
                        Db.Exec("UPDATE " + Db.Quote(b.Tables.Lines) + " SET \"OpenQty\" = ?, \"LineStatus\" = ?, \"TargetType\" = ?, \"TrgetEntry\" = ? "
                            + "WHERE \"DocEntry\" = ? AND \"LineNum\" = ?", open, open <= 0 ? "C" : "O", tables.ObjType, entry, b.DocEntry, b.LineNum);
                        if (!baseDocs.Any(t => t.Item1 == b.Tables && t.Item2 == b.DocEntry)) baseDocs.Add(Tuple.Create(b.Tables, b.DocEntry));
                    }
                    lineRows.Add(row);
                    lineNum++;
                }

                var header = new Dictionary<string, object>(values, StringComparer.OrdinalIgnoreCase)
                {
                    ["DocEntry"] = entry, ["DocNum"] = num, ["CardCode"] = CardCode,
                    ["CardName"] = string.IsNullOrEmpty(CardName) ? Str(bp.Rows[0][0]) : CardName,
                    ["DocDate"] = docDate, ["DocDueDate"] = dueDate, ["DocCur"] = currency, ["Comments"] = Comments,
                    ["DocTotal"] = Math.Round(total, 6), ["DocStatus"] = "O", ["UserSign"] = company.UserSign, ["CreateDate"] = today,
                };
                // Only the document, its lines, packages and base-line status are written;
                // deliveries and goods receipts change no warehouse stock here, unlike the real
                // client.
                Db.Insert(tables.Header, header);
                foreach (var row in lineRows) Db.Insert(tables.Lines, row);
                SavePackages(entry);
                foreach (var bd in baseDocs) CloseBaseDocumentIfDone(bd.Item1, bd.Item2);

                DocEntry = entry;
                DocNum = num;
                DocTotal = Math.Round(total, 6);
            });
        }

        Dictionary<string, object> LineRow(DocLine l)
        {
            var row = new Dictionary<string, object>(l.Values, StringComparer.OrdinalIgnoreCase)
            {
                ["ItemCode"] = l.ItemCode, ["Dscription"] = l.ItemDescription, ["Quantity"] = l.Quantity, ["Price"] = l.Price,
                ["Currency"] = l.Currency, ["Rate"] = l.Rate, ["WhsCode"] = l.WarehouseCode, ["UomEntry"] = l.UoMEntry,
                ["TrnsCode"] = l.ShippingMethod == 0 ? null : (object)l.ShippingMethod, ["ShipToCode"] = l.ShipToCode,
                ["ShipToDesc"] = l.ShipToDescription, ["ShipDate"] = l.ShipDate == Db.NullDate ? null : (object)l.ShipDate,
            };
            return row;
        }

        void SavePackages(int entry)
        {
            if (tables.Packages == null) return;
            var packages = ((DocumentPackagesClass)Packages).List;
            int index = 0;
            foreach (var p in packages)
            {
                index++;
                var items = p.Items.Lines.Items.Where(i => !string.IsNullOrEmpty(i.ItemCode)).ToList();
                if (items.Count == 0 && p.Number == 0 && string.IsNullOrEmpty(p.Type)) continue;
                int number = p.Number > 0 ? p.Number : index;
                Db.Insert(tables.Packages, new Dictionary<string, object>
                {
                    ["DocEntry"] = entry, ["PackageNum"] = number, ["PackageTyp"] = p.Type, ["Weight"] = p.TotalWeight,
                    ["Units"] = p.Units == 0 ? null : (object)p.Units,
                });
                foreach (var i in items)
                    Db.Insert(tables.PackageItems, new Dictionary<string, object>
                    {
                        ["DocEntry"] = entry, ["PackageNum"] = number, ["ItemCode"] = i.ItemCode, ["Quantity"] = i.Quantity, ["NumPerMsr"] = i.UnitsOfMeasurement,
                    });
            }
        }

        public int Update()
        {
            return company.Run(() =>
            {
                if (!loaded) throw new BobsException(BobsException.NotFound, "The document was not loaded (GetByKey) before Update");
                // As in Add, the header total is recomputed as the plain sum of line totals with
                // no tax added.
                double total = 0;
                foreach (var l in LineList)
                {
                    if (!l.Stored && string.IsNullOrEmpty(l.ItemCode)) continue;
                    var row = LineRow(l);
                    double lineTotal = l.LineTotalSet && !l.PriceSet ? l.LineTotal : Math.Round(l.Quantity * l.Price, 6);
                    row["LineTotal"] = lineTotal;
                    total += lineTotal;
                    if (l.Stored)
                    {
                        double delivered = l.StoredQuantity - l.OpenQty;
                        if (l.Quantity != l.StoredQuantity)
                        {
                            if (l.StoredStatus == "C") throw new BobsException(BobsException.Invalid, "Line " + l.LineNum + " is closed and cannot be changed");
                            if (l.Quantity < delivered) throw new BobsException(BobsException.Invalid, "Quantity of line " + l.LineNum + " is below the quantity already copied to target documents");
                        }
                        double open = Math.Max(0, l.Quantity - delivered);
                        row["OpenQty"] = open;
                        row["LineStatus"] = l.LineStatus == "C" ? "C" : "O";
                        Db.Update(tables.Lines, row, new Dictionary<string, object> { ["DocEntry"] = DocEntry, ["LineNum"] = l.LineNum });
                    }
                    else
                    {
                        if (Db.Query("SELECT 1 FROM \"OITM\" WHERE \"ItemCode\" = ?", l.ItemCode).Rows.Count == 0)
                            throw new BobsException(BobsException.Invalid, "Invalid item code '" + l.ItemCode + "'");
                        if (string.IsNullOrEmpty(l.ItemDescription)) row["Dscription"] = Str(Db.Scalar("SELECT \"ItemName\" FROM \"OITM\" WHERE \"ItemCode\" = ?", l.ItemCode));
                        if (string.IsNullOrEmpty(l.Currency)) row["Currency"] = DocCurrency;
                        row["DocEntry"] = DocEntry;
                        row["LineNum"] = l.LineNum;
                        row["OpenQty"] = l.Quantity;
                        row["LineStatus"] = l.LineStatus == "C" ? "C" : "O";
                        Db.Insert(tables.Lines, row);
                    }
                }
                int visOrder = 0;
                foreach (var l in LineList.Where(x => x.Stored || !string.IsNullOrEmpty(x.ItemCode)))
                    Db.Exec("UPDATE " + Db.Quote(tables.Lines) + " SET \"VisOrder\" = ? WHERE \"DocEntry\" = ? AND \"LineNum\" = ?", visOrder++, DocEntry, l.LineNum);
                var header = new Dictionary<string, object>(values, StringComparer.OrdinalIgnoreCase)
                {
                    ["CardName"] = CardName, ["DocDueDate"] = DocDueDate == Db.NullDate ? null : (object)DocDueDate, ["DocCur"] = DocCurrency,
                    ["Comments"] = Comments, ["DocTotal"] = Math.Round(total, 6), ["UpdateDate"] = DateTime.Today,
                };
                Db.Update(tables.Header, header, new Dictionary<string, object> { ["DocEntry"] = DocEntry });
                CloseBaseDocumentIfDone(tables, DocEntry);
                GetByKey(DocEntry);
            });
        }
    }

    public class Document_LinesClass : Document_Lines
    {
        readonly DocumentsClass doc;
        UserFieldsClass userFields;

        internal Document_LinesClass(DocumentsClass doc) { this.doc = doc; }

        DocLine L => doc.LineList[doc.CurrentLine];

        public int Count => doc.LineList.Count;

        public void SetCurrentLine(int LineNum)
        {
            if (LineNum < 0 || LineNum >= doc.LineList.Count) throw new COMException("Invalid row " + LineNum, -2147352565);
            doc.CurrentLine = LineNum;
        }

        public void Add() => doc.AddLine();

        public int LineNum => L.LineNum;
        public string ItemCode { get => L.ItemCode; set => L.ItemCode = value ?? ""; }
        public string ItemDescription { get => L.ItemDescription; set => L.ItemDescription = value ?? ""; }
        public double Quantity { get => L.Quantity; set { L.Quantity = value; L.QuantitySet = true; } }
        public double Price { get => L.Price; set { L.Price = value; L.PriceSet = true; } }
        public string Currency { get => L.Currency; set => L.Currency = value ?? ""; }
        public double Rate { get => L.Rate; set => L.Rate = value; }
        public double LineTotal { get => L.LineTotal; set { L.LineTotal = value; L.LineTotalSet = true; } }
        public double RemainingOpenQuantity => L.Stored ? L.OpenQty : L.Quantity;
        public BoStatus LineStatus { get => L.LineStatus == "C" ? BoStatus.bost_Close : BoStatus.bost_Open; set => L.LineStatus = value == BoStatus.bost_Close ? "C" : "O"; }
        public string WarehouseCode { get => L.WarehouseCode; set => L.WarehouseCode = value ?? ""; }
        public int UoMEntry { get => L.UoMEntry; set => L.UoMEntry = value; }
        public int ShippingMethod { get => L.ShippingMethod; set => L.ShippingMethod = value; }
        public string ShipToCode { get => L.ShipToCode; set => L.ShipToCode = value ?? ""; }
        public string ShipToDescription { get => L.ShipToDescription; set => L.ShipToDescription = value ?? ""; }
        public DateTime ShipDate { get => L.ShipDate; set => L.ShipDate = value; }
        public int BaseType { get => L.BaseType; set => L.BaseType = value; }
        public int BaseEntry { get => L.BaseEntry; set => L.BaseEntry = value; }
        public int BaseLine { get => L.BaseLine; set => L.BaseLine = value; }
        public UserFields UserFields => userFields ?? (userFields = UserFieldsClass.Over(doc.Db, doc.LinesTable, () => L.Values));
    }

    public class DocumentPackagesClass : DocumentPackages
    {
        internal readonly List<Package> List = new List<Package> { new Package() };
        int current;

        Package P => List[current];

        public int Count => List.Count;

        public void Add()
        {
            List.Add(new Package());
            current = List.Count - 1;
        }

        public void SetCurrentLine(int LineNum)
        {
            if (LineNum < 0 || LineNum >= List.Count) throw new COMException("Invalid row " + LineNum, -2147352565);
            current = LineNum;
        }

        public int Number { get => P.Number; set => P.Number = value; }
        public string Type { get => P.Type; set => P.Type = value ?? ""; }
        public int Units { get => P.Units; set => P.Units = value; }
        public double TotalWeight { get => P.TotalWeight; set => P.TotalWeight = value; }
        public DocumentPackageItems Items => P.Items;
    }

    public class DocumentPackageItemsClass : DocumentPackageItems
    {
        internal readonly LineSet<PackageItem> Lines = new LineSet<PackageItem>();
        PackageItem Cur => Lines.Cur;

        public int Count => Lines.Count;
        public void Add() => Lines.Add();
        public void SetCurrentLine(int LineNum) => Lines.SetCurrentLine(LineNum);
        public string ItemCode { get => Cur.ItemCode; set => Cur.ItemCode = value ?? ""; }
        public double Quantity { get => Cur.Quantity; set => Cur.Quantity = value; }
        public double UnitsOfMeasurement { get => Cur.UnitsOfMeasurement; set => Cur.UnitsOfMeasurement = value; }
    }
}
