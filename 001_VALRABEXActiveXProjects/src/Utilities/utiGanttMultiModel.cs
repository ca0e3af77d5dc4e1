/*
 * Builds a DataTable for a multi-model Gantt view, with one column per calendar day and rows whose
 * day cells hold bracketed status codes. loadControlByModelAndProject first scans the selected
 * models' phases to widen the shared a_dTimeDesde/a_dTimeHasta range through compareDays, and
 * creates the day columns from that range. It then walks the models again, adding rows: projects
 * in the second list get one row per phase, and other projects get one summary row. Every model,
 * selected or not, contributes a leading blank row, so each model's block appears in list order.
 */
using System;
using System.Collections.Generic;
using System.Data;
using System.Drawing;
using System.Collections;
using System.Data.SqlClient;

using Bitmap = System.Drawing.Bitmap;
using Model = VALRABEX.ActiveXProjects.Entities.entModel;

namespace VALRABEX.ActiveXProjects.Utilities
{
    public class utiGanttMultiModel
    {

        /// <summary>
        /// Shared by all the row builders; created by addColumnsDataTable on first use and kept
        /// across calls on the same instance.
        /// </summary>
        private DataTable a_dataTable;
        /// <summary>
        /// Running earliest start and latest end. DateTime.MinValue, the default, means no date has
        /// been seen yet, and compareDays relies on that.
        /// </summary>
        private DateTime a_dTimeDesde;
        private DateTime a_dTimeHasta;

        /// <summary>
        /// Models are matched by pCodeModel against arrStrModel, and projects by pCodeProject
        /// against arrStrProject, using ArrayList.Contains, so the codes must match in type and
        /// value. Phases with blank start or end text are skipped; any other date text must parse
        /// with Convert.ToDateTime, or the call throws.
        /// </summary>
        public DataTable loadControlByModelAndProject(System.Collections.ArrayList arrStrModel, System.Collections.ArrayList arrStrProject)
        {
            utiDataAccess udat = new utiDataAccess();
            Entities.entModel model = null;
            Entities.entProject proj = null;
            Entities.entPhase phase = null;
            List<Entities.entModel> lstModel = udat.p_listaModel;

            for (int i = 0; i < (lstModel.Count); i++)
            {
                model = lstModel[i];
                if (arrStrModel.Contains(model.pCodeModel))
                {
                    for (int j = 0; j < (model.pListEntProject.Count); j++)
                    {
                        proj = model.pListEntProject[j];

                        for (int k = 0; k < (proj.pListEntPhase.Count); k++)
                        {
                            phase = proj.pListEntPhase[k];
                            if (phase.pCrPathStartTime.Trim() == "" || phase.pCrPathEndTime.Trim() == "") continue;
                            DateTime startTime = Convert.ToDateTime(phase.pCrPathStartTime);
                            a_dTimeDesde = compareDays(startTime, "start");
                            DateTime endTime = Convert.ToDateTime(phase.pCrPathEndTime);
                            a_dTimeHasta = compareDays(endTime, "end");
                        }
                    }
                }
            }
            // Two extra days are added past the latest end. On a fresh instance where no selected
            // phase has dates, both bounds stay MinValue, giving just three columns starting at
            // MinValue.
            addColumnsDataTable(a_dTimeDesde, a_dTimeHasta.AddDays(2));

            for (int i = 0; i < (lstModel.Count); i++)
            {
                model = lstModel[i];
                if (arrStrModel.Contains(model.pCodeModel))
                {
                    DataRow row = a_dataTable.NewRow();
                    a_dataTable.Rows.Add(row);

                    for (int j = 0; j < (model.pListEntProject.Count); j++)
                    {
                        // Reset for each project so compareDays computes this project's own range
                        // instead of widening the table-wide one.
                        a_dTimeDesde = new DateTime();
                        a_dTimeHasta = new DateTime();
                        proj = model.pListEntProject[j];
                        if (arrStrProject.Contains(proj.pCodeProject))
                        {
                            // An empty row precedes the per-phase rows of a project listed in
                            // arrStrProject.
                            DataRow row2 = a_dataTable.NewRow();
                            a_dataTable.Rows.Add(row2);
                            addRowsDataTable(proj);

                        }
                        else
                        {
                            for (int k = 0; k < (proj.pListEntPhase.Count); k++)
                            {
                                phase = proj.pListEntPhase[k];
                                if (phase.pCrPathStartTime.Trim() == "" || phase.pCrPathEndTime.Trim() == "") continue;
                                DateTime startTime = Convert.ToDateTime(phase.pCrPathStartTime);
                                a_dTimeDesde = compareDays(startTime, "start");
                                DateTime endTime = Convert.ToDateTime(phase.pCrPathEndTime);
                                a_dTimeHasta = compareDays(endTime, "end");
                            }
                            // Summary row over this project's own range; if the project has no
                            // dated phases, both bounds are MinValue.
                            addRowsDataTable(a_dTimeDesde, a_dTimeHasta, proj);
                        }
                    }

                }
                else
                {
                    if (a_dataTable != null)
                    {
                        DataRow row = a_dataTable.NewRow();
                        a_dataTable.Rows.Add(row);
                    }
                }

            }
            return a_dataTable;
        }
        /// <summary>
        /// Adds one column per day from start to end inclusive, named by DateTime.ToString() in the
        /// current culture, time of day included. Names that already exist are skipped, so a
        /// repeated call only adds new days. Cell writes index by the same text, so a date with a
        /// different time of day finds no column, and the DataRow indexer throws.
        /// </summary>
        private void addColumnsDataTable(DateTime dTimeDesde, DateTime dTimeHasta)
        {
            if (a_dataTable == null) a_dataTable = new DataTable();
            while (dTimeDesde <= dTimeHasta)
            {
                if (!a_dataTable.Columns.Contains(dTimeDesde.ToString()))
                {
                    a_dataTable.Columns.Add(dTimeDesde.ToString());
                }
                dTimeDesde = dTimeDesde.AddDays(1);
            }
        }
        /// <summary>
        /// Adds one row per phase, even when its dates are blank, so rows follow the phase list.
        /// Every day in the phase span gets "[status][length]assignee", where length is the
        /// inclusive day count in three digits: a phase from day D to D+2 gives ts.Days 2 and
        /// difDays 3, so with pSapActivityClosed "Y" the text is "[1][003]" plus the trimmed
        /// pAssignedTo.
        /// </summary>
        private void addRowsDataTable(Entities.entProject oProj)
        {
            DateTime startTime, endTime;
            DataRow row = null;
            foreach (Entities.entPhase phase in oProj.pListEntPhase)
            {
                row = a_dataTable.NewRow();
                startTime = new DateTime();
                endTime = new DateTime();
                if (phase.pCrPathStartTime.Trim() == "" || phase.pCrPathEndTime.Trim() == "") { a_dataTable.Rows.Add(row); continue; }
                startTime = Convert.ToDateTime(phase.pCrPathStartTime);
                endTime = Convert.ToDateTime(phase.pCrPathEndTime);
                TimeSpan ts = endTime - startTime;
                int difDays = ts.Days + 1;
                while (startTime <= endTime)
                {

                    // Status codes: "Y" gives 1; "N" gives 2 when the end is earlier than now
                    // minus one day, otherwise 0; any other value gives 3 when pSapActivityCode is
                    // 0, otherwise 0.
                    switch (phase.pSapActivityClosed)
                    {
                        case "N":
                            if (endTime < DateTime.Now.AddDays(-1))
                                row[startTime.ToString()] = "[2][" + difDays.ToString("000") + "]" + phase.pAssignedTo.Trim();
                            else
                                row[startTime.ToString()] = "[0][" + difDays.ToString("000") + "]" + phase.pAssignedTo.Trim();
                            break;

                        case "Y":
                            row[startTime.ToString()] = "[1][" + difDays.ToString("000") + "]" + phase.pAssignedTo.Trim();
                            break;

                        default:
                            if (phase.pSapActivityCode == 0)
                                row[startTime.ToString()] = "[3][" + difDays.ToString("000") + "]" + phase.pAssignedTo.Trim();
                            else
                                row[startTime.ToString()] = "[0][" + difDays.ToString("000") + "]" + phase.pAssignedTo.Trim();
                            break;
                    }

                    startTime = startTime.AddDays(1);
                }
                a_dataTable.Rows.Add(row);
            }
        }
        /// <summary>
        /// Builds a single summary row holding only the "[status]" code for each day from
        /// dTimeDesde to dTimeHasta, using the same status rules as the per-phase rows. Where
        /// phases overlap on a day, the later phase in the list overwrites the cell.
        /// </summary>
        private void addRowsDataTable(DateTime dTimeDesde, DateTime dTimeHasta, Entities.entProject oProj)
        {
            DataRow row = a_dataTable.NewRow();
            while (dTimeDesde <= dTimeHasta)
            {
                foreach (Entities.entPhase phase in oProj.pListEntPhase)
                {
                    // A phase with blank dates ends the scan for the current day, so phases listed
                    // after it mark nothing on that day.
                    if (phase.pCrPathStartTime.Trim() == "" || phase.pCrPathEndTime.Trim() == "") break;
                    if (Convert.ToDateTime(phase.pCrPathStartTime) <= dTimeDesde && dTimeDesde <= Convert.ToDateTime(phase.pCrPathEndTime))
                    {
                        switch (phase.pSapActivityClosed)
                        {
                            case "N":
                                if (Convert.ToDateTime(phase.pCrPathEndTime) < DateTime.Now.AddDays(-1))
                                    row[dTimeDesde.ToString()] = "[2]";
                                else
                                    row[dTimeDesde.ToString()] = "[0]";
                                break;

                            case "Y":
                                row[dTimeDesde.ToString()] = "[1]";
                                break;

                            default:
                                if (phase.pSapActivityCode == 0)
                                    row[dTimeDesde.ToString()] = "[3]";
                                else
                                    row[dTimeDesde.ToString()] = "[0]";
                                break;
                        }
                    }

                }
              dTimeDesde = dTimeDesde.AddDays(1);
            }
            a_dataTable.Rows.Add(row);
        }
        /// <summary>
        /// For "start", returns the earlier of the value and a_dTimeDesde; for "end", returns the
        /// later of the value and a_dTimeHasta. A field still at MinValue counts as unset, and the
        /// value is returned as is. Example: field on day 5 and value on day 3 gives day 3 for
        /// "start" and day 5 for "end". Any other strType returns MinValue.
        /// </summary>
        private DateTime compareDays(DateTime dTimeValue, string strType)
        {
            DateTime dTimeResult = new DateTime();
            switch (strType)
            {
                case "start":
                    if (a_dTimeDesde.Equals(DateTime.MinValue))
                    {
                        return dTimeValue;
                    }
                    if (DateTime.Compare(a_dTimeDesde, dTimeValue) > 0) dTimeResult = dTimeValue;
                    if (DateTime.Compare(a_dTimeDesde, dTimeValue) == 0) dTimeResult = dTimeValue;
                    if (DateTime.Compare(a_dTimeDesde, dTimeValue) < 0) dTimeResult = a_dTimeDesde;
                    break;

                case "end":
                    if (a_dTimeHasta.Equals(DateTime.MinValue))
                    {
                        return dTimeValue;
                    }
                    if (DateTime.Compare(a_dTimeHasta, dTimeValue) > 0) dTimeResult = a_dTimeHasta;
                    if (DateTime.Compare(a_dTimeHasta, dTimeValue) == 0) dTimeResult = dTimeValue;
                    if (DateTime.Compare(a_dTimeHasta, dTimeValue) < 0) dTimeResult = dTimeValue;
                    break;

                default:
                    break;
            }
            return dTimeResult;
        }
    }
}
