using System;
using System.Linq;
using System.Windows.Forms;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.Civil;
using Autodesk.Civil.ApplicationServices;
using AeccUi = Autodesk.AECC.Interop.UiRoadway;
using AeccUiSurvey = Autodesk.AECC.Interop.UiSurvey;
using AU = Autodesk.AECC.Interop.UiRoadway;
using Autodesk.Civil.Custom.Utilities;
using AeccLand = Autodesk.AECC.Interop.Land;
using AcApp = Autodesk.AutoCAD.ApplicationServices.Application;

namespace Autodesk.Civil.Custom
{
    public class CustomTools
    {
        #region Top Level
        
        /// <summary>
        /// runs the point report command
        /// </summary>
        [CommandMethod("PointProxReport")]
        public static void PointProxReport()
        {  
            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;

            // The survey and land documents are read before InitCivil3D runs, so their values come
            // from whatever state InitC3DCOM had before this call.
            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument surveyapp = InitC3DCOM.AeccSurveyDoc;
            Autodesk.AECC.Interop.UiLand.IAeccDocument landapp = InitC3DCOM.AeccDoc;

            if (!InitC3DCOM.InitCivil3D())
                return;

            // The report opens if there is either a survey project or a COGO point; it is refused
            // only when both counts are zero.
            if (surveyapp.Projects.Count == 0 && landapp.Points.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoSurveyProjectsOrCOGOpoints);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                PointSearch psearch = new PointSearch();
                psearch.ShowDialog();
            }
        }
        
        /// <summary>
        /// Runs the Alignment Report COMMAND
        /// </summary>
        [CommandMethod("AlignPointsReport")]
        public static void AlignPointsReport()
        {
            // Initialize the C3D application object

            if (AlignmentUtilities.GetAlignments()[0] != null)
            {
                Autodesk.AECC.Interop.UiLand.IAeccDocument landApp = InitC3DCOM.AeccDoc;

                // Alignments alone are not enough; the report also needs at least one COGO point
                // in the drawing.
                if (landApp.Points.Count > 0)
                {
                    HorizontalAlignmentReport AlgnRpt = new HorizontalAlignmentReport();
                    AlgnRpt.ShowDialog();
                }
                else
                {
                    Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                    edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoCOGOPoints);
                    return;
                }
            }
            else
            {
                Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoAlignments);
                return;
            }
        }

        /// <summary>
        /// Runs the Profile Report COMMAND
        /// </summary>
        [CommandMethod("ProfGeomReport")]
        public static void ProfGeomReport()
        {
            CivilDocument civildoc = CivilApplication.ActiveDocument;
            Database adb = HostApplicationServices.WorkingDatabase;
            Document adoc = AcApp.DocumentManager.MdiActiveDocument;
           
            // officially lock the document (very important):
            bool doprofiles = false;
            // The lock is held only while the alignments are scanned and is released before the
            // report form opens, so the form runs without this lock.
            using (DocumentLock loc = adoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                // Start a transaction.
                using (Transaction tr = adb.TransactionManager.StartTransaction())
                {
                    // Get object ids of all alignments within the main model:
                    try
                    {
                        ObjectIdCollection aln_ids = civildoc.GetAlignmentIds();
               
                        // Look for an alignment that has profiles:
                        foreach (ObjectId align_id in aln_ids)
                        {
                            Autodesk.Civil.Land.DatabaseServices.Alignment thisAlignment =
                                (Autodesk.Civil.Land.DatabaseServices.Alignment)tr.GetObject(align_id, OpenMode.ForRead);
                            ObjectIdCollection prof_ids = thisAlignment.GetProfileIds();
                            if (prof_ids.Count > 0)
                            {
                                doprofiles = true;
                                // One alignment with at least one profile is enough to allow the
                                // report; the scan stops at the first match.
                                break;
                            }
                        }
                    }
                    catch
                    {

                    }
                }
            }

            if (doprofiles == true)
            {
                ProfileReport ProfRpt = new ProfileReport();
                ProfRpt.ShowDialog();
            }
            else
            {
                Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoProfiles);
            }
        }

        /// <summary>
        /// Runs the Corridor Points Report command
        /// </summary>
        [CommandMethod("CorridorPointsReport")]
        public static void CorridorPointsReport()
        {
            // Both a corridor and an alignment are required, yet the message names only corridors,
            // so a drawing with corridors but no alignments also gets the no-corridors message.
            if (CorridorUtilities.GetCorridors()[0] != null && AlignmentUtilities.GetAlignments()[0] != null)
            {
                //Initialize the form and show it
                BridgeDeckSurfaceGeometry bg = new BridgeDeckSurfaceGeometry();
                bg.ShowDialog();
            }
            else
            {
                Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoCorridors);
                return;
            }
        }
     

        /// <summary>
        /// Runs the COGO Point Report command
        /// </summary>
        [CommandMethod("COGOPointReport")]
        public static void CogoPointReport()
        {            
            // Unlike the survey commands, this command and the stakeout command read point counts
            // without calling InitCivil3D first.
            Autodesk.AECC.Interop.UiLand.IAeccDocument landApp = InitC3DCOM.AeccDoc;
            
            if (landApp.Points.Count > 0)
            {
                CogoReporting cr = new CogoReporting();
                cr.ShowDialog();
            }
            else
            {
                Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoCOGOPoints);
                return;
            }
        }

 
        /// <summary>
        /// Upload topography from an MicroStation DGN file
        /// </summary>
        [CommandMethod("ImportTopoFromDGN")]
        public static void ImportTopoFromDGN()
        {

            // No drawing contents are checked here; the form opens whatever the drawing holds.
            SurfaceFromEntities frm = new SurfaceFromEntities();
            frm.ShowDialog();

        }

      

        /// <summary>
        /// Runs the Survey Figure Report command
        /// </summary>
        [CommandMethod("SurveyFigureReport")]
        public static void SurveyFigureReport()
        {
            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument surveyapp = InitC3DCOM.AeccSurveyDoc;
            
            if (!InitC3DCOM.InitCivil3D())
                return;

            // This report needs a survey project; COGO points alone do not allow it.
            if (surveyapp.Projects.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoSurveyProjects);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                SurveyFigureReport sfrpt = new SurveyFigureReport();
                sfrpt.ShowDialog();
            }
        }

       

        /// <summary>
        /// Runs the Radial Stake Out Report command
        /// </summary>
        [CommandMethod("RadialConsecutiveInvReport")]
        public static void RadialConsecutiveInvReport()
        {            
            Autodesk.AECC.Interop.UiLand.IAeccDocument landApp = InitC3DCOM.AeccDoc;
            
            if (landApp.Points.Count > 0)
            {
                RadialStakeOutReport rso = new RadialStakeOutReport();
                rso.ShowDialog();
            }
            else
            {
                Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoCOGOPoints);
                return;
            }
        }


        /// <summary>
        /// Runs the Survey Points Report command
        /// </summary>
        [CommandMethod("SurveyPointsReport")]
        public static void SurveyPointsReport()
        {

            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
            
            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument surveyapp = InitC3DCOM.AeccSurveyDoc;
            
            if (!InitC3DCOM.InitCivil3D())
                return;

            if (surveyapp.Projects.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoSurveyProjects);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                PointReport ptrpt = new PointReport();
                ptrpt.ShowDialog();
            }

        }
    
    
        /// <summary>
        /// Runs the Survey Figure Node Report command
        /// </summary>
        [CommandMethod("SurveyFigureNodeReport")]
        public static void SurveyFigureNodeReport()
        {

            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;

            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument surveyapp = InitC3DCOM.AeccSurveyDoc; 

            if (!InitC3DCOM.InitCivil3D())
                return;

            if (surveyapp.Projects.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.ReportMain_Msg_NoSurveyProjects);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                SurveyFigures sfrpt = new SurveyFigures();
                sfrpt.ShowDialog();
            }

        }

        /// <summary>
        /// Converts StarNet raw data file into a Civil 3D raw data
        /// </summary>
        [CommandMethod("ImportRawData")]
        public static void ConvertStarNetDATtoFBK()
        {  
            // Only the Civil 3D start-up is checked; no survey project or point is required before
            // the conversion form opens.
            if (!InitC3DCOM.InitCivil3D())
                return;

            ConvertStarNetDATtoFBK import = new ConvertStarNetDATtoFBK();
            import.ShowDialog();
        }

        /// <summary>
        /// Creates a quick cross section with object ties
        /// </summary>
        [CommandMethod("QuickCrossSection")]
        public static void QuickCrossSection()
        {
            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
            Autodesk.AECC.Interop.UiLand.IAeccDocument landApp = InitC3DCOM.AeccDoc;
            
            if (!InitC3DCOM.InitCivil3D())
                return;

            // If no surfaces in document, prompt the user
            if (landApp.Surfaces.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.SurfacefromEntities_Msg_NoTiNSurfaces);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                QuickCrossSection quickCrossSection = new QuickCrossSection();
                // This command runs the section tool directly instead of showing a dialog.
                quickCrossSection.CreateQuickCrossSection();
            }
        }

        // Creates a high/low pot at the points of elevation.
        [CommandMethod("SurfaceHighLowPoints")]
        public static void SurfaceHighLowPoints()
        {
            Editor edt = AcApp.DocumentManager.MdiActiveDocument.Editor;
            Autodesk.AECC.Interop.UiLand.IAeccDocument landApp = InitC3DCOM.AeccDoc;
         
            if (!InitC3DCOM.InitCivil3D())
                return;

            // If no surfaces in document, prompt the user
            if (landApp.Surfaces.Count == 0)
            {
                edt.WriteMessage("\n" + LocalizedStrings.SurfacefromEntities_Msg_NoTiNSurfaces);
                return;
            }
            else
            {
                //  From this point, we are sure a doc, a db, and an editor are global open.
                SurfaceHighLowPoints surfaceHighLow = new SurfaceHighLowPoints();
                // The high and low points are drawn at once, with no form shown first.
                surfaceHighLow.DrawHighLowPoints();
            }

        }

        /// <summary>
        /// This command checks nothing in the drawing before it opens the export form.
        /// </summary>
        [CommandMethod("ExportLayoutToDGN")]
        public static void ExportLayoutToDGN()
        {

            // Only exceptions derived from System.SystemException are shown in a message box;
            // others pass to the caller.
            try
            {
                LayoutToDGN layout = new LayoutToDGN();
                layout.ShowDialog();
            }
            catch (System.SystemException ex)
            {
                MessageBox.Show(ex.Message);
            }
        }

        #endregion
    }

}
