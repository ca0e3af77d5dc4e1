/*
 * Dual COM interface pairing two read-write string properties and a read-only p_query with
 * runctrlCPO, which takes a DataSet and an integer language.
 */
using System;
using System.ServiceModel;
using System.Data;
using System.Runtime.InteropServices;

namespace VALRABEX.ActiveXProjects
{
    [Guid("A5557E05-9D84-4655-9B64-E9C2C83AAD1C")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface ICriticalPathOverview
    {
        string p_dataCellAct { get; set; }
        string p_dataCellSO { get; set; }
        string p_query { get; }
        void runctrlCPO(DataSet ds, int language);
    }    
}
