-- Stand-in company database's schema (SQLite): the ERP client's own tables, with only the columns
-- the data API stand-in and the add-on's queries use, its catalogue tables of user tables, fields,
-- objects, keys and permissions, and the rows the client always has. Dates are 'yyyy-MM-dd' text
-- in DATE columns.

-- Company and users
CREATE TABLE "OADM" ("CompnyName" NVARCHAR(100), "MainCurncy" NVARCHAR(3), "SysCurrncy" NVARCHAR(3),
    "CompColor" INTEGER, "Version" INTEGER);
CREATE TABLE "OUSR" ("USERID" INTEGER PRIMARY KEY, "USER_CODE" NVARCHAR(25) UNIQUE, "U_NAME" NVARCHAR(155),
    "SUPERUSER" NVARCHAR(1) DEFAULT 'N', "Locked" NVARCHAR(1) DEFAULT 'N');
CREATE TABLE "CPRF" ("FormID" NVARCHAR(20), "ItemID" NVARCHAR(20), "ColumnID" NVARCHAR(20), "UserSign" INTEGER);
CREATE TABLE "OADP" ("AttachPath" NVARCHAR(254));
CREATE TABLE "OHEM" ("empID" INTEGER PRIMARY KEY, "firstName" NVARCHAR(50), "lastName" NVARCHAR(50),
    "Active" NVARCHAR(1) DEFAULT 'Y');

-- Items, partners, warehouses and the like
CREATE TABLE "OITB" ("ItmsGrpCod" INTEGER PRIMARY KEY, "ItmsGrpNam" NVARCHAR(20));
CREATE TABLE "OITM" ("ItemCode" NVARCHAR(50) PRIMARY KEY, "ItemName" NVARCHAR(200), "ItmsGrpCod" INTEGER,
    "InvntItem" NVARCHAR(1) DEFAULT 'Y', "SellItem" NVARCHAR(1) DEFAULT 'Y', "PrchseItem" NVARCHAR(1) DEFAULT 'Y',
    "OnHand" DOUBLE DEFAULT 0, "IsCommited" DOUBLE DEFAULT 0, "OnOrder" DOUBLE DEFAULT 0,
    "InvntryUom" NVARCHAR(100), "BuyUnitMsr" NVARCHAR(100), "SalUnitMsr" NVARCHAR(100), "CodeBars" NVARCHAR(254),
    "BWeight1" DOUBLE DEFAULT 0, "BVolume" DOUBLE DEFAULT 0, "SWeight1" DOUBLE DEFAULT 0, "SVolume" DOUBLE DEFAULT 0,
    "SWght1Unit" INTEGER, "UgpEntry" INTEGER DEFAULT -1, "NumInSale" DOUBLE DEFAULT 1, "NumInBuy" DOUBLE DEFAULT 1,
    "validFor" NVARCHAR(1) DEFAULT 'Y', "frozenFor" NVARCHAR(1) DEFAULT 'N');
CREATE TABLE "OITT" ("Code" NVARCHAR(50) PRIMARY KEY, "TreeType" NVARCHAR(1) DEFAULT 'P', "Qauntity" DOUBLE DEFAULT 1);
CREATE TABLE "ITT1" ("Father" NVARCHAR(50), "ChildNum" INTEGER, "Code" NVARCHAR(50), "Quantity" DOUBLE,
    "Warehouse" NVARCHAR(8), PRIMARY KEY ("Father", "ChildNum"));
CREATE TABLE "OCRD" ("CardCode" NVARCHAR(15) PRIMARY KEY, "CardName" NVARCHAR(100), "CardType" NVARCHAR(1) DEFAULT 'C',
    "Currency" NVARCHAR(3), "ShipToDef" NVARCHAR(50), "validFor" NVARCHAR(1) DEFAULT 'Y', "frozenFor" NVARCHAR(1) DEFAULT 'N',
    "DocEntry" INTEGER UNIQUE);
-- The client numbers each new partner.
CREATE TRIGGER "OCRD_DocEntry" AFTER INSERT ON "OCRD" WHEN NEW."DocEntry" IS NULL BEGIN
    UPDATE "OCRD" SET "DocEntry" = (SELECT COALESCE(MAX("DocEntry"), 0) + 1 FROM "OCRD") WHERE "CardCode" = NEW."CardCode"; END;
CREATE TABLE "CRD1" ("CardCode" NVARCHAR(15), "Address" NVARCHAR(50), "AdresType" NVARCHAR(1), "Street" NVARCHAR(100),
    "City" NVARCHAR(100), "ZipCode" NVARCHAR(20), "Country" NVARCHAR(3), PRIMARY KEY ("CardCode", "Address", "AdresType"));
CREATE TABLE "OCLG" ("ClgCode" INTEGER PRIMARY KEY, "Action" NVARCHAR(1), "CardCode" NVARCHAR(15), "Details" NVARCHAR(100), "Notes" NTEXT,
    "Recontact" DATE);
CREATE TABLE "OCRN" ("CurrCode" NVARCHAR(3) PRIMARY KEY, "CurrName" NVARCHAR(20));
CREATE TABLE "ORTT" ("RateDate" DATE, "Currency" NVARCHAR(3), "Rate" DOUBLE, PRIMARY KEY ("RateDate", "Currency"));
CREATE TABLE "OPLN" ("ListNum" INTEGER PRIMARY KEY, "ListName" NVARCHAR(32));
CREATE TABLE "OBTN" ("AbsEntry" INTEGER PRIMARY KEY, "ItemCode" NVARCHAR(50), "DistNumber" NVARCHAR(36));
CREATE TABLE "OWHS" ("WhsCode" NVARCHAR(8) PRIMARY KEY, "WhsName" NVARCHAR(100), "Inactive" NVARCHAR(1) DEFAULT 'N',
    "BinActivat" NVARCHAR(1) DEFAULT 'N');
CREATE TABLE "OBIN" ("AbsEntry" INTEGER PRIMARY KEY, "BinCode" NVARCHAR(228), "WhsCode" NVARCHAR(8));
CREATE TABLE "OSHP" ("TrnspCode" INTEGER PRIMARY KEY, "TrnspName" NVARCHAR(40));
CREATE TABLE "OWGT" ("UnitCode" INTEGER PRIMARY KEY, "UnitDisply" NVARCHAR(10), "UnitName" NVARCHAR(20), "WightInMG" DOUBLE);
CREATE TABLE "OPKG" ("PkgCode" INTEGER PRIMARY KEY, "PkgType" NVARCHAR(30));
CREATE TABLE "OALC" ("AlcCode" NVARCHAR(20) PRIMARY KEY, "AlcName" NVARCHAR(100), "OhType" NVARCHAR(1) DEFAULT 'Q');

-- Marketing documents: sales orders, purchase orders, deliveries, goods receipts
CREATE TABLE "ORDR" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '17',
    "DocType" NVARCHAR(1) DEFAULT 'I', "CANCELED" NVARCHAR(1) DEFAULT 'N', "DocStatus" NVARCHAR(1) DEFAULT 'O',
    "DocDate" DATE, "DocDueDate" DATE, "CardCode" NVARCHAR(15), "CardName" NVARCHAR(100), "NumAtCard" NVARCHAR(100), "DocCur" NVARCHAR(3),
    "DocTotal" DOUBLE DEFAULT 0, "Comments" NVARCHAR(254), "UserSign" INTEGER, "CreateDate" DATE, "UpdateDate" DATE);
CREATE TABLE "RDR1" ("DocEntry" INTEGER, "LineNum" INTEGER, "VisOrder" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '17',
    "LineStatus" NVARCHAR(1) DEFAULT 'O', "ItemCode" NVARCHAR(50), "Dscription" NVARCHAR(200), "Quantity" DOUBLE DEFAULT 0,
    "OpenQty" DOUBLE DEFAULT 0, "Price" DOUBLE DEFAULT 0, "Currency" NVARCHAR(3), "Rate" DOUBLE DEFAULT 0,
    "LineTotal" DOUBLE DEFAULT 0, "WhsCode" NVARCHAR(8), "OcrCode" NVARCHAR(8), "OcrCode2" NVARCHAR(8), "OcrCode3" NVARCHAR(8), "OcrCode4" NVARCHAR(8), "UomEntry" INTEGER DEFAULT -1, "TrnsCode" INTEGER,
    "ShipToCode" NVARCHAR(50), "ShipToDesc" NVARCHAR(254), "ShipDate" DATE, "BaseType" INTEGER DEFAULT -1,
    "BaseEntry" INTEGER, "BaseLine" INTEGER, "TargetType" INTEGER DEFAULT -1, "TrgetEntry" INTEGER,
    PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "OPOR" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '22',
    "DocType" NVARCHAR(1) DEFAULT 'I', "CANCELED" NVARCHAR(1) DEFAULT 'N', "DocStatus" NVARCHAR(1) DEFAULT 'O',
    "DocDate" DATE, "DocDueDate" DATE, "TaxDate" DATE, "CardCode" NVARCHAR(15), "CardName" NVARCHAR(100), "NumAtCard" NVARCHAR(100), "DocCur" NVARCHAR(3),
    "DocTotal" DOUBLE DEFAULT 0, "Comments" NVARCHAR(254), "UserSign" INTEGER, "CreateDate" DATE, "UpdateDate" DATE);
CREATE TABLE "POR1" ("DocEntry" INTEGER, "LineNum" INTEGER, "VisOrder" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '22',
    "LineStatus" NVARCHAR(1) DEFAULT 'O', "ItemCode" NVARCHAR(50), "Dscription" NVARCHAR(200), "Quantity" DOUBLE DEFAULT 0,
    "OpenQty" DOUBLE DEFAULT 0, "Price" DOUBLE DEFAULT 0, "Currency" NVARCHAR(3), "Rate" DOUBLE DEFAULT 0,
    "LineTotal" DOUBLE DEFAULT 0, "WhsCode" NVARCHAR(8), "OcrCode" NVARCHAR(8), "OcrCode2" NVARCHAR(8), "OcrCode3" NVARCHAR(8), "OcrCode4" NVARCHAR(8), "UomEntry" INTEGER DEFAULT -1, "TrnsCode" INTEGER,
    "ShipToCode" NVARCHAR(50), "ShipToDesc" NVARCHAR(254), "ShipDate" DATE, "BaseType" INTEGER DEFAULT -1,
    "BaseEntry" INTEGER, "BaseLine" INTEGER, "TargetType" INTEGER DEFAULT -1, "TrgetEntry" INTEGER,
    PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "ODLN" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '15',
    "DocType" NVARCHAR(1) DEFAULT 'I', "CANCELED" NVARCHAR(1) DEFAULT 'N', "DocStatus" NVARCHAR(1) DEFAULT 'O',
    "DocDate" DATE, "DocDueDate" DATE, "CardCode" NVARCHAR(15), "CardName" NVARCHAR(100), "NumAtCard" NVARCHAR(100), "DocCur" NVARCHAR(3),
    "DocTotal" DOUBLE DEFAULT 0, "Comments" NVARCHAR(254), "UserSign" INTEGER, "CreateDate" DATE, "UpdateDate" DATE);
CREATE TABLE "DLN1" ("DocEntry" INTEGER, "LineNum" INTEGER, "VisOrder" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '15',
    "LineStatus" NVARCHAR(1) DEFAULT 'O', "ItemCode" NVARCHAR(50), "Dscription" NVARCHAR(200), "Quantity" DOUBLE DEFAULT 0,
    "OpenQty" DOUBLE DEFAULT 0, "Price" DOUBLE DEFAULT 0, "Currency" NVARCHAR(3), "Rate" DOUBLE DEFAULT 0,
    "LineTotal" DOUBLE DEFAULT 0, "WhsCode" NVARCHAR(8), "UomEntry" INTEGER DEFAULT -1, "TrnsCode" INTEGER,
    "ShipToCode" NVARCHAR(50), "ShipToDesc" NVARCHAR(254), "ShipDate" DATE, "BaseType" INTEGER DEFAULT -1,
    "BaseEntry" INTEGER, "BaseLine" INTEGER, "TargetType" INTEGER DEFAULT -1, "TrgetEntry" INTEGER,
    PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "OPDN" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '20',
    "DocType" NVARCHAR(1) DEFAULT 'I', "CANCELED" NVARCHAR(1) DEFAULT 'N', "DocStatus" NVARCHAR(1) DEFAULT 'O',
    "DocDate" DATE, "DocDueDate" DATE, "CardCode" NVARCHAR(15), "CardName" NVARCHAR(100), "NumAtCard" NVARCHAR(100), "DocCur" NVARCHAR(3),
    "DocTotal" DOUBLE DEFAULT 0, "Comments" NVARCHAR(254), "UserSign" INTEGER, "CreateDate" DATE, "UpdateDate" DATE);
CREATE TABLE "PDN1" ("DocEntry" INTEGER, "LineNum" INTEGER, "VisOrder" INTEGER, "ObjType" NVARCHAR(20) DEFAULT '20',
    "LineStatus" NVARCHAR(1) DEFAULT 'O', "ItemCode" NVARCHAR(50), "Dscription" NVARCHAR(200), "Quantity" DOUBLE DEFAULT 0,
    "OpenQty" DOUBLE DEFAULT 0, "Price" DOUBLE DEFAULT 0, "Currency" NVARCHAR(3), "Rate" DOUBLE DEFAULT 0,
    "LineTotal" DOUBLE DEFAULT 0, "WhsCode" NVARCHAR(8), "UomEntry" INTEGER DEFAULT -1, "TrnsCode" INTEGER,
    "ShipToCode" NVARCHAR(50), "ShipToDesc" NVARCHAR(254), "ShipDate" DATE, "BaseType" INTEGER DEFAULT -1,
    "BaseEntry" INTEGER, "BaseLine" INTEGER, "TargetType" INTEGER DEFAULT -1, "TrgetEntry" INTEGER,
    PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "DLN7" ("DocEntry" INTEGER, "PackageNum" INTEGER, "PackageTyp" NVARCHAR(30), "Weight" DOUBLE DEFAULT 0,
    "Units" INTEGER, PRIMARY KEY ("DocEntry", "PackageNum"));
CREATE TABLE "DLN8" ("DocEntry" INTEGER, "PackageNum" INTEGER, "ItemCode" NVARCHAR(50), "Quantity" DOUBLE DEFAULT 0,
    "NumPerMsr" DOUBLE DEFAULT 0);

-- Landed costs: header, item lines (from base document lines), cost lines
CREATE TABLE "OIPF" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "DocDate" DATE, "CardCode" NVARCHAR(15),
    "DocCur" NVARCHAR(3), "DocStatus" NVARCHAR(1) DEFAULT 'O', "CostSum" DOUBLE DEFAULT 0, "UserSign" INTEGER,
    "CreateDate" DATE);
CREATE TABLE "IPF1" ("DocEntry" INTEGER, "LineNum" INTEGER, "BaseType" INTEGER, "BaseEntry" INTEGER, "OrigLine" INTEGER,
    "ItemCode" NVARCHAR(50), "Dscription" NVARCHAR(200), "Quantity" DOUBLE DEFAULT 0, "PriceFOB" DOUBLE DEFAULT 0,
    "FOBValue" DOUBLE DEFAULT 0, "Weight1" DOUBLE DEFAULT 0, "Volume" DOUBLE DEFAULT 0, "Expenses" DOUBLE DEFAULT 0,
    "WhsCode" NVARCHAR(8), PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "IPF2" ("DocEntry" INTEGER, "LineNum" INTEGER, "AlcCode" NVARCHAR(20), "CostSum" DOUBLE DEFAULT 0,
    "OhType" NVARCHAR(1), PRIMARY KEY ("DocEntry", "LineNum"));

-- Production and stock transfers
CREATE TABLE "OWOR" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "ItemCode" NVARCHAR(50), "PlannedQty" DOUBLE,
    "Status" NVARCHAR(1) DEFAULT 'P', "Warehouse" NVARCHAR(8), "DueDate" DATE);
CREATE TABLE "WOR1" ("DocEntry" INTEGER, "LineNum" INTEGER, "ItemCode" NVARCHAR(50), "PlannedQty" DOUBLE,
    "wareHouse" NVARCHAR(8), PRIMARY KEY ("DocEntry", "LineNum"));
CREATE TABLE "OWTR" ("DocEntry" INTEGER PRIMARY KEY, "DocNum" INTEGER, "DocDate" DATE, "Filler" NVARCHAR(8),
    "Comments" NVARCHAR(254));
CREATE TABLE "WTR1" ("DocEntry" INTEGER, "LineNum" INTEGER, "ItemCode" NVARCHAR(50), "Quantity" DOUBLE,
    "FromWhsCod" NVARCHAR(8), "WhsCode" NVARCHAR(8), PRIMARY KEY ("DocEntry", "LineNum"));

-- Catalogue: user tables, user fields and their valid values
CREATE TABLE "OUTB" ("TableName" NVARCHAR(20) PRIMARY KEY, "Descr" NVARCHAR(30), "TblNum" INTEGER,
    "ObjectType" NVARCHAR(20) DEFAULT '0');
CREATE TABLE "CUFD" ("TableID" NVARCHAR(20), "FieldID" INTEGER, "AliasID" NVARCHAR(50), "Descr" NVARCHAR(80),
    "TypeID" NVARCHAR(1), "EditType" NVARCHAR(1), "SizeID" INTEGER, "EditSize" INTEGER, "Dflt" NVARCHAR(254),
    "NotNull" NVARCHAR(1) DEFAULT 'N', "RTable" NVARCHAR(20), PRIMARY KEY ("TableID", "FieldID"));
CREATE TABLE "UFD1" ("TableID" NVARCHAR(20), "FieldID" INTEGER, "IndexID" INTEGER, "FldValue" NVARCHAR(254),
    "Descr" NVARCHAR(254), PRIMARY KEY ("TableID", "FieldID", "IndexID"));

-- Catalogue: user-defined objects, their child tables and find columns
CREATE TABLE "OUDO" ("Code" NVARCHAR(20) PRIMARY KEY, "Name" NVARCHAR(100), "TableName" NVARCHAR(20),
    "TYPE" NVARCHAR(1), "CanCancel" NVARCHAR(1) DEFAULT 'N', "CanClose" NVARCHAR(1) DEFAULT 'N',
    "CanDelete" NVARCHAR(1) DEFAULT 'N', "CanFind" NVARCHAR(1) DEFAULT 'N', "CanLog" NVARCHAR(1) DEFAULT 'N',
    "CanYrTrnsf" NVARCHAR(1) DEFAULT 'N', "MngSeries" NVARCHAR(1) DEFAULT 'N', "CanDefForm" NVARCHAR(1) DEFAULT 'N');
CREATE TABLE "UDO1" ("Code" NVARCHAR(20), "SonNum" INTEGER, "TableName" NVARCHAR(20), PRIMARY KEY ("Code", "SonNum"));
CREATE TABLE "UDO2" ("Code" NVARCHAR(20), "ColumnNum" INTEGER, "ColAlias" NVARCHAR(20), "ColumnDesc" NVARCHAR(30),
    PRIMARY KEY ("Code", "ColumnNum"));

-- Catalogue: user keys and the authorization tree
CREATE TABLE "OUKD" ("TableName" NVARCHAR(20), "KeyId" INTEGER, "KeyName" NVARCHAR(20), "UniqueKey" NVARCHAR(1),
    PRIMARY KEY ("TableName", "KeyId"));
CREATE TABLE "UKD1" ("TableName" NVARCHAR(20), "KeyId" INTEGER, "ElmntId" INTEGER, "ColAlias" NVARCHAR(20),
    PRIMARY KEY ("TableName", "KeyId", "ElmntId"));
CREATE TABLE "OUPT" ("AbsId" INTEGER PRIMARY KEY, "PermId" NVARCHAR(20) UNIQUE, "Name" NVARCHAR(40),
    "Options" INTEGER, "FatherPerm" NVARCHAR(20), "Levels" INTEGER);
CREATE TABLE "UPT1" ("PermId" NVARCHAR(20), "FormId" NVARCHAR(20), "VisOrder" INTEGER, PRIMARY KEY ("PermId", "FormId"));

-- Rows the client always has
INSERT INTO "OADM" VALUES ('Stand-in Company', 'USD', 'USD', 1, 930230);
INSERT INTO "OADP" ("AttachPath") VALUES (NULL);
INSERT INTO "OUSR" ("USERID", "USER_CODE", "U_NAME", "SUPERUSER") VALUES (1, 'manager', 'manager', 'Y');
INSERT INTO "OCRN" VALUES ('USD', 'US Dollar');
