/*
 * Connects this plug-in to the Civil 3D session it runs in, through two routes. The COM route
 * fetches the AutoCAD application, then uses it to fetch the Land and Survey application, document
 * and database objects, and keeps them in shared static fields. ReleaseCivil3D_COM only drops
 * those references, and InitCivil3D_COM must run again before they can be used. The managed route
 * wraps the active Civil document and the working database in properties that turn exceptions into
 * null. InitCivil3D checks that both of those are available.
 */
using Autodesk.AECC.Interop.UiLand;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.UiSurvey;
using Autodesk.AECC.Interop.Survey;

using Autodesk.Civil.ApplicationServices;
using AcadApp = Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;

namespace C3D_WeltatorNET
{
    internal static class C3DUtilities
    {

        #region C3D VBA Compatibility

        // AcadApp Interface
        private static Autodesk.AutoCAD.Interop.IAcadApplication m_oAcadApp = null;

        // Land Interface
        private static Autodesk.AECC.Interop.UiLand.IAeccApplication m_oAeccApp = null;
        /// <summary>
        /// Set by InitCivil3D_COM and read directly by other code; stays null until that call
        /// succeeds, and again after ReleaseCivil3D_COM.
        /// </summary>
        public static Autodesk.AECC.Interop.UiLand.IAeccDocument m_oAeccDoc = null;
        public static Autodesk.AECC.Interop.Land.IAeccDatabase m_oAeccDb = null;

        // ProgIDs for registry
        private static string m_sAcadProdID = "AutoCAD.Application";
        /// <summary>
        /// Passed to GetInterfaceObject, so it must name a ProgID registered on the machine.
        /// </summary>
        private static string m_sAeccAppProgId = "AeccXUiLand.AeccApplication.8.0";

        // Survey Interface
        private static Autodesk.AECC.Interop.UiSurvey.IAeccSurveyApplication m_oAeccSurveyApp = null;
        public static Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument m_oAeccSurveyDoc = null;
        public static Autodesk.AECC.Interop.Survey.IAeccSurveyDatabase m_oAeccSurveyDb = null;

        // Survey ProgIDs for registry
        private static string m_sAeccSurveyAppProgId = "AeccXUiSurvey.AeccSurveyApplication.8.0";

        /// <summary>
        /// Each object is fetched from the one before it (application, active document, database),
        /// so the order cannot change. Nothing catches errors here, so a failed GetInterfaceObject
        /// or cast leaves the fields set before the failure and propagates the exception.
        /// </summary>
        public static void InitCivil3D_COM()
        {
            // Takes the COM application of the AutoCAD session this plug-in runs in.
            m_oAcadApp = (Autodesk.AutoCAD.Interop.IAcadApplication)AcadApp.Application.AcadApplication;
            if (m_oAcadApp != null)
            {
                m_oAeccApp = (Autodesk.AECC.Interop.UiLand.IAeccApplication)(m_oAcadApp.GetInterfaceObject(m_sAeccAppProgId));
                m_oAeccDoc = (Autodesk.AECC.Interop.UiLand.IAeccDocument)(m_oAeccApp.ActiveDocument);
                // Database is read by reflection on the document's runtime type rather than
                // through a typed interface member.
                m_oAeccDb = (Autodesk.AECC.Interop.Land.IAeccDatabase)m_oAeccDoc.GetType().GetProperty("Database").GetValue(m_oAeccDoc, null);
            }
            if (m_oAcadApp != null)
            {
                m_oAeccSurveyApp = (Autodesk.AECC.Interop.UiSurvey.IAeccSurveyApplication)(m_oAcadApp.GetInterfaceObject(m_sAeccSurveyAppProgId));
                m_oAeccSurveyDoc = (Autodesk.AECC.Interop.UiSurvey.IAeccSurveyDocument)(m_oAeccSurveyApp.ActiveDocument);
                m_oAeccSurveyDb = (Autodesk.AECC.Interop.Survey.IAeccSurveyDatabase)m_oAeccSurveyDoc.GetType().GetProperty("Database").GetValue(m_oAeccSurveyDoc, null);
            }
        }

        /// <summary>
        /// Only nulls the references; no COM release call is made here, so the objects live until
        /// the runtime frees them.
        /// </summary>
        public static void ReleaseCivil3D_COM()
        {
            m_oAcadApp = null;
            m_oAeccApp = null;
            m_oAeccDoc = null;
            m_oAeccDb = null;
            m_oAeccSurveyApp = null;
            m_oAeccSurveyDoc = null;
            m_oAeccSurveyDb = null;
        }

        #endregion

        /// <summary>
        /// Current Civil 3D DOT document as property
        /// </summary>
        public static CivilDocument ActiveDoc
        {
            // Any exception reading the active document, for example when no Civil document is
            // open, becomes null for callers.
            get
            {
                try
                {
                    return CivilApplication.ActiveDocument;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
        }

        public static Database WorkingDB
        {
            get
            {
                try
                {
                    return HostApplicationServices.WorkingDatabase;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
        }

        /// <summary>
        /// Returns true only when both the Civil document and the working database are non-null;
        /// the COM fields are not touched.
        /// </summary>
        public static bool InitCivil3D()
        {
            bool retVal = false;
            if (C3DUtilities.ActiveDoc == null || C3DUtilities.WorkingDB == null)
            {
                retVal = false;
            }
            else
            {
                retVal = true;
            }
            return retVal;
        }



    }
}
