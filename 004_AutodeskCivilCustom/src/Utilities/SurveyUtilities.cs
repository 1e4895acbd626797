/*
 * Reports whether survey data can be used in the active drawing. Civil 3D COM access must
 * initialise, and the survey document must list at least one survey project.
 */
using System;
using System.Windows.Forms;


using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;


using Autodesk.Civil;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.ApplicationServices.Roadway;
using Autodesk.Civil.ApplicationServices.Roadway.Settings;
using Autodesk.Civil.Land;
using Autodesk.Civil.Land.DatabaseServices;

using Autodesk.AECC.Interop.Survey;

namespace Autodesk.Civil.Custom.Utilities
{
    public static class SurveyUtilities
    {
        /// <summary>
        /// Determine if the active drawing has a loaded Survey database.
        /// </summary>
        internal static bool IsSurveyAccessible()
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;

            // The survey document is read from InitC3DCOM before InitCivil3D is called in the next
            // step.
            Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument SurveyDoc = Autodesk.Civil.Custom.Utilities.InitC3DCOM.AeccSurveyDoc;

            if(!Autodesk.Civil.Custom.Utilities.InitC3DCOM.InitCivil3D())
            {
                return false;
            }

            try
            {
                // A zero project count writes a message to the command line. Any System.Exception
                // raised while reading the count shows a message box instead. Both cases return
                // false.
                if(SurveyDoc.Projects.Count == 0)
                {
                    ed.WriteMessage("\nNo Survey Databases exist.");
                    return false;
                }
            }
            catch(System.Exception e)
            {
                MessageBox.Show(e.Message, "Problem Accessing Survey Databases");
                return false;
            }
            return true;
        }//IsSurveyAccessible
    }//SurveyUtilities
}
