/*
 * Dual COM interface exposing a read-only copy count, Neodynamic printer settings and orientation,
 * a read-write XML template string, and AddProduct, which accepts ten product fields all passed as
 * strings.
 */
using System.Runtime.InteropServices;
using Neodynamic.SDK.Printing;

namespace VALRABEX.ActiveXProjects {
    [Guid("A23F6C39-1346-4245-A8AA-7D1664098DD9")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface INeoDynamicUC {
        int Copies { get; }
        PrinterSettings PrinterSettings { get; }
        PrintOrientation PrintOrientation { get; }
        string XMLTemplate { get; set; }

        void AddProduct(string PRM_Id, string PRM_Season,
            string PRM_Brand, string PRM_Ssdate,
            string PRM_Color, string PRM_Size,
            string PRM_Variable, string PRM_Model,
            string PRM_Price, string PRM_Name);
    }
}
