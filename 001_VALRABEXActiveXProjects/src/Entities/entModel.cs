/*
 * Holds one model's identifying texts and the projects attached to it, and turns the code and
 * description into a two-line translated label. The season, collection and sub-collection are kept
 * as plain strings on the model rather than as references to entSeason, entCollection or
 * entSubCollection objects. The projects list is the step from a model down to its entProject
 * entries.
 */
using System;
using System.Collections.Generic;
using VALRABEX.ActiveXProjects.Utilities.Language;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entModel
    {
        private int idModel;
        private String codeModel;
        private String descriptionModel;
        private String imageModel;
        private String season;
        private String collection;
        private String subCollection;
        /// <summary>
        /// Starts as an empty list in the constructor, so callers can add projects without a null
        /// check unless null is later assigned through pListEntProject.
        /// </summary>
        private List<entProject> listEntProject;

        #region Properties

        public int pIdModel
        {
            get { return idModel; }
            set { idModel = value; }
        }

        public String pCodeModel
        {
            get { return codeModel; }
            set { codeModel = value; }
        }

        public String pDescriptionModel
        {
            get { return descriptionModel; }
            set { descriptionModel = value; }
        }

        public String pImageModel
        {
            get { return imageModel; }
            set { imageModel = value; }
        }

        public String pSeason
        {
            get { return season; }
            set { season = value; }
        }

        public String pCollection
        {
            get { return collection; }
            set { collection = value; }
        }

        public String pSubCollection
        {
            get { return subCollection; }
            set { subCollection = value; }
        }

        public List<entProject> pListEntProject
        {
            get { return listEntProject; }
            // The property ends up holding exactly the reference assigned, null included, so the
            // model shares the caller's list rather than a copy.
            set
            {
                if (listEntProject == null)
                    listEntProject = new List<entProject>();

                listEntProject = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Strings start as "" and the list as empty, so strModel and list iteration work on a
        /// fresh instance without setting anything.
        /// </summary>
        public entModel()
        {
            this.idModel = 0;
            this.codeModel = "";
            this.descriptionModel = "";
            this.imageModel = "";
            this.season = "";
            this.collection = "";
            this.subCollection = "";
            this.listEntProject = new List<entProject>();
        }

        public String strModel()
        {
            utiLanguage lang = new utiLanguage();

            // For code "M01" and description "Shirt", the result is the translated "model" label,
            // then ": M01", a newline, then the translated "description" label and ": Shirt".
            return lang.Ftrans("model") + ": " + this.pCodeModel + "\n" + lang.Ftrans("description") + ": " + this.pDescriptionModel;
        }
        #endregion
    }
}
