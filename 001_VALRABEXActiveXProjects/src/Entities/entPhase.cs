/*
 * Carries one phase of a project, mostly SAP activity data with times and dates kept as strings,
 * and moves it between a text block and a grid row. strPhase writes sixteen "label: value" lines
 * joined by "\n", and arrObjPhase takes such a block back apart by line position, keeping the text
 * after the first colon of each line. The two methods must keep the same line order, since
 * arrObjPhase knows fields only by index. The id and the phase name are in neither format.
 */
using System;
using VALRABEX.ActiveXProjects.Utilities.Language;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entPhase
    {
        private int aIdPhase;
        private String aPhase;
        private String aPhaseDesc;
        private String aAssignedTo;
        /// <summary>
        /// Held as an int, so strPhase writes it with ToString and arrObjPhase returns it as a
        /// string, not as a number.
        /// </summary>
        private int aSapActivityCode;
        private String aSapActivityDesc;
        private String aSapActivityDocType;
        private String aSapActivityDocSap;
        private String aSapActivityClosed;
        private String aSapActivityClosedDate;
        private String aBpCode;
        /// <summary>
        /// The time and date fields are strings, so no format is checked here and any text a caller
        /// stores is shown as it is.
        /// </summary>
        private String aCrPathStartTime;
        private String  aCrPathEndTime;
        private String  aCrPathPlannedStartTime;
        private String  aCrPathPlannedEndTime;
        private String aSapActivityStatus;

        /// <summary>
        /// The two "ic" fields are a second end time and closed date, written after the status as
        /// the last two lines of strPhase.
        /// </summary>
        private String aCrPathEndTimeic;
        private String aSapActivityClosedDateic;

        /// <summary>
        /// Every field starts at 0 or "", so strPhase can call ToString on each time field of a new
        /// instance without a null error.
        /// </summary>
        public entPhase()
        {
            this.aIdPhase = 0;
            this.aPhase = "";
            this.aPhaseDesc = "";
            this.aAssignedTo = "";
            this.aSapActivityCode = 0;
            this.aSapActivityDesc = "";
            this.aSapActivityDocType = "";
            this.aSapActivityDocSap = "";
            this.aSapActivityClosed = "";
            this.aSapActivityClosedDate = "";
            this.aBpCode = "";
            this.aCrPathStartTime = "";
            this.aCrPathEndTime = "";
            this.aCrPathPlannedStartTime = "";
            this.aCrPathPlannedEndTime = "";
            this.aSapActivityStatus = "";

            this.aCrPathEndTimeic = "";
            this.aSapActivityClosedDateic = "";
        }

        /// <summary>
        /// The parameters are stored unchanged, so a null passed for a time or the closed date
        /// stays null and makes strPhase throw when it calls ToString on it.
        /// </summary>
        public entPhase(int idPhase, String phase, String phaseDesc, String assignedTo, int sapActivityCode, String sapActivityDesc, String sapActivityDocType, String sapActivityDocSap, String sapActivityClosed, String sapActivityClosedDate, String bpCode, String crPathStartTime, String crPathEndTime, String sapActivityStatus, String CrPathEndTimeic, String SapActivityClosedDateic)
        {
            this.aIdPhase = idPhase;
            this.aPhase = phase;
            this.aPhaseDesc = phaseDesc;
            this.aAssignedTo = assignedTo;
            this.aSapActivityCode = sapActivityCode;
            this.aSapActivityDesc = sapActivityDesc;
            this.aSapActivityDocType = sapActivityDocType;
            this.aSapActivityDocSap = sapActivityDocSap;
            this.aSapActivityClosed = sapActivityClosed;
            this.aSapActivityClosedDate = sapActivityClosedDate;
            this.aBpCode = bpCode;
            this.aCrPathStartTime = crPathStartTime;
            this.aCrPathEndTime = crPathEndTime;
            // The planned start and end times have no parameters here and always start as "", to
            // be set later through their properties.
            this.aCrPathPlannedStartTime = "";
            this.aCrPathPlannedEndTime = "";
            this.aSapActivityStatus = sapActivityStatus;

            this.aCrPathEndTimeic = CrPathEndTimeic;
            this.aSapActivityClosedDateic = SapActivityClosedDateic;
        }

        /// <summary>
        /// Copies all sixteen fields from the given phase; passing null throws when its first
        /// property is read. Strings are immutable, so the copy shares no state that can change.
        /// </summary>
        public entPhase(entPhase entPhase)
        {
            this.aIdPhase = entPhase.pIdPhase;
            this.aPhase = entPhase.pPhase;
            this.aPhaseDesc = entPhase.pPhaseDesc;
            this.aAssignedTo = entPhase.pAssignedTo;
            this.aSapActivityCode = entPhase.pSapActivityCode;
            this.aSapActivityDesc = entPhase.pSapActivityDesc;
            this.aSapActivityDocType = entPhase.pSapActivityDocType;
            this.aSapActivityDocSap = entPhase.pSapActivityDocSap;
            this.aSapActivityClosed = entPhase.pSapActivityClosed;
            this.aSapActivityClosedDate = entPhase.pSapActivityClosedDate;
            this.aBpCode = entPhase.pBpCode;
            this.aCrPathStartTime = entPhase.pCrPathStartTime;
            this.aCrPathEndTime = entPhase.pCrPathEndTime;
            // Only the two planned times are turned from null into ""; the other fields keep any
            // null they held.
            this.aCrPathPlannedStartTime = entPhase.pCrPathPlannedStartTime ?? "";
            this.aCrPathPlannedEndTime = entPhase.pCrPathPlannedEndTime ?? "";
            this.aSapActivityStatus = entPhase.pSapActivityStatus;

            this.aCrPathEndTimeic = entPhase.pCrPathEndTimeic;
            this.aSapActivityClosedDateic = entPhase.pSapActivityClosedDateic;
        }

        #region Attributes

        /// <summary>
        /// Identifier of the phase
        /// </summary>
        public int pIdPhase
        {
            get { return aIdPhase; }
            set { aIdPhase = value; }
        }

        /// <summary>
        /// Name of the phase
        /// </summary>
        public String pPhase
        {
            get { return aPhase; }
            set { aPhase = value; }
        }

        /// <summary>
        /// Description of the phase
        /// </summary>
        public String pPhaseDesc
        {
            get { return aPhaseDesc; }
            set { aPhaseDesc = value; }
        }

        /// <summary>
        /// Assigned to
        /// </summary>
        public String pAssignedTo
        {
            get { return aAssignedTo; }
            set { aAssignedTo = value; }
        }

        /// <summary>
        /// Code the activity SAP
        /// </summary>
        public int pSapActivityCode
        {
            get { return aSapActivityCode; }
            set { aSapActivityCode = value; }
        }

        /// <summary>
        /// Description of the activity SAP
        /// </summary>
        public String pSapActivityDesc
        {
            get { return aSapActivityDesc; }
            set { aSapActivityDesc = value; }
        }

        /// <summary>
        /// Document type SAP
        /// </summary>
        public String pSapActivityDocType
        {
            get { return aSapActivityDocType; }
            set { aSapActivityDocType = value; }
        }

        /// <summary>
        /// Document SAP
        /// </summary>
        public String pSapActivityDocSap
        {
            get { return aSapActivityDocSap; }
            set { aSapActivityDocSap = value; }
        }

        /// <summary>
        /// Closed of the activity
        /// </summary>
        public String pSapActivityClosed
        {
            get { return aSapActivityClosed; }
            set { aSapActivityClosed = value; }
        }

        /// <summary>
        /// Closed date of the Activity
        /// </summary>
        public String pSapActivityClosedDate
        {
            get { return aSapActivityClosedDate; }
            set { aSapActivityClosedDate = value; }
        }

        /// <summary>
        /// Client code 
        /// </summary>
        public String pBpCode
        {
            get { return aBpCode; }
            set { aBpCode = value; }
        }

        /// <summary>
        /// Start of the activity
        /// </summary>
        public String pCrPathStartTime
        {
            get { return aCrPathStartTime; }
            set { aCrPathStartTime = value; }
        }

        /// <summary>
        /// End of the activity
        /// </summary>
        public String pCrPathEndTime
        {
            get { return aCrPathEndTime; }
            set { aCrPathEndTime = value; }
        }

        /// <summary>
        /// Start planned of the activity
        /// </summary>
        public String pCrPathPlannedStartTime
        {
            get { return aCrPathPlannedStartTime; }
            set { aCrPathPlannedStartTime = value; }
        }

        /// <summary>
        /// End planned of the activity
        /// </summary>
        public String pCrPathPlannedEndTime
        {
            get { return aCrPathPlannedEndTime; }
            set { aCrPathPlannedEndTime = value; }
        }

        /// <summary>
        /// Activity status
        /// </summary>
        public String pSapActivityStatus
        {
            get { return aSapActivityStatus; }
            set { aSapActivityStatus = value; }
        }

        /// <summary>
        /// End of the activity
        /// </summary>
        public String pCrPathEndTimeic
        {
            get { return aCrPathEndTimeic; }
            set { aCrPathEndTimeic = value; }
        }

        /// <summary>
        /// Closed date of the Activity
        /// </summary>
        public String pSapActivityClosedDateic
        {
            get { return aSapActivityClosedDateic; }
            set { aSapActivityClosedDateic = value; }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Filling in the structure for header
        /// </summary>
        /// <returns></returns>
        public String strPhase()
        {
            // A new utiLanguage is made on each call, and each label is looked up by key through
            // Ftrans.
            utiLanguage lang = new utiLanguage();

            // Lines in order: phase description, assigned to, activity code, activity description,
            // bp code, start, end, planned start, planned end, doc type, doc sap, closed, closed
            // date, status, end (ic), closed date (ic). Null string fields turn into empty text
            // when joined, but the start, end, planned times and closed date must not be null
            // because ToString is called on them. A value that contains "\n" adds a line and moves
            // every later field out of place in arrObjPhase.
            return lang.Ftrans("phasedesc") + ": " + this.pPhaseDesc + "\n" +
                lang.Ftrans("assigned") + ": " + this.pAssignedTo + "\n" +
                lang.Ftrans("activitycode") + ": " + this.pSapActivityCode.ToString() + "\n" +
                lang.Ftrans("description") + ": " + this.pSapActivityDesc + "\n" +
                lang.Ftrans("bpcode") + ": " + this.pBpCode + "\n" +
                lang.Ftrans("starttime") + ": " + this.pCrPathStartTime.ToString() + "\n" +
                lang.Ftrans("endtime") + ": " + this.pCrPathEndTime.ToString() + "\n" +
                lang.Ftrans("startptime") + ": " + this.pCrPathPlannedStartTime.ToString() + "\n" +
                lang.Ftrans("endptime") + ": " + this.pCrPathPlannedEndTime.ToString() + "\n" +
                lang.Ftrans("doctype") + ": " + this.pSapActivityDocType + "\n" +
                lang.Ftrans("docsap") + ": " + this.pSapActivityDocSap + "\n" +
                lang.Ftrans("closed") + ": " + this.pSapActivityClosed + "\n" +
                lang.Ftrans("closedDate") + ": " + this.pSapActivityClosedDate.ToString() + "\n" +
                lang.Ftrans("status") + ": " + this.pSapActivityStatus + "\n" +

                lang.Ftrans("endtime") + ": " + this.pCrPathEndTimeic + "\n" +
                lang.Ftrans("closedDate") + ": " + this.pSapActivityClosedDateic;
        }

        /// <summary>
        /// Dynamics filling in the structure for grid
        /// </summary>
        /// <param name="cadena"></param>
        /// <returns></returns>
        public object[] arrObjPhase(String cadena)
        {
            // The input needs at least sixteen lines; with fewer, the reads below throw
            // IndexOutOfRangeException. Lines after the sixteenth are ignored.
            String[] arr = cadena.Split('\n');
            // Index i of the result holds line i of strPhase's layout, so the grid columns must
            // follow that same order.
            object[] arrObj = new object[16];

            // A blank line gives "". Otherwise the text after the first colon is trimmed: "Status:
            // Open" has its colon at index 6, so Substring(7) gives " Open" and then "Open". A
            // time such as "10:30" after the label stays whole, since only the first colon is
            // used. A line with no colon gives IndexOf -1, so Substring(0) keeps the whole line.
            arrObj[0] = string.IsNullOrEmpty(arr[0].Trim()) ? "" : arr[0].Substring(arr[0].IndexOf(":") + 1).Trim();
            arrObj[1] = string.IsNullOrEmpty(arr[1].Trim()) ? "" : arr[1].Substring(arr[1].IndexOf(":") + 1).Trim();
            arrObj[2] = string.IsNullOrEmpty(arr[2].Trim()) ? "" : arr[2].Substring(arr[2].IndexOf(":") + 1).Trim();
            arrObj[3] = string.IsNullOrEmpty(arr[3].Trim()) ? "" : arr[3].Substring(arr[3].IndexOf(":") + 1).Trim();
            arrObj[4] = string.IsNullOrEmpty(arr[4].Trim()) ? "" : arr[4].Substring(arr[4].IndexOf(":") + 1).Trim();
            arrObj[5] = string.IsNullOrEmpty(arr[5].Trim()) ? "" : arr[5].Substring(arr[5].IndexOf(":") + 1).Trim();
            arrObj[6] = string.IsNullOrEmpty(arr[6].Trim()) ? "" : arr[6].Substring(arr[6].IndexOf(":") + 1).Trim();
            arrObj[7] = string.IsNullOrEmpty(arr[7].Trim()) ? "" : arr[7].Substring(arr[7].IndexOf(":") + 1).Trim();
            arrObj[8] = string.IsNullOrEmpty(arr[8].Trim()) ? "" : arr[8].Substring(arr[8].IndexOf(":") + 1).Trim();
            arrObj[9] = string.IsNullOrEmpty(arr[9].Trim()) ? "" : arr[9].Substring(arr[9].IndexOf(":") + 1).Trim();
            arrObj[10] = string.IsNullOrEmpty(arr[10].Trim()) ? "" : arr[10].Substring(arr[10].IndexOf(":") + 1).Trim();
            arrObj[11] = string.IsNullOrEmpty(arr[11].Trim()) ? "" : arr[11].Substring(arr[11].IndexOf(":") + 1).Trim();
            arrObj[12] = string.IsNullOrEmpty(arr[12].Trim()) ? "" : arr[12].Substring(arr[12].IndexOf(":") + 1).Trim();
            arrObj[13] = string.IsNullOrEmpty(arr[13].Trim()) ? "" : arr[13].Substring(arr[13].IndexOf(":") + 1).Trim();

            // The last two entries are the "ic" end time and closed date, matching the last two
            // lines strPhase writes.
            arrObj[14] = string.IsNullOrEmpty(arr[14].Trim()) ? "" : arr[14].Substring(arr[14].IndexOf(":") + 1).Trim();
            arrObj[15] = string.IsNullOrEmpty(arr[15].Trim()) ? "" : arr[15].Substring(arr[15].IndexOf(":") + 1).Trim();

            // Every entry is a string, even the activity code, because the values come from text.
            return arrObj;
        }
        #endregion
    }
}
