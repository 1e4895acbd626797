/*
 * Builds a temporary cross-section of one or more selected TIN surfaces in Civil 3D, then removes
 * the helper objects again. The entry method collects the surfaces and asks for a mode. A pick
 * method then gathers points, draws a preview polyline and creates a hidden alignment named
 * "tempQuickCrossAlign". The matching draw method finds that alignment by name and uses the COM
 * API to add a sample line group, sampled surfaces, sample lines and section views. Fields carry
 * the picks, the first-to-second pick distance, the surfaces and the dialog-chosen styles from one
 * call to the next, so each pick method must run before its draw method.
 */
namespace Autodesk.Civil.Custom
{
    #region Imports

    using System;
    using System.Collections.Generic;

    using Autodesk.AutoCAD.ApplicationServices;
    using Autodesk.AutoCAD.DatabaseServices;
    using Autodesk.AutoCAD.EditorInput;
    using Autodesk.AutoCAD.Geometry;
    using Autodesk.AutoCAD.Runtime;
    using Autodesk.AECC.Interop.Land;
    using Autodesk.AECC.Interop.UiLand;
    using Autodesk.Civil;
    using Autodesk.Civil.ApplicationServices;
    using Autodesk.Civil.Custom.Utilities;
    using Autodesk.Civil.Land;
    using Autodesk.Civil.Land.DatabaseServices;
    using Autodesk.Civil.DatabaseServices;
    using AcadDBEnt = Autodesk.AutoCAD.DatabaseServices.Entity;

    using Microsoft.Win32;
    using Application = Autodesk.AutoCAD.ApplicationServices.Application;
    using TransactionManager = Autodesk.AutoCAD.DatabaseServices.TransactionManager;

    #endregion

    ///<summary>
    ///Creates quick sample line group and samples a surface
    ///</summary>
    class QuickCrossSection
    {
        /// <summary>
        /// Distance in plan between point1 and point2, set by ThreePointCrossSection. DrawSection
        /// uses half of it as each swath width, so a pick span of 40 gives 20 left and 20 right.
        /// </summary>
        double length;

        /// <summary>
        /// Surfaces picked in CreateQuickCrossSection. Each one becomes a sampled surface in the
        /// sample line group that DrawSection or DrawSections builds.
        /// </summary>
        List<TinSurface> surfaceList = new List<TinSurface>();
        /// <summary>
        /// Names returned by the style dialog in GetSectionStyles. They are used only to look up
        /// the matching COM style objects held in the next three fields.
        /// </summary>
        string sectionStyleName, sectionViewStyleName, sectionViewBandStyleSetName;
        AeccSectionStyle sectionStyle;

        AeccSectionViewStyle sectionViewStyle;

        AeccSectionViewBandStyleSet sectionViewBandStyleSet;

        /// <summary>
        /// Preview line between the first two picks in three-point mode. Its id is kept in
        /// tempPolyObjectId so the line can be reopened and erased later.
        /// </summary>
        Polyline tempPoly = new Polyline();
        /// <summary>
        /// Id of whichever preview polyline was drawn last: the two-vertex tempPoly in three-point
        /// mode, or the path polyline in multiple mode. Every cleanup branch erases through this
        /// id.
        /// </summary>
        ObjectId tempPolyObjectId;
        /// <summary>
        /// The three picks of three-point mode. ThreePointCrossSection fills them, and DrawSection
        /// reads them again to choose the sampling station.
        /// </summary>
        Point3d point1 = new Point3d();
        Point3d point2 = new Point3d();
        Point3d point3 = new Point3d();

        /// <summary>
        /// Cross Section
        /// </summary>
        internal QuickCrossSection() { }

        /// <summary>
        /// Sample a surface
        /// </summary>
        public void CreateQuickCrossSection()
        {
            // Each helper method fetches the active document and working database again itself.
            // Only surfaceList and the other fields link these calls.
            var doc = Application.DocumentManager.MdiActiveDocument;
            var aeccApp = InitC3DCOM.AeccDoc;
            var db = HostApplicationServices.WorkingDatabase;
            var ed = doc.Editor;
            TransactionManager tm = db.TransactionManager;
            string result = null;
            // Emptied first so that surfaces from an earlier run of the same instance are not
            // sampled again.
            surfaceList.Clear();

            // The selection may still hold other entity types, so the type test below keeps only
            // TinSurface objects.
            var ssList = SelectionUtilities.SelectObjects(LocalizedStrings.SurfaceSelection, "TinSurface");
            foreach (var ss in ssList)
            {
                if (ss is TinSurface)
                {
                    surfaceList.Add((TinSurface)ss);
                }
            }
            // Nothing can be sampled without a surface, so the command ends before any prompt or
            // drawing.
            if (surfaceList.Count < 1) { return; }
            var kwList = new[] { LocalizedStrings.QuickCrossSectionKeyword3P, LocalizedStrings.QuickCrossSectionKeywordMultiple };
            // Removes an alignment left over from an earlier run. Both draw methods look the
            // alignment up by name, so a stale copy would be matched as well.
            DeleteTemporaryAlignment();
            // The keyword chosen here is matched against the literal strings in the switch below.
            result = SelectionUtilities.SelectKeyword("\n" +
                                                      LocalizedStrings.QuickCrossSectionMode,
                                                      kwList);
            // The write lock covers the whole mode branch, because the pick and draw methods
            // change the database while prompting.
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                switch (result)
                {
                    case "Cancel":
                        return;

                    case "3p":
                        // On failure, the polyline drawn between the first two picks, if any, is erased
                        // again. The same happens after the point pause at the end of the method.
                        if (!ThreePointCrossSection())
                        {
                            tm = db.TransactionManager;
                            // The preview polyline exists only once two points have been picked.
                            // An earlier cancel leaves nothing to erase.
                            if (!tempPolyObjectId.IsNull)
                            using (Transaction trans = tm.StartTransaction())
                            {
                                tempPoly = (Polyline)trans.GetObject(tempPolyObjectId, OpenMode.ForWrite);
                                tempPoly.Erase();
                                trans.Commit();
                            }
                            return;
                        }
                        // DRAW CROSS SECTION
                        if (!DrawSection())
                        {
                            DeleteTemporaryAlignment();
                            tm = db.TransactionManager;
                            using (Transaction trans = tm.StartTransaction())
                            {
                                tempPoly = (Polyline)trans.GetObject(tempPolyObjectId, OpenMode.ForWrite);
                                tempPoly.Erase();
                                trans.Commit();
                            }
                            return;
                        }
                        break;

                    // The user picks a path of points here instead of three points.
                    case "Multiple":
                        // MultiplePointCrossSection returns false only on a cancelled prompt. The
                        // polyline drawn so far is erased if it was created.
                        if (!MultiplePointCrossSection())
                        {
                            if (!tempPolyObjectId.IsNull)
                            using (Transaction trans = tm.StartTransaction())
                            {
                                tempPoly = (Polyline)trans.GetObject(tempPolyObjectId, OpenMode.ForWrite);
                                tempPoly.Erase();
                                trans.Commit();
                            }
                            return;

                        }
                        // DrawSections returns false on any cancelled prompt or on a cancelled
                        // style dialog, and the same cleanup follows.
                        if (!DrawSections())
                        {
                            DeleteTemporaryAlignment();
                            using (Transaction trans = tm.StartTransaction())
                            {
                                tempPoly = (Polyline)trans.GetObject(tempPolyObjectId, OpenMode.ForWrite);
                                tempPoly.Erase();
                                trans.Commit();
                            }
                            return;
                        }
                        break;

                }
            }
            // Holds the command so the user can inspect the section views before the helper
            // objects are removed.
            var pointOptions = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionPause);
            pointOptions.AllowNone = true;
            // The result is not checked. A pick, an Enter or a cancel all lead to the same cleanup
            // below.
            PromptPointResult exitResult = ed.GetPoint(pointOptions);
            // The hidden alignment is erased first, then the preview polyline stored under
            // tempPolyObjectId.
            DeleteTemporaryAlignment();
            tm = db.TransactionManager;
            using (Transaction trans = tm.StartTransaction())
            {
                tempPoly = (Polyline)trans.GetObject(tempPolyObjectId, OpenMode.ForWrite);
                tempPoly.Erase();
                trans.Commit();
            }
        }

        /// <summary>
        /// Gathers three picks: the two ends of the section line and a side point. It draws the
        /// preview line and builds the hidden alignment that DrawSection later samples. It returns
        /// false only if one of the three prompts is cancelled. Errors inside the try blocks are
        /// swallowed and still give true.
        /// </summary>
        bool ThreePointCrossSection()
        {
            var db = HostApplicationServices.WorkingDatabase;
            var doc = Application.DocumentManager.MdiActiveDocument;
            IAeccDocument aeccApp = InitC3DCOM.AeccDoc;
            var ed = doc.Editor;
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                try
                {
                    var pointResult1 = ed.GetPoint("\n" + LocalizedStrings.QuickCrossSectionPoint1);
                    if (pointResult1.Status == PromptStatus.Cancel)
                        return false;
                    point1 = pointResult1.Value;
                    var pointOptions = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionPoint2);
                    // Rubber-bands from the first pick so the user sees the section line while
                    // picking its end.
                    pointOptions.BasePoint = point1;
                    pointOptions.UseBasePoint = true;
                    PromptPointResult pointResult2 = ed.GetPoint(pointOptions);
                    if (pointResult2.Status == PromptStatus.Cancel)
                        return false;
                    point2 = pointResult2.Value;
                    TransactionManager tm = db.TransactionManager;
                    using (Transaction trans = tm.StartTransaction())
                    {
                        // Only X and Y are kept, because a Polyline vertex is 2D.
                        tempPoly.AddVertexAt(0, new Point2d(point1.X, point1.Y), 0, 0, 0);
                        tempPoly.AddVertexAt(1, new Point2d(point2.X, point2.Y), 0, 0, 0);

                        var bt = (BlockTable)trans.GetObject(db.BlockTableId, OpenMode.ForRead);
                        var btr = (BlockTableRecord)trans.GetObject(bt[BlockTableRecord.ModelSpace],
                                                                   OpenMode.ForWrite);
                        btr.AppendEntity(tempPoly);
                        trans.AddNewlyCreatedDBObject(tempPoly, true);
                        // Stored so CreateQuickCrossSection can reopen and erase the preview in
                        // every exit path.
                        tempPolyObjectId = tempPoly.ObjectId;
                        trans.Commit();
                    }
                    var pointOptions2 = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionPoint3);
                    // The third prompt rubber-bands from the midpoint of the section line. The
                    // side the user picks decides whether the alignment is reversed.
                    pointOptions2.BasePoint = new Point3d((point1.X + point2.X) / 2, (point1.Y + point2.Y) / 2, 0);
                    pointOptions2.UseBasePoint = true;
                    PromptPointResult pointResult3 = ed.GetPoint(pointOptions2);
                    if (pointResult3.Status == PromptStatus.Cancel)
                        return false;
                    point3 = pointResult3.Value;
                    // Plan distance of the section line. For example, point1 (0,0) and point2
                    // (30,40) give a length of 50, so DrawSection samples 25 to each side.
                    length = Math.Sqrt(Math.Pow(point2.X - point1.X, 2) + Math.Pow(point2.Y - point1.Y, 2));
                }
                catch
                {
                }
            }
            // A second lock and transaction create the alignment once all picks are known.
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                TransactionManager tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        var civDoc = CivilApplication.ActiveDocument;
                        // The first alignment style and the first label set in the drawing are
                        // used. The alignment is hidden anyway.
                        string alignmentStyleName = aeccApp.AlignmentStyles[0].Name;
                        string alignmentLabelStyleSetName = aeccApp.AlignmentLabelStyleSets[0].Name;
                        // The fixed name is how DeleteTemporaryAlignment, DrawSection and
                        // DrawSections find this alignment again.
                        var alignmentID = Alignment.Create(civDoc, "tempQuickCrossAlign", null, "0", alignmentStyleName, alignmentLabelStyleSetName);

                        var tempAlignment = (Alignment)trans.GetObject(alignmentID, OpenMode.ForWrite);
                        tempAlignment.Visible = false;
                        // The alignment is a short line running from the section midpoint across
                        // the section line. A sample line at its start is therefore perpendicular
                        // to it and lies along point1–point2. For example, (0,0) and (10,0) give a
                        // line from (5,0) to (5,1).
                        tempAlignment.Entities.AddFixedLine((new Point3d((point1.X + point2.X) / 2, (point1.Y + point2.Y) / 2, 0)), ShortNormalCoordinates(point1, point2));

                        // Station labels created with the alignment are erased so that nothing
                        // from the helper alignment shows in the drawing.
                        ObjectIdCollection stationLabelIds = tempAlignment.GetLabelGroupIds();

                        foreach (ObjectId id in stationLabelIds)
                        {
                            trans.GetObject(id, OpenMode.ForWrite).Erase();
                        }

                        // When point3 lies to the right of point1→point2, the alignment is
                        // reversed. Its end station then sits at the midpoint, which is why
                        // DrawSection samples at EndingStation in that case.
                        if (NeedToReverseAlignment(point1, point2, point3))
                        {
                            tempAlignment.Reverse();
                        }

                        trans.Commit();
                    }

                    catch
                    {
                    }
                }
                tm.Dispose();
            }

            return true;
        }

        /// <summary>
        /// Collects a path of picks and draws a growing polyline through them, ending when the user
        /// presses Enter. It then builds the hidden alignment as a chain of fixed lines through the
        /// picks. It returns false only when a prompt is cancelled.
        /// </summary>
        bool MultiplePointCrossSection()
        {
            List<Point3d> pointList = new List<Point3d>();
            var db = HostApplicationServices.WorkingDatabase;
            var doc = Application.DocumentManager.MdiActiveDocument;
            IAeccDocument aeccApp = InitC3DCOM.AeccDoc;
            var ed = doc.Editor;
            Polyline line = new Polyline();
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                try
                {
                    var pointResult1 = ed.GetPoint("\n" + LocalizedStrings.QuickCrossSectionPoint1);
                    if (pointResult1.Status == PromptStatus.Cancel)
                        return false;
                    else pointList.Add(pointResult1.Value);
                    var basePoint = pointResult1.Value;
                    var pointOptions = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionNextPoint);
                    // AllowNone lets Enter end the path. The loop below stops on
                    // PromptStatus.None.
                    pointOptions.AllowNone = true;
                    pointOptions.UseBasePoint = true;
                    pointOptions.BasePoint = basePoint;
                    TransactionManager tm = db.TransactionManager;
                    using (Transaction trans = tm.StartTransaction())
                    {
                        try
                        {
                            var bt = (BlockTable)trans.GetObject(db.BlockTableId, OpenMode.ForRead);
                            var btr = (BlockTableRecord)trans.GetObject(bt[BlockTableRecord.ModelSpace],
                                                                        OpenMode.ForWrite);
                            // The polyline is appended to model space before its first vertex is
                            // added. The following vertices are added one per transaction, so the
                            // line grows on screen as the user picks.
                            btr.AppendEntity(line);
                            line.AddVertexAt(0, new Point2d(pointResult1.Value.X, pointResult1.Value.Y), 0, 0, 0);
                            trans.AddNewlyCreatedDBObject(line, true);
                            tempPolyObjectId = line.ObjectId;
                            trans.Commit();
                        }
                        catch { }
                    }

                    // Index for the next vertex. Vertex 0 is the first pick.
                    int count = 1;
                    while (pointResult1.Status != PromptStatus.None)
                    {
                        using (Transaction trans = tm.StartTransaction())
                        {
                            try
                            {
                                // Reopened for write in each new transaction, because the previous
                                // transaction has been committed.
                                line = (Polyline)trans.GetObject(line.ObjectId, OpenMode.ForWrite);
                                pointResult1 = ed.GetPoint(pointOptions);
                                if (pointResult1.Status == PromptStatus.Cancel)
                                    return false;
                                if (pointResult1.Status != PromptStatus.None)
                                {
                                    pointList.Add(pointResult1.Value);
                                    line.AddVertexAt(count, new Point2d(pointResult1.Value.X, pointResult1.Value.Y), 0, 0, 0);
                                    // Moves the rubber-band base to the latest pick, so each
                                    // prompt draws from the last point.
                                    pointOptions.BasePoint = pointResult1.Value;
                                }
                                trans.Commit();
                                count++;
                            }
                            catch { }
                        }
                    }

                    // Runs after Enter ends the loop, so it appends the value of the None result
                    // after the real picks. The bound of Count - 2 below leaves that trailing
                    // entry out of the alignment.
                    pointList.Add(pointResult1.Value);
                }
                catch
                {
                }
            }
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                TransactionManager tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        var civDoc = CivilApplication.ActiveDocument;
                        string alignmentStyleName = aeccApp.AlignmentStyles[0].Name;
                        string alignmentLabelStyleSetName = aeccApp.AlignmentLabelStyleSets[0].Name;
                        var alignmentID = Alignment.Create(civDoc, "tempQuickCrossAlign", null, "0", alignmentStyleName, alignmentLabelStyleSetName);

                        var tempAlignment = (Alignment)trans.GetObject(alignmentID, OpenMode.ForWrite);
                        tempAlignment.Visible = false;

                        // Links consecutive real picks. For picks a, b, c the list is [a, b, c,
                        // extra], Count is 4, and i runs 0 and 1, giving lines a–b and b–c. A
                        // single pick followed by Enter gives no lines at all.
                        for (int i = 0; i < pointList.Count - 2; i++)
                        {
                            tempAlignment.Entities.AddFixedLine((pointList[i]), (pointList[i + 1]));
                        }

                        ObjectIdCollection stationLabelIds = tempAlignment.GetLabelGroupIds();

                        foreach (ObjectId id in stationLabelIds)
                        {
                            trans.GetObject(id, OpenMode.ForWrite).Erase();
                        }

                        trans.Commit();
                    }

                    catch
                    {
                    }
                }
                tm.Dispose();
            }

            return true;
        }

        /// <summary>
        /// Returns the end point for the three-point alignment. The direction of point1→point2 is
        /// rotated a quarter turn counter-clockwise, divided by the length computed in the method,
        /// and added to the midpoint. For example, (0,0) and (10,0) give newX 0, newY 10 and length
        /// 10, so the result is (5,1).
        /// </summary>
        Point3d ShortNormalCoordinates(Point3d point1, Point3d point2)
        {
            double newX = -(point2.Y - point1.Y);
            double newY = (point2.X - point1.X);
            double length = Math.Sqrt(Math.Pow(newX - point1.X, 2) + Math.Pow(newY - point1.Y, 2));
            return new Point3d(newX / length + (point1.X + point2.X) / 2, newY / length + (point1.Y + point2.Y) / 2, 0);
        }
        /// <summary>
        /// Erases every alignment named "tempQuickCrossAlign" and commits as soon as one is erased.
        /// Errors are swallowed, so an empty drawing or a failed lookup simply leaves things as
        /// they are.
        /// </summary>
        void DeleteTemporaryAlignment()
        {
            Document doc = Application.DocumentManager.MdiActiveDocument;
            Database db = HostApplicationServices.WorkingDatabase;
            using (DocumentLock docLock = doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                var tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        var civDoc = CivilApplication.ActiveDocument;

                        // Every alignment is opened for write before its name is compared.
                        foreach (ObjectId id in civDoc.GetAlignmentIds())
                        {
                            Alignment al = (Alignment)trans.GetObject(id, OpenMode.ForWrite);
                            if (al.Name == "tempQuickCrossAlign")
                            {
                                al.Erase();
                                trans.Commit();
                            }
                        }
                    }

                    catch
                    {
                    }
                }
                tm.Dispose();
            }
        }

        /// <summary>
        /// Takes the sign of the 2D cross product of point1→point2 and point1→point3. A negative
        /// value means point3 lies clockwise, to the right. For example, (0,0), (10,0) and (5,-3)
        /// give 10·(-3) - 0·5 = -30, so the method returns true. Collinear picks give 0 and return
        /// false.
        /// </summary>
        private bool NeedToReverseAlignment(Point3d point1, Point3d point2, Point3d point3)
        {
            double d = (point2.X - point1.X) * (point3.Y - point1.Y) - (point2.Y - point1.Y) * (point3.X - point1.X);
            if (d < 0) { return true; }
            else return false;
        }
        /// <summary>
        /// Samples the hidden three-point alignment with a single sample line and places one
        /// section view at a picked point. Returning false inside the transaction skips Commit, so
        /// nothing from this call is kept.
        /// </summary>
        bool DrawSection()
        {
            var db = HostApplicationServices.WorkingDatabase;
            var doc = Application.DocumentManager.MdiActiveDocument;
            IAeccDocument aeccApp = InitC3DCOM.AeccDoc;
            var ed = doc.Editor;
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                var tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        var doc1 = CivilApplication.ActiveDocument;
                        AeccAlignment tempAlignment = null;
                        foreach (ObjectId id in doc1.GetAlignmentIds())
                        {
                            // The COM object is used because the sample line group and section
                            // view calls below come from the AeccAlignment interface.
                            tempAlignment = (AeccAlignment)trans.GetObject(id, OpenMode.ForWrite).AcadObject;
                            if (tempAlignment.Name == "tempQuickCrossAlign")
                            {
                                // Everything below runs only for the helper alignment. Other
                                // alignments in the drawing are opened but left unchanged.
                                PromptPointOptions pointOptions = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionInsertionPoint);
                                PromptPointResult pointResult = ed.GetPoint(pointOptions);
                                if (pointResult.Status == PromptStatus.Cancel)
                                    return false;

                                // The style dialog runs after the insertion point is picked.
                                // Cancelling it abandons the section.
                                if (!GetSectionStyles())
                                    return false;
                                Point3d point = pointResult.Value;
                                double[] pnt = new double[3];
                                pnt[0] = point.X;
                                pnt[1] = point.Y;
                                pnt[2] = 0;

                                // A group named "temp" on layer "0", using the first group plot,
                                // sample line and label styles. Item(0) below takes the first
                                // group of the alignment as this one.
                                tempAlignment.SampleLineGroups.Add("temp", "0", aeccApp.GroupPlotStyles[0], aeccApp.SampleLineStyles[0], aeccApp.SampleLineLabelStyles[0]);

                                foreach (TinSurface surface in surfaceList)
                                {
                                    AeccSampledSurface sampleSurface = tempAlignment.SampleLineGroups.Item(0).SampledSurfaces.Add((AeccSurface)trans.GetObject(surface.ObjectId, OpenMode.ForRead).AcadObject, sectionStyle);
                                    // On-demand update with Sample set to true makes each surface
                                    // produce section data for the sample lines.
                                    sampleSurface.UpdateMode = AeccSectionStateType.aeccSectionStateOnDemand;
                                    sampleSurface.Sample = true;
                                }
                                // Picks the station at the section midpoint, which is the start
                                // station unless the alignment was reversed. Each swath is half
                                // the pick span, so the sample line runs from point1 to point2.
                                if (!NeedToReverseAlignment(point1, point2, point3))
                                {
                                    tempAlignment.SampleLineGroups.Item(0).SampleLines.AddByStation("start", 0, this.length / 2, this.length / 2);
                                }
                                else
                                {
                                    tempAlignment.SampleLineGroups.Item(0).SampleLines.AddByStation("start", tempAlignment.EndingStation, this.length / 2, this.length / 2);
                                }
                                // The section view is placed at the insertion point, with the
                                // styles chosen in GetSectionStyles.
                                tempAlignment.SampleLineGroups.Item(0).SampleLines.Item(0).SectionViews.Add("tempSection", "0", pnt, this.sectionViewStyle, this.sectionViewBandStyleSet);
                            }
                        }
                        trans.Commit();
                    }
                    catch
                    {
                    }
                }
                tm.Dispose();
            }
            return true;
        }
        /// <summary>
        /// Samples the hidden multi-point alignment at a fixed interval and places one section view
        /// per sample line in a row. It returns false when a prompt or the style dialog is
        /// cancelled, and then leaves the transaction uncommitted.
        /// </summary>
        bool DrawSections()
        {
            var db = HostApplicationServices.WorkingDatabase;
            var doc = Application.DocumentManager.MdiActiveDocument;
            var ed = doc.Editor;
            IAeccDocument aeccApp = InitC3DCOM.AeccDoc;
            double sampleFreq, rightOffset, leftOffset;
            using (doc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true))
            {
                var tm = db.TransactionManager;
                using (Transaction trans = tm.StartTransaction())
                {
                    try
                    {
                        var doc1 = CivilApplication.ActiveDocument;
                        AeccAlignment tempAlignment = null;
                        foreach (ObjectId id in doc1.GetAlignmentIds())
                        {
                            tempAlignment = (AeccAlignment)trans.GetObject(id, OpenMode.ForWrite).AcadObject;
                            if (tempAlignment.Name == "tempQuickCrossAlign")
                            {
                                PromptDoubleOptions freqOptions = new PromptDoubleOptions("\n" + LocalizedStrings.QuickCrossSectionFrequency);
                                // A zero or negative interval would never advance the station loop
                                // below, so both are refused at the prompt.
                                freqOptions.AllowZero = false;
                                freqOptions.AllowNegative = false;
                                PromptDoubleOptions leftOptions = new PromptDoubleOptions("\n" + LocalizedStrings.QuickCrossSectionLeftSwath);
                                PromptDoubleOptions rightOptions = new PromptDoubleOptions("\n" + LocalizedStrings.QuickCrossSectionRigthSwath);
                                PromptDoubleResult promptResult = ed.GetDouble(freqOptions);
                                if (promptResult.Status == PromptStatus.Cancel)
                                    return false;
                                sampleFreq = promptResult.Value;
                                promptResult = ed.GetDouble(leftOptions);
                                if (promptResult.Status == PromptStatus.Cancel)
                                    return false;
                                leftOffset = promptResult.Value;
                                promptResult = ed.GetDouble(rightOptions);
                                if (promptResult.Status == PromptStatus.Cancel)
                                    return false;
                                rightOffset = promptResult.Value;
                                PromptPointOptions pointOptions = new PromptPointOptions("\n" + LocalizedStrings.QuickCrossSectionInsertionPoint);
                                PromptPointResult pointResult = ed.GetPoint(pointOptions);
                                if (pointResult.Status == PromptStatus.Cancel)
                                    return false;

                                if (!GetSectionStyles())
                                    return false;
                                Point3d point = pointResult.Value;
                                double[] pnt = new double[3];
                                pnt[0] = point.X;
                                pnt[1] = point.Y;
                                pnt[2] = 0;

                                tempAlignment.SampleLineGroups.Add("temp", "0", aeccApp.GroupPlotStyles[0], aeccApp.SampleLineStyles[0], aeccApp.SampleLineLabelStyles[0]);

                                foreach (TinSurface surface in surfaceList)
                                {
                                    AeccSampledSurface sampledSurface = tempAlignment.SampleLineGroups.Item(0).SampledSurfaces.Add((AeccSurface)trans.GetObject(surface.ObjectId, OpenMode.ForRead).AcadObject, sectionStyle);
                                    sampledSurface.UpdateMode = AeccSectionStateType.aeccSectionStateOnDemand;
                                    sampledSurface.Sample = true;
                                }

                                // Index of the sample line just added. The group starts empty, so
                                // the lines are numbered in the order they are created.
                                int sampleCount = 0;
                                // Stations run from 0 up to the alignment length, inclusive, in
                                // steps of sampleFreq. For example, length 50 and interval 20 give
                                // stations 0, 20 and 40. The station value is also used as the
                                // sample line name.
                                for (double i = 0; i <= tempAlignment.Length; i += sampleFreq)
                                {
                                    tempAlignment.SampleLineGroups.Item(0).SampleLines.AddByStation(i.ToString(), i, leftOffset, rightOffset);
                                    // Each view is shifted right by twice the full swath before it
                                    // is placed, so the first view also sits right of the pick.
                                    // For example, swaths of 10 and 15 move each view 50 units
                                    // along X.
                                    pnt[0] = pnt[0] + (leftOffset + rightOffset) * 2;
                                    tempAlignment.SampleLineGroups.Item(0).SampleLines.Item(sampleCount).SectionViews.Add("station", "0", pnt, sectionViewStyle, this.sectionViewBandStyleSet);
                                    sampleCount++;
                                }
                            }
                        }
                        trans.Commit();
                    }
                    catch
                    {
                    }
                }
                tm.Dispose();
            }
            return true;
        }
        /// <summary>
        /// Shows the style dialog and turns the three chosen names into COM style objects stored in
        /// fields. It returns false only when the dialog is cancelled. A name with no match leaves
        /// the field at its earlier value, or null on the first call.
        /// </summary>
        private bool GetSectionStyles()
        {
            IAeccDocument aeccApp = InitC3DCOM.AeccDoc;
            SelectSectionViewStyles sectionStylesSetting = new SelectSectionViewStyles();
            sectionStylesSetting.ShowDialog();
            if (sectionStylesSetting.canceled)
                return (false);
            sectionStyleName = sectionStylesSetting.sectionStyle;
            sectionViewStyleName = sectionStylesSetting.sectionViewStyle;
            sectionViewBandStyleSetName = sectionStylesSetting.sectionViewBandStyleSet;
            // Takes the first section style in the drawing whose name equals the chosen one.
            foreach (AeccSectionStyle sectionStyle in aeccApp.SectionStyles)
            {
                if (sectionStyle.Name == sectionStyleName)
                {
                    this.sectionStyle = sectionStyle;
                    break;
                }
            }
            foreach (AeccSectionViewStyle sv in aeccApp.SectionViewStyles)
            {
                if (sv.Name == sectionViewStyleName)
                {
                    sectionViewStyle = sv;
                    break;
                }
            }
            foreach (AeccSectionViewStyle sv in aeccApp.SectionViewStyles)
            {
                if (sv.Name == sectionViewStyleName)
                {
                    sectionViewStyle = sv;
                    break;
                }
            }
            // Band style sets are matched by name in the same way, taking the first one found.
            foreach (AeccSectionViewBandStyleSet sv in aeccApp.SectionViewBandStyleSets)
            {
                if (sv.Name == sectionViewBandStyleSetName)
                {
                    sectionViewBandStyleSet = sv;
                    break;
                }
            }
            return true;
        }
    }
}
