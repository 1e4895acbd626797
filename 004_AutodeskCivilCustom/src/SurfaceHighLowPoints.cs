/*
 * Finds the low and high points of a Civil 3D TIN surface inside a boundary and adds them as COGO
 * points to the "Low Points" and "High Points" point groups. DrawHighLowPoints drives the run: it
 * gets the surface and a boundary, prepares temporary layers, a watershed-only style and the two
 * groups, then calls CreateHighLowPoints for "Low" and then "High", and finally removes the style,
 * the layers and any generated boundary. Each pass builds a surface from the boundary alone,
 * compares it with the selected surface in a volume surface, runs watershed analysis, and turns
 * the exploded result's DBPoints into COGO points. Instance fields carry this state between the
 * steps, so the call order matters.
 */
using System;

// .Net Classes
using System.Windows.Forms;

// AutoCAD Classes

using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Acad = Autodesk.AutoCAD.Interop;
using AcadCommon = Autodesk.AutoCAD.Interop.Common;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Runtime;
using Autodesk.AutoCAD.Interop.Common;
using Application = Autodesk.AutoCAD.ApplicationServices.Application;
using TransactionManager = Autodesk.AutoCAD.DatabaseServices.TransactionManager;

// Custom Classes
using Autodesk.Civil.Custom.Utilities;
using Autodesk.Civil.ApplicationServices;
using Autodesk.Civil.DatabaseServices;
using Autodesk.Civil.Land.DatabaseServices;

// COM Classes
using Aecc = Autodesk.AECC;
using AeccDb = Autodesk.AECC.Interop.Land;
using AeccUiLand = Autodesk.AECC.Interop.UiLand;

namespace Autodesk.Civil.Custom
{
    /// <summary>
    /// Holds the state of a run in fields that DrawHighLowPoints and its helpers fill in and later
    /// steps read.
    /// </summary>
    internal class SurfaceHighLowPoints
    {
        /// <summary>
        /// COM view of the boundary polyline, used only to erase the generated rectangle at the end
        /// of the run.
        /// </summary>
        AcadEntity surfaceBoundary;
        /// <summary>
        /// Read by each CreateHighLowPoints pass to build the boundary surface and the inward
        /// offset used for filtering; it is opened in DrawHighLowPoints' transaction, which stays
        /// open while those passes run.
        /// </summary>
        Polyline polylineSurfaceBoundary;
        /// <summary>
        /// Rebuilt from the boundary polyline on every pass and erased at the end of that pass's
        /// transaction.
        /// </summary>
        Acad3DPolyline acad3DBoundary;
        AeccDb.AeccTinSurface selectedSurface;
        /// <summary>
        /// Surface built from the boundary alone; a new one is created and then erased on each
        /// pass.
        /// </summary>
        AeccDb.AeccTinSurface flatSurface;
        /// <summary>
        /// Volume surfaces are found again by name in ExplodeSurface; the low one compares the
        /// selected surface against the boundary surface, and the high one reverses that order.
        /// </summary>
        AeccDb.AeccTinVolumeSurface lowPointVolumeSurface;
        AeccDb.AeccTinVolumeSurface highPointVolumeSurface;
        /// <summary>
        /// Point groups that receive the new point numbers; AddHighLowPointGroups must set them
        /// before any pass runs.
        /// </summary>
        AeccDb.AeccPointGroup lowPointGroup;
        AeccDb.AeccPointGroup highPointGroup;
        LayerTableRecord temporaryLayer;
        /// <summary>
        /// Its Name links the style to the surfaces that use it and to the name match in
        /// EraseWatershedStyle.
        /// </summary>
        AeccDb.AeccSurfaceStyle watershedStyle;
        /// <summary>
        /// Set only when no boundary was picked; it turns off the inside-offset filter and makes
        /// the run erase the generated rectangle.
        /// </summary>
        bool noneBoundary = false;

        public SurfaceHighLowPoints()
        {
        }

        /// <summary>
        /// Runs the whole command in one document lock and transaction; each helper opens its own
        /// nested lock and transaction on the same document while this one stays open.
        /// </summary>
        public void DrawHighLowPoints()
        {
            // Get the current document and database, and start a transaction
            Document mdiActiveDoc = Application.DocumentManager.MdiActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            Editor ed = mdiActiveDoc.Editor;
            TransactionManager tm = db.TransactionManager;

            using (DocumentLock docLock = Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Autodesk.AutoCAD.DatabaseServices.Transaction myT = tm.StartTransaction())
                {
                    try
                    {
                        {
                            //Get the surface you wish to check the high and low points on
                            selectedSurface =
                                (AeccDb.AeccTinSurface)
                                ((Autodesk.AutoCAD.DatabaseServices.Entity)SelectionUtilities.SelectObject(
                                    "\n" + LocalizedStrings.SurfaceSelection,
                                    "TinSurface")).AcadObject;

                            // get the boundary you are going to use
                            PromptEntityOptions boundPromptEntityOptions1 =
                                new PromptEntityOptions("\n" +
                                                        LocalizedStrings.SurfaceHighLowPointsSelectBoundary);
                            // With AllowNone, pressing Enter returns PromptStatus.None, which is
                            // handled the same way as choosing the "None" keyword.
                            boundPromptEntityOptions1.AllowNone = true;
                            boundPromptEntityOptions1.Keywords.Add("None");
                            boundPromptEntityOptions1.Keywords.Default = "None";
                            PromptEntityResult boundPromptEntityResult1 = ed.GetEntity(boundPromptEntityOptions1);
                            // Cancel returns before any layer, style or group exists; the finally
                            // block still commits the transaction.
                            if (boundPromptEntityResult1.Status == PromptStatus.Cancel)
                            {
                                return;
                            }
                            else if (boundPromptEntityResult1.Status == PromptStatus.OK)
                            {
                                // The pick is cast to Polyline, so any other entity type throws
                                // here and the catch ends the run before anything is created.
                                polylineSurfaceBoundary =
                                    (Polyline) myT.GetObject(boundPromptEntityResult1.ObjectId, OpenMode.ForRead);
                                surfaceBoundary = (AcadEntity) polylineSurfaceBoundary.AcadObject;
                            }
                            else if ((boundPromptEntityResult1.Status == PromptStatus.None) ||
                                     (boundPromptEntityResult1.Status == PromptStatus.Keyword))
                            {
                                noneBoundary = true;
                                object corner1;
                                object corner2;
                                // GetBoundingBox returns COM variants that are cast to double
                                // arrays of x, y, z.
                                selectedSurface.GetBoundingBox(out corner1, out corner2);
                                double[] min = (double[]) corner1;
                                double[] max = (double[]) corner2;
                                Autodesk.AutoCAD.DatabaseServices.Polyline boundPline =
                                    new Autodesk.AutoCAD.DatabaseServices.Polyline(4);
                                // Rectangle around the surface extents, for example min (10,20)
                                // and max (110,70) gives (10,20), (110,20), (110,70), (10,70);
                                // zero bulge and widths make straight segments.
                                boundPline.AddVertexAt(0, new Point2d(min[0], min[1]), 0, 0, 0);
                                boundPline.AddVertexAt(1, new Point2d(max[0], min[1]), 0, 0, 0);
                                boundPline.AddVertexAt(2, new Point2d(max[0], max[1]), 0, 0, 0);
                                boundPline.AddVertexAt(3, new Point2d(min[0], max[1]), 0, 0, 0);
                                BlockTable bt =
                                    (BlockTable) myT.GetObject(db.BlockTableId, OpenMode.ForRead);
                                BlockTableRecord btr =
                                    (BlockTableRecord)
                                    myT.GetObject(bt[BlockTableRecord.ModelSpace], OpenMode.ForWrite);
                                // Appending to model space gives the rectangle an ObjectId and a
                                // COM object, which the passes and the final Erase rely on.
                                btr.AppendEntity(boundPline);
                                myT.AddNewlyCreatedDBObject(boundPline, true);
                                polylineSurfaceBoundary =
                                    (Polyline) myT.GetObject(boundPline.ObjectId, OpenMode.ForWrite);
                                surfaceBoundary = (AcadEntity) polylineSurfaceBoundary.AcadObject;
                            }
                            // These are the layers the temporary surfaces are placed on;
                            // EraseWatershedLayer removes both by name after the passes.
                            temporaryLayer = GeneralFunctions.CreateLayer("tempLowSurface");
                            temporaryLayer = GeneralFunctions.CreateLayer("tempHighSurface");

                            // create the Watershed surface style
                            CreateWatershedStyle();

                            // The style and groups must exist first, because each pass reads
                            // watershedStyle.Name and appends to the groups' IncludeNumbers.
                            AddHighLowPointGroups(); // These are the groups that will hold the final points

                            // Code to create the low point surface and the high point surface
                            CreateHighLowPoints("Low");
                            // The passes run one after the other; each builds and erases its own
                            // boundary surface, so the second pass does not reuse the first one's.
                            CreateHighLowPoints("High");

                            // Cleanup runs only after both passes, since the temporary surfaces
                            // use the style and sit on these layers.
                            EraseWatershedLayer();
                            EraseWatershedStyle();
                            if (noneBoundary)
                            {
                                // Only the generated rectangle is erased; a boundary picked by the
                                // user stays in the drawing.
                                surfaceBoundary.Erase();
                            }
                        }
                    }
                    catch
                    {
                    }
                    finally
                    {
                        // Committing in finally keeps whatever was created before an exception,
                        // including points already added.
                        myT.Commit();
                        myT.Dispose();
                        tm.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Opens the layer table for write and erases each temporary layer that is present; passing
        /// openErased as true lets a record that is already erased still be opened.
        /// </summary>
        private void EraseWatershedLayer()
        {
            Editor ed = Application.DocumentManager.MdiActiveDocument.Editor;
            Database db = Application.DocumentManager.MdiActiveDocument.Database;
            TransactionManager tm = db.TransactionManager;


            using (DocumentLock docLock = Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Autodesk.AutoCAD.DatabaseServices.Transaction tr = tm.StartTransaction())
                {
                    try
                    {
                        //make a layertable object
                        LayerTable lt = (LayerTable) tm.GetObject(db.LayerTableId, OpenMode.ForWrite);
                        // The two layers are checked in this order, and each one found is erased.
                        if (lt.Has("tempLowSurface"))
                        {
                            LayerTableRecord lr = (LayerTableRecord) tr.GetObject(lt["tempLowSurface"], OpenMode.ForWrite, true);
                            lr.Erase();
                        }
                        if (lt.Has("tempHighSurface"))
                        {
                            LayerTableRecord lr = (LayerTableRecord) tr.GetObject(lt["tempHighSurface"], OpenMode.ForWrite, true);
                            lr.Erase();
                        }
                        // Commit is reached only when no exception was thrown; otherwise the
                        // transaction is disposed without a commit, which rolls back the erasures.
                        tr.Commit();
                    }
                    catch
                    {
                    }
                    tr.Dispose();
                }
            }
        }

        /// <summary>
        /// Adds a surface style that hides everything in plan and model except the exterior
        /// boundary and watersheds. Exceptions are swallowed, and later steps read
        /// watershedStyle.Name, so they depend on the Add having succeeded.
        /// </summary>
        private void CreateWatershedStyle()
        {
            AeccUiLand.IAeccDocument iAeccDocument = InitC3DCOM.AeccDoc;

            try
            {
                // The random suffix is 0 to 999, giving names such as "tempWatershed417", which
                // lowers the chance of matching an existing style name.
                watershedStyle = iAeccDocument.SurfaceStyles.Add("tempWatershed" + new System.Random().Next(1000));
                watershedStyle.TriangleStyle.DisplayStylePlan.Visible = false;
                watershedStyle.BoundaryStyle.DisplayExteriorBoundaries = true;
                watershedStyle.BoundaryStyle.DisplayStylePlan.Visible = true;
                watershedStyle.ContourStyle.MajorContourDisplayStylePlan.Visible = false;
                watershedStyle.PointStyle.DisplayStylePlan.Visible = false;
                watershedStyle.BoundaryStyle.DisplayInteriorBoundaries = false;
                watershedStyle.ContourStyle.MinorContourDisplayStylePlan.Visible = false;
                watershedStyle.ContourStyle.UserContourDisplayStylePlan.Visible = false;
                watershedStyle.GridStyle.DisplayStylePlan.Visible = false;
                watershedStyle.DirectionStyle.DisplayStylePlan.Visible = false;
                watershedStyle.ElevationStyle.DisplayStylePlan.Visible = false;
                watershedStyle.SlopeStyle.DisplayStylePlan.Visible = false;
                watershedStyle.SlopeArrowStyle.DisplayStylePlan.Visible = false;
                watershedStyle.WatershedStyle.DisplayStylePlan.Visible = true;
                watershedStyle.TriangleStyle.DisplayStyleModel.Visible = false;
                watershedStyle.BoundaryStyle.DisplayExteriorBoundaries = true;
                watershedStyle.BoundaryStyle.DisplayStyleModel.Visible = true;
                watershedStyle.ContourStyle.MajorContourDisplayStyleModel.Visible = false;
                watershedStyle.PointStyle.DisplayStyleModel.Visible = false;
                watershedStyle.BoundaryStyle.DisplayInteriorBoundaries = false;
                watershedStyle.ContourStyle.MinorContourDisplayStyleModel.Visible = false;
                watershedStyle.ContourStyle.UserContourDisplayStyleModel.Visible = false;
                watershedStyle.GridStyle.DisplayStyleModel.Visible = false;
                watershedStyle.DirectionStyle.DisplayStyleModel.Visible = false;
                watershedStyle.ElevationStyle.DisplayStyleModel.Visible = false;
                watershedStyle.SlopeStyle.DisplayStyleModel.Visible = false;
                watershedStyle.SlopeArrowStyle.DisplayStyleModel.Visible = false;
                watershedStyle.WatershedStyle.DisplayStyleModel.Visible = true;
                // Drain target points of boundary-point, depression and multi-drain watersheds are
                // drawn as nodes, and these are the only point markers this style turns on.
                watershedStyle.WatershedStyle.BoundaryPointStyle.DrawDrainTargetPoint = true;
                watershedStyle.WatershedStyle.BoundaryPointStyle.DrainTargetPointDisplayType = AeccDb.AeccDrainDisplayType.aeccDrainDisplayTypeNode;
                watershedStyle.WatershedStyle.DepressionStyle.DrawDrainTargetPoint = true;
                watershedStyle.WatershedStyle.DepressionStyle.DrainTargetPointDisplayType = AeccDb.AeccDrainDisplayType.aeccDrainDisplayTypeNode;
                watershedStyle.WatershedStyle.MultiDrainStyle.DrawDrainTargetPoint = true;
                watershedStyle.WatershedStyle.MultiDrainStyle.DrainTargetPointDisplayType = AeccDb.AeccDrainDisplayType.aeccDrainDisplayTypeNode;
            }
            catch
            {
            }
        }

        /// <summary>
        /// Erases every surface style whose name equals the temporary style's name, so it must run
        /// after CreateWatershedStyle has set watershedStyle.
        /// </summary>
        private void EraseWatershedStyle()
        {
            AeccUiLand.IAeccDocument iAeccDocument = InitC3DCOM.AeccDoc;

            Database db = Application.DocumentManager.MdiActiveDocument.Database;
            TransactionManager tm = db.TransactionManager;


            using (DocumentLock docLock = Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Autodesk.AutoCAD.DatabaseServices.Transaction tr = tm.StartTransaction())
                {
                    try
                    {
                        // Erase goes through the COM style objects; the transaction here only
                        // wraps the loop and is committed in finally even if the loop throws.
                        foreach (AeccDb.AeccSurfaceStyle surfStyle in iAeccDocument.SurfaceStyles)
                        {
                            if (surfStyle.Name == watershedStyle.Name)
                            {
                                surfStyle.Erase();
                            }
                        }
                    }
                    catch
                    {
                    }
                    finally
                    {
                        tr.Commit();
                        tr.Dispose();
                        tm.Dispose();
                    }
                }
            }
        }

        /// <summary>
        /// Runs one pass for pointType "Low" or "High"; any other value builds and erases the
        /// boundary surface without creating a volume surface.
        /// </summary>
        private void CreateHighLowPoints(string pointType)
        {
            Database db = HostApplicationServices.WorkingDatabase;
            Document activeDoc = Application.DocumentManager.MdiActiveDocument;
            Editor activeEd = activeDoc.Editor;

            AeccUiLand.IAeccDocument iAeccDocument = InitC3DCOM.AeccDoc;
            CivilDocument civilDoc = CivilApplication.ActiveDocument;

            DBObjectCollection finalPoints = null;

            AeccDb.AeccTinCreationData surfaceData = new AeccDb.AeccTinCreationDataClass();

            // creating the flat surface with the polyline as its boundary
            AcadCommon.AcadEntity[] ptrArr = new AcadCommon.AcadEntity[1];
            // The 3D polyline is passed as both the breakline and the outer boundary, so the new
            // surface is built only from the boundary's vertices.
            acad3DBoundary = GeneralFunctions.PolylineToAcad3dPolyline(polylineSurfaceBoundary);
            ptrArr[0] = (AcadCommon.AcadEntity)acad3DBoundary;

            AeccDb.AeccTinCreationData tinData = new AeccDb.AeccTinCreationDataClass();

            // Both passes give the boundary surface the same name and layer, which is possible
            // because each pass erases it before the next one starts.
            tinData.Name = "tempHighSurface";
            tinData.Layer = "tempHighSurface";
            tinData.BaseLayer = "tempHighSurface";
            tinData.Description = "";
            tinData.Style = watershedStyle.Name;

            flatSurface = iAeccDocument.Surfaces.AddTinSurface(tinData);
            flatSurface.Breaklines.AddStandardBreakline(ptrArr, "Outer", 1);
            flatSurface.Boundaries.Add(ptrArr[0], "outer", AeccDb.AeccBoundaryType.aeccBoundaryOuter, true, 1.0);
            // Update builds the triangulation, so the volume surface created next has data to
            // compare.
            flatSurface.Update();

            if (pointType == "Low")
            {
                AeccDb.AeccTinVolumeCreationData volumeData = new AeccDb.AeccTinVolumeCreationDataClass();
                volumeData.Name = "tempLowPointVolumeSurface";
                volumeData.BaseLayer = "tempLowSurface";
                volumeData.Layer = "tempLowSurface";
                volumeData.Style = watershedStyle.Name;
                volumeData.Description = "TemporarySurface";
                // A volume surface holds comparison minus base. For example, where the selected
                // surface is 95 and the boundary surface is 100, this one holds -5, so pits in the
                // selected surface are pits here.
                volumeData.BaseSurface = (AeccDb.AeccSurface)flatSurface;
                volumeData.ComparisonSurface = (AeccDb.AeccSurface)selectedSurface;
                lowPointVolumeSurface = iAeccDocument.Surfaces.AddTinVolumeSurface(volumeData);
                // Watershed analysis finds the drain targets, which are the low spots of the
                // volume surface.
                lowPointVolumeSurface.SurfaceAnalysis.WatershedAnalysis.CalculateWatersheds();

            }
            else if (pointType == "High")
            {
                AeccDb.AeccTinVolumeCreationData volumeData = new AeccDb.AeccTinVolumeCreationDataClass();
                volumeData.Name = "tempHighPointVolumeSurface";
                volumeData.BaseLayer = "tempHighSurface";
                volumeData.Layer = "tempHighSurface";
                volumeData.Style = watershedStyle.Name;
                volumeData.Description = "TemporarySurface";
                // The order is reversed, so the same spot holds 100 - 95 = 5 and a peak in the
                // selected surface becomes a pit that watershed analysis treats as a drain target.
                volumeData.BaseSurface = (AeccDb.AeccSurface)selectedSurface;
                volumeData.ComparisonSurface = (AeccDb.AeccSurface)flatSurface;
                highPointVolumeSurface = iAeccDocument.Surfaces.AddTinVolumeSurface(volumeData);
                highPointVolumeSurface.SurfaceAnalysis.WatershedAnalysis.CalculateWatersheds();
            }

            // Get all the points in the surface
            // Add them to the low or the high point group depending on the point type
            TransactionManager tm = db.TransactionManager;
            using (DocumentLock docLock = Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Autodesk.AutoCAD.DatabaseServices.Transaction tr = tm.StartTransaction())
                {
                    try
                    {
                        // Get an inward offset of the surface boundary
                        Polyline newPolyline = null;
                        // Which side a -0.5 offset falls on depends on vertex order, so the area
                        // check catches an outward result. For example, a 10,000 area boundary
                        // whose -0.5 offset has an area of 10,050 is retried with +0.5.
                        DBObjectCollection offsets = polylineSurfaceBoundary.GetOffsetCurves(-0.5);
                        if (offsets.Count > 0)
                        {
                            newPolyline = (Polyline)offsets[0];
                            if (newPolyline.Area > polylineSurfaceBoundary.Area)
                            {
                                offsets.Clear();
                                offsets = polylineSurfaceBoundary.GetOffsetCurves(0.5);
                                if (offsets.Count > 0)
                                {
                                    newPolyline = (Polyline)offsets[0];
                                }
                            }
                            // The offset is flattened to elevation 0 for the 2D inside test on X
                            // and Y.
                            newPolyline.Elevation = 0;
                        }
                        if (newPolyline == null)
                        {
                            // Without an offset no points are added; the volume surfaces are
                            // erased one by one, and a failure on either is ignored.
                            MessageBox.Show("Unable to determine bounding offset.", LocalizedStrings.MsgForm_Title);
                            try
                            {
                                lowPointVolumeSurface.Erase();
                                highPointVolumeSurface.Erase();
                            }
                            catch
                            { }
                        }
                        else
                        {
                            if (pointType == "Low")
                            {
                                // The volume surface is looked up by name and exploded into
                                // drawing objects.
                                finalPoints = ExplodeSurface(lowPointVolumeSurface.Name);
                            }
                            else if (pointType == "High")
                            {
                                finalPoints = ExplodeSurface(highPointVolumeSurface.Name);
                            }
                            foreach (DBObject obj in finalPoints)
                            {
                                // Only DBPoints become COGO points, but every exploded object is
                                // erased below whatever its type.
                                if (obj is DBPoint)
                                {
                                    double[] point = new double[3];
                                    DBPoint p = (DBPoint)obj;
                                    bool continueOn = true;
                                    // With a picked boundary, points on the boundary or within 0.5
                                    // of it are dropped because they fall outside the inward
                                    // offset; the generated rectangle is not filtered.
                                    if (!noneBoundary)
                                    {
                                        Point3d pointPosition = p.Position;
                                        if (!GeneralFunctions.PointResidesWithinObject(pointPosition.X,
                                                                                       p.Position.Y, newPolyline))
                                            continueOn = false;
                                    }
                                    if (continueOn)
                                    {
                                        point[0] = p.Position.X;
                                        point[1] = p.Position.Y;
                                        if (pointType == "Low")
                                        {
                                            point[2] = p.Position.Z;
                                        }
                                        else if (pointType == "High")
                                        {
                                            // Negating undoes the reversed order of the High
                                            // volume surface, so a stored value of -5 is placed at
                                            // 5.
                                            point[2] = -p.Position.Z;
                                        }
                                        // The new COGO point gets its number from Civil 3D, and
                                        // that number is what goes into the group query.
                                        AeccDb.AeccPoint newPoint = iAeccDocument.Points.Add(point);
                                        if (pointType == "Low")
                                        {
                                            // IncludeNumbers is a comma-separated list; adding
                                            // points 12 and then 13 to an empty list gives "12"
                                            // and then "12, 13".
                                            if (lowPointGroup.QueryBuilder.IncludeNumbers.Length == 0)
                                            {
                                                lowPointGroup.QueryBuilder.IncludeNumbers = newPoint.Number.ToString();
                                            }
                                            else
                                            {
                                                lowPointGroup.QueryBuilder.IncludeNumbers = lowPointGroup.QueryBuilder.IncludeNumbers + ", " + newPoint.Number.ToString();
                                            }
                                        }
                                        else if (pointType == "High")
                                        {
                                            if (highPointGroup.QueryBuilder.IncludeNumbers.Length == 0)
                                            {
                                                highPointGroup.QueryBuilder.IncludeNumbers = newPoint.Number.ToString();
                                            }
                                            else
                                            {
                                                highPointGroup.QueryBuilder.IncludeNumbers = highPointGroup.QueryBuilder.IncludeNumbers + ", " + newPoint.Number.ToString();
                                            }
                                        }
                                    }
                                }
                                // Each exploded object is erased whether or not it became a point,
                                // so no exploded objects remain.
                                obj.Erase();
                            }
                        }
                        // Erase all the extra stuff
                        acad3DBoundary.Erase();
                    }
                    catch
                    {
                    }
                    finally
                    {
                        tr.Commit();
                        tr.Dispose();
                    }
                }
            }

            // The boundary surface is erased after the transaction commits, through its COM
            // object.
            flatSurface.Erase();
        }

        /// <summary>
        /// Opens each Civil surface and, on the first name match, explodes it and then explodes the
        /// first object of that result. Returns null when no surface matches or when a step throws.
        /// </summary>
        private DBObjectCollection ExplodeSurface(string surfaceName)
        {
            DBObjectCollection finalPoints = null;

            Database db = Application.DocumentManager.MdiActiveDocument.Database;
            TransactionManager tm = db.TransactionManager;
            using (DocumentLock docLock = Application.DocumentManager.MdiActiveDocument.LockDocument())
            {
                using (Autodesk.AutoCAD.DatabaseServices.Transaction tr = tm.StartTransaction())
                {
                    try
                    {
                        CivilDocument civilDoc = CivilApplication.ActiveDocument;
                        foreach (ObjectId id in civilDoc.GetSurfaceIds())
                        {
                            // Every surface is opened for write while the search runs, including
                            // those whose names do not match.
                            Autodesk.Civil.Land.DatabaseServices.Surface surface = (Autodesk.Civil.Land.DatabaseServices.Surface)tr.GetObject(id, OpenMode.ForWrite);
                            if (surface.Name == surfaceName)
                            {
                                // Explode the surface
                                finalPoints = GeneralFunctions.ExplodeObject(id);
                                // Explode the resulting group
                                finalPoints = GeneralFunctions.ExplodeObject(finalPoints[0].ObjectId);
                                // Only the first surface with a matching name is used.
                                break;
                            }
                        }
                    }
                    catch
                    { }
                    finally
                    {
                        tr.Commit();
                        tr.Dispose();
                    }
                }
            }
            return finalPoints;
        }

        /// <summary>
        /// Reuses existing "Low Points" and "High Points" groups and creates only the missing ones,
        /// so repeated runs add their point numbers to the same groups.
        /// </summary>
        private void AddHighLowPointGroups()
        {
            AeccUiLand.IAeccDocument iAeccDocument = InitC3DCOM.AeccDoc;
            bool lowNew = true;
            bool highNew = true;
            foreach (AeccDb.AeccPointGroup group in iAeccDocument.PointGroups)
            {
                if (group.Name == "Low Points")
                {
                    lowPointGroup = group;
                    lowNew = false;
                }
                if (group.Name == "High Points")
                {
                    highPointGroup = group;
                    highNew = false;
                }
            }
            if (lowNew == true)
            {
                lowPointGroup = iAeccDocument.PointGroups.Add("Low Points");
            }
            if (highNew == true)
            {
                highPointGroup = iAeccDocument.PointGroups.Add("High Points");
            }
        }
    }
}
