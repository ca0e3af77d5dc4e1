/*
 * Fills DevExpress TreeList controls from utiDataAccess entity lists. loadTaskManager builds a
 * seven-level tree from season down to phase: each level writes its values into its own positions
 * of a 16-value row and a placeholder image elsewhere. loadAllGanttTittle builds a three-level
 * model, project and phase tree of 9-value rows. Both methods append to the passed tree without
 * clearing it. Both swallow exceptions raised while appending, leaving whatever nodes were already
 * added.
 */
using Bitmap = System.Drawing.Bitmap;
using VALRABEX.ActiveXProjects.Entities;
using System.Collections.Generic;

namespace VALRABEX.ActiveXProjects.Utilities
{
    public class utiTreeList
    {
        /// <summary>
        /// Data comes from filterDataTaskManager, which is called before the try, so its exceptions
        /// reach the caller. Row positions: 0 season, 1 collection, 2 subcollection, 3 to 5 product
        /// type code and its two quantities, 6 model text, 7 image, 8 project, 9 to 14 phase
        /// fields, 15 model image path. Each level must keep this order.
        /// </summary>
        public void loadTaskManager(ref DevExpress.XtraTreeList.TreeList treeList1)
        {
            Bitmap ibitnoImg = global::VALRABEX.ActiveXProjects.Properties.Resources.nothing;
            utiImage uimg = new utiImage();
            utiDataAccess udat = new utiDataAccess();
            List<entSeason> lstSeason = udat.filterDataTaskManager();
            try
            {
                string strSeason, strCollection, strSubCollection, strPType, strPQtyPType, strPQtyActual, strModel, strImageModel, strProject, strPhase, strSapActivityCode, strAssignedTo, strStartTime, strEndTime, strClosed;
                DevExpress.XtraTreeList.Nodes.TreeListNode seasonNode = null, collectionNode = null, subCollNode = null, prodTypeNode = null, modelNode = null, projectNode = null;

                foreach (entSeason season in lstSeason)
                {
                    strSeason = season.pCodeSeason;
                    seasonNode = treeList1.AppendNode(new object[] { strSeason, "", "", "", "", "", "", ibitnoImg, "", "", "", "", "", "", "", "" }, null);
                    foreach (entCollection collection in season.pListEntCollection)
                    {
                        strCollection = collection.pCodeCollection;
                        collectionNode = treeList1.AppendNode(new object[] { "", strCollection, "", "", "", "", "", ibitnoImg, "", "", "", "", "", "", "", "" }, seasonNode);
                        foreach (entSubCollection subCollection in collection.pListEntSubCollection)
                        {
                            strSubCollection = subCollection.pCodeSubCollection;
                            subCollNode = treeList1.AppendNode(new object[] { "", "", strSubCollection, "", "", "", "", ibitnoImg, "", "", "", "", "", "", "", "" }, collectionNode);
                            foreach (entProductType pType in subCollection.pListEntProductType)
                            {
                                strPType = pType.pCodeProductType;
                                strPQtyPType = pType.pQuantityProductType.ToString();
                                strPQtyActual = pType.pQuantityActual.ToString();
                                prodTypeNode = treeList1.AppendNode(new object[] { "", "", "", strPType, strPQtyPType, strPQtyActual, "", ibitnoImg, "", "", "", "", "", "", "", "" }, subCollNode);
                                foreach (entModel model in pType.pListEntModel)
                                {
                                    strModel = model.strModel();
                                    strImageModel = model.pImageModel;
                                    // Model rows carry a JPEG byte thumbnail with the shorter side
                                    // capped at 80 pixels in place of the placeholder; a blank or
                                    // unreadable path leaves null in that position.
                                    modelNode = treeList1.AppendNode(new object[] { "", "", "", "", "", "", strModel, uimg.codificarImagenTobyte(strImageModel, 80), "", "", "", "", "", "", "", strImageModel }, prodTypeNode);
                                    foreach (entProject project in model.pListEntProject)
                                    {
                                        strProject = project.pCodeProject;
                                        // Projects with an empty code are skipped along with all
                                        // their phases.
                                        if (strProject != "")
                                        {
                                            projectNode = treeList1.AppendNode(new object[] { "", "", "", "", "", "", "", ibitnoImg, strProject, "", "", "", "", "", "", "" }, modelNode);
                                            foreach (entPhase phase in project.pListEntPhase)
                                            {
                                                strPhase = phase.pPhase;
                                                strSapActivityCode = phase.pSapActivityCode.ToString();
                                                strAssignedTo = phase.pAssignedTo;
                                                strStartTime = phase.pCrPathStartTime;
                                                strEndTime = phase.pCrPathEndTime;
                                                strClosed = phase.pSapActivityClosed;
                                                // Phases whose pSapActivityCode is 0 get no node
                                                // here, unlike in loadAllGanttTittle.
                                                if (strSapActivityCode != "0")
                                                {
                                                    treeList1.AppendNode(new object[] { "", "", "", "", "", "", "", ibitnoImg, "", strPhase, strSapActivityCode, strAssignedTo, strStartTime, strEndTime, strClosed, "" }, projectNode);
                                                }
                                            }
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            catch (System.Exception)
            {
            }
        }

        /// <summary>
        /// Root nodes are models from filterModel, which is called outside the try. Positions: 0
        /// model code, 1 image path, 2 icon, 3 description, 4 project, 5 "phase - description", 6
        /// start, 7 end, 8 activity code.
        /// </summary>
        public void loadAllGanttTittle(ref DevExpress.XtraTreeList.TreeList treeList1)
        {
            Bitmap ibitZoom = global::VALRABEX.ActiveXProjects.Properties.Resources.zoom;
            Bitmap ibitNoZoom = global::VALRABEX.ActiveXProjects.Properties.Resources.noZoom;
            Bitmap ibitnoImg = global::VALRABEX.ActiveXProjects.Properties.Resources.nothing;
            utiDataAccess udat = new utiDataAccess();
            List<entModel> lstModel = udat.filterModel();

            try
            {
                DevExpress.XtraTreeList.Nodes.TreeListNode modelNode, projectNode;
                foreach (entModel model in lstModel)
                {
                    modelNode = null;
                    // The zoom icon marks models with a non-blank image path and the noZoom icon
                    // marks the rest; a null pImageModel throws here, and the catch ends the load.
                    if (model.pImageModel.Trim() != "")
                        modelNode = treeList1.AppendNode(new object[] { model.pCodeModel, model.pImageModel, ibitZoom, model.pDescriptionModel, "", "", "", "", "" }, null);
                    else
                        modelNode = treeList1.AppendNode(new object[] { model.pCodeModel, model.pImageModel, ibitNoZoom, model.pDescriptionModel, "", "", "", "", "" }, null);

                    foreach (entProject project in model.pListEntProject)
                    {
                        // Only projects whose trimmed code is non-blank are shown, and each of
                        // their phases gets a node whatever its activity code.
                        if (project.pCodeProject.Trim() != "")
                        {
                            projectNode = treeList1.AppendNode(new object[] { "", "", ibitnoImg, "", project.pCodeProject, "", "", "", "" }, modelNode);
                            foreach (entPhase phase in project.pListEntPhase)
                            {
                                treeList1.AppendNode(new object[] { "", "", ibitnoImg, "", "", phase.pPhase + " - " + phase.pPhaseDesc, phase.pCrPathStartTime, phase.pCrPathEndTime, phase.pSapActivityCode.ToString() }, projectNode);

                            }
                        }
                    }
                }
            }
            catch (System.Exception)
            {
            }
        }

    }
}
