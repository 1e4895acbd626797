// Plays the native code that calls 002: fills CCGS_SuperElevation with an alignment's hex handle, sets two
// superelevation critical stations through Module1 and removes them again, printing what the alignment holds.
//   mono SuperelevationExample.exe [DRAWING] [HANDLE]
using System;
using Autodesk.AutoCAD.ApplicationServices;
using Autodesk.AutoCAD.DatabaseServices;
using Autodesk.Civil.Land;
using Autodesk.Civil.Land.DatabaseServices;
using Civil3DStandIn;

internal static class Program
{
    private static unsafe int Main(string[] args)
    {
        // The first argument is the drawing path and the second the alignment handle as hex text;
        // each has a default when missing.
        Host.Open(args.Length > 0 ? args[0] : "stubs/drawings/superelevation.txt");
        var handle = args.Length > 1 ? args[1] : "20";
        var record = new CCGS_SuperElevation();
        // fixed pins the handle string so its characters can be passed as a char pointer; that
        // pointer is valid only inside this block, so every call that takes it stays here.
        fixed (char* text = handle)
        {
            Module1.SetSuperElevationHandle(&record, text);
            // Two doubles on the stack, the inside and outside slope as the printed labels name
            // them, refilled for the second call.
            var values = stackalloc double[2];
            values[0] = -0.02;
            values[1] = 0.04;
            Console.WriteLine("SetCriticalStationSlopes(100, inside -0.02, outside 0.04) returned " + Module1.SetCriticalStationSlopes(&record, 100.0, 1, values));
            Print(handle);
            values[0] = -0.06;
            values[1] = 0.06;
            Console.WriteLine("SetCriticalStationSlopes(250, inside -0.06, outside 0.06) returned " + Module1.SetCriticalStationSlopes(&record, 250.0, 5, values));
            Print(handle);
            Console.WriteLine("RemoveAllCriticalStations returned " + Module1.RemoveAllCriticalStations(&record));
            Print(handle);
        }
        return 0;
    }

    private static void Print(string handle)
    {
        var db = Application.DocumentManager.MdiActiveDocument.Database;
        // The hex text is parsed back into a handle ("20" gives 32), so the same alignment that
        // was handed to the record is read again after each call.
        var alignment = (Alignment)db.GetObjectId(false, new Handle(Convert.ToInt64(handle, 16)), 0).GetObject(OpenMode.ForRead);
        var stations = alignment.SuperelevationCriticalStations;
        Console.WriteLine($"  {alignment.Name}: {stations.Count} critical station(s)");
        foreach (SuperelevationCriticalStation s in stations)
        {
            Console.Write($"  station {s.Station} ({s.StationType}):");
            // Prints, for every value of the enum, its integer value and the slope the station
            // holds for that segment.
            foreach (SuperelevationCrossSegmentType segment in Enum.GetValues(typeof(SuperelevationCrossSegmentType)))
                Console.Write($" {(int)segment}={s.GetSlope(segment)}");
            Console.WriteLine();
        }
    }
}
