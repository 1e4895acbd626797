/*
 * Writes superelevation critical stations onto a Civil 3D alignment identified by a hex handle
 * string. The handle sits in the first pointer-sized field of a CCGS_SuperElevation struct and is
 * set through SetSuperElevationHandle. SetCriticalStationSlopes and RemoveAllCriticalStations each
 * resolve that handle with GetObjectIdFromHandle and open the alignment for write in their own
 * transaction.
 */
using System;
using System.Globalization;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.Land;
using Autodesk.Civil.Land.DatabaseServices;
using TransactionManager = Autodesk.AutoCAD.DatabaseServices.TransactionManager;

internal class Module1
{
    /// <summary>
    /// Segment keys for SetSlope: inside segments use 0 to 3 and outside segments 256 to 259, so no
    /// inside key equals an outside key.
    /// </summary>
    private const SuperelevationCrossSegmentType InsideSegment0 = (SuperelevationCrossSegmentType) 0;
    private const SuperelevationCrossSegmentType InsideSegment1 = (SuperelevationCrossSegmentType) 1;
    private const SuperelevationCrossSegmentType InsideSegment2 = (SuperelevationCrossSegmentType) 2;
    private const SuperelevationCrossSegmentType InsideSegment3 = (SuperelevationCrossSegmentType) 3;
    private const SuperelevationCrossSegmentType OutsideSegment0 = (SuperelevationCrossSegmentType) 256;
    private const SuperelevationCrossSegmentType OutsideSegment1 = (SuperelevationCrossSegmentType) 257;
    private const SuperelevationCrossSegmentType OutsideSegment2 = (SuperelevationCrossSegmentType) 258;
    private const SuperelevationCrossSegmentType OutsideSegment3 = (SuperelevationCrossSegmentType) 259;

    /// <summary>
    /// Writes 0.0 into three doubles at byte offsets 0, 8 and 16, then returns the same pointer.
    /// </summary>
    internal unsafe static CCGS_SuperElevation.TalnenixSuperElevationDataElement* ZeroSuperElevationElement(CCGS_SuperElevation.TalnenixSuperElevationDataElement* t)
    {
        *((double*) t) = 0.0;
        *((double*) ((nint) t + 8)) = 0.0;
        *((double*) ((nint) t + 16)) = 0.0;
        return t;
    }

    /// <summary>
    /// Nulls only the handle pointer at offset 0; the characters it pointed to are left untouched.
    /// </summary>
    internal unsafe static CCGS_SuperElevation* ClearSuperElevation(CCGS_SuperElevation* t)
    {
        *((char**) t) = null;
        return t;
    }

    /// <summary>
    /// Stores the caller's pointer without copying the characters, so that string must stay valid
    /// while later calls read it.
    /// </summary>
    internal unsafe static CCGS_SuperElevation* SetSuperElevationHandle(CCGS_SuperElevation* t, char* AlignmentHandle)
    {
        *((char**) t) = AlignmentHandle;
        return t;
    }

    /// <summary>
    /// Applies values[0] to all four inside segments and values[1] to all four outside segments, so
    /// values needs at least two doubles. Returns 1 after Commit and 0 if the try block throws;
    /// handle lookup runs before the try, so its exceptions reach the caller.
    /// </summary>
    internal unsafe static int SetCriticalStationSlopes(CCGS_SuperElevation* t, double station, int type, double* values)
    {
        Database db = null;
        TransactionManager pTM = null;
        var pTransaction = default(Transaction);
        var pDBObj = default(DBObject);
        var alignment = default(Alignment);
        var superelevationCriticalStationCollection = default(SuperelevationCriticalStationCollection);
        var superelevationCriticalStation = default(SuperelevationCriticalStation);
        double inSideSlope = values[0];
        double outSideSlope = values[1];
        var result = 0;
        var alignmentId = GetObjectIdFromHandle(*((char**) t));
        try
        {
            db = HostApplicationServices.WorkingDatabase;
            pTM = db.TransactionManager;
            pTransaction = pTM.StartTransaction();
            pDBObj = pTransaction.GetObject(alignmentId, OpenMode.ForWrite) as DBObject;
            alignment = pDBObj as Alignment;
            superelevationCriticalStationCollection = alignment.SuperelevationCriticalStations;
            superelevationCriticalStationCollection.Add(station, (SuperelevationCriticalStationType) type);
            // Zero tolerance matches only the exact station just added.
            superelevationCriticalStation =
                superelevationCriticalStationCollection.GetCriticalStationAt(station, 0.0);
            superelevationCriticalStation.SetSlope(InsideSegment3, inSideSlope);
            superelevationCriticalStation.SetSlope(InsideSegment1, inSideSlope);
            superelevationCriticalStation.SetSlope(OutsideSegment3, outSideSlope);
            superelevationCriticalStation.SetSlope(OutsideSegment1, outSideSlope);
            superelevationCriticalStation.SetSlope(InsideSegment2, inSideSlope);
            superelevationCriticalStation.SetSlope(InsideSegment0, inSideSlope);
            superelevationCriticalStation.SetSlope(OutsideSegment2, outSideSlope);
            superelevationCriticalStation.SetSlope(OutsideSegment0, outSideSlope);
            superelevationCriticalStation.TransitionDescription = "";
            pTransaction.Commit();
            result = 1;
        }
        catch (Exception)
        {
            result = 0;
        }
        finally
        {
            // Disposing without Commit after a failure drops the partial edits.
            pTransaction?.Dispose();
        }

        return result;
    }

    internal unsafe static int RemoveAllCriticalStations(CCGS_SuperElevation* t)
    {
        int result = 0;
        var objectID = GetObjectIdFromHandle(*((char**) t));
        var db = HostApplicationServices.WorkingDatabase;
        var pTM = db.TransactionManager;
        using var pTransaction = pTM.StartTransaction();
        var pDBObj = pTransaction.GetObject(objectID, OpenMode.ForWrite);
        var alignment = pDBObj as Alignment;
        result = 0;
        // Count is read once and index 0 is removed that many times as the collection shrinks; 3
        // stations gives three RemoveAt(0) calls and returns 3.
        int count = alignment.SuperelevationCriticalStations.Count;
        while (result < count)
        {
            alignment.SuperelevationCriticalStations.RemoveAt(0);
            result++;
        }

        pTransaction.Commit();
        return result;
    }

    internal unsafe static ObjectId GetObjectIdFromHandle(char* handle)
    {
        var str = "";
        DocumentCollection documents = null;
        Document doc = null;
        Database database = null;
        var tm = default(Transaction);
        var result = default(ObjectId);
        // Copies characters up to the null terminator and parses them as hex, so "1A3" becomes
        // handle 419. Non-hex text makes long.Parse throw. The lookup reads the active document's
        // database, while the callers use WorkingDatabase.
        str = new string(handle);
        documents = Application.DocumentManager;
        doc = documents.MdiActiveDocument;
        database = doc.Database;
        tm = database.TransactionManager.StartTransaction();
        try
        {
            result = database.GetObjectId(false,
                new Handle(long.Parse(str, NumberStyles.AllowHexSpecifier)), 0);
            tm.Commit();
        }
        finally
        {
            tm.Dispose();
        }
        return result;
    }
}
