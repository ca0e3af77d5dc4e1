/*
 * Mutable data row for one time-and-action calendar activity, tying a project, document, model and
 * phase to dates, a duration, an assigned user and a business partner;
 * GlobalCompany.TimeActionCalen holds a list of them.
 */
using System;

namespace VALRABEX.Globals.TimeAndActionCalendar
{
    public class TimeActionActivity
    {
        public string InternalProjectId { get; set; }
        public string ProjectId { get; set; }
        public string ProjectDesc { get; set; }
        public string DocType { get; set; }
        public string DocNumber { get; set; }
        public string ModelId { get; set; }
        public string ModelName { get; set; }
        public string ModelPic { get; set; }
        public string PhaseId { get; set; }
        public string PhaseName { get; set; }
        public int ActivityId { get; set; }
        /// <summary>
        /// FechaIni/FechaFin and PlannedIni/PlannedFin are separate DateTime pairs; the class runs
        /// no checks, so an end before its start is stored as given.
        /// </summary>
        public DateTime FechaIni { get; set; }
        public DateTime FechaFin { get; set; }
        public DateTime PlannedIni { get; set; }
        public DateTime PlannedFin { get; set; }
        public int Duration { get; set; }
        public int LineId { get; set; }
        public string UserCode { get; set; }
        public string UserName { get; set; }
        public int ColorMap { get; set; }
        public string BPCode { get; set; }
        public string BPName { get; set; }
        public string AssignBy { get; set; }
        public string JobInformation { get; set; }
    }
}
