/*
 * Holds one project's id, code, description and workflow text, and the list of phases under it.
 * Each entModel lists its projects, so this is the level between a model and its entPhase entries.
 */
using System;
using System.Collections.Generic;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entProject
    {
        private int idProject;
        private String codeProject;
        private String descriptionProject;
        private String workflow;
        /// <summary>
        /// Starts as an empty list, so phases can be added without a null check unless null is
        /// assigned later.
        /// </summary>
        private List<entPhase> listEntPhase;

        #region Properties

        public int pIdProject
        {
            get { return idProject; }
            set { idProject = value; }
        }

        public String pCodeProject
        {
            get { return codeProject; }
            set { codeProject = value; }
        }

        public String pDescriptionProject
        {
            get { return descriptionProject; }
            set { descriptionProject = value; }
        }

        public String pWorkflow
        {
            get { return workflow; }
            set { workflow = value; }
        }

        public List<entPhase> pListEntPhase
        {
            get { return listEntPhase; }
            // The property keeps the assigned reference itself, including null, so the project and
            // the caller share one list.
            set {
                if (listEntPhase == null)
                    listEntPhase = new List<entPhase>();

                listEntPhase = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Gives every field a non-null default: 0, "", and an empty phase list.
        /// </summary>
        public entProject( )
        {
            this.idProject = 0;
            this.codeProject = "";
            this.descriptionProject = "";
            this.workflow = "";
            this.listEntPhase = new List<entPhase>();
        }

        #endregion
    }
}
