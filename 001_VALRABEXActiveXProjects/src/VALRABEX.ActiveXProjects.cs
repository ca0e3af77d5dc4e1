/*
 * Lays out a tree list control for a critical path overview entity, then turns XML generated from
 * the same entity into a DataSet for the caller.
 */
using VALRABEX.ActiveXProjects.Design;
using VALRABEX.ActiveXProjects.Entities;
using DevExpress.XtraEditors.Repository;
using DevExpress.XtraTreeList;
using System.Data;
using System.Diagnostics;
using System.Windows.Forms;
using System.Xml;

namespace VALRABEX.ActiveXProjects
{
    public class Trace
    {
        /// <summary>
        /// Calls to this method are compiled away unless the DEBUG symbol is defined.
        /// </summary>
        [Conditional("DEBUG")]
        public static void Message(string message)
        {
        }
    }

    public class ActiveXController
    {
        public DataSet designXMLcpo(entCriticalPathOverview entCPO, ref TreeList treeList,
            ref RepositoryItemPictureEdit repositoryItemPictureEdit1,
            ref RepositoryItemMemoEdit repositoryItemMemoEdit1)
        {
            desTreeList deTree = new desTreeList();
            // Passed by ref, so the caller sees any control or repository item this step replaces.
            deTree.desingTreeTaskManagerCPOverview(entCPO, ref treeList,
                ref repositoryItemPictureEdit1,
                ref repositoryItemMemoEdit1);

            desDesignXML deXML = new desDesignXML();
            DataSet ds = new DataSet();
            XmlDocument doc = new XmlDocument();
            // With no resolver, external DTDs or entities referenced in the XML are not fetched.
            doc.XmlResolver = null;

            doc.LoadXml(deXML.designXMLcpo(entCPO));

            // No schema is loaded first, so the tables and columns are inferred from the XML
            // structure.
            ds.ReadXml(new XmlNodeReader(doc));
            return ds;
        }
    }
}
