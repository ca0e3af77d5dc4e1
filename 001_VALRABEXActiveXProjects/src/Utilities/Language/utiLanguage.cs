using System.Resources;

namespace VALRABEX.ActiveXProjects.Utilities.Language
{
    /// <summary>
    /// Texts in the language the host chose: 1 English, 2 Spanish, 3 Portuguese, as Balance maps
    /// them. The choice is shared by every instance, since callers set it on one instance and read
    /// texts through others; English until a language is set.
    /// </summary>
    public class utiLanguage
    {
        private static ResourceManager GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.ENG", typeof(utiLanguage).Assembly);

        public int p_language
        {
            set
            {
                switch (value)
                {
                    case 1:
                        GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.ENG", typeof(utiLanguage).Assembly);
                        break;
                    case 2:
                        GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.SPA", typeof(utiLanguage).Assembly);
                        break;
                    case 3:
                        GRes = new ResourceManager("VALRABEX.ActiveXProjects.Utilities.Language.POR", typeof(utiLanguage).Assembly);
                        break;
                    default:
                        break;
                }
            }
        }

        public string Ftrans(string pID)
        {
            return GRes.GetString(pID);
        }
    }
}
