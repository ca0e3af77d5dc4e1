/*
 * Transfer object for one style, sent as a list through the model callback's SetModel; its members
 * are public fields, almost all strings, so counts and prices arrive as text.
 */
using System.Collections.Generic;
 


namespace VALRABEX.Globals
{
    public class dtoModel
    {
        public string ModelCode;
        public string ModelInfo;
        public string SessionInfo;
        public string StatusInfo;
        public string SupplierInfo;
        public string Vendor;
        public string Brand;
        public string Collection;
        public string Division;
        public string Year;
        public string Designer;
        public string Owner;
        public string ProductLine;
        public string ProductGroup;
        public string Drop;
        public string POInfo;
        public string ETAInfo;
        public string ProjectInfo;
        public string ColorCount;
        public string SizeCount;        
        public string ModelDefaultPrice;
        public string ModelSalesPrice;
        /// <summary>
        /// Null until assigned; a caller must create the list before adding image entries.
        /// </summary>
        public List<string> ModelImages;
        public string SubCollection;
    }
}
