/*
 * Holds one product type with two counts and the models under it. It is the level between
 * entSubCollection, whose list holds product types, and entModel. The counts are plain ints with
 * no rule linking them, and the class does nothing with its data.
 */
using System;
using System.Collections.Generic;

namespace VALRABEX.ActiveXProjects.Entities
{
    public class entProductType
    {
        private int idProductType;
        private String codeProductType;
        private String descriptionProductType;
        private int quantityProductType;
        private int quantityActual;
        /// <summary>
        /// Starts empty in the constructor, so callers can add models right away unless null is
        /// assigned later.
        /// </summary>
        private List<entModel> listEntModel;

        #region Properties
        public int pIdProductType
        {
            get { return idProductType; }
            set { idProductType = value; }
        }

        public String pCodeProductType
        {
            get { return codeProductType; }
            set { codeProductType = value; }
        }

        /// <summary>
        /// Despite its name, this property reads and writes descriptionProductType.
        /// </summary>
        public String pDescriptionSubCollection
        {
            get { return descriptionProductType; }
            set { descriptionProductType = value; }
        }

        public int pQuantityProductType
        {
            get { return quantityProductType; }
            set { quantityProductType = value; }
        }

        public int pQuantityActual
        {
            get { return quantityActual; }
            set { quantityActual = value; }
        }

        public List<entModel> pListEntModel
        {
            get { return listEntModel; }
            // Stores the assigned reference unchanged, null included, so later reads return that
            // same list.
            set
            {
                if (listEntModel == null)
                    listEntModel = new List<entModel>();

                listEntModel = value;
            }
        }

        #endregion

        #region Methods

        /// <summary>
        /// Ids and counts start at 0, strings at "", and the models list empty.
        /// </summary>
        public entProductType()
        {
            this.idProductType = 0;
            this.codeProductType = "";
            this.descriptionProductType = "";
            this.quantityProductType = 0;
            this.quantityActual = 0;
            this.listEntModel = new List<entModel>();
        }

        #endregion
    }
}
