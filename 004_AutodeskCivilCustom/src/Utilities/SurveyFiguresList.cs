/*
 * Wraps one survey project and keeps a list of its figures that callers read through FigureList.
 * The constructor opens the project and fills the list with every figure in the survey database.
 * GetAllFiguresInDrawing and GetFiguresBySelection can then replace that list with a narrower set.
 * Each loader clears the shared list before it refills it, so the list holds only the result of
 * the most recent load.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows.Forms;

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;

using Autodesk.AECC.Interop.Survey;

namespace Autodesk.Civil.Custom.Utilities
{
    public class SurveyFiguresList
    {
        private AeccSurveyProject _surveyProject = null;
        /// <summary>
        /// Shared by all three loaders and returned as is by FigureList, so callers see each reload
        /// directly.
        /// </summary>
        private List<AeccSurveyFigure> _figureList;

        internal List<AeccSurveyFigure> FigureList
        {
            get { return _figureList; }
        }
        internal SurveyFiguresList(AeccSurveyProject surveyProject)
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;

            _figureList = new List<AeccSurveyFigure>();

            _surveyProject = surveyProject;
            try
            {
                // If opening fails with an AutoCAD exception, the constructor returns before
                // loading. FigureList is then an empty list, not null.
                _surveyProject.Open();
            }
            catch(Autodesk.AutoCAD.Runtime.Exception e)
            {
                ed.WriteMessage("\n" + e.Message.ToString());
                return;
            }

            GetAllFiguresinDatabase();
        }

          /// <summary>
        /// Function to Get All Survey Figures in the active survey DB
        /// </summary>
        internal void GetAllFiguresinDatabase()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;

            // Clear empties the list and TrimExcess then frees its capacity, so a reload starts
            // from nothing.
            _figureList.Clear();
            _figureList.TrimExcess();

            try
            {
                // An AutoCAD exception partway through the loop leaves the figures added so far in
                // the list; the error is only written to the command line.
                foreach(AeccSurveyFigure oSFigure in _surveyProject.Figures)
                {
                    _figureList.Add(oSFigure);
                }
            }
            catch(Autodesk.AutoCAD.Runtime.Exception e)
            {
                ed.WriteMessage("\n" + e.Message.ToString());
            }
        }//GetAllFiguresInDatabase

        /// <summary>
        /// Function returns a list of AeccSurveyFigure objects that are in the current drawing. This avoids adding
        /// all figures from the Survey DB, and only uses the ones in the drawing
        /// </summary>
        internal void GetAllFiguresInDrawing()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            AcadDatabase autocadDB = ((Autodesk.AutoCAD.Interop.AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication).ActiveDocument.Database;
                        
            _figureList.Clear();
            _figureList.TrimExcess();

            try
            {
                foreach (AeccSurveyFigure oSFigure in _surveyProject.Figures)
                {
                    // Only figures that report being in the active drawing's database are kept.
                    // The COM database is taken from the AutoCAD application object.
                    if (oSFigure.IsInDrawing(autocadDB))
                    {
                        _figureList.Add(oSFigure);
                    }
                }
            }
            catch (Autodesk.AutoCAD.Runtime.Exception e)
            {
                ed.WriteMessage("\n" + e.Message.ToString());
            }
        }//GetAllFiguresInDrawing

        /// <summary>
        /// Function makes it possible to select survey figures in the drawing and match them
        /// to the figures of the survey database.
        /// </summary>
        internal bool GetFiguresBySelection()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            Database db = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;
            Document doc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            bool bRes = false;

            // The lock covers both the user prompt and the transaction.
            using (doc.LockDocument())
            {
                //database and transaction manager
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        PromptSelectionOptions psOpts = new PromptSelectionOptions();

                        psOpts.MessageForAdding = "Select Figures: ";
                        psOpts.MessageForRemoval = "Remove Figures: ";

                        // filters for Survey figure
                        TypedValue[] filArray = new TypedValue[] { new TypedValue((int)DxfCode.Start, "AECC_SVFIGURE") };

                        SelectionFilter filter = new SelectionFilter(filArray);

                        PromptSelectionResult selectionResult = ed.GetSelection(psOpts, filter);

                        // On cancel or an empty pick, the list is left as it was and the method
                        // returns false.
                        if (selectionResult.Status != PromptStatus.OK)
                            ed.WriteMessage("\nNo Survey Figures Selected.");
                        else
                        {
                            SelectionSet selectedSet = selectionResult.Value;
                            ObjectId[] selections = null;
                            selections = selectedSet.GetObjectIds();
                            // The list is cleared only after a successful selection.
                            _figureList.Clear(); _figureList.TrimExcess();
                            AcadDatabase autocadDB = ((Autodesk.AutoCAD.Interop.AcadApplication)Autodesk.AutoCAD.ApplicationServices.Application.AcadApplication).ActiveDocument.Database;
                            foreach (ObjectId selectedFigure in selections)
                            {
                                foreach (AeccSurveyFigure oSurveyFigure in _surveyProject.Figures)
                                {
                                    // The id from GetObjectId is wrapped in parentheses so that it
                                    // can be compared as text with the selected ObjectId's string
                                    // form. For each selected entity, every project figure is
                                    // checked until the first match. A selection with no match
                                    // adds nothing.
                                    if ("(" + oSurveyFigure.GetObjectId(autocadDB).ToString() + ")" == selectedFigure.ToString())
                                    {
                                        _figureList.Add(oSurveyFigure);
                                        break;
                                    }
                                }//for each AeccSurveyFigure
                            }//for each ObjectId

                            // True means the selection succeeded, even if no selected entity
                            // matched a figure.
                            bRes = true;
                        }
                        trans.Commit();

                    }
                    catch (Autodesk.AutoCAD.Runtime.Exception e)
                    {
                        trans.Abort();
                        ed.WriteMessage("\nProblem occured because " + e.Message.ToString());
                    }
                }
            }
            return bRes;
        }
    }//SurveyFiguresList
}
