/*
 * Wraps AutoCAD and Civil 3D editor prompts in static helpers that let commands pick entities,
 * screen points, keywords and COGO points. Most methods follow one pattern: take the active
 * document's editor and hold a ProtectedAutoWrite document lock. They then open a transaction, run
 * one prompt or SelectAll, and open each resulting ObjectId for read. Any exception is swallowed,
 * so the caller gets null, an empty list or a default value instead of an error. Two methods use
 * COM interop selection sets instead of the managed editor, and reuse named sets across calls.
 * SelectCOGOPoints first asks how to choose points; when the user picks by hand it calls
 * SelectObjects, then splits the results into a list of numbers and a list of names.
 */
using AcadApp = Autodesk.AutoCAD.ApplicationServices.Application;
using AcadEntity = Autodesk.AutoCAD.Interop.Common.AcadEntity;
using AcadSelectionSet = Autodesk.AutoCAD.Interop.AcadSelectionSet;

using System;
using System.Collections.Generic;
using System.Windows.Forms;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.AutoCAD.EditorInput;
using Autodesk.AutoCAD.Geometry;
using Autodesk.AutoCAD.Interop;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.Civil.ApplicationServices;
using Autodesk.AECC.Interop.Land;
using Autodesk.AECC.Interop.UiLand;

namespace Autodesk.Civil.Custom.Utilities
{
    /// <summary>
    /// Holds no fields; each method looks up the active document when it is called, so results
    /// always refer to whichever drawing is current at that moment.
    /// </summary>
    public static class SelectionUtilities
    {
        /// <summary>
        /// (ACM) Selects an object, searches for the object type for model space.
        /// </summary>
        internal static Object SelectObject(string prompt, string objType)
        {
            object result = null;
            // Transactions come from the working database, while prompts go through the active
            // document's editor.
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;
            // The lock is taken for protected auto-write and released when its using block ends,
            // which happens after the inner transaction has been disposed.
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    // Any exception in this block is caught and ignored, so the method then
                    // returns null; this includes the null Value left by a cancelled selection.
                    try
                    {
                        // first check if something is pre-selected
                        PromptSelectionResult selRes = ed.SelectImplied();
                        SelectionSet objSelSet = selRes.Value;

                        // Asks you to select and the valid object
                        PromptSelectionOptions opts = new PromptSelectionOptions();
                        opts.MessageForAdding = prompt;
                        // GetSelection waits for the user; on cancel or empty input its Value is
                        // null, and the foreach below then throws into the catch.
                        selRes = ed.GetSelection(opts);

                        //Check to see if it was selected
                        foreach (ObjectId id in selRes.Value.GetObjectIds())
                        {
                            Entity ent = (Entity)Tx.GetObject(id, OpenMode.ForRead);
                            // Matching uses the exact runtime class name, so objType "Polyline"
                            // matches a Polyline but not a Polyline2d or any subclass.
                            string typeName = ent.GetType().Name;
                            if (objType == typeName)
                            {
                                // The opened entity itself is returned, not its ObjectId, and only
                                // the first match in selection order is kept.
                                result = ent;
                                break;
                            }
                        }
                    }
                    catch
                    {
                    }
                }
            }
            // The transaction is disposed without Commit, which aborts it; entities were only
            // opened for read, so no change is lost.
            return result;
        }
        /// <summary>
        /// (ACM) Returns an array of objects, will search for objects of a given type in the modelspace.
        /// </summary>
        
        internal static Object[] SelectObjects(string prompt, string objType)
        {
            // Stays null until the end, where it becomes either the array of matches or a
            // one-element placeholder array.
            object[] result = null;
            List<object> objColl = new List<object>();
            object pEnt = null;

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // first check if something is pre-selected
                        PromptSelectionResult selRes = ed.SelectImplied();
                        SelectionSet objSelSet = selRes.Value;

                        // Asks you to select and the valid object
                        PromptSelectionOptions opts = new PromptSelectionOptions();
                        opts.MessageForAdding = prompt;
                        selRes = ed.GetSelection(opts);

                        // Unlike SelectObject, this checks for a null Value from a cancelled or
                        // empty selection, so the loop is skipped instead of throwing.
                        if (selRes.Value != null)
                        {
                            //Check to see if it was selected
                            foreach (ObjectId id in selRes.Value.GetObjectIds())
                            {
                                Entity ent = (Entity)Tx.GetObject(id, OpenMode.ForRead);
                                string typeName = ent.GetType().Name;
                                // Same exact class-name test as SelectObject, but every match is
                                // kept, in selection order, not just the first.
                                if (objType == typeName)
                                {
                                    pEnt = ent;
                                    objColl.Add(pEnt);
                                }
                            }
                        }
                    }
                    catch
                    {
                    }
                }
            }
            // Matches are copied into an array sized to their count, so 4 matching entities give a
            // 4-element object array.
            if (objColl.Count > 0)
            {
                result = new object[objColl.Count];

                objColl.CopyTo(result, 0);
            }
            else
            {
                // With no matches the result is a String array of length one whose only element is
                // null, never an empty array or null; SelectCOGOPoints tests result[0] == null to
                // detect this case.
                result = new String[1];
            }

            return result;
        }

        /// <summary>
        /// (AcadApplication) Returns a list of AutoCAD COM entities.
        /// </summary>
        internal static List<AcadEntity> SelectAllAutoCADLineworkCOM()
        {
            List<AcadEntity> pEnts = new List<AcadEntity>();
            AcadSelectionSet pSS = null;
            // filter and data are parallel arrays of DXF group codes and values. The two -4
            // entries with "<or" and "or>" bracket an OR group, and each code 0 entry names an
            // entity type, so lines, lightweight polylines and old-style polylines are kept.
            short[] filter = new short[5] { -4, 0, 0, 0, -4 };
            object[] data = new object[] {"<or","LINE","LWPOLYLINE","POLYLINE","or>"};

            // Works through the COM object model rather than the managed editor, so no document
            // lock or transaction is taken here.
            IAcadApplication pApp = (IAcadApplication)AcadApp.AcadApplication;
            IAcadDocument pDoc = pApp.ActiveDocument;

            try
            {
                // Item throws when no set named "lw" exists yet; the catch leaves pSS null so the
                // set is created below, and later calls reuse the same named set.
                pSS = (AcadSelectionSet)pDoc.SelectionSets.Item("lw");
            }
            catch
            {
            }

            if (pSS == null)
            {
                pSS = (AcadSelectionSet)pDoc.SelectionSets.Add("lw");
            }
            // Clearing first drops entities gathered by an earlier call, which would otherwise
            // remain in the reused set.
            pSS.Clear();
            // acSelectionSetAll scans the whole drawing without user input; the two null arguments
            // are the corner points, which this mode does not use.
            pSS.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll, null, null, filter, data);

            // The COM entities themselves are returned, and the named set stays in the document
            // after the method ends.
            foreach (AcadEntity pEnt in pSS)
            {
                pEnts.Add(pEnt);
            }
            return pEnts;
        }

        /// <summary>
        /// Collects every line, arc, lightweight polyline and polyline in the drawing through the
        /// managed editor with no user prompt; unlike the COM variant, the filter also includes
        /// ARC.
        /// </summary>
        internal static List<Entity> SelectAllAutoCADLinework()
        {
            List<Entity> pEnts = new List<Entity>();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // The -4 entries open and close the OR group, and each code 0 entry is a
                        // DXF entity type name, so an entity passes if it is any one of the four
                        // types.
                        TypedValue[] filterType = new TypedValue[6]
                        { 
                            new TypedValue(-4, "<or"),
                            new TypedValue(0, "LINE"),
                            new TypedValue(0, "ARC"),
                            new TypedValue(0, "LWPOLYLINE"),
                            new TypedValue(0, "POLYLINE"),
                            new TypedValue(-4, "or>")
                        };

                        SelectionFilter filter = new SelectionFilter(filterType);
                        // SelectAll needs no user input. When nothing matches, Value is null, the
                        // loop throws, and the catch lets the method return the list as built so
                        // far, here empty.
                        PromptSelectionResult selRes = ed.SelectAll(filter);
                        foreach (ObjectId id in selRes.Value.GetObjectIds())
                        {
                            // Each entity is opened for read inside a transaction that is later
                            // aborted on disposal, since Commit is never called.
                            pEnts.Add((Entity)Tx.GetObject(id, OpenMode.ForRead));
                        }
                    }
                    catch
                    {
                    }
                }
            }
            return pEnts;
        }

        /// <summary>
        /// Selects all AutoCAD point entities in the drawing (dbpoints).
        /// </summary>
        internal static List<Entity> SelectAllAutoCADPoints()
        {
            List<Entity> pEnts = new List<Entity>();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // Group code 0 with "POINT" limits the set to point entities; a single
                        // condition needs no -4 bracket.
                        TypedValue[] filterType = new TypedValue[1]
                        { 
                            new TypedValue(0, "POINT")
                        };

                        SelectionFilter filter = new SelectionFilter(filterType);
                        // With no points in the drawing, Value is null and the exception caught
                        // below leaves the list empty.
                        PromptSelectionResult selRes = ed.SelectAll(filter);
                        foreach (ObjectId id in selRes.Value.GetObjectIds())
                        {
                            pEnts.Add((Entity)Tx.GetObject(id, OpenMode.ForRead));
                        }
                    }
                    catch
                    {
                    }
                }
            }
            return pEnts;
        }

        /// <summary>
        /// Selects all AutoCAD point entities in the drawing (dbpoints).
        /// </summary>
        internal static List<AcadEntity> SelectAllAutoCADPointsCOM()
        {
            List<AcadEntity> pEnts = new List<AcadEntity>();
            AcadSelectionSet pSS = null;
            // A single code 0 entry keeps only POINT entities; filter and data must stay the same
            // length, one value per code.
            short[] filter = new short[1] { 0 };
            object[] data = new object[] { "POINT" };

            IAcadApplication pApp = (IAcadApplication)AcadApp.AcadApplication;
            IAcadDocument pDoc = pApp.ActiveDocument;

            try
            {
                // Uses its own set name "pts", separate from "lw", so the two COM methods do not
                // clear each other's sets; a missing set makes Item throw and is created below.
                pSS = (AcadSelectionSet)pDoc.SelectionSets.Item("pts");
            }
            catch
            {
            }

            if (pSS == null)
            {
                pSS = (AcadSelectionSet)pDoc.SelectionSets.Add("pts");
            }
            // Cleared before each selection so points from an earlier call do not accumulate in
            // the reused set.
            pSS.Clear();
            pSS.Select(Autodesk.AutoCAD.Interop.Common.AcSelect.acSelectionSetAll, null, null, filter, data);

            foreach (AcadEntity pEnt in pSS)
            {
                pEnts.Add(pEnt);
            }
            return pEnts;
        }

        /// <summary>
        /// (ACM) Selects a single object of any type in model space.
        /// </summary>
        internal static Object SelectSingleObject(string prompt)
        {
            object pEnt = null;

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // first check if something is pre-selected
                        PromptSelectionResult selRes = ed.SelectImplied();
                        SelectionSet objSelSet = selRes.Value;

                        // Asks you to select and the valid object
                        PromptSelectionOptions opts = new PromptSelectionOptions();
                        // SingleOnly ends the prompt after the first pick, so the selection holds
                        // at most one object.
                        opts.SingleOnly = true;
                        opts.MessageForAdding = prompt;
                        selRes = ed.GetSelection(opts);

                        // A cancelled prompt leaves Value null and this call throws into the
                        // catch, so null is returned.
                        ObjectId[] objectIds = selRes.Value.GetObjectIds();
                        foreach (ObjectId id in objectIds)
                        {
                            Entity ent = (Entity)Tx.GetObject(id, OpenMode.ForRead);
                            pEnt = ent;
                            // The break keeps only the first id, even if several come back.
                            break;
                        }
                    }
                    catch
                    {
                    }
                }
            }
            return pEnt;
        }

        /// <summary>
        /// Prompts for one point on screen and returns it as GetPoint reports it, in current UCS
        /// coordinates.
        /// </summary>
        internal static Point3d SelectPointOnScreen(string prompt)
        {
            // new Point3d() is the origin (0,0,0), which is what the method returns if the prompt
            // throws.
            Point3d result = new Point3d();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // Ask for the point - Note: Point has to be in the display
                        PromptPointResult ppr = ed.GetPoint(prompt);
                        // Value is taken whatever the prompt status, and the caller receives no
                        // status.
                        result = ppr.Value;
                    }
                    catch
                    {
                    }
                }
            }

            return result;
        }

        /// <summary>
        /// Asks user to select a point on the screen given a starting rubberband
        /// location.
        /// </summary>
        internal static Point3d SelectPointOnScreen(string prompt, Point3d pt)
        {
            Point3d result = new Point3d();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // Ask for the point - Note: Point has to be in the display
                        PromptPointOptions pPtOpts = new PromptPointOptions(prompt);
                        // BasePoint with UseBasePoint draws a rubber-band line from pt to the
                        // cursor, and UseDashedLine makes it dashed; pt is only a visual anchor
                        // and is not returned.
                        pPtOpts.BasePoint = pt;
                        pPtOpts.UseBasePoint = true;
                        pPtOpts.UseDashedLine = true;

                        PromptPointResult pPtRes = ed.GetPoint(pPtOpts);
                        // As in the other overload, Value is returned without checking the prompt
                        // status; the origin comes back only on an exception.
                        result = pPtRes.Value;
                    }
                    catch
                    {
                    }
                }
            }
            return result;
        }

        /// <summary>
        /// Returns a list of the point numbers for the selected points, user can select points by 
        /// the different criteria or select the points themselves.
        /// </summary>
        internal static List<int> SelectCOGOPoints(out List<string> PointNames)
        {
            // pointNumbers and the out list PointNames start empty, so every exit path hands back
            // both lists, possibly empty.
            List <int> pointNumbers = new List<int>();
            PointNames = new List<string>();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            // Get the document
            IAeccDocument aeccDoc = InitC3DCOM.AeccDoc;

            PromptKeywordOptions pko = new PromptKeywordOptions(LocalizedStrings.PointSelection_Prompt);
            pko.Keywords.Add(LocalizedStrings.PointSelection_Prompt_All);
            pko.Keywords.Add(LocalizedStrings.PointSelection_Prompt_Numbers);
            pko.Keywords.Add(LocalizedStrings.PointSelection_Prompt_Names);
            pko.Keywords.Add(LocalizedStrings.PointSelection_Prompt_Group);
            pko.Keywords.Add(LocalizedStrings.PointSelection_Prompt_Selection);

            // Selection is the default keyword offered, and AllowNone lets the user press Enter
            // without typing a keyword.
            pko.Keywords.Default = LocalizedStrings.PointSelection_Prompt_Selection;
            pko.AllowNone = true;
            PromptResult pkordlt = ed.GetKeywords(pko);
            // Any status other than OK, such as cancel, skips every branch and returns the empty
            // lists.
            if (pkordlt.Status == PromptStatus.OK)
            {
                Autodesk.AutoCAD.DatabaseServices.TransactionManager tm = db.TransactionManager;

                // Simple - Add all the points from the drawing
                CivilDocument civilDoc = CivilApplication.ActiveDocument;

                // Branches compare the chosen keyword with localized strings, so the final else
                // handles Selection and any result not matched above.
                if (pkordlt.StringResult == LocalizedStrings.PointSelection_Prompt_All)
                {
                    using (acDoc.LockDocument())
                    {
                        using (Transaction pTrans = tm.StartTransaction())
                        {
                            try
                            {
                                ObjectIdCollection pointIds = civilDoc.GetAllPointIds();
                                foreach (ObjectId id in pointIds)
                                {
                                    PointEntity pt = (PointEntity)pTrans.GetObject(id, OpenMode.ForRead);
                                    // Points numbered above 100000000 are reported by name, all
                                    // others by number: point 25 goes to pointNumbers, while
                                    // 100000001 goes to PointNames.
                                    if (pt.PointNumber > 100000000)
                                    {
                                        PointNames.Add(pt.PointName);
                                    }
                                    else
                                    {
                                        // The cast to int comes after the threshold check, so any
                                        // value reaching it is at most 100000000 and fits.
                                        pointNumbers.Add((int)pt.PointNumber);
                                    }
                                }
                            }
                            catch
                            {
                            }
                        }
                    }
                }
                else if (pkordlt.StringResult == LocalizedStrings.PointSelection_Prompt_Group)
                {
                    PointGroupSelection pgs = new PointGroupSelection();
                    // ShowDialog blocks until the form closes; only its SelectedPointGroups list
                    // is read afterwards.
                    pgs.ShowDialog();

                    if (pgs.SelectedPointGroups.Count > 0)
                    {
                        foreach (AeccPointGroup ptgrp in pgs.SelectedPointGroups)
                        {
                            // Points is cast directly to an int array of point numbers, and the
                            // same 100000000 threshold as the All branch sends large numbers to a
                            // name lookup.
                            int[] ptNums = (int[])ptgrp.Points;
                            for (int i = 0; i < ptNums.Length; i++)
                            {
                                if (ptNums[i] > 100000000)
                                {
                                    AeccPoint amPt = aeccDoc.Points.Find(ptNums[i]);
                                    // A failure while reading the found point's name is swallowed,
                                    // so that point is left out of both lists.
                                    try
                                    {
                                        PointNames.Add(amPt.Name);
                                    }
                                    catch
                                    {
                                    }
                                }
                                else
                                {
                                    pointNumbers.Add(ptNums[i]);
                                }
                            }
                        }
                    }
                }
                else if (pkordlt.StringResult == LocalizedStrings.PointSelection_Prompt_Names)
                {
                    // User inputs a list of point names separated by commas
                    PromptStringOptions ptso = new PromptStringOptions(LocalizedStrings.PointSelection_Prompt_PointNames);
                    ptso.AllowSpaces = true;

                    PromptResult pstrslt = ed.GetString(ptso);

                    // Determine length to see if anything was returned
                    if (pstrslt.StringResult.Length > 0)
                    {
                        // Spaces are removed before splitting on commas: " A1, B 2,,C3 " becomes
                        // "A1,B2,,C3" and splits into "A1", "B2", "" and "C3".
                        string[] pntNames = pstrslt.StringResult.Trim().Replace(" ", "").Split(',');

                        for (int count = 0; count < pntNames.Length; count++)
                        {
                            // Entries left empty by doubled or trailing commas, like the "" in the
                            // example above, are dropped.
                            if (pntNames[count].Trim().Length > 0)
                            {
                                PointNames.Add(pntNames[count]);
                            }
                        }
                    }
                }
                else if (pkordlt.StringResult == LocalizedStrings.PointSelection_Prompt_Numbers)
                {
                    // User inputs a list of point numbers separated by commas
                    PromptStringOptions ptso = new PromptStringOptions(LocalizedStrings.PointSelection_Prompt_PointNumbers);
                    ptso.AllowSpaces = true;

                    PromptResult pstrslt = ed.GetString(ptso);

                    // Determine length to see if anything was returned
                    if (pstrslt.StringResult.Length > 0)
                    {
                        // Parsing the typed text is left to PointUtilities, and the list it
                        // returns replaces pointNumbers outright.
                        pointNumbers = PointUtilities.GetPointNumbersFromTextList(pstrslt.StringResult);
                        if (pointNumbers.Count == 0)
                        {
                            // An empty parse only shows a warning; both lists are then returned
                            // empty.
                            MessageBox.Show(LocalizedStrings.PointSelection_Msg_NoPoints, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                        }
                    }
                }
                else
                {
                    // Simple - Select points
                    Object[] result = SelectObjects(LocalizedStrings.PointSelection_Prompt_SelectCOGOPoints, "PointEntity");
                    // SelectObjects returns a one-element array holding null when nothing matched,
                    // so checking the first slot detects an empty pick.
                    if (result[0] == null)
                    {
                        MessageBox.Show(LocalizedStrings.PointSelection_Msg_NoPoints, LocalizedStrings.ReportUtilities_Msg_Title, MessageBoxButtons.OK, MessageBoxIcon.Warning);
                    }
                    else
                    {
                        // Now revert it to pointEntity for us
                        foreach (Object pObj in result)
                        {
                            // The cast succeeds because SelectObjects kept only objects whose
                            // runtime class name is exactly PointEntity.
                            PointEntity pt = (PointEntity)pObj;
                            // This branch splits at 500000000, not the 100000000 used by the All
                            // and group branches, so point 200000000 is listed by number here but
                            // by name there.
                            if (pt.PointNumber > 500000000)
                            {
                                PointNames.Add(pt.PointName);
                            }
                            else
                            {
                                pointNumbers.Add((int)pt.PointNumber);
                            }
                        }
                    }
                }
            }

            // Sort point numbers
            pointNumbers.Sort();
            // pointNumbers has just been sorted ascending. Names use the default string comparer,
            // so "P10" sorts before "P2".
            if (PointNames.Count > 1)
            {
                PointNames.Sort();
            }

            return pointNumbers;
        }

        /// <summary>
        /// Returns the COGO points found by a crossing-window selection of a square centred on pt,
        /// opened for read.
        /// </summary>
        internal static List<PointEntity> SelectNearestPoints(PointEntity pt, double tolerance)
        {
            List<PointEntity> pointEnts = new List<PointEntity>();

            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            // Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        // Create Point3Ds
                        Point3d startPoint = new Point3d(pt.Location.X + (tolerance * Math.Cos(Math.PI / 4)),
                                                            (pt.Location.Y + tolerance * Math.Sin(Math.PI / 4)), 0.0);
                        Point3d endPoint = new Point3d(pt.Location.X + (tolerance * Math.Cos(5 * Math.PI / 4)),
                                                            (pt.Location.Y + tolerance * Math.Sin(5 * Math.PI / 4)), 0.0);

                        // AECC_COGO_POINT is the DXF type name matched, so only COGO points reach
                        // the cast to PointEntity below.
                        TypedValue[] filterType = new TypedValue[1] {new TypedValue(0, "AECC_COGO_POINT")};

                        SelectionFilter filter = new SelectionFilter(filterType);
                        // The selection runs in the editor without user input; when nothing is
                        // found, Value is null and the catch leaves the list empty.
                        PromptSelectionResult selRes = ed.SelectCrossingWindow(startPoint, endPoint, filter);
                        foreach (ObjectId id in selRes.Value.GetObjectIds())
                        {
                            pointEnts.Add((PointEntity)Tx.GetObject(id, OpenMode.ForRead));
                        }
                    }
                    catch
                    {
                    }
                }
            }
            return pointEnts;
        }

        /// <summary>
        /// (ACM) Selects a keyword value from an array of strings.
        /// </summary>
        internal static string SelectKeyword(string prompt, string[] keywords)
        {
            //Get the current document and database
            Database db = HostApplicationServices.WorkingDatabase;
            Autodesk.AutoCAD.ApplicationServices.Document acDoc = Autodesk.AutoCAD.ApplicationServices.Application.DocumentManager.MdiActiveDocument;
            Editor ed = acDoc.Editor;

            //Lock document
            DocumentLock acLckDoc = acDoc.LockDocument(DocumentLockMode.ProtectedAutoWrite, null, null, true);
            using (acLckDoc)
            {
                //Start the transaction
                using (Transaction Tx = db.TransactionManager.StartTransaction())
                {
                    try
                    {
                        PromptKeywordOptions pko = new PromptKeywordOptions(prompt);
                        foreach (string keyword in keywords)
                        {
                            pko.Keywords.Add(keyword);
                        }
                        // With AllowNone false, pressing Enter alone is not accepted, so the user
                        // must give one of the keywords or cancel.
                        pko.AllowNone = false;
                        PromptResult pkordlt = ed.GetKeywords(pko);
                        if (pkordlt.Status == PromptStatus.Cancel)
                        {
                            // A cancel is reported as the literal "Cancel", and returning from
                            // inside the using blocks still disposes the transaction and then the
                            // lock.
                            return "Cancel";
                        }
                        else
                        {
                            // Any status other than Cancel returns StringResult as it is.
                            return pkordlt.StringResult;
                        }
                    }
                    catch
                    {
                    }
                }
            }
            // Reached only when an exception thrown while building or running the prompt has been
            // swallowed by the catch above.
            return null;
        }
    }
}
