/*
 * Dual COM interface whose implementer holds six read-write properties (one DataSet, three ints
 * and two strings) and offers LoadData, Show and runctrlStyleList, which takes a DataSet and an
 * integer language.
 */
using System;
using System.Data;
using System.Runtime.InteropServices;

namespace VALRABEX.ActiveXProjects
{
    [InterfaceType(ComInterfaceType.InterfaceIsDual)]
    [Guid("DF573F52-A22B-4304-9910-B718620C6834")]
    public interface IStyleList
    {
        void LoadData();
        string p_app_path
        {
            get;
            set;
        }

        DataSet p_ds_models
        {
            get;
            set;
        }

        int p_Height
        {
            get;
            set;
        }

        int p_idlang
        {
            get;
            set;
        }

        string p_sel_model
        {
            get;
            set;
        }

        int p_Width
        {
            get;
            set;
        }

        void runctrlStyleList(DataSet ds, int language);
        void Show();
    }
}
