/*
 * Static entry points for an add-on load notice (application id, form UID, SAP and Windows user
 * names), a BackgroundWorker-style DoWork handler and exception handlers; every body shown is
 * empty.
 */
using System;
using System.ComponentModel;

namespace VALRABEX.Globals
{
    public static class BoyumExternalEventsender
    {


        public static void InformEventToBoyumAddonLoad(int sapApplicationId, string formUidOfLoadedFrom, string sapUsername, string windowsUsername)
        {
        }

        /// <summary>
        /// Its signature matches DoWorkEventHandler, so it can be attached to
        /// BackgroundWorker.DoWork.
        /// </summary>
        static void InformEventToBoyumDoWork(object sender, DoWorkEventArgs e)
        {
        }

        static void ReactToGeneralException(Exception exception)
        {
        }

        static void ReactToTimeoutException(TimeoutException exception)
        {
        }

    }
}
