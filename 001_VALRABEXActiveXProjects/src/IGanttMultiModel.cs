/*
 * Dual COM interface exposing a read-write string pStrActivity and runctrl, which takes a DataSet
 * and an integer language.
 */
using System;
using System.Runtime.InteropServices;
using System.Data;

namespace VALRABEX.ActiveXProjects
{
    [Guid("3D1102FA-635C-4AFD-B29E-D4413DF18167")]
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    public interface IGanttMultiModel
    {
        string pStrActivity { set; get; }  
        void runctrl(DataSet ds, int language);
    }
}
