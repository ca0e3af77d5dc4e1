/*
 * Dual COM interface declaring five CR_LoadReport overloads; each takes a SortedList and a report
 * string, then connection strings (with an optional bool and a second SortedList) or a DataSet.
 */
using System.Runtime.InteropServices;

namespace VALRABEX.ActiveXProjects {
    [Guid("CCEA483A-AC71-4835-AF52-55A3CABE194F")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICR_ActiveX {
        /// <summary>
        /// COM has no overloading, so type library export gives the later overloads decorated names
        /// such as CR_LoadReport_2; reordering these declarations changes the names COM callers
        /// reach.
        /// </summary>
        void CR_LoadReport(System.Collections.SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass);
        void CR_LoadReport(System.Collections.SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass, bool PRM_Hana);
        void CR_LoadReport(System.Collections.SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB, string PRM_User, string PRM_Pass, bool PRM_Hana, System.Collections.SortedList PRM_DiscreteList);
        void CR_LoadReport(System.Collections.SortedList PRM_SortedList, string PRM_Report, System.Data.DataSet PRM_DsData);
        void CR_LoadReport(System.Collections.SortedList PRM_SortedList, string PRM_Report, string PRM_Server, string PRM_DB);
    }
}
