/*
 * Reads the first line of controlreg.txt from the user's temp folder and returns an empty string
 * when it cannot.
 */
using System.IO;
using System;


namespace VALRABEX.ActiveXProjects.Services
{
    public class ReaderService
    {
        /// <summary>
        /// Reads the control file in the Windows temporary folder
        /// </summary>
        /// <returns></returns>
        public string ReadData()
        {
            StreamReader sr = null;
            string registry = string.Empty;
            try
            {
                sr = new StreamReader(Path.GetTempPath() + @"\controlreg.txt");
                // Only the first line is read; ReadLine returns null for an empty file, and that
                // null is returned as is.
                registry = sr.ReadLine();
            }
            catch (Exception)
            {
                registry = string.Empty;
            }
            finally
            {
                if (sr != null)
                    sr.Close();
                sr = null;
            }
            return registry;
        }
    }
}
