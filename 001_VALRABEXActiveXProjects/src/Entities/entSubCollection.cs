/*
 * Holds one sub-collection's id, code and description and the product types under it, the level
 * between a collection and entProductType. It only stores values.
 */
using System;
using System.Collections.Generic;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entSubCollection
    {
        private int idSubCollection;
        private String codeSubCollection;
        private String descriptionSubCollection;
        /// <summary>
        /// Starts empty in the constructor, so product types can be added without a null check.
        /// </summary>
        private List<entProductType> listEntProductType;

        #region Properties

        public int pIdSubCollection
        {
            get { return idSubCollection; }
            set { idSubCollection = value; }
        }

        public String pCodeSubCollection
        {
            get { return codeSubCollection; }
            set { codeSubCollection = value; }
        }

        public String pDescriptionSubCollection
        {
            get { return descriptionSubCollection; }
            set { descriptionSubCollection = value; }
        }

        public List<entProductType> pListEntProductType
        {
            get { return listEntProductType; }
            // The field takes the assigned reference itself, null included, so the caller's list
            // is shared.
            set
            {
                if (listEntProductType == null)
                    listEntProductType = new List<entProductType>();

                listEntProductType = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Sets the id to 0, the texts to "" and the product type list to a new empty list.
        /// </summary>
        public entSubCollection()
        {
            this.idSubCollection = 0;
            this.codeSubCollection = "";
            this.descriptionSubCollection = "";
            this.listEntProductType = new List<entProductType>();
        }

        #endregion
    }
}
