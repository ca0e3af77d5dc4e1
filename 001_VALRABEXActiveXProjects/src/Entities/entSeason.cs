/*
 * Holds one season's id, code and description and the collections under it, the top of the chain
 * that goes season, collection, sub-collection, product type, model. No behaviour beyond storing
 * values.
 */
using System;
using System.Collections.Generic;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entSeason
    {
        private int idSeason;
        private String codeSeason;
        private String descriptionSeason;
        /// <summary>
        /// Created empty in the constructor so collections can be added at once.
        /// </summary>
        private List<entCollection> listEntCollection;


        #region Properties

        public int pIdSeason
        {
            get { return idSeason; }
            set { idSeason = value; }
        }

        public String pCodeSeason
        {
            get { return codeSeason; }
            set { codeSeason = value; }
        }

        public String pDescriptionSeason
        {
            get { return descriptionSeason; }
            set { descriptionSeason = value; }
        }

        public List<entCollection> pListEntCollection
        {
            get { return listEntCollection; }
            // Whatever list is assigned, including null, is the one later reads return.
            set {
                if (listEntCollection == null)
                    listEntCollection = new List<entCollection>();

                listEntCollection = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Starts with 0, "" and an empty collection list.
        /// </summary>
        public entSeason()
        {
            this.idSeason = 0;
            this.codeSeason = "";
            this.descriptionSeason = "";
            this.listEntCollection = new List<entCollection>();
        }

        #endregion
    }
}
