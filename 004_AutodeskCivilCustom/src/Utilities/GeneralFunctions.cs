using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Interop;
using Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.Geometry;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.AECC.Interop.Land;
using Autodesk.Civil.Survey;
using Autodesk.Civil.Survey.DatabaseServices;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Web;
using System.Windows.Forms;

namespace Autodesk.Civil.Custom.Utilities
{
    public static class GeneralFunctions
    {
        internal static string[] RetrieveSelectedPointCode(CheckedListBox listBox)
        {
            string[] PointCodetoFilter = null;
            List<string> PointCodeList = new List<string>(); 
            CivilDocument civilDoc = CivilApplication.ActiveDocument; 
            for (int i = 0; i < listBox.Items.Count; i++)
            {
                CheckState CS = listBox.GetItemCheckState(i);

                if (CS == CheckState.Checked)
                {
                    PointCodeList.Add(listBox.Items[i].ToString());
                }
            }
            if (PointCodeList.Count > 0)
            {
                // Codes are sorted ordinally by the default string comparer, so the order does not
                // depend on the list box order.
                PointCodeList.Sort();
                PointCodetoFilter = new string[PointCodeList.Count()];
                PointCodeList.CopyTo(PointCodetoFilter);
            }
            else
            {
                // When nothing is checked the result is a one-element array holding null rather
                // than an empty array, so callers see a length of 1.
                PointCodetoFilter = new string[1];
            }
            return PointCodetoFilter;
        }

        internal static string[] GetFilter(string FilterText)
        {
            string[] strFilter = null;
            List<string> List_Filter = new List<string>();
            // Split always yields at least one element, so an empty filter gives a single empty
            // string and the else branch is never taken.
            string[] str_filter = FilterText.Split(',');
            foreach (string layer in str_filter)
            {
                // Entries are trimmed but not deduplicated, and empty entries from doubled commas
                // are kept.
                List_Filter.Add(layer.Trim());
            }
            if (List_Filter.Count > 0)
            {
                List_Filter.Sort();
                strFilter = new string[List_Filter.Count()];
                List_Filter.CopyTo(strFilter);
            }
            else
            {
                strFilter = new string[1];
            }

            return strFilter;
        }

        internal static bool PointResidesWithinObject(double xValue, double yValue, Object Obj)
        {
            bool insideParcel = false;
            Point3d Upper = new Point3d(xValue, yValue, 0);
            // The ray runs 1,000,000 drawing units straight up from the test point; boundaries
            // that reach beyond that length are only counted because ExtendArgument extends the
            // ray.
            Point3d pt3d = new Point3d(xValue, yValue + 1000000, 0);
            Line line = new Line(Upper, pt3d);
            IntPtr zero = new System.IntPtr(0);
            Point3dCollection intpts = new Point3dCollection();
            try
            {
                // Each cast is tried in turn, and a failed cast drops to the next type; when the
                // object is none of the three types, no crossings are collected and the result is
                // false.
                Polyline pline = (Polyline)Obj;
                line.IntersectWith(pline, Intersect.ExtendArgument, intpts, zero, zero);
            }
            catch
            {
                try
                {
                    SurveyFigure figure = (SurveyFigure)Obj;
                    line.IntersectWith(figure, Intersect.ExtendArgument, intpts, zero, zero);
                }
                catch
                {
                    try
                    {
                        ParcelSegment parcelSegment = (ParcelSegment)Obj;
                        line.IntersectWith(parcelSegment, Intersect.ExtendArgument, intpts, zero, zero);
                    }
                    catch
                    {
                    }
                }
            }

            try
            {
                // An odd number of crossings along the ray means the point is inside the boundary,
                // so 1 or 3 crossings give true and 0 or 2 give false.
                if (intpts.Count % 2 != 0)
                    insideParcel = true;
            }
            catch
            {
            }
            return insideParcel;
        }

        public static LayerTableRecord CreateLayer(string layername)
        {
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            Database database = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            Autodesk.AutoCAD.DatabaseServices.TransactionManager transactionManager = database.TransactionManager;
            using (Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.LockDocument())
            using (Transaction trans = transactionManager.StartTransaction())
            {
                try
                {

                    LayerTable lt = trans.GetObject(database.LayerTableId, OpenMode.ForRead) as LayerTable;

                    // The literal "*Current*" returns the drawing's current layer rather than
                    // creating a layer of that name.
                    if (layername == "*Current*")
                        return trans.GetObject(database.Clayer, OpenMode.ForRead) as LayerTableRecord;
                    // An existing layer is returned opened for read, and the transaction is not
                    // committed on that path.
                    if (lt.Has(layername))
                        return trans.GetObject(lt[layername], OpenMode.ForRead, true) as LayerTableRecord;

                    lt.UpgradeOpen();

                    LayerTableRecord layerTableRecord = new LayerTableRecord();
                    layerTableRecord.Name = layername;
                    lt.Add(layerTableRecord);
                    trans.AddNewlyCreatedDBObject(layerTableRecord, true);
                    // The record is returned after the transaction commits and is disposed, so
                    // callers should use its Name or ObjectId rather than its properties.
                    trans.Commit();
                    return layerTableRecord;
                }
                catch
                {
                }

            }


            return null;
        }

        public static DBObjectCollection ExplodeObject(ObjectId objectId)
        {
            var dbObject = new DBObjectCollection();
            Editor ed = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Editor;
            Database database = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.Database;
            Autodesk.AutoCAD.DatabaseServices.TransactionManager transactionManager = database.TransactionManager;
            using (Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument.LockDocument())
            using (Transaction trans = transactionManager.StartTransaction())
            {
                try
                {
                    BlockTableRecord btr = (BlockTableRecord)trans.GetObject(database.CurrentSpaceId, OpenMode.ForWrite);
                    Autodesk.AutoCAD.DatabaseServices.Entity ent;
                    ent = (Autodesk.AutoCAD.DatabaseServices.Entity)trans.GetObject(objectId, OpenMode.ForWrite, false);
                    ent.Explode(dbObject);
                    // The source entity is erased after its pieces are collected, and the pieces
                    // are added to the current space, not necessarily the space that held the
                    // original.
                    ent.Erase();
                    foreach (Autodesk.AutoCAD.DatabaseServices.Entity entChild in dbObject)
                    {
                        ent = entChild;
                        btr.AppendEntity(ent);
                        trans.AddNewlyCreatedDBObject(ent, true);
                    }
                }
                catch
                {
                }
                finally
                {
                    // Committing in finally keeps whatever succeeded before an exception, so a
                    // failure after Erase can leave the original removed with only some pieces
                    // added.
                    trans.Commit();
                }
            }
            return dbObject;
        }

        public static Acad3DPolyline PolylineToAcad3dPolyline(Autodesk.AutoCAD.DatabaseServices.Polyline oPolyline)
        {
            Autodesk.AECC.Interop.UiLand.IAeccApplication aeccApp = InitC3DCOM.AeccApp;
            // The flat array holds x, y and z for each vertex in order, so a 4-vertex polyline
            // needs 12 doubles.
            double[] dblPoints = new double[oPolyline.NumberOfVertices * 3];
            for (int i = 0; i < oPolyline.NumberOfVertices; i++)
            {
                Point2d pt2d = oPolyline.GetPoint2dAt(i);
                dblPoints[i * 3] = pt2d.X;
                dblPoints[i * 3 + 1] = pt2d.Y;
                // Elevation is always written as 0, so the polyline's own elevation is not carried
                // over to the 3D polyline.
                dblPoints[i * 3 + 2] = 0;
            }

            return aeccApp.ActiveDocument.ModelSpace.Add3DPoly(dblPoints);
        }

        public static bool PointOnLine(double x1, double y1, double x2, double y2, double pointCoordX, double pointCoordY)
        {
            // Coordinates are shifted by the centroid of the three points before the arithmetic,
            // which keeps large survey coordinates from losing precision in the slope and
            // intercept products.
            double avgX = (x1 + x2 + pointCoordX) / 3;
            double avgY = (y1 + y2 + pointCoordY) / 3;
            x1 = x1 - avgX;
            x2 = x2 - avgX;
            pointCoordX = pointCoordX - avgX;
            y1 = y1 - avgY;
            y2 = y2 - avgY;
            pointCoordY = pointCoordY - avgY;

            // Equality is judged after rounding to 3 decimals, so a point 0.0004 units off the
            // line still counts as on it.
            if (x1 == x2 && Math.Round(x1, 3) == Math.Round(pointCoordX, 3))
            {
                return true; // if the line slope is infinity, the pointX will be the same for all values of Y
            }
            else if (y1 == y2 && Math.Round(y1, 3) == Math.Round(pointCoordY, 3))
            {
                return true; // if the line slope is zero, the pointY will be the same for all values of X
            }
            else
            {
                // This branch is also reached for a vertical or horizontal line whose point is off
                // it; a vertical line then divides by zero, giving an infinite slope and a false
                // result instead of an exception.
                double slope = (y2 - y1) / (x2 - x1);
                double yIntercept = y1 - ((y2 - y1) / (x2 - x1) * x1);
                double valueY = slope * pointCoordX + yIntercept;
                if (Math.Round(valueY, 3) == Math.Round(pointCoordY, 3))
                {
                    return true;
                }
                return false;
            }
        }

        internal static string ConvertAngleToCurrentCivil3DSettings(double angle)
        {
            string dmsUnits = "";
            IAeccDatabase aeccSurveyDB = InitC3DCOM.AeccSurveyDb;
            AeccFormatType format = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.AngleSettings.Format.Value;
            AeccAngleUnitType dmsType = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.AngleSettings.Unit.Value;
            int precision = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.AngleSettings.Precision.Value;

            switch (dmsType)
            {
                case AeccAngleUnitType.aeccAngleUnitDegree:
                    if (format == AeccFormatType.aeccFormatDecimal)
                    {
                        dmsUnits = angle.ToString("N" + precision.ToString());
                        // Character 176 is the degree sign.
                        dmsUnits += (char)176;
                    }
                    else
                    {
                        // Every non-decimal format for degrees goes through DDtoDMS with the same
                        // precision.
                        dmsUnits = CalculationUtilities.DDtoDMS(angle, precision, format);
                    }
                    break;
                case AeccAngleUnitType.aeccAngleUnitGrad:
                    angle = angle * 200 / 180;
                    dmsUnits = angle.ToString("N" + precision.ToString());
                    break;
                case AeccAngleUnitType.aeccAngleUnitRadian:
                    // The input is taken to be in degrees and is converted for grad and radian
                    // output.
                    angle = angle * Math.PI / 180;
                    dmsUnits = angle.ToString("N" + precision.ToString());
                    break;
                default:
                    break;
            }
            return dmsUnits;
        }

        internal static string ConvertBearingToCurrentCivil3DSettings(double bearing)
        {
            string dmsUnits = "";
            string nsToken = "";
            string ewToken = "";
           
            // get current Settings from C3D
            IAeccDatabase aeccDb = InitC3DCOM.AeccDb;
            AeccFormatType format = aeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Format.Value;
            AeccCapitalizationType Capitalization = aeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Capitalization.Value; // not used
            AeccDirectionType direction = aeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Direction.Value;
            int precision = aeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings.Precision.Value;
            AeccMeasurementType measurement = aeccDb.Settings.DrawingSettings.AmbientSettings.DirectionSettings.MeasurementType.Value;

            // Setup the Quadrant and Tokens for the Direction
            if (bearing > 0 && bearing <= 90)
            {
                switch (direction)
                {
                    case AeccDirectionType.aeccDirectionLongName:
                        nsToken = "NORTH";
                        ewToken = "EAST";
                        break;
                    case AeccDirectionType.aeccDirectionLongNameSpaced:
                        nsToken = "NORTH ";
                        ewToken = " EAST";
                        break;
                    case AeccDirectionType.aeccDirectionShortName:
                        nsToken = "N";
                        ewToken = "E";
                        break;
                    case AeccDirectionType.aeccDirectionShortNameSpaced:
                        nsToken = "N ";
                        ewToken = " E";
                        break;
                    default:
                        break;
                }
            }
            else if (bearing > 270 || bearing <= 0)
            {
                // Angles in the fourth quadrant are rebased to degrees short of 360, so 300 becomes
                // 60 and 0 stays 0, and are shown with N and W tokens.
                bearing = Math.Abs(bearing - 360) % 360;
                switch (direction)
                {
                    case AeccDirectionType.aeccDirectionLongName:
                        nsToken = "NORTH";
                        ewToken = "WEST";
                        break;
                    case AeccDirectionType.aeccDirectionLongNameSpaced:
                        nsToken = "NORTH ";
                        ewToken = " WEST";
                        break;
                    case AeccDirectionType.aeccDirectionShortName:
                        nsToken = "N";
                        ewToken = "W";
                        break;
                    case AeccDirectionType.aeccDirectionShortNameSpaced:
                        nsToken = "N ";
                        ewToken = " W";
                        break;
                    default:
                        break;
                }
            }
            else if (bearing > 180 && bearing <= 270)
            {
                // Angles in the third quadrant are rebased to degrees past 180, so 200 becomes 20
                // with S and W tokens.
                bearing = Math.Abs(bearing - 180);
                switch (direction)
                {
                    case AeccDirectionType.aeccDirectionLongName:
                        nsToken = "SOUTH";
                        ewToken = "WEST";
                        break;
                    case AeccDirectionType.aeccDirectionLongNameSpaced:
                        nsToken = "SOUTH ";
                        ewToken = " WEST";
                        break;
                    case AeccDirectionType.aeccDirectionShortName:
                        nsToken = "S";
                        ewToken = "W";
                        break;
                    case AeccDirectionType.aeccDirectionShortNameSpaced:
                        nsToken = "S ";
                        ewToken = " W";
                        break;
                    default:
                        break;
                }
            }
            else
            {
                // Angles in the second quadrant are rebased to degrees short of 180, so 135
                // becomes 45 with S and E tokens.
                bearing = Math.Abs(bearing - 180);
                switch (direction)
                {
                    case AeccDirectionType.aeccDirectionLongName:
                        nsToken = "SOUTH";
                        ewToken = "EAST";
                        break;
                    case AeccDirectionType.aeccDirectionLongNameSpaced:
                        nsToken = "SOUTH ";
                        ewToken = " EAST";
                        break;
                    case AeccDirectionType.aeccDirectionShortName:
                        nsToken = "S";
                        ewToken = "E";
                        break;
                    case AeccDirectionType.aeccDirectionShortNameSpaced:
                        nsToken = "S ";
                        ewToken = " E";
                        break;
                    default:
                        break;
                }
            }
            // Only the bearings measurement type fills in the number; for north or south azimuth
            // the result is the direction tokens alone, with no value between them.
            switch (measurement)
            {
                case AeccMeasurementType.aeccBearings:
                    switch (format)
                    {
                        case AeccFormatType.aeccFormatDecimal:
                            dmsUnits = bearing.ToString("N" + precision.ToString());
                            break;
                        case AeccFormatType.aeccFormatDecimalDegreeMinuteSecond:
                            dmsUnits = CalculationUtilities.DDtoDMS(bearing, precision, format);
                            break;
                        case AeccFormatType.aeccFormatDegreeMinuteSecond:
                            dmsUnits = CalculationUtilities.DDtoDMS(bearing, precision, format);
                            break;
                        case AeccFormatType.aeccFormatDegreeMinuteSecondSpaced:
                            dmsUnits = CalculationUtilities.DDtoDMS(bearing, precision, format);
                            break;
                        default:
                            break;
                    }
                    break;
                case AeccMeasurementType.aeccNorthAzimuth:
                    break;
                case AeccMeasurementType.aeccSouthAzimuth:
                    break;
                default:
                    break;
            }
            // With an unrecognised direction type both tokens stay empty and only the formatted
            // value is returned.
            return nsToken + dmsUnits + ewToken;
        }

        internal static string ConvertDistancetoCurrentAmbientSetting(double distance)
        {
            //get current Settings from C3D
            IAeccDatabase aeccSurveyDB = InitC3DCOM.AeccSurveyDb;
            int precision = aeccSurveyDB.Settings.DrawingSettings.AmbientSettings.DistanceSettings.Precision.Value;
            // The N format uses the current culture's group and decimal separators, so 1234.5 with
            // precision 2 prints as 1,234.50 in an en-US culture.
            return distance.ToString("N" + precision.ToString());
        }
    }
}
