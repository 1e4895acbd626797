/*
 * Builds Civil 3D COM application objects (land, survey and roadway) over the running AutoCAD
 * application and reaches their active document and database, turning any failure into null. Each
 * accessor builds its own application object, so nothing is cached between calls. InitCivil3D
 * succeeds only when both the land document and database are reachable, and then sets the UI
 * culture from the product's locale ID.
 */
namespace Autodesk.Civil.Custom.Utilities
{
    using System;
    using System.Globalization;
    using System.Threading;
    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.Interop;
    using Autodesk.AutoCAD.Runtime;
    using Autodesk.AECC.Interop.Land;
    using Autodesk.AECC.Interop.UiLand;
    using Autodesk.AECC.Interop.UiSurvey;
    using Autodesk.AECC.Interop.UiRoadway;
 
    public class InitC3DCOM
    {
        public static IAeccApplication AeccApp
        {
            get
            {
                // Each read builds and initialises a new application object, so two reads give two
                // separate instances.
                AeccApplication application5 = new AeccApplicationClass();
                application5.Init((AcadApplication) Application.AcadApplication);
                return application5;
            }
        }

        public static IAeccDocument AeccDoc
        {
            get
            {
                try
                {
                    // Any failure, such as no open drawing or a failed cast, gives null instead of
                    // an exception.
                    return (IAeccDocument) AeccApp.ActiveDocument;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
 
       }

        public static IAeccDatabase AeccDb
        {
            get
            {
                try
                {
                    // The database is reached through the AutoCAD document interface of the active
                    // document, then cast to the Civil 3D database type.
                    return (IAeccDatabase) ((IAcadDocument) AeccApp.ActiveDocument).Database;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
 
       }
 

        public static IAeccSurveyApplication AeccSurveyApp
        {
            get
            {
                AeccSurveyApplication application3 = new AeccSurveyApplicationClass();
                application3.Init((AcadApplication) Application.AcadApplication);
                return application3;
            }
        }

        public static IAeccSurveyDocument AeccSurveyDoc
        {
            get
            {
                try
                {
                    return (IAeccSurveyDocument) AeccSurveyApp.ActiveDocument;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
        }

        public static IAeccDatabase AeccSurveyDb
        {
            get
            {
                try
                {
                    IAeccSurveyDocument surveyDoc = AeccSurveyDoc;
                    // Database is read by reflection on the document's runtime type. A null survey
                    // document makes GetType throw, and the catch turns that into null.
                    return (IAeccDatabase) surveyDoc.GetType().GetProperty("Database").GetValue(surveyDoc, null);
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
        }

        public static IAeccDatabase AeccRoadDb
        {
            get
            {
                try
                {
                    // Same route as AeccDb, but the document comes from a newly built roadway
                    // application.
                    return (IAeccDatabase) ((IAcadDocument) AeccRoadApp.ActiveDocument).Database;
                }
                catch (System.Exception)
                {
                    return null;
                }
            }
        }

        public static IAeccRoadwayApplication AeccRoadApp
        {
            get
            {
                AeccRoadwayApplication application6 = new AeccRoadwayApplicationClass();
                application6.Init((AcadApplication) Application.AcadApplication);
                return application6;
            }
        }
 
       public static bool InitCivil3D()
        {
            bool flag = false;
            // The non-short-circuit | runs both getters every time, and each one builds its own
            // application object.
            if ((((AeccDoc == null) | (AeccDb == null)) ))
            {
                flag = false; 
            }
            else 
            {
                int productLcid = 0;
                productLcid = SystemObjects.DynamicLinker.ProductLcid;
                CultureInfo info = null;
                // Passing true keeps the user's overrides. An unrecognised locale ID throws out of
                // this method, since nothing here catches it.
                info = new CultureInfo(productLcid, true);
                LocalizedStrings.Culture = info;
                // Both the localized strings and the thread's UI resources then resolve in the
                // product's language.
                Thread.CurrentThread.CurrentUICulture = info ;
                flag = true;
            }
            return flag;

        }

    }

 
}
