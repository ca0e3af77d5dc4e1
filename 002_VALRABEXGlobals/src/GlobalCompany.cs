/*
 * Process-wide static state: the SAP DI API company connection, planning rows, the observer
 * subject and time-and-action activities, each null until some caller assigns it.
 */
using System.Collections.Generic;
using VALRABEX.Globals.TimeAndActionCalendar;

namespace VALRABEX.Globals
{
    public class GlobalCompany
    {
        public static SAPbobsCOM.Company oCompany { get; set; }
        public static List<PlanningAps> PlanningList { get; set; }
        public static Subject mySubject { get; set; }
        public static List<TimeActionActivity> TimeActionCalen { get; set; }
    }
}
