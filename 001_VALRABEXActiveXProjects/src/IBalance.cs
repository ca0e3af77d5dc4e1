/*
 * Dual COM interface with a fixed GUID, so COM clients can call it early- or late-bound; it
 * declares one load method and five read-write properties.
 */
using System;
using System.Runtime.InteropServices;

namespace VALRABEX.ActiveXProjects
{
    [Guid("1BBCB095-1BB6-45E6-897E-A6C7B698AB6A")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IBalance
    {
        void ctrlBalanceLoad();
        string p_connectionstring{get; set;}
        long p_cuttic{get; set;}
        int p_fwith{get; set;}
        int p_idlang{get; set;}
        string p_connectiontype{get; set;}
    }
}
