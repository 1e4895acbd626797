/*
 * Fills WinForms combo boxes with the names of Civil 3D objects in the working drawing: surfaces,
 * alignments, corridors and layers, plus the sample line groups and profiles of a given alignment.
 * Each method clears the box, reads names inside a transaction from the shared transaction
 * manager, and selects the first entry. The transaction and manager are kept in class-level fields
 * that every method overwrites.
 */
using System;
using System.Windows.Forms;
using Autodesk.Civil.Land.DatabaseServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.Roadway.DatabaseServices;
using Autodesk.AECC.Interop.Land;

internal static class FillControlsWithCivilData
{
    /// <summary>
    /// Shared by all methods; each call reassigns both before use, so nothing carries over between
    /// calls.
    /// </summary>
    private static Autodesk.AutoCAD.DatabaseServices.Transaction ts;
    private static Autodesk.AutoCAD.DatabaseServices.TransactionManager tm;

    public static void FillCombo_Surfaces(ComboBox cb)
    {
        // Clearing first keeps repeated calls from piling up duplicate names.
        cb.Items.Clear();
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        foreach (ObjectId id in C3D_WeltatorNET.C3DUtilities.ActiveDoc.GetSurfaceIds())
        {
            Surface obj = ts.GetObject(id, OpenMode.ForRead) as Surface;
            cb.Items.Add(obj.Name);
        }
        ts.Commit();
        // Only set when there are items, since index 0 on an empty combo box throws.
        if (cb.Items.Count > 0) cb.SelectedIndex = 0;
    }

    public static void FillCombo_Align(ComboBox cb)
    {
        cb.Items.Clear();
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        foreach (ObjectId id in C3D_WeltatorNET.C3DUtilities.ActiveDoc.GetAlignmentIds())
        {
            Alignment obj = ts.GetObject(id, OpenMode.ForRead) as Alignment;
            cb.Items.Add(obj.Name);
        }
        ts.Commit();
        if (cb.Items.Count > 0) cb.SelectedIndex = 0;
    }
    
    public static void FillCombo_SLGs(ComboBox cb, Alignment align)
    {
        cb.Items.Clear();
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        // Sample line groups come from the alignment passed in, not from the document.
        foreach (ObjectId id in align.GetSampleLineGroupIds())
        {
            SampleLineGroup obj = ts.GetObject(id, OpenMode.ForRead) as SampleLineGroup;
            cb.Items.Add(obj.Name);
        }
        ts.Commit();
        if (cb.Items.Count > 0) cb.SelectedIndex = 0;
    }

    public static void FillCombo_Profiles(ComboBox cb, Alignment align)
    {
        cb.Items.Clear();
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        // Profiles are read through the alignment's COM object, so names come straight from
        // AeccProfile without opening ObjectIds.
        AeccAlignment alignment = (align.AcadObject as AeccAlignment);
        foreach (AeccProfile p in alignment.Profiles)
        {
            cb.Items.Add(p.Name);
        }
        ts.Commit();
        if (cb.Items.Count > 0) cb.SelectedIndex = 0;
    }

    public static void FillCombo_Corr(ComboBox cb)
    {
        cb.Items.Clear();
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        foreach (ObjectId id in C3D_WeltatorNET.C3DUtilities.ActiveDoc.CorridorCollection)
        {
            Corridor corr = ts.GetObject(id, OpenMode.ForRead) as Corridor;
            cb.Items.Add(corr.Name);
        }
        ts.Commit();
        if (cb.Items.Count > 0) cb.SelectedIndex = 0;
    }

    public static void FillCombo_Layers(ComboBox cb, Boolean allLayers)
    {
        cb.Items.Clear();
        // Added before the layer names so that it sits at index 0.
        if (allLayers) cb.Items.Add(C3D_WeltatorNET.LocalizedStrings.Common_Form_AllLayers);
        tm = C3D_WeltatorNET.C3DUtilities.WorkingDB.TransactionManager;
        ts = tm.StartTransaction();
        // Disposing the transaction without Commit ends it; only reads happen here, so nothing is
        // lost.
        using (ts)
        {
            LayerTable layTbl = (LayerTable)ts.GetObject(C3D_WeltatorNET.C3DUtilities.WorkingDB.LayerTableId, OpenMode.ForRead);
            foreach (ObjectId layerId in layTbl)
            {
                LayerTableRecord ltr = (LayerTableRecord)ts.GetObject(layerId, OpenMode.ForRead);
                cb.Items.Add(ltr.Name);
            }
        }
        // With allLayers true this selects the all-layers entry.
        cb.SelectedIndex = 0;
    }


}
