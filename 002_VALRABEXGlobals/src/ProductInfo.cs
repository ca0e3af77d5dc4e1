/*
 * Serializable product record of ten strings, each stored in a private field behind a get/set
 * property. One constructor fills all ten; the parameterless one leaves them null. iConnector
 * exposes a list of these next to an XML template.
 */
using System;
using System.Xml.Serialization;

namespace VALRABEX.Globals
{
    /// <summary>
    /// [Serializable] covers runtime serialization; XmlSerializer relies instead on the public
    /// parameterless constructor and the public read-write properties.
    /// </summary>
    [Serializable]
    public class ProductInfo
    {
        private string _id;
        private string _name;
        private string _season;
        private string _brand;
        private string _ssdate;
        private string _color;
        private string _size;
        private string _variable;
        private string _model;
        private string _price;

        /// <summary>
        /// Price is a string, so no number format or range is checked; "12.50", "abc" and "" are
        /// all stored as given.
        /// </summary>
        public string Price
        {
            get { return _price; }
            set { _price = value; }
        }
	

        public string Model
        {
            get { return _model; }
            set { _model = value; }
        }
         

        public string Variable
        {
            get { return _variable; }
            set { _variable = value; }
        }
 

        public string Size
        {
            get { return _size; }
            set { _size = value; }
        }
	 

        public string Color
        {
            get { return _color; }
            set { _color = value; }
        }
 

        /// <summary>
        /// Ssdate is also a plain string, never parsed into a date.
        /// </summary>
        public string Ssdate
        {
            get { return _ssdate; }
            set { _ssdate = value; }
        }

        public string Brand
        {
            get { return _brand; }
            set { _brand = value; }
        }


        public string Season
        {
            get { return _season; }
            set { _season = value; }
        }
	 

        public string Id
        {
            get { return _id; }
            set { _id = value; }
        }

        public string Name
        {
            get { return _name; }
            set { _name = value; }
        }

        /// <summary>
        /// Assigns through the properties in parameter order, so swapped arguments of the same
        /// type, e.g. color and size, are stored without complaint.
        /// </summary>
        public ProductInfo(string id, string name, string season, string brand, string ssdate, string color, string size, string variable, string model, string price)
        {
            this.Id = id;
            this.Name = name;
            this.Season = season;
            this.Brand = brand;
            this.Ssdate = ssdate;
            this.Color = color;
            this.Size = size;
            this.Variable = variable;
            this.Model = model;
            this.Price = price;
        }

        /// <summary>
        /// XmlSerializer needs this constructor, since it creates the object first and then sets
        /// each property.
        /// </summary>
        public ProductInfo()
        {
        }
    }
}
