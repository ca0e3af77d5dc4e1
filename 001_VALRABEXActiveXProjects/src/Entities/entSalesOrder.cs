/*
 * Holds one sales order as an integer ID plus text fields, and turns them into a translated text
 * of "label: value" lines. SalesOrderNum reads such text back: it takes the value after the first
 * colon on each of the first two lines and joins the two values with a comma. StrSalesOrder puts
 * the ID line first and the document type line second, which matches the two lines SalesOrderNum
 * reads.
 */
using System;
using VALRABEX.ActiveXProjects.Utilities.Language;

namespace VALRABEX.ActiveXProjects.Entities
{
    /// <summary>
    /// Clase que representa la entidad asignada a las ordenes de venta
    /// </summary>
    public class entSalesOrder
    {
        /// <summary>
        /// Only the ID is numeric; quantity, price, status and dates are kept as already formatted
        /// text, so no parsing or culture formatting happens in this class.
        /// </summary>
        private int aIdSalesO;
        private string aDocType;
        private string aCustReference;
        private string aTotalQty;
        private string aTotalPrice;
        private string aStatus;
        private string aDocDate;
        private string aDeliveryDate;
        private string aCardName;

        /// <summary>
        /// A new order prints ID 0 and blank values until its properties are set.
        /// </summary>
        public entSalesOrder()
        {
            aIdSalesO = 0;
            aDocType = String.Empty;
            aCustReference = String.Empty;
            aTotalQty = String.Empty;
            aTotalPrice = String.Empty;
            aStatus = String.Empty;
            aDocDate = String.Empty;
            aDeliveryDate = String.Empty;
            aCardName = String.Empty;
        }

        /// <summary>
        /// Copies field by field through the source's public properties, so a null argument fails
        /// at the first read.
        /// </summary>
        public entSalesOrder(entSalesOrder entSalesO)
        {
            this.aIdSalesO = entSalesO.pIdSalesO;
            this.aDocType = entSalesO.pDocType;
            this.aCustReference = entSalesO.pCustReference;
            this.aTotalQty = entSalesO.pTotalQty;
            this.aTotalPrice = entSalesO.pTotalPrice;
            this.aStatus = entSalesO.pStatus;
            this.aDocDate = entSalesO.pDocDate;
            this.aDeliveryDate = entSalesO.pDeliveryDate;
            this.aCardName = entSalesO.pCardName;
        }

        public int pIdSalesO
        {
            set
            {
                this.aIdSalesO = value;
            }
            get
            {
                return this.aIdSalesO;
            }
        }

        public string pDocType
        {
            set
            {
                this.aDocType = value;
            }
            get
            {
                return this.aDocType;
            }
        }

        public string pCustReference
        {
            set
            {
                this.aCustReference = value;
            }
            get
            {
                return this.aCustReference;
            }
        }

        public string pTotalQty
        {
            set
            {
                this.aTotalQty = value;
            }
            get
            {
                return this.aTotalQty;
            }
        }

        public string pTotalPrice
        {
            set
            {
                this.aTotalPrice = value;
            }
            get
            {
                return this.aTotalPrice;
            }
        }

        public string pStatus
        {
            set
            {
                this.aStatus = value;
            }
            get
            {
                return this.aStatus;
            }
        }

        public string pDocDate
        {
            set
            {
                this.aDocDate = value;
            }
            get
            {
                return this.aDocDate;
            }
        }

        public string pDeliveryDate
        {
            set
            {
                this.aDeliveryDate = value;
            }
            get
            {
                return this.aDeliveryDate;
            }
        }

        public string pCardName
        {
            set
            {
                this.aCardName = value;
            }
            get
            {
                return this.aCardName;
            }
        }

        /// <summary>
        /// Retorna las ordenes de venta en string formateado para notificarse
        /// </summary>
        public string StrSalesOrder()
        {
            // A new translator is created on each call, and every label is looked up with Ftrans
            // before being joined to its value.
            utiLanguage trans = new utiLanguage();
            return trans.Ftrans("document") + ": " + this.pIdSalesO + "\n" + trans.Ftrans("doctype") + ": " + this.pDocType + "\n"
                + trans.Ftrans("cardname") + ": " + this.pCardName + "\n" + trans.Ftrans("custref") + ": " + this.pCustReference + "\n" + trans.Ftrans("totalqty") + ": " + this.pTotalQty + "\n"
                + trans.Ftrans("totalprice") + ": " + this.pTotalPrice + "\n" + trans.Ftrans("status") + ": " + this.pStatus + "\n"
                + trans.Ftrans("docdate") + ": " + this.pDocDate + "\n" + trans.Ftrans("delivdate") + ": " + this.pDeliveryDate;

        }

        /// <summary>
        /// Regresa en un string la clave y numero de documento de una order de venta, separados por coma
        /// </summary>
        public string SalesOrderNum(String cadena)
        {
            String Sonum = String.Empty;
            // Splits on '\n' only, matching the separator StrSalesOrder uses.
            String[] arraySO = cadena.Split('\n');
            // A blank first line gives an empty result; otherwise the text needs at least two
            // lines.
            if (String.IsNullOrEmpty(arraySO[0].Trim()))
                Sonum = String.Empty;
            else
                Sonum = arraySO[0].Substring(arraySO[0].IndexOf(":") + 1).Trim() + ',' + arraySO[1].Substring(arraySO[1].IndexOf(":") + 1).Trim();

            // Example: "Doc: 15\nType: SO" gives "15,SO". A line with no colon is kept whole,
            // because IndexOf returns -1 and the substring then starts at 0.
            return Sonum;
        }

    }
}
