/*
 * Numbered codes for the properties a style tree can be set up by, in two sets: a plain one, and
 * one that also has a raw type.
 */
namespace VALRABEX.Globals
{
    public static class GlobalEnum
    {
        /// <summary>
        /// Numbering starts at 1, so default(TreeSetupProperties), which is 0, matches no named
        /// member.
        /// </summary>
        public enum TreeSetupProperties
        {
            season = 1,
            productline = 2,
            stylestatus = 3,
            stylegroup = 4,
            collection = 5,
            brand = 6,
            designer = 7,
            division = 8,
            year = 9,
            owner = 10,
            customer = 11,
            vendor = 12,
            Drop = 13,
            SubCollection = 14
         
        }

        /// <summary>
        /// Values 1 to 14 match TreeSetupProperties member for member, so casting one of them to
        /// the other enum keeps its meaning; 15, RawType, exists only here.
        /// </summary>
        public enum TreeSetupPropertiesRaw
        {
            season = 1,
            productline = 2,
            stylestatus = 3,
            stylegroup = 4,
            collection = 5,
            brand = 6,
            designer = 7,
            division = 8,
            year = 9,
            owner = 10,
            customer = 11,
            vendor = 12,
            Drop = 13,
            SubCollection = 14,
            RawType = 15
        }
	 
    }
}
