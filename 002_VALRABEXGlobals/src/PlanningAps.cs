/*
 * Mutable data row with no behavior, carried in lists through the Gantt callback's GanntProdOrder
 * and held in GlobalCompany.PlanningList; each row holds ids, names, the FechaIni and FechaFin
 * dates, counts and flags.
 */
using System;

namespace VALRABEX.Globals
{
    public class PlanningAps
    {
        public int CutId { get; set; }
        public string OpId { get; set; }
        public string RecId { get; set; }
        public string RecName { get; set; }
        /// <summary>
        /// DateTime is a value type, so an unset date reads as DateTime.MinValue, not null.
        /// </summary>
        public DateTime FechaIni { get; set; }
        public DateTime FechaFin { get; set; }
        public int CantPre { get; set; }
        public bool Meets { get; set; }
        public int LineId { get; set; }
        public string OpName { get; set; }
        public string WorkCenter { get; set; }
        public string JobId { get; set; }
        public string BPCode { get; set; }
        public string BPName { get; set; }
        public int CantAct { get; set; }
        public int OrderCalc { get; set; }
        public bool IsExternal { get; set; }
        public string ActivityInformation { get; set; }
    }
}
