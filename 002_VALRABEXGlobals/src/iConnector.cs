/*
 * Contract for types that hold an XML template and a ProductInfo list.
 */
using System.Collections.Generic;
using System.Xml;

namespace VALRABEX.Globals
{
    public interface iConnector
    {
        XmlDocument xmlTemplate { get; set; }
        List<ProductInfo> Products { get; set; }
    }
}
